Imports System.ComponentModel
Imports CyvoLio.SZVB.Projet

''' <summary>
''' A text box for text that may hold key variables: its context menu inserts a project variable
''' as %(VARIABLE=name)%, which Tools.TransformKeyVariables turns into code.
''' </summary>
Public Class ActionTextBox
    Inherits UserControl

    Private ReadOnly _textBox As New TextBox() With {.Dock = DockStyle.Fill}
    Private ReadOnly _menu As New ContextMenuStrip()

    Public Sub New()
        Controls.Add(_textBox)
        _textBox.ContextMenuStrip = _menu
        ' The menu is rebuilt each time it opens, so it lists the project's variables as they are
        ' at that moment, and always empty while Tools is unset.
        AddHandler _menu.Opening, AddressOf ListVariables
        ' Raises this control's own TextChanged whenever the inner text box changes, so handlers
        ' attached to the user control see edits.
        AddHandler _textBox.TextChanged, Sub() OnTextChanged(EventArgs.Empty)
    End Sub

    Public Property Tools As Tools

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return _textBox.Text
        End Get
        Set(ByVal value As String)
            _textBox.Text = value
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return _textBox.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            _textBox.ReadOnly = value
        End Set
    End Property

    Public Property Multiline As Boolean
        Get
            Return _textBox.Multiline
        End Get
        Set(ByVal value As Boolean)
            _textBox.Multiline = value
            ' A multiline box gets a vertical scroll bar; a single-line box gets none.
            _textBox.ScrollBars = If(value, ScrollBars.Vertical, ScrollBars.None)
        End Set
    End Property

    Public Property WordWrap As Boolean
        Get
            Return _textBox.WordWrap
        End Get
        Set(ByVal value As Boolean)
            _textBox.WordWrap = value
        End Set
    End Property

    ''' <summary>Kept for the dialogs that set it; WinForms' text box has no spell checker.</summary>
    Public Property SpellCheck As Boolean

    Private Sub ListVariables(ByVal sender As Object, ByVal e As CancelEventArgs)
        ' Cleared first so that items do not pile up across openings.
        _menu.Items.Clear()
        If Tools IsNot Nothing Then
            For Each v As Variable In Tools.GetCurrentProjectVariableList()
                ' Array variables are left out. Clicking a name replaces the current selection, or
                ' inserts at the caret, with the key, e.g. %(VARIABLE=Total)%.
                If Not v.Array Then _menu.Items.Add(v.Name, Nothing, Sub() _textBox.SelectedText = "%(VARIABLE=" & v.Name & ")%")
            Next
        End If
        ' The menu does not open when nothing is listed (no Tools, or only array variables) or
        ' when the box is read-only.
        e.Cancel = _menu.Items.Count = 0 OrElse IsReadOnly
    End Sub
End Class
