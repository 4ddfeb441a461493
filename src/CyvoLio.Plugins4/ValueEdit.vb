Imports CyvoLio.SZVB.Projet

''' <summary>
''' A value written in one of several kinds (text, number, true/false, colour, project variable,
''' resource, VB.NET code or other code), chosen by the buttons above the value. GetGeneratedCode
''' gives the VB source of the value; GetStrictValue the value as written.
''' </summary>
Public Class ValueEdit
    Inherits UserControl

    Public Enum ValueType
        Text
        Number
        TrueFalse
        Color
        Variables
        Resources
        VBNet
        Other
    End Enum

    ''' <summary>
    ''' Row of kind buttons. It is added to Controls after _value, so with both docked to the top it
    ''' sits above the value list.
    ''' </summary>
    Private ReadOnly _buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 28}
    Private ReadOnly _value As New ComboBox() With {.Dock = DockStyle.Top}
    ''' <summary>
    ''' One radio button per kind, filled by the constructor. Editor and every ...ButtonVisible
    ''' property index it, so each kind must have an entry.
    ''' </summary>
    Private ReadOnly _kinds As New Dictionary(Of ValueType, RadioButton)
    ''' <summary>
    ''' The current kind, read by GetGeneratedCode. It is changed only through the Editor setter.
    ''' </summary>
    Private _editor As ValueType

    Public Sub New()
        Dim captions As String() = {"Texte", "Nombre", "Vrai/Faux", "Couleur", "Variable", "Ressource", "VB.NET", "Autre"}
        For Each kind As ValueType In [Enum].GetValues(GetType(ValueType))
            ' The kind's enum number indexes captions, so the order of captions must follow
            ' ValueType: Number, which is 1, gets "Nombre". The button appearance makes the radio
            ' buttons look like toggle buttons, and only one stays pressed since they share one
            ' panel.
            Dim button As New RadioButton() With {.Text = captions(kind), .Appearance = Appearance.Button, .AutoSize = True, .Margin = New Padding(1)}
            ' Each handler captures its own copy of the kind, so each button sets the kind it was
            ' built for.
            Dim chosen As ValueType = kind
            ' Unchecking the previous button also raises CheckedChanged, and the Checked test
            ' keeps that event from switching Editor back.
            AddHandler button.CheckedChanged, Sub() If button.Checked Then Editor = chosen
            _kinds(kind) = button
            _buttons.Controls.Add(button)
        Next
        Controls.Add(_value)
        Controls.Add(_buttons)
        ' Starts as Text with the Text button pressed and no suggestions.
        Editor = ValueType.Text
    End Sub

    ''' <summary>Lists the project's variables for the Variables kind.</summary>
    Public Property Tools As Tools

    Public Property Editor As ValueType
        Get
            Return _editor
        End Get
        Set(ByVal value As ValueType)
            _editor = value
            ' Checking the button raises CheckedChanged, which re-enters this setter once with the
            ' same kind. The inner call finds the button already checked, so the loop stops there,
            ' and the list is simply built twice.
            _kinds(value).Checked = True
            ' What was typed is saved and written back after the list is rebuilt, so switching
            ' kinds keeps the value even when it is not among the new suggestions.
            Dim text As String = _value.Text
            _value.Items.Clear()
            ' Text, Number, Resources, VBNet and Other get no suggestions, so their list stays
            ' empty.
            Select Case value
                Case ValueType.TrueFalse
                    _value.Items.AddRange(New Object() {"True", "False"})
                Case ValueType.Color
                    ' Every KnownColor name, such as Red, which GetGeneratedCode turns into
                    ' System.Drawing.Color.Red.
                    _value.Items.AddRange([Enum].GetNames(GetType(KnownColor)))
                Case ValueType.Variables
                    ' Without Tools the list stays empty. Array variables are left out, so only
                    ' single values are offered.
                    If Tools IsNot Nothing Then _value.Items.AddRange(Tools.GetCurrentProjectVariableList().Where(Function(v) Not v.Array).Select(Function(v) v.Name).ToArray())
            End Select
            _value.Text = text
        End Set
    End Property

    ''' <summary>
    ''' Hiding a kind's button does not change Editor, so a hidden kind stays current if it was
    ''' already chosen.
    ''' </summary>
    Public Property TextButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Text).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Text).Visible = value
        End Set
    End Property
    Public Property NumberButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Number).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Number).Visible = value
        End Set
    End Property
    Public Property TrueFalseButtonVisible As Boolean
        Get
            Return _kinds(ValueType.TrueFalse).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.TrueFalse).Visible = value
        End Set
    End Property
    Public Property ColorButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Color).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Color).Visible = value
        End Set
    End Property
    Public Property VariablesButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Variables).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Variables).Visible = value
        End Set
    End Property
    Public Property ResourcesButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Resources).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Resources).Visible = value
        End Set
    End Property
    Public Property VBNetButtonVisible As Boolean
        Get
            Return _kinds(ValueType.VBNet).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.VBNet).Visible = value
        End Set
    End Property
    Public Property OtherButtonVisible As Boolean
        Get
            Return _kinds(ValueType.Other).Visible
        End Get
        Set(ByVal value As Boolean)
            _kinds(ValueType.Other).Visible = value
        End Set
    End Property

    ''' <summary>The value as written.</summary>
    Public Function GetStrictValue() As String
        Return _value.Text
    End Function

    Public Sub SetStrictValue(ByVal value As String, ByVal kind As ValueType)
        ' The kind is set first, and the text written next replaces whatever the setter restored.
        Editor = kind
        _value.Text = value
    End Sub

    ''' <summary>The VB source of the value: text is quoted, a colour and a resource are named in full.</summary>
    Public Function GetGeneratedCode() As String
        Select Case _editor
            Case ValueType.Text
                ' Inner quotes are doubled, as VB escapes them: She said "hi" becomes "She said
                ' ""hi""" in quotes. An empty value gives just a pair of quotes.
                Return """" & _value.Text.Replace("""", """""") & """"
            Case ValueType.Color
                Return "System.Drawing.Color." & _value.Text
            Case ValueType.Resources
                Return "My.Resources." & _value.Text
            ' Number, TrueFalse, Variables, VBNet and Other are taken as VB source already and
            ' pass through as written.
            Case Else
                Return _value.Text
        End Select
    End Function

    ''' <summary>Shows generated code as a VB.NET value.</summary>
    Public Sub SetGeneratedCode(ByVal code As String)
        SetStrictValue(code, ValueType.VBNet)
    End Sub
End Class
