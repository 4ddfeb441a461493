''' <summary>The General plug-in's actions from Renommer_Dossier to Supprimer_Valeur_Parametre_Tableau, run from the example host as a user runs them.</summary>
Public Class RenommerToSupprimerActionsTests
    ''' <summary>
    ''' The plug-in assembly that Run passes to the host first, shared by every test here.
    ''' </summary>
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLio.GeneralPlugin.dll")
    ''' <summary>
    ''' Panel1, Panel2, ListBox1 and ListView1 are the Me. controls the Supprimer_* rows pick. The
    ''' text is a constant so that both project folders declare the same Form1.
    ''' </summary>
    Private Const Form1 As String = "Partial Class Form1" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf &
        "Friend WithEvents Panel1 As System.Windows.Forms.Panel" & vbLf & "Friend WithEvents Panel2 As System.Windows.Forms.Panel" & vbLf &
        "Friend WithEvents ListBox1 As System.Windows.Forms.ListBox" & vbLf & "Friend WithEvents ListView1 As System.Windows.Forms.ListView" & vbLf & "End Class"
    ''' <summary>
    ''' With only the designer file, the generated code reaches the file system through My.Computer.
    ''' ClassProject gives _computer instead.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder("Form1.Designer.vb", Form1)
    ''' <summary>A class project: its generated code reaches the file system through _computer.</summary>
    Private Shared ReadOnly ClassProject As String = ProjectFolder("Form1.Designer.vb", Form1, "Lib.vbproj", "<Project><PropertyGroup><OutputType>Library</OutputType></PropertyGroup></Project>")

    ''' <summary>
    ''' The flag picks the project folder, and the rows with True expect _computer in place of
    ''' My.Computer. Noms and Autres are passed with trailing parentheses, Valeur without. The
    ''' Supprimer_Valeur_Parametre_Tableau rows remove from Noms and Autres, and a BC30451 on the
    ''' declared Valeur is not resolved, while one on Inconnu is.
    ''' </summary>
    Private Shared Function Run(ByVal action As String, ByVal inClassProject As Boolean, ByVal ParamArray options As String()) As String
        Return Host({Plugin, action, "--project", If(inClassProject, ClassProject, Project), "--document", "Form1", "--var", "Resultat", "--var", "Texte", "--array", "T",
                     "--setting", "Noms()", "--setting", "Autres()", "--setting", "Valeur"}.Concat(options).ToArray())
    End Function

    ''' <summary>
    ''' Entries are split on "|" only, so "4=" survives as a parameter with an empty value;
    ''' Sous_Chaine_Texte's "1=Resultat|2=abc|3=1|4=" relies on this.
    ''' </summary>
    Private Shared Function Params(ByVal list As String) As String()
        Return list.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(p) {"--param", p}).ToArray()
    End Function

    ''' <summary>
    ''' The closing step shared by the Answer sequences below.
    ''' </summary>
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    ''' <summary>
    ''' The filled dialog's refresh shows the code; the code edited in the editor is parsed back into
    ''' the dialog, whose OK then prints the edited code.
    ''' </summary>
    <Theory>
    <InlineData("Renommer_Dossier", False, "Texte_Message_ActionTextBox=c:\a|ActionTextBox1=b", "My.Computer.FileSystem.RenameDirectory(""c:\a"", ""b"")", "My.Computer.FileSystem.RenameDirectory(""c:\d"", ""e"")")>
    <InlineData("Renommer_Dossier", True, "Texte_Message_ActionTextBox=c:\a|ActionTextBox1=b", "_computer.FileSystem.RenameDirectory(""c:\a"", ""b"")", "_computer.FileSystem.RenameDirectory(""c:\d"", ""b"")")>
    <InlineData("Supprimer_Dossier", False, "Texte_Message_ActionTextBox=c:\a|CheckBox1=True|CheckBox2=False", "My.Computer.FileSystem.DeleteDirectory(""c:\a"", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)", "My.Computer.FileSystem.DeleteDirectory(""c:\d"", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)")>
    <InlineData("Supprimer_Dossier", True, "Texte_Message_ActionTextBox=c:\a", "_computer.FileSystem.DeleteDirectory(""c:\a"", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)", "_computer.FileSystem.DeleteDirectory(""c:\a"", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)")>
    <InlineData("Sous_Chaine_Texte", False, "Boutons_ComboBox=Resultat|ActionTextBox1=Bonjour %(VARIABLE=Texte)%|ActionTextBox2=1|ActionTextBox3=3", "Resultat = CStr(""Bonjour "" & Texte).SubString(1, 3)", "Texte = CStr(""Salut "" & Resultat).SubString(2)")>
    <InlineData("Supprimer_Texte_Fin", False, "Boutons_ComboBox=Resultat|ActionTextBox1=abc--|ActionTextBox2=-", "Resultat = CStr(""abc--"").TrimEnd(""-"")", "Texte = CStr(""x."" & Texte).TrimEnd(""."")")>
    <InlineData("Supprimer_Controle_Panel", False, "ControlsComboBox1=Me.Panel1|ActionTextBox1=Bouton %(VARIABLE=Texte)%", "Me.Panel1.Controls.RemoveByKey(""Bouton "" & Texte)", "Me.Panel2.Controls.RemoveByKey(""Button2"")")>
    <InlineData("Supprimer_Element_ListBox", False, "ControlsComboBox1=Me.ListBox1|ActionTextBox1=%(VARIABLE=Resultat)% + 1", "Me.ListBox1.Items.RemoveAt(Resultat + 1)", "Me.ListBox1.Items.RemoveAt(4)")>
    <InlineData("Supprimer_Element_ListView", False, "ControlsComboBox1=Me.ListView1", "Me.ListView1.Items.RemoveAt(0)", "Me.ListView1.Items.RemoveAt(2)")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", False, "Boutons_ComboBox=Noms|TextBox1=""Jean""", "My.Settings.Noms.Remove(""Jean"")", "My.Settings.Autres.RemoveAt(3)")>
    Public Sub TheFilledDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal inClassProject As Boolean, ByVal fields As String, ByVal code As String, ByVal edited As String)
        ' The rows trace how fields become code. "Bonjour %(VARIABLE=Texte)%" becomes "Bonjour " &
        ' Texte, and "%(VARIABLE=Resultat)% + 1" stays unquoted as Resultat + 1. Supprimer_Dossier
        ' with CheckBox1 True and CheckBox2 False gives AllDialogs with DeletePermanently; with
        ' both unset it gives OnlyErrorDialogs with SendToRecycleBin. Supprimer_Element_ListView
        ' with only the control chosen removes at 0.
        Dim output As String = Answer(Function() Run(action, inClassProject), Fill(fields),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' Each action's dialog must carry a title.
                Assert.False(String.IsNullOrEmpty(form.Text))
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' Trailing whitespace is dropped so that only the generated statement is compared.
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                form.CodeEditor_Text = edited
                ' Unlike the other class's version, no control is checked after parsing. The
                ' result shows only in what OK prints.
                Click(dialog, "ParseCode_Button")
            End Sub,
            ClickOK)
        ' The vbLf after edited stops the match at the end of the code line.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & edited & vbLf, output)
    End Sub

    ''' <summary>OK with a required field empty warns and keeps the dialog open until the field is filled.</summary>
    <Theory>
    <InlineData("Renommer_Dossier", "ActionTextBox1=", "ActionTextBox1=b")>
    <InlineData("Supprimer_Dossier", "Texte_Message_ActionTextBox=", "Texte_Message_ActionTextBox=c:\a")>
    <InlineData("Sous_Chaine_Texte", "ActionTextBox1=abc", "Boutons_ComboBox=Resultat")>
    <InlineData("Supprimer_Texte_Fin", "Boutons_ComboBox=Resultat|ActionTextBox1=abc", "ActionTextBox2=-")>
    <InlineData("Supprimer_Controle_Panel", "ActionTextBox1=Bouton", "ControlsComboBox1=Me.Panel1")>
    <InlineData("Supprimer_Element_ListBox", "ActionTextBox1=1", "ControlsComboBox1=Me.ListBox1")>
    <InlineData("Supprimer_Element_ListView", "ControlsComboBox1=Me.ListView1|ActionTextBox1=", "ActionTextBox1=1")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", "Boutons_ComboBox=Noms", "TextBox1=1")>
    Public Sub OkWithARequiredFieldEmptyWarnsAndKeepsTheDialogOpen(ByVal action As String, ByVal fields As String, ByVal missing As String)
        ' The second Fill supplies the one field the first left empty. "ActionTextBox1=" gives a
        ' field an empty value, as in the Supprimer_Element_ListView row. Run always uses the
        ' plain project here.
        Dim output As String = Answer(Function() Run(action, False), Fill(fields), ClickOK,
                                      Sub(message)
                                          Assert.True(IsMessage(message))
                                          ' Closing the warning returns control to the dialog that
                                          ' is still open, for the second Fill and OK.
                                          message.Close()
                                      End Sub,
                                      Fill(missing), ClickOK)
        ' "Main: True" shows that the dialog was accepted once the field was filled.
        Assert.Contains("Main: True", output)
    End Sub

    ''' <summary>
    ''' Saved Params give the code of the other branches: a list or panel of the Variables module,
    ''' removal at a position; Modify opens the dialog filled with them and OK keeps them.
    ''' </summary>
    <Theory>
    <InlineData("Supprimer_Controle_Panel", "1=Panneau|2=k", False, "Variables.Panneau.Controls.RemoveByKey(""k"")")>
    <InlineData("Supprimer_Element_ListBox", "1=Liste|2=%(VARIABLE=Resultat)%", False, "Variables.Liste.Items.RemoveAt(Resultat)")>
    <InlineData("Supprimer_Element_ListView", "1=Vue|2=1", False, "Variables.Vue.Items.RemoveAt(1)")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", "1=Noms|3=x|5=False|6=2", True, "My.Settings.Noms.RemoveAt(2)")>
    <InlineData("Sous_Chaine_Texte", "1=Resultat|2=abc|3=1|4=", True, "Resultat = CStr(""abc"").SubString(1)")>
    <InlineData("Supprimer_Dossier", "1=c:\a|2=True|3=False", True, "My.Computer.FileSystem.DeleteDirectory(""c:\a"", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)")>
    <InlineData("Supprimer_Controle_Panel", "1=Me.Panel2|2=k", True, "Me.Panel2.Controls.RemoveByKey(""k"")")>
    Public Sub SavedParamsGiveTheirCode(ByVal action As String, ByVal saved As String, ByVal modify As Boolean, ByVal code As String)
        ' Without --modify, the Params alone make the host print the code, and no dialog is
        ' answered. A name without Me. goes through the Variables module: "1=Panneau" gives
        ' Variables.Panneau, while "1=Me.Panel2" stays as given.
        If Not modify Then
            ' Supprimer_Valeur_Parametre_Tableau with "3=x|5=False|6=2" gives RemoveAt(2), not
            ' Remove(x). Sous_Chaine_Texte's empty "4=" leaves SubString with the start position
            ' alone.
            Assert.Contains("Code:" & vbLf & code & vbLf, Run(action, False, Params(saved)))
            ' The modify branch below is only for rows with modify True.
            Return
        End If
        ' ClickOK is the only step, so the code printed under "Modify: True" is exactly what the
        ' restored fields produce.
        Dim output As String = Answer(Function() Run(action, False, Params(saved).Concat({"--modify"}).ToArray()), ClickOK)
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf & code & vbLf, output)
    End Sub

    <Fact>
    Public Sub TheEditedCodeIsUsedInsteadOfTheGeneratedCode()
        ' No field is filled, although Supprimer_Dossier warns on an empty path when OK is
        ' pressed. The test expects one OK to give the edited code once CodeEditor_Used is set.
        Dim output As String = Answer(Function() Run("Supprimer_Dossier", False),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Text = "My.Computer.FileSystem.DeleteDirectory(""c:\a"") ' edited"
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        ' Only the edited line is expected; the generated DeleteDirectory call with its two
        ' options must not appear in its place.
        Assert.Contains("Code:" & vbLf & "My.Computer.FileSystem.DeleteDirectory(""c:\a"") ' edited" & vbLf, output)
    End Sub

    ''' <summary>What each ResolveError does with the compiler's error: mends the Params (True) or explains it (False).</summary>
    <Theory>
    <InlineData("Renommer_Dossier", "1=%(VARIABLE=T)%\a|2=b", "BC30452", "True", "Le chemin du dossier ou son nouveau nom contient une variable tableau")>
    <InlineData("Renommer_Dossier", "1=c:\a|2=b", "BC32017", "False", "Le chemin du dossier ou son nouveau nom n'est pas une expression")>
    <InlineData("Supprimer_Dossier", "1=%(VARIABLE=T)%|2=False|3=False", "BC30452", "True", "Le chemin du dossier contient une variable tableau")>
    <InlineData("Supprimer_Dossier", "1=c:\a|2=False|3=False", "BC32017", "False", "Le chemin du dossier n'est pas une expression")>
    <InlineData("Sous_Chaine_Texte", "1=Inconnu|2=abc|3=1", "BC30451", "False", "La variable « Inconnu » n'est pas déclarée")>
    <InlineData("Sous_Chaine_Texte", "1=Resultat|2=abc|3=1", "BC30311", "False", "La partie du texte ne peut pas être placée dans la variable « Resultat »")>
    <InlineData("Sous_Chaine_Texte", "1=Resultat|2=%(VARIABLE=T)%|3=1", "BC30452", "True", "Le texte, la position ou la longueur contient une variable tableau")>
    <InlineData("Sous_Chaine_Texte", "1=Resultat", "BC30518", "True", "SubString ne peut pas être appelée avec ces arguments")>
    <InlineData("Supprimer_Texte_Fin", "1=Inconnu|2=abc|3=c", "BC30451", "False", "La variable « Inconnu » n'est pas déclarée")>
    <InlineData("Supprimer_Texte_Fin", "1=Resultat|2=abc|3=c", "BC30311", "False", "Le texte ne peut pas être placé dans la variable « Resultat »")>
    <InlineData("Supprimer_Texte_Fin", "1=Resultat|2=%(VARIABLE=T)%|3=c", "BC30452", "True", "Le texte ou les caractères à supprimer contiennent une variable tableau")>
    <InlineData("Supprimer_Texte_Fin", "1=Resultat", "BC30518", "True", "TrimEnd ne peut pas être appelée avec ces arguments")>
    <InlineData("Supprimer_Controle_Panel", "1=Panneau|2=k", "BC30456", "False", "Le panneau « Panneau » n'existe pas")>
    <InlineData("Supprimer_Element_ListBox", "1=Liste|2=0", "BC30456", "False", "La liste « Liste » n'existe pas")>
    <InlineData("Supprimer_Element_ListView", "1=Vue|2=0", "BC30456", "False", "La vue en liste « Vue » n'existe pas")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", "1=Noms|3=Inconnu|5=True", "BC30451", "True", "« Inconnu » n'est pas déclaré dans le projet." & vbLf & "ErrorSolutionExplain: Le paramètre « Inconnu » a été ajouté")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", "1=Noms|3=Valeur|5=True", "BC30451", "False", "« Valeur » n'est pas déclaré dans le projet." & vbLf & "ErrorSolutionExplain: Modifiez l'action")>
    <InlineData("Supprimer_Valeur_Parametre_Tableau", "1=Noms|6=0|5=False", "BC30311", "False", "La valeur à supprimer n'est pas du type des valeurs du paramètre « Noms »")>
    Public Sub ResolveErrorMendsOrExplains(ByVal action As String, ByVal saved As String, ByVal number As String, ByVal resolved As String, ByVal explain As String)
        ' Each row runs ResolveError with the saved Params. True means the Params were mended: an
        ' array variable such as T in a path, or SubString and TrimEnd with too few arguments.
        ' False means only an explanation: a Variables control such as Panneau that is not
        ' declared. In the Supprimer_Valeur_Parametre_Tableau rows, the explanation runs past the
        ' line break, so the ErrorSolutionExplain line is checked as well.
        Assert.Contains("ResolveError " & number & ": " & resolved & vbLf & "ErrorExplain: " & explain, Run(action, False, Params(saved).Concat({"--error", number}).ToArray()))
    End Sub
End Class
