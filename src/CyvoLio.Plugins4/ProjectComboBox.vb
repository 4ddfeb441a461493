''' <summary>
''' What the lists of the project's variables, settings and controls share: they read the project
''' through Tools when it is set and each time they drop down, and keep the chosen name if it is
''' still listed.
''' </summary>
Public MustInherit Class ProjectComboBox
    Inherits ComboBox

    Private _tools As Tools

    Protected Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Public Property Tools As Tools
        Get
            Return _tools
        End Get
        Set(ByVal value As Tools)
            _tools = value
            Reload()
        End Set
    End Property

    Public Property AllowResizeDropDown As Boolean
    Public Property ControlSize As Size
    ''' <summary>Size of the list that drops down.</summary>
    Public Property DropSize As Size

    ''' <summary>The names to list, read from Tools.</summary>
    Protected MustOverride Function ListNames() As IEnumerable(Of String)
    ''' <summary>Whether an empty choice comes first.</summary>
    Protected MustOverride ReadOnly Property CanSelectNone As Boolean

    Protected Function SelectedName() As String
        Return If(CStr(SelectedItem), "")
    End Function

    Protected Function SelectName(ByVal name As String) As Boolean
        If Not Items.Contains(If(name, "")) Then Return False
        SelectedItem = If(name, "")
        Return True
    End Function

    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        Reload()
        MyBase.OnDropDown(e)
    End Sub

    Protected Sub Reload()
        Dim selected As String = SelectedName()
        Items.Clear()
        If CanSelectNone Then Items.Add("")
        If _tools IsNot Nothing Then Items.AddRange(ListNames().ToArray())
        If DropSize.Height > 0 Then DropDownHeight = DropSize.Height
        SelectName(selected)
    End Sub
End Class
