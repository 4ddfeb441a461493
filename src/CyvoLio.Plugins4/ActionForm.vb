Imports System.CodeDom
Imports CyvoLio.SZC.VBNetParser
Imports CyvoLio.SZC.VBNetParser.Visitors

''' <summary>
''' The dialog of an action. Each dialog puts its own controls in Controls_Panel, reads ParamN in
''' Load and writes them when OK is clicked. Below them stands a VB code editor: refresh-code asks
''' the dialog for its code, parse-code hands the dialog the editor's code parsed to CodeDom, and
''' CodeEditor_Used tells the action to keep the edited code in place of its own.
''' </summary>
Public Class ActionForm
    Inherits CyvoLio.SZVB.AeroWindowsForm

    Public Event OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>Raised with the editor's code parsed, or with Nothing when it does not parse.</summary>
    Public Event OnParseCodeButtonClick(ByVal sender As CodeCompileUnit, ByVal e As EventArgs)

    Private ReadOnly _header As New Panel() With {.Dock = DockStyle.Top, .Height = 44}
    Private ReadOnly _titleLabel As New Label() With {.AutoSize = False, .Location = New Point(48, 0), .Size = New Size(560, 44), .TextAlign = ContentAlignment.MiddleLeft, .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top}
    Private ReadOnly _icon As New PictureBox() With {.Location = New Point(8, 6), .Size = New Size(32, 32), .SizeMode = PictureBoxSizeMode.Zoom}
    Private ReadOnly _editorPanel As New Panel() With {.Dock = DockStyle.Bottom, .Height = 170, .Visible = False}
    Private ReadOnly _editor As New TextBox() With {.Name = "CodeEditor", .Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .AcceptsReturn = True, .AcceptsTab = True, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private ReadOnly _editorBar As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 32}
    Private ReadOnly _refreshButton As New Button() With {.Name = "RefreshCode_Button", .Text = "Actualiser le code", .AutoSize = True}
    Private ReadOnly _parseButton As New Button() With {.Name = "ParseCode_Button", .Text = "Analyser le code", .AutoSize = True}
    Private ReadOnly _usedCheckBox As New CheckBox() With {.Name = "CodeEditor_Used", .Text = "Utiliser ce code", .AutoSize = True, .Padding = New Padding(6, 5, 0, 0)}
    Private ReadOnly _codeButton As New CheckBox() With {.Name = "CodeEditor_Button", .Text = "Code VB", .Appearance = Appearance.Button, .Location = New Point(8, 8), .Size = New Size(90, 26), .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Controls_Panel = New Panel() With {.Name = "Controls_Panel", .Dock = DockStyle.Fill}
        Center_Panel.Controls.Add(Controls_Panel)
        _titleLabel.Font = New Font(Font.FontFamily, 11, FontStyle.Bold)
        _header.Controls.Add(_icon)
        _header.Controls.Add(_titleLabel)
        _editorBar.Controls.AddRange(New Control() {_refreshButton, _parseButton, _usedCheckBox})
        _editorPanel.Controls.Add(_editor)
        _editorPanel.Controls.Add(_editorBar)
        Controls.Add(_editorPanel)
        Controls.Add(_header)
        Center_Panel.BringToFront()
        Foot_Panel.SendToBack()
        Foot_Panel.Controls.Add(_codeButton)
        AddHandler _codeButton.CheckedChanged, Sub() CodeEditor_Shown = _codeButton.Checked
        AddHandler _refreshButton.Click, AddressOf RefreshCode
        AddHandler _parseButton.Click, AddressOf ParseCode
        AddHandler HelpRequested, Sub(sender, e)
                                      If Not String.IsNullOrEmpty(Help_File) Then Help.ShowHelp(Me, Help_File)
                                  End Sub
    End Sub

    ''' <summary>The panel that holds the dialog's own controls.</summary>
    Protected ReadOnly Property Controls_Panel As Panel

    ''' <summary>The project's services, handed on by the action.</summary>
    Public Property Tools As Tools

    Public Property Param1 As String
    Public Property Param2 As String
    Public Property Param3 As String
    Public Property Param4 As String
    Public Property Param5 As String
    Public Property Param6 As String
    Public Property Param7 As String
    Public Property Param8 As String

    Public Property Title As String
        Get
            Return _titleLabel.Text
        End Get
        Set(ByVal value As String)
            _titleLabel.Text = value
            Text = value
        End Set
    End Property

    ''' <summary>The image of the dialog's header.</summary>
    Public Property Icon_Windows As Image
        Get
            Return _icon.Image
        End Get
        Set(ByVal value As Image)
            _icon.Image = value
        End Set
    End Property

    ''' <summary>The help file that F1 opens.</summary>
    Public Property Help_File As String

    ''' <summary>Shows the parse-code button; it stands unless a dialog hides it.</summary>
    Public Property ParseCode_Button_Visible As Boolean
        Get
            Return _parseButton.Visible
        End Get
        Set(ByVal value As Boolean)
            _parseButton.Visible = value
        End Set
    End Property

    Public Property CodeEditor_Text As String
        Get
            Return _editor.Text
        End Get
        Set(ByVal value As String)
            _editor.Text = value
        End Set
    End Property

    ''' <summary>True when the user chose to use the edited code.</summary>
    Public Property CodeEditor_Used As Boolean
        Get
            Return _usedCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            _usedCheckBox.Checked = value
        End Set
    End Property

    ''' <summary>Whether the code editor stands open; opening it makes the dialog taller by its height.</summary>
    Public Property CodeEditor_Shown As Boolean
        Get
            Return _codeButton.Checked
        End Get
        Set(ByVal value As Boolean)
            If value = _editorPanel.Visible Then Return
            _editorPanel.Visible = value
            _codeButton.Checked = value
            Height += If(value, _editorPanel.Height, -_editorPanel.Height)
        End Set
    End Property

    Private Sub RefreshCode(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OnRefreshCodeButtonClick(Me, e)
    End Sub

    ''' <summary>
    ''' The editor's code is parsed as the body of a Sub, within a class within a namespace, so that
    ''' the dialog finds its statements in Namespaces(0).Types(0).Members(0).
    ''' </summary>
    Private Sub ParseCode(ByVal sender As Object, ByVal e As EventArgs)
        Dim source As String = "Namespace Code" & vbLf & "Class Code" & vbLf & "Sub Code()" & vbLf & CodeEditor_Text & vbLf & "End Sub" & vbLf & "End Class" & vbLf & "End Namespace" & vbLf
        Dim unit As CodeCompileUnit = Nothing
        Using parser As IParser = ParserFactory.CreateParser(New IO.StringReader(source))
            parser.Parse()
            If parser.Errors.Count = 0 Then
                Dim visitor As New CodeDomVisitor()
                visitor.VisitCompilationUnit(parser.CompilationUnit, Nothing)
                unit = visitor.codeCompileUnit
            End If
        End Using
        RaiseEvent OnParseCodeButtonClick(unit, e)
    End Sub
End Class
