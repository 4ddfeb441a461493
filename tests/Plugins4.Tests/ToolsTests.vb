Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

''' <summary>The rules of Tools that every action's code rests on.</summary>
Public Class ToolsTests
    ''' <summary>
    ''' Builds a Tools over a WindowsForms project rooted at folder, with document naming the
    ''' current window; tests that read no project files pass "." and "".
    ''' </summary>
    Private Shared Function ToolsOver(ByVal folder As String, ByVal document As String) As Tools
        Return New Tools(New Projet(folder, Projet.Types.WindowsForms), document)
    End Function

    <Fact>
    Public Sub KeyVariablesInTextBecomeAConcatenationOfQuotedTextAndVariables()
        Dim tools As Tools = ToolsOver(".", "")
        ' In text mode, each key splits the literal and its variable is joined in with &, while
        ' quotes inside the literal are doubled, so the result reads "Le ""total"" : " & somme & "
        ' €".
        Assert.Equal("""Le """"total"""" : "" & somme & "" €""", tools.TransformKeyVariables("Le ""total"" : %(VARIABLE=somme)% €", True, True))
        ' The APPLICATION_PATH key becomes My.Application.Info.DirectoryPath, and a key at the
        ' start leaves no empty literal before it.
        Assert.Equal("My.Application.Info.DirectoryPath & ""\File.xlsx""", tools.TransformKeyVariables("%(APPLICATION=APPLICATION_PATH)%\File.xlsx", True, True))
        ' With the third argument False, no key is replaced: the whole text, key included, comes
        ' back as one quoted literal.
        Assert.Equal("""%(APPLICATION=APPLICATION_PATH)%""", tools.TransformKeyVariables("%(APPLICATION=APPLICATION_PATH)%", True, False))
        ' Nothing in text mode gives an empty quoted literal.
        Assert.Equal("""""", tools.TransformKeyVariables(Nothing, True, True))
    End Sub

    <Fact>
    Public Sub KeyVariablesInCodeBecomeTheVariables()
        ' In code mode (second argument False), the key becomes the bare variable name and the
        ' rest stays unquoted.
        Assert.Equal("i + 1", ToolsOver(".", "").TransformKeyVariables("%(VARIABLE=i)% + 1", False, False))
    End Sub

    <Fact>
    Public Sub ReverseKeyVariableGivesBackTheUsersText()
        Dim tools As Tools = ToolsOver(".", "")
        Dim text As String = "Le ""total"" : %(VARIABLE=somme)%%(APPLICATION=APPLICATION_PATH)%"
        ' The round trip must give back the key markers and the single quotes, and two keys side
        ' by side must not gain an empty literal between them.
        Assert.Equal(text, tools.ReverseKeyVariable(tools.TransformKeyVariables(text, True, True)))
        Assert.Equal("titre", tools.ReverseKeyVariable("""titre"""))
        ' Text with no quotes is taken as code and passes through unchanged.
        Assert.Equal("Math.Max(a, b)", tools.ReverseKeyVariable("Math.Max(a, b)"))
    End Sub

    <Fact>
    Public Sub WindowsControlsAreNamedThroughMeOnTheCurrentWindowOnly()
        ' ProjectFolder takes name and text pairs.
        Dim folder As String = ProjectFolder(
            "Form1.vb", "Public Class Form1" & vbLf & "Private total As Integer" & vbLf & "End Class",
            "Form1.Designer.vb", "Partial Class Form1" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents Liste As System.Windows.Forms.ListBox" & vbLf & "End Class",
            "Fiche.vb", "Public Class Fiche" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents Nom, Prenom As System.Windows.Forms.TextBox" & vbLf & "End Class",
            "Module1.vb", "Module Module1" & vbLf & "Public Compteur As Integer" & vbLf & "End Module")
        Dim controls As List(Of CyvoLio.Plugins4.Windows.Core.Object) = ToolsOver(folder, "Form1").GetCurrentProjectWindowsControls()
        ' Fields of the current window get Me., including the private field from Form1's
        ' non-designer part. Fields of another form get its class name. The module's field is left
        ' out.
        Assert.Equal({"Fiche.Nom", "Fiche.Prenom", "Me.Liste", "Me.total"}, controls.Select(Function(o) o.FullName).OrderBy(Function(n) n))
        ' The declaration "Nom, Prenom As TextBox" gives each of the two names the TextBox type.
        Assert.Equal("System.Windows.Forms.TextBox", CType(controls.First(Function(o) o.FullName = "Fiche.Nom").Object, System.CodeDom.CodeMemberField).Type.BaseType)
    End Sub

    <Fact>
    Public Sub SettingAParamRaisesActionChangedWithItsName()
        Dim action As New CyvoLio.Plugins4.Action()
        Dim changes As New List(Of String)
        AddHandler action.ActionChanged, Sub(sender, name, e) changes.Add(name)
        action.Param3 = "x"
        action.Param8 = "y"
        ' Each setter raises ActionChanged once, in order, with its property's name as the second
        ' argument.
        Assert.Equal({"Param3", "Param8"}, changes)
        Assert.Equal("x", action.Param3)
    End Sub
End Class
