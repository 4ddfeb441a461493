''' <summary>The Excel plug-in's ten actions, run from the example host as a user runs them.</summary>
Public Class ExcelActionsTests
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLioExcelPlugin.dll")
    ''' <summary>
    ''' Shared ReadOnly, so one folder is created for the class and passed to every run through
    ''' --project.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder()

    Private Shared Function Run(ByVal action As String, ByVal ParamArray options As String()) As String
        ' The declaration order Classeur, Autre, Valeur, then the array Feuilles is the order the
        ' Variables lines below expect, with any resolved name appended after them.
        Return Host({Plugin, action, "--project", Project, "--var", "Classeur", "--var", "Autre", "--var", "Valeur", "--array", "Feuilles"}.Concat(options).ToArray())
    End Function

    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    <Fact>
    Public Sub ListsTheTenActions()
        ' Assert.Equal compares element by element, so the order of the listed lines counts; each
        ' line is the action name, its title and its group, separated by tabs. TrimEnd drops the
        ' final line feed, which would otherwise leave an empty last element after the split.
        Assert.Equal({"Creer_Donnee_Excel" & vbTab & "Créer un classeur Excel" & vbTab & "Excel",
                      "Definir_Cellule_Excel" & vbTab & "Définir la valeur d'une cellule Excel" & vbTab & "Excel",
                      "Définir_Feuille_Excel" & vbTab & "Définir la feuille Excel courante" & vbTab & "Excel",
                      "Enregistrer_Donnee_Excel" & vbTab & "Enregistrer le classeur Excel" & vbTab & "Excel",
                      "Fermer_Donnee_Excel" & vbTab & "Fermer le classeur Excel" & vbTab & "Excel",
                      "Imprimer_Feuille_Excel" & vbTab & "Imprimer une feuille Excel" & vbTab & "Excel",
                      "Obtenir_Cellule_Excel" & vbTab & "Obtenir la valeur d'une cellule Excel" & vbTab & "Excel",
                      "Obtenir_Liste_Feuille_Excel" & vbTab & "Obtenir la liste des feuilles Excel" & vbTab & "Excel",
                      "Ouvrir_Fichier_Excel" & vbTab & "Ouvrir un fichier Excel" & vbTab & "Excel",
                      "Supprimer_Feuille_Excel" & vbTab & "Supprimer une feuille Excel" & vbTab & "Excel"}, Host(Plugin).TrimEnd().Split(CChar(vbLf)))
    End Sub

    ''' <summary>
    ''' The filled dialog's refresh shows the code; the code edited to name another workbook is parsed
    ''' back into the dialog, whose OK then prints it.
    ''' </summary>
    <Theory>
    <InlineData("Creer_Donnee_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True", "Classeur = New CyvoLio.ExcelLib.Wrapper(True)")>
    <InlineData("Ouvrir_Fichier_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=c:\f.xlsx", "Classeur = New CyvoLio.ExcelLib.Wrapper(""c:\f.xlsx"", False)")>
    <InlineData("Définir_Feuille_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=Feuil1", "Classeur.SetCurrentWorksheet(""Feuil1"")")>
    <InlineData("Definir_Cellule_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=B2|ActionTextBox1=Total %(VARIABLE=Valeur)%", "Classeur.SetCellValue(""B2"", ""Total "" & Valeur)")>
    <InlineData("Obtenir_Cellule_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=%(VARIABLE=Valeur)%|ComboBox1=Valeur", "Valeur = Classeur.GetCellValue(Valeur)")>
    <InlineData("Obtenir_Liste_Feuille_Excel", "Boutons_ComboBox=Classeur|ComboBox1=Feuilles", "Feuilles = Classeur.WorksheetNames")>
    <InlineData("Enregistrer_Donnee_Excel", "Boutons_ComboBox=Classeur", "Classeur.Save")>
    <InlineData("Enregistrer_Donnee_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True|Hote_ActionTextBox1=c:\f.xlsx|CheckBox2=True", "Classeur.SaveAs2007(""c:\f.xlsx"")")>
    <InlineData("Enregistrer_Donnee_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True|Hote_ActionTextBox1=c:\f.xls", "Classeur.SaveAs2003(""c:\f.xls"")")>
    <InlineData("Fermer_Donnee_Excel", "Boutons_ComboBox=Classeur", "Classeur.Close")>
    <InlineData("Imprimer_Feuille_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True", "Classeur.PrintAllWorksheets(1)")>
    <InlineData("Imprimer_Feuille_Excel", "Boutons_ComboBox=Classeur", "Classeur.PrintWorksheet(1)")>
    <InlineData("Supprimer_Feuille_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=Feuil2", "Classeur.DeleteWorksheet(""Feuil2"")")>
    Public Sub TheFilledDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal fields As String, ByVal code As String)
        ' Fill(fields) comes first in the handler list, so the checks below run on a dialog that
        ' already holds the row's values.
        Dim output As String = Answer(Function() Run(action), Fill(fields),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' The checkbox state picks the call: "CheckBox1=True" with "c:\f.xlsx" and
                ' CheckBox2 gives SaveAs2007, while "c:\f.xls" without CheckBox2 gives SaveAs2003.
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                ' The string literals in the rows never contain "Classeur", so only the workbook
                ' variable changes; for example, "Classeur.Save" becomes "Autre.Save".
                form.CodeEditor_Text = code.Replace("Classeur", "Autre")
                Click(dialog, "ParseCode_Button")
                ' The parse must select the renamed workbook in the list, which the project offers
                ' because Run declares Autre.
                Assert.Equal("Autre", Find(Of ComboBox)(dialog, "Boutons_ComboBox").SelectedItem)
            End Sub,
            ClickOK)
        ' CodeEditor_Used stays unset here, so the printed code is expected to come from the
        ' fields the parse set, and it must equal the edited text.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & code.Replace("Classeur", "Autre") & vbLf & "References: CyvoLio.ExcelLib.dll" & vbLf, output)
    End Sub

    ''' <summary>
    ''' Edited code parsed back sets what it says: code that prints every sheet checks the box that
    ''' gives it, and Wrapper arguments that are no literals leave their fields as they were.
    ''' </summary>
    <Theory>
    <InlineData("Imprimer_Feuille_Excel", "Boutons_ComboBox=Autre", "Classeur.PrintAllWorksheets(1)", "Classeur.PrintAllWorksheets(1)")>
    <InlineData("Creer_Donnee_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True", "Autre = New CyvoLio.ExcelLib.Wrapper(Valeur)", "Autre = New CyvoLio.ExcelLib.Wrapper(True)")>
    <InlineData("Ouvrir_Fichier_Excel", "Boutons_ComboBox=Classeur", "Autre = New CyvoLio.ExcelLib.Wrapper(My.Application.Info.DirectoryPath & ""\File.xlsx"", True)", "Autre = New CyvoLio.ExcelLib.Wrapper(My.Application.Info.DirectoryPath & ""\File.xlsx"", True)")>
    Public Sub ParsedCodeSetsTheFieldsItNames(ByVal action As String, ByVal fields As String, ByVal code As String, ByVal printed As String)
        Dim output As String = Answer(Function() Run(action), Fill(fields),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Shown = True
                ' The code replaces whatever Fill put in the editor; no refresh is done first.
                form.CodeEditor_Text = code
                Click(dialog, "ParseCode_Button")
            End Sub,
            ClickOK)
        ' In the Imprimer_Feuille_Excel row, the parse moves the list from Autre back to Classeur
        ' and checks the box for every sheet. In the Creer_Donnee_Excel row, the non-literal
        ' Valeur leaves CheckBox1 True from Fill, so Wrapper(True) is printed, but with Autre as
        ' the target.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & printed & vbLf, output)
    End Sub

    ''' <summary>OK with a required field empty warns and keeps the dialog open until the field is filled.</summary>
    <Theory>
    <InlineData("Creer_Donnee_Excel", "CheckBox1=True", "Boutons_ComboBox=Classeur")>
    <InlineData("Ouvrir_Fichier_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=", "Hote_ActionTextBox1=f.xlsx")>
    <InlineData("Définir_Feuille_Excel", "Boutons_ComboBox=Classeur", "Hote_ActionTextBox1=Feuil1")>
    <InlineData("Definir_Cellule_Excel", "Boutons_ComboBox=Classeur|Hote_ActionTextBox1=", "Hote_ActionTextBox1=A1")>
    <InlineData("Obtenir_Cellule_Excel", "Boutons_ComboBox=Classeur", "ComboBox1=Valeur")>
    <InlineData("Obtenir_Liste_Feuille_Excel", "Boutons_ComboBox=Classeur", "ComboBox1=Feuilles")>
    <InlineData("Enregistrer_Donnee_Excel", "Boutons_ComboBox=Classeur|CheckBox1=True|Hote_ActionTextBox1=", "CheckBox1=False")>
    <InlineData("Fermer_Donnee_Excel", "Boutons_ComboBox=", "Boutons_ComboBox=Classeur")>
    <InlineData("Imprimer_Feuille_Excel", "CheckBox1=True", "Boutons_ComboBox=Classeur")>
    <InlineData("Supprimer_Feuille_Excel", "Hote_ActionTextBox1=Feuil2", "Boutons_ComboBox=Classeur")>
    Public Sub OkWithARequiredFieldEmptyWarnsAndKeepsTheDialogOpen(ByVal action As String, ByVal fields As String, ByVal missing As String)
        ' The sequence is fill, OK, check and close the warning, fill the missing field, then OK
        ' again; Main must read True only because the second OK goes through. In the
        ' Enregistrer_Donnee_Excel row, an empty path is blocked while CheckBox1 is checked, and
        ' unchecking the box is enough.
        Dim output As String = Answer(Function() Run(action), Fill(fields), ClickOK,
                                      Sub(message)
                                          Assert.True(IsMessage(message))
                                          message.Close()
                                      End Sub,
                                      Fill(missing), ClickOK)
        Assert.Contains("Main: True", output)
    End Sub

    <Fact>
    Public Sub TheEditedCodeIsUsedInsteadOfTheGeneratedCode()
        Dim output As String = Answer(Function() Run("Fermer_Donnee_Excel"), Fill("Boutons_ComboBox=Classeur"),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' The edited code differs from the generated "Classeur.Close" only by its
                ' parentheses and comment, so the assertion shows which one was printed.
                form.CodeEditor_Text = "Classeur.Close() ' edited"
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        Assert.Contains("Code:" & vbLf & "Classeur.Close() ' edited" & vbLf, output)
    End Sub

    ''' <summary>Modify opens the new dialogs filled with the saved Params; OK keeps them.</summary>
    <Theory>
    <InlineData("Enregistrer_Donnee_Excel", "1=Classeur|2=True|3=c:\f.xlsx|4=False", "Classeur.SaveAs2003(""c:\f.xlsx"")")>
    <InlineData("Obtenir_Cellule_Excel", "1=Classeur|2=C3|3=Valeur", "Valeur = Classeur.GetCellValue(""C3"")")>
    <InlineData("Obtenir_Liste_Feuille_Excel", "1=Classeur|3=Feuilles", "Feuilles = Classeur.WorksheetNames")>
    Public Sub ModifyRestoresTheSavedChoices(ByVal action As String, ByVal params As String, ByVal code As String)
        ' Same conversion as ParamOptions in the data plug-in tests. A row may skip an index, as
        ' "1=Classeur|3=Feuilles" does. In the first row, "4=False" makes OK print SaveAs2003 for
        ' a .xlsx path.
        Dim options As String() = params.Split("|"c).SelectMany(Function(p) {"--param", p}).Concat({"--modify"}).ToArray()
        Dim output As String = Answer(Function() Run(action, options), ClickOK)
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf & code & vbLf, output)
    End Sub

    ''' <summary>BC30451 declares the missing workbook variable; BC30311 is explained and left to the user.</summary>
    <Theory>
    <InlineData("Creer_Donnee_Excel", "2=True")>
    <InlineData("Ouvrir_Fichier_Excel", "2=True|3=c:\f.xlsx")>
    <InlineData("Définir_Feuille_Excel", "2=Feuil1")>
    <InlineData("Definir_Cellule_Excel", "2=A1|3=1")>
    <InlineData("Obtenir_Cellule_Excel", "2=A1|3=Valeur")>
    <InlineData("Obtenir_Liste_Feuille_Excel", "3=Feuilles")>
    <InlineData("Enregistrer_Donnee_Excel", "2=False|4=False")>
    <InlineData("Fermer_Donnee_Excel", "")>
    <InlineData("Imprimer_Feuille_Excel", "2=False")>
    <InlineData("Supprimer_Feuille_Excel", "2=Feuil1")>
    Public Sub ResolvesAMissingVariableAndExplainsAWrongType(ByVal action As String, ByVal params As String)
        ' "1=Livre|" is prefixed to every row, and Livre is not among the project variables. For
        ' Fermer_Donnee_Excel, the empty row leaves a trailing "|", whose empty entry
        ' RemoveEmptyEntries drops, so no empty --param is passed.
        Dim options As String() = ("1=Livre|" & params).Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(p) {"--param", p}).ToArray()
        Dim output As String = Run(action, options.Concat({"--error", "BC30451", "--error", "BC30311"}).ToArray())
        ' The resolution appends Livre after the variables Run declared; the array Feuilles is
        ' listed with "()".
        Assert.Contains("ResolveError BC30451: True" & vbLf & "ErrorExplain: La variable « Livre » n'est pas déclarée dans le projet." & vbLf &
                        "ErrorSolutionExplain: La variable « Livre » a été ajoutée aux variables du projet." & vbLf &
                        "Variables: Classeur, Autre, Valeur, Feuilles(), Livre" & vbLf, output)
        ' Only the start of the explanation is checked; BC30311 must stay unresolved and name
        ' Livre as the workbook.
        Assert.Contains("ResolveError BC30311: False" & vbLf & "ErrorExplain: La valeur donnée au classeur « Livre » n'est pas du type attendu", output)
    End Sub

    ''' <summary>BC30451 also declares the missing array that receives the sheet names.</summary>
    <Fact>
    Public Sub ResolvesAMissingArrayOfSheetNames()
        Dim output As String = Run("Obtenir_Liste_Feuille_Excel", "--param", "1=Classeur", "--param", "3=Noms", "--error", "BC30451")
        Assert.Contains("ResolveError BC30451: True" & vbLf, output)
        ' Param 3 receives the sheet names, so the missing Noms is added as an array and listed as
        ' "Noms()", after Feuilles().
        Assert.Contains("Variables: Classeur, Autre, Valeur, Feuilles(), Noms()" & vbLf, output)
    End Sub
End Class
