''' <summary>The General plug-in's actions from Obtenir_Information_Dates to Ouvrir_SaveFileDialog, run from the example host as a user runs them.</summary>
Public Class ObtenirToOuvrirActionsTests
    ''' <summary>
    ''' The plug-in assembly that Run passes to the host as its first argument, so every test in
    ''' this class drives the same plug-in.
    ''' </summary>
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLio.GeneralPlugin.dll")
    ''' <summary>
    ''' Form1 declares SaveFileDialog1 and Form2 declares SaveFileDialog2. The Ouvrir_SaveFileDialog
    ''' rows rely on both: Me.SaveFileDialog1 is reached on the document Form1, and
    ''' Form2.SaveFileDialog2 through Variables.Form2.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder(
        "Form1.Designer.vb", "Partial Class Form1" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog" & vbLf & "End Class",
        "Form2.Designer.vb", "Partial Class Form2" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog" & vbLf & "End Class")

    ''' <summary>
    ''' Fixes the project context that every expected string assumes. The document is Form1, the
    ''' variables are v and r, the arrays are t and t2, and the settings are S and S2. The
    ''' ResolveError rows see this context back as "Variables: v, r, t(), t2()", with the arrays
    ''' marked by parentheses.
    ''' </summary>
    Private Shared Function Run(ByVal action As String, ByVal ParamArray options As String()) As String
        ' The per-test options (--param, --modify, --error) are appended after the fixed context.
        Return Host({Plugin, action, "--project", Project, "--document", "Form1", "--var", "v", "--var", "r", "--array", "t", "--array", "t2", "--setting", "S", "--setting", "S2"}.Concat(options).ToArray())
    End Function

    ''' <summary>
    ''' Turns "1=t|2=x" into {"--param", "1=t", "--param", "2=x"}. Empty entries are dropped, so an
    ''' empty list adds no arguments.
    ''' </summary>
    Private Shared Function Params(ByVal list As String) As String()
        Return list.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(p) {"--param", p}).ToArray()
    End Function

    ''' <summary>
    ''' The closing step of most Answer sequences; it accepts whatever dialog is open at that point.
    ''' </summary>
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    ''' <summary>
    ''' Types "Control=text|..." where a list cannot choose (an editable list, a date's VB code), then
    ''' fills the rest as Fill does.
    ''' </summary>
    Private Shared Function Enter(ByVal typed As String, ByVal fields As String) As Action(Of Form)
        ' The typed fields are applied before Fill, so controls that Fill handles can depend on
        ' what was typed.
        Return Sub(dialog)
                   ' Empty entries are dropped, so typed "" sets no control.
                   For Each field As String In typed.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
                       ' The split is capped at two parts, so only the first "=" separates the
                       ' control name: "ValueEdit1=Now" gives {"ValueEdit1", "Now"}, and any later
                       ' "=" stays in the text.
                       Dim parts As String() = field.Split(New Char() {"="c}, 2)
                       Dim control As Control = Find(Of Control)(dialog, parts(0))
                       ' A ValueEdit takes the text as generated code through SetGeneratedCode,
                       ' which is how a date's VB code such as Now is entered. Every other control
                       ' just gets its Text.
                       If TypeOf control Is CyvoLio.Plugins4.ValueEdit Then CType(control, CyvoLio.Plugins4.ValueEdit).SetGeneratedCode(parts(1)) Else control.Text = parts(1)
                   Next
                   ' Fill runs only when there is something to choose, so rows that only type
                   ' values skip it.
                   If fields <> "" Then Fill(fields)(dialog)
               End Sub
    End Function

    ''' <summary>
    ''' The filled dialog's refresh shows the code its action builds; the code edited in the editor is
    ''' parsed back into the dialog (control shows value), whose OK then prints the edited code.
    ''' </summary>
    <Theory>
    <InlineData("Obtenir_Fenêtres_Ouvertes", "", "ComboBox1=t", "t = CyvoLio_GeneralPlugin.GetOpenForms", "t2 = CyvoLio_GeneralPlugin.GetOpenForms", "ComboBox1", "t2")>
    <InlineData("Obtenir_Information_Dates", "ValueEdit1=Now", "ComboBox1=Le mois|ComboBox2=r", "r = Microsoft.VisualBasic.DatePart(Microsoft.VisualBasic.DateInterval.Month, Now)", "v = Microsoft.VisualBasic.DatePart(Microsoft.VisualBasic.DateInterval.Quarter, d)", "ComboBox1", "Le trimestre")>
    <InlineData("Obtenir_Propriete_Parametre_Fonction", "TextBox1=sender", "TextBox2=System.Windows.Forms.Button|ComboBox3=Text (type : System.String)|ComboBox4=r", "r = CType(sender,System.Windows.Forms.Button).Text", "v = CType(e,System.Windows.Forms.Button).Text", "TextBox1", "e")>
    <InlineData("Obtenir_Propriete_Paramètre", "", "ComboBox1=S|TextBox2=System.Version|ComboBox3=Major (type : System.Int32)|ComboBox4=r", "r = CType(My.Settings.S,System.Version).Major", "r = CType(My.Settings.S2,System.Version).Minor", "ComboBox3", "Minor (type : System.Int32)")>
    <InlineData("Obtenir_Propriete_Propriete", "ComboBox1=Age", "TextBox2=System.Version|ComboBox3=Major (type : System.Int32)|ComboBox4=r", "r = CType(Me.Age,System.Version).Major", "v = CType(Me.Taille,System.Version).Major", "ComboBox1", "Taille")>
    <InlineData("Obtenir_Propriete_Variable", "", "ComboBox1=v|TextBox2=System.Version|ComboBox3=Major (type : System.Int32)|ComboBox4=r", "r = CType(v,System.Version).Major", "v = CType(r,System.Windows.Forms.Button).Text", "TextBox2", "System.Windows.Forms.Button")>
    <InlineData("Ouvrir_SaveFileDialog", "", "ControlsComboBox1=Me.SaveFileDialog1|ComboBox1=r", "r = Me.SaveFileDialog1.ShowDialog().ToString()", "Variables.Form2.SaveFileDialog2.ShowDialog().ToString()", "ControlsComboBox1", "Form2.SaveFileDialog2")>
    <InlineData("Ouvrir_SaveFileDialog", "", "ControlsComboBox1=Form2.SaveFileDialog2", "Variables.Form2.SaveFileDialog2.ShowDialog().ToString()", "v = Me.SaveFileDialog1.ShowDialog().ToString()", "ComboBox1", "v")>
    Public Sub TheFilledDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal typed As String, ByVal fields As String, ByVal code As String, ByVal edited As String, ByVal control As String, ByVal value As String)
        ' Answer gets the run and then three dialog steps in order: Enter fills the dialog, the
        ' check below runs, then ClickOK. For Obtenir_Information_Dates, typing Now and choosing
        ' "Le mois" refreshes to DatePart with DateInterval.Month. Editing that to Quarter and
        ' parsing makes ComboBox1 read "Le trimestre".
        Dim output As String = Answer(Function() Run(action), Enter(typed, fields),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' The editor is set as shown before the refresh and parse buttons are clicked,
                ' matching a user who has opened it.
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' TrimEnd drops any trailing line break or spaces in the generated text, so only
                ' the statement itself is compared.
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                form.CodeEditor_Text = edited
                Click(dialog, "ParseCode_Button")
                ' The named control shows the part of the edited code it owns. In the first
                ' Ouvrir_SaveFileDialog row, "Variables.Form2.SaveFileDialog2..." shows as
                ' "Form2.SaveFileDialog2" without the Variables prefix. In the second row, "v =
                ' ..." puts v into ComboBox1.
                Assert.Equal(value, Find(Of Control)(dialog, control).Text)
            End Sub,
            ClickOK)
        ' The vbLf after edited makes the match stop at the end of the code line, so a line that
        ' only begins with the edited code would fail.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & edited & vbLf, output)
    End Sub

    ''' <summary>OK with a required field empty warns and keeps the dialog open until the field is filled.</summary>
    <Theory>
    <InlineData("Obtenir_Fenêtres_Ouvertes", "", "", "", "ComboBox1=t")>
    <InlineData("Obtenir_Information_Dates", "", "ComboBox1=L'année|ComboBox2=r", "ValueEdit1=Now", "")>
    <InlineData("Obtenir_Propriete_Propriete", "", "TextBox2=System.Version|ComboBox3=Major (type : System.Int32)|ComboBox4=r", "ComboBox1=Age", "")>
    <InlineData("Obtenir_Propriete_Variable", "", "ComboBox1=v|TextBox2=System.Version|ComboBox4=r", "", "ComboBox3=Major (type : System.Int32)")>
    <InlineData("Ouvrir_SaveFileDialog", "", "ComboBox1=r", "", "ControlsComboBox1=Me.SaveFileDialog1")>
    Public Sub OkWithARequiredFieldEmptyWarnsAndKeepsTheDialogOpen(ByVal action As String, ByVal typed As String, ByVal fields As String, ByVal typedLater As String, ByVal fieldsLater As String)
        ' The steps run in order: fill with a required field left empty, press OK, handle the
        ' warning, fill the missing field, press OK again. For Obtenir_Information_Dates, both
        ' combos are chosen but ValueEdit1 is empty until Now is typed. For
        ' Obtenir_Fenêtres_Ouvertes, nothing is filled at first.
        Dim output As String = Answer(Function() Run(action), Enter(typed, fields), ClickOK,
                                      Sub(message)
                                          Assert.True(IsMessage(message))
                                          ' Closing the warning returns to the same dialog, which
                                          ' the later Enter and ClickOK steps then complete.
                                          message.Close()
                                      End Sub,
                                      Enter(typedLater, fieldsLater), ClickOK)
        ' "Main: True" shows that the second OK was accepted after the field was filled.
        Assert.Contains("Main: True", output)
    End Sub

    ''' <summary>Modify opens the dialogs filled with the saved Params; OK keeps them.</summary>
    <Theory>
    <InlineData("Obtenir_Fenêtres_Ouvertes", "1=t", "t = CyvoLio_GeneralPlugin.GetOpenForms")>
    <InlineData("Obtenir_Information_Dates", "4=Now|7=6|8=r", "r = Microsoft.VisualBasic.DatePart(Microsoft.VisualBasic.DateInterval.Quarter, Now)")>
    <InlineData("Obtenir_Propriete_Parametre_Fonction", "1=sender|2=System.Windows.Forms.Button|3=Text (type : System.String)|4=r", "r = CType(sender,System.Windows.Forms.Button).Text")>
    <InlineData("Obtenir_Propriete_Paramètre", "1=S|2=System.Version|3=Build (type : System.Int32)|4=r", "r = CType(My.Settings.S,System.Version).Build")>
    <InlineData("Obtenir_Propriete_Propriete", "1=Age|2=System.Version|3=Major (type : System.Int32)|4=v", "v = CType(Me.Age,System.Version).Major")>
    <InlineData("Obtenir_Propriete_Variable", "1=v|2=System.Version|3=Major (type : System.Int32)|4=r", "r = CType(v,System.Version).Major")>
    <InlineData("Ouvrir_SaveFileDialog", "1=Me.SaveFileDialog1|2=v", "v = Me.SaveFileDialog1.ShowDialog().ToString()")>
    Public Sub ModifyRestoresTheSavedChoices(ByVal action As String, ByVal saved As String, ByVal code As String)
        ' Saved Params are keyed by number, and the numbers need not run in sequence:
        ' Obtenir_Information_Dates uses 4, 7 and 8. No field is touched before OK, so the printed
        ' code comes only from what --modify restored.
        Dim output As String = Answer(Function() Run(action, Params(saved).Concat({"--modify"}).ToArray()), ClickOK)
        ' In modify mode the host reports "Modify: True" where a new action reports "Main: True".
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf & code & vbLf, output)
    End Sub

    <Fact>
    Public Sub TheEditedCodeIsUsedInsteadOfTheGeneratedCode()
        ' Only ComboBox1 is filled, and neither refresh nor parse is clicked. The generated code
        ' would be "t = CyvoLio_GeneralPlugin.GetOpenForms".
        Dim output As String = Answer(Function() Run("Obtenir_Fenêtres_Ouvertes"), Fill("ComboBox1=t"),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Text = "t = Nothing ' edited"
                ' Setting CodeEditor_Used is what makes OK take the editor's text instead of
                ' regenerating the code.
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        ' The lines after the code are checked too. References stays empty and ClassCode still
        ' names Obtenir_Fenêtres_Ouvertes.vb, so the edited text replaces only the Code section.
        Assert.Contains("Code:" & vbLf & "t = Nothing ' edited" & vbLf & "References: " & vbLf & "ClassCode: CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes.vb", output)
    End Sub

    ''' <summary>
    ''' BC30451 declares the variable the compiler names (an array for the open windows); the other
    ''' errors are explained and, but for Ouvrir_SaveFileDialog's BC30311, left to the user.
    ''' </summary>
    <Theory>
    <InlineData("Obtenir_Fenêtres_Ouvertes", "1=w", "BC30451", "True", "La variable « w » n'est pas déclarée dans le projet.", "La variable tableau « w » a été ajoutée aux variables du projet.", "v, r, t(), t2(), w()")>
    <InlineData("Obtenir_Propriete_Variable", "1=v|2=System.Version|3=Major|4=x", "BC30451", "True", "La variable « x » n'est pas déclarée dans le projet.", "La variable « x » a été ajoutée aux variables du projet.", "v, r, t(), t2(), x")>
    <InlineData("Obtenir_Propriete_Variable", "1=v|2=System.Version|3=Major|4=r", "BC30311", "False", "La valeur de la variable « v » ne peut pas être lue", "Modifiez l'action", "v, r, t(), t2()")>
    <InlineData("Ouvrir_SaveFileDialog", "1=Me.SaveFileDialog1|2=r", "BC30456", "False", "« Me.SaveFileDialog1 » ne convient pas à l'action", "Modifiez l'action", "v, r, t(), t2()")>
    <InlineData("Ouvrir_SaveFileDialog", "1=Me.SaveFileDialog1|2=r", "BC30311", "True", "« r » ne convient pas à l'action", "Modifiez l'action", "v, r, t(), t2()")>
    Public Sub ResolveErrorExplainsAndDeclares(ByVal action As String, ByVal saved As String, ByVal number As String, ByVal resolved As String, ByVal explain As String, ByVal solution As String, ByVal variables As String)
        ' No dialog is answered here. The saved Params and --error number make the host run the
        ' action's ResolveError directly.
        Dim output As String = Run(action, Params(saved).Concat({"--error", number}).ToArray())
        ' Checks the resolved flag and the explanation together. For BC30451 with "4=x" on
        ' Obtenir_Propriete_Variable, the flag is True and x is declared. Ouvrir_SaveFileDialog's
        ' BC30311 is also True, yet it adds no variable.
        Assert.Contains("ResolveError " & number & ": " & resolved & vbLf & "ErrorExplain: " & explain, output)
        Assert.Contains("ErrorSolutionExplain: " & solution, output)
        ' The list after the fixed v, r, t(), t2() shows what was declared: "w()" as an array for
        ' Obtenir_Fenêtres_Ouvertes, plain "x" for Obtenir_Propriete_Variable. The trailing vbLf
        ' rules out any further entry.
        Assert.Contains("Variables: " & variables & vbLf, output)
    End Sub
End Class
