''' <summary>The General plug-in's actions from Ajouter_Controle_Onglet_Panel to Declarer_Propriete, run from the example host as a user runs them.</summary>
Public Class AjouterToDeclarerActionsTests
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLio.GeneralPlugin.dll")
    ''' <summary>
    ''' Form1 is the document each run opens, and Form2 supplies controls of another window; the
    ''' Modify rows show Form2's controls written as Variables.Form2.Name in code.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder(
        "Form1.Designer.vb", Window("Form1", "Onglets As System.Windows.Forms.TabControl", "Grille As System.Windows.Forms.DataGridView", "Liste As System.Windows.Forms.ListBox", "Saisie As System.Windows.Forms.TextBox", "Notes As System.Windows.Forms.RichTextBox"),
        "Form2.Designer.vb", Window("Form2", "Onglets2 As System.Windows.Forms.TabControl", "Grille2 As System.Windows.Forms.DataGridView", "Liste2 As System.Windows.Forms.ListBox", "Saisie2 As System.Windows.Forms.TextBox"))
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    Private Shared Function Window(ByVal name As String, ByVal ParamArray controls As String()) As String
        ' For example, Window("Form2", "Saisie2 As System.Windows.Forms.TextBox") gives four
        ' vbLf-ended lines: the Partial Class line, the Inherits line, one Friend WithEvents line
        ' per control, and End Class.
        Return "Partial Class " & name & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & String.Concat(controls.Select(Function(c) "Friend WithEvents " & c & vbLf)) & "End Class" & vbLf
    End Function

    Private Shared Function Run(ByVal action As String, ByVal ParamArray options As String()) As String
        ' --document Form1 goes with controls written as "Me." in the codes. The variables x and y
        ' and the array Tab give the base Variables line "x, y, Tab()" that ResolveError rows
        ' extend.
        Return Host({Plugin, action, "--project", Project, "--document", "Form1", "--var", "x", "--var", "y", "--array", "Tab"}.Concat(options).ToArray())
    End Function

    Private Shared Function Params(ByVal values As String) As String()
        ' No empty entries are removed, so "1=" passes Param 1 with an empty value, as the console
        ' rows need.
        Return values.Split("|"c).SelectMany(Function(p) {"--param", p}).ToArray()
    End Function

    ''' <summary>
    ''' The filled dialog's refresh shows the action's code; another code (the other branch: another
    ''' window, Insert, no message...) is parsed back into the dialog, whose OK then prints it.
    ''' Declarer_Propriete declares a class member, which the parse of statements cannot read.
    ''' </summary>
    <Theory>
    <InlineData("Ajouter_Controle_Onglet_Panel", "ControlsComboBox1=Me.Onglets|ActionTextBox1=Page %(VARIABLE=x)%|TextBox1=Me.Button1", "Me.Onglets.TabPages(""Page "" & x).Controls.Add(Me.Button1)", "Variables.Form2.Onglets2.TabPages(""P2"").Controls.Add(New Button())")>
    <InlineData("Ajouter_Element_DataGridView", "ControlsComboBox1=Me.Grille|ActionTextBox1=a" & vbLf & "%(VARIABLE=x)%", "Me.Grille.Rows.Add(New String() {""a"",x})", "Variables.Form2.Grille2.Rows.Add(New String() {""b, c"",y,""""})")>
    <InlineData("Ajouter_Element_ListBox", "ControlsComboBox1=Me.Liste|ActionTextBox1=Nom %(VARIABLE=x)%", "Me.Liste.Items.Add(""Nom "" & x)", "Variables.Form2.Liste2.Items.Insert(2, ""Deux"")")>
    <InlineData("Annuler_TextBox", "ControlsComboBox1=Me.Saisie", "Me.Saisie.Undo", "Variables.Form2.Saisie2.Undo")>
    <InlineData("Attendre_Appui_Touche_Continuer_Console", "ActionTextBox1=Suite %(VARIABLE=x)%", "System.Console.WriteLine(""Suite "" & x) : System.Console.ReadKey(False)", "System.Console.ReadKey(False)")>
    <InlineData("Convertir_Valeur_Propriete", "TextBox1=Age|TextBox2=System.Int32|ComboBox1=x", "x = CType(Me.Age,Integer)", "y = CType(Me.Taille,Double)")>
    <InlineData("Convertir_Valeur_Variable", "ComboBox1=x|TextBox1=System.Int32|ComboBox2=y", "y = CType(x,Integer)", "x = CType(y,String)")>
    <InlineData("Creer_Cle_Registrer", "ComboBox1=CurrentUser|ActionTextBox1=Software\%(VARIABLE=x)%", "My.Computer.Registry.CurrentUser.CreateSubKey(""Software\"" & x)", "My.Computer.Registry.LocalMachine.CreateSubKey(""Software\Cyvo"")")>
    <InlineData("Declarer_Propriete", "ActionTextBox1=Age", "Public Property Age As Object", "")>
    Public Sub TheFilledDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal fields As String, ByVal code As String, ByVal edited As String)
        Dim output As String = Answer(Function() Run(action), Fill(fields),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' Trim is used rather than TrimEnd, so leading whitespace in the editor is ignored
                ' too. The examples show "Page %(VARIABLE=x)%" becoming "Page " & x, System.Int32
                ' becoming Integer, and each line of a multi-line ActionTextBox1 becoming one
                ' cell.
                Assert.Equal(code, form.CodeEditor_Text.Trim())
                ' The parse button must be hidden exactly when there is no edited code, which is
                ' the Declarer_Propriete row; that row then stops here with the generated code in
                ' place.
                Assert.Equal(edited <> "", Find(Of Button)(dialog, "ParseCode_Button").Visible)
                If edited = "" Then Return
                form.CodeEditor_Text = edited
                Click(dialog, "ParseCode_Button")
            End Sub,
            ClickOK)
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf, output)
        ' A row without an edited code must print the generated code. The printed code must be
        ' directly followed by the References line.
        Assert.Contains(vbLf & If(edited = "", code, edited) & vbLf & "References: ", output)
    End Sub

    ''' <summary>OK with a required field empty warns and keeps the dialog open until the field is filled.</summary>
    <Theory>
    <InlineData("Ajouter_Controle_Onglet_Panel", "ControlsComboBox1=Me.Onglets|ActionTextBox1=P1", "TextBox1=Me.Button1")>
    <InlineData("Ajouter_Element_DataGridView", "ActionTextBox1=a", "ControlsComboBox1=Me.Grille")>
    <InlineData("Ajouter_Element_ListBox", "ControlsComboBox1=Me.Liste|ActionTextBox1=a|CheckBox1=False", "ActionTextBox2=0")>
    <InlineData("Annuler_TextBox", "ControlsComboBox1=", "ControlsComboBox1=Me.Saisie")>
    <InlineData("Convertir_Valeur_Propriete", "TextBox1=Age|ComboBox1=x", "TextBox2=System.String")>
    <InlineData("Convertir_Valeur_Variable", "ComboBox1=x|TextBox1=System.String", "ComboBox2=y")>
    <InlineData("Creer_Cle_Registrer", "ActionTextBox1=Software", "ComboBox1=Users")>
    <InlineData("Declarer_Propriete", "ActionTextBox1=", "ActionTextBox1=Age")>
    Public Sub OkWithARequiredFieldEmptyWarnsAndKeepsTheDialogOpen(ByVal action As String, ByVal fields As String, ByVal missing As String)
        ' Each row's missing field is the one that unblocks OK. In the Ajouter_Element_ListBox
        ' row, CheckBox1 False asks for a position, which matches the Modify row where "3=False"
        ' with "4=%(VARIABLE=y)%" gives Items.Insert(y, "a").
        Dim output As String = Answer(Function() Run(action), Fill(fields), ClickOK,
                                      Sub(message)
                                          Assert.True(IsMessage(message))
                                          message.Close()
                                      End Sub,
                                      Fill(missing), ClickOK)
        Assert.Contains("Main: True", output)
    End Sub

    ''' <summary>Modify opens the dialog filled with the saved Params (a control of another window too); OK keeps them.</summary>
    <Theory>
    <InlineData("Ajouter_Controle_Onglet_Panel", "1=Form2.Onglets2|3=Me.Button1|5=P1", "Variables.Form2.Onglets2.TabPages(""P1"").Controls.Add(Me.Button1)")>
    <InlineData("Ajouter_Element_DataGridView", "1=Form2.Grille2|2=a█b", "Variables.Form2.Grille2.Rows.Add(New String() {""a"",""b""})")>
    <InlineData("Ajouter_Element_ListBox", "1=Me.Liste|2=a|3=False|4=%(VARIABLE=y)%", "Me.Liste.Items.Insert(y, ""a"")")>
    <InlineData("Annuler_TextBox", "1=Form2.Saisie2", "Variables.Form2.Saisie2.Undo")>
    <InlineData("Attendre_Appui_Touche_Continuer_Console", "1=", "System.Console.ReadKey(False)")>
    <InlineData("Convertir_Valeur_Propriete", "1=Age|2=System.Boolean|3=y", "y = CType(Me.Age,Boolean)")>
    <InlineData("Convertir_Valeur_Variable", "1=y|2=System.Int64|3=x", "x = CType(y,Long)")>
    <InlineData("Creer_Cle_Registrer", "1=Software|2=ClassesRoot", "My.Computer.Registry.ClassesRoot.CreateSubKey(""Software"")")>
    <InlineData("Declarer_Propriete", "1=Taille", "Public Property Taille As Object")>
    Public Sub ModifyRestoresTheSavedChoices(ByVal action As String, ByVal values As String, ByVal code As String)
        ' Two separate Contains checks let lines sit between the Modify line and the code. In the
        ' saved Params, "a█b" gives two cells {"a","b"}, and params left out, such as 2 and 4 in
        ' the first row, are simply absent.
        Dim output As String = Answer(Function() Run(action, Params(values).Concat({"--modify"}).ToArray()), ClickOK)
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf, output)
        Assert.Contains(vbLf & code & vbLf & "References: ", output)
    End Sub

    ''' <summary>The code edited in the dialog and chosen with "Utiliser ce code" is the property the action declares.</summary>
    <Fact>
    Public Sub DeclarerProprieteDeclaresTheEditedCode()
        Dim output As String = Answer(Function() Run("Declarer_Propriete"), Fill("ActionTextBox1=Age"),
            Sub(dialog)
                ' The edited text changes the property type from Object to Integer, so the printed
                ' line shows that the editor's code won.
                CType(dialog, CyvoLio.Plugins4.ActionForm).CodeEditor_Text = "Public Property Age As Integer"
                CType(dialog, CyvoLio.Plugins4.ActionForm).CodeEditor_Used = True
            End Sub,
            ClickOK)
        Assert.Contains(vbLf & "Public Property Age As Integer" & vbLf & "References: ", output)
    End Sub

    ''' <summary>In a class project the registry is reached through _computer, in the dialog's code as in the action's.</summary>
    <Fact>
    Public Sub ARegistryKeyOfAClassProjectGoesThroughComputer()
        ' The project file's Library OutputType is what sets this run apart. No --document or
        ' variables are passed, and the code is expected to go through _computer where the Form1
        ' project's code used My.Computer.
        Dim folder As String = ProjectFolder("Classes.vbproj", "<Project><PropertyGroup><OutputType>Library</OutputType></PropertyGroup></Project>")
        Dim code As String = "_computer.Registry.Users.CreateSubKey(""Software"")"
        Dim output As String = Answer(Function() Host(Plugin, "Creer_Cle_Registrer", "--project", folder), Fill("ComboBox1=Users|ActionTextBox1=Software"),
            Sub(dialog)
                CType(dialog, CyvoLio.Plugins4.ActionForm).CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' The dialog's refresh must already show the _computer form, before OK prints it
                ' again.
                Assert.Equal(code, CType(dialog, CyvoLio.Plugins4.ActionForm).CodeEditor_Text.Trim())
            End Sub,
            ClickOK)
        Assert.Contains("Code:" & vbLf & code & vbLf, output)
    End Sub

    ''' <summary>What each ResolveError does with the compiler error the host hands it.</summary>
    <Theory>
    <InlineData("Ajouter_Controle_Onglet_Panel", "1=Me.Autre|3=Me.B|5=P", "BC30456", "False" & vbLf & "ErrorExplain: Le contrôle d'onglets « Me.Autre » n'existe pas")>
    <InlineData("Ajouter_Element_DataGridView", "1=Me.Autre|2=a", "BC30456", "False" & vbLf & "ErrorExplain: Le tableau « Me.Autre » n'existe pas")>
    <InlineData("Ajouter_Element_ListBox", "1=Me.Autre|2=a|3=True", "BC30456", "False" & vbLf & "ErrorExplain: La liste « Me.Autre » n'existe pas")>
    <InlineData("Annuler_TextBox", "1=Me.Autre", "BC30456", "False" & vbLf & "ErrorExplain: La zone de texte « Me.Autre » n'existe pas dans la fenêtre." & vbLf & "ErrorSolutionExplain: Modifiez l'action")>
    <InlineData("Attendre_Appui_Touche_Continuer_Console", "1=", "BC30518", "True" & vbLf & "ErrorExplain: La console ne peut pas écrire le message")>
    <InlineData("Attendre_Appui_Touche_Continuer_Console", "1=a %(VARIABLE=Tab)%", "BC30452", "True" & vbLf & "ErrorExplain: Le message à écrire dans la console contient une variable tableau")>
    <InlineData("Attendre_Appui_Touche_Continuer_Console", "1=a", "BC32017", "False" & vbLf & "ErrorExplain: Cette erreur vient du .NET Framework")>
    <InlineData("Convertir_Valeur_Propriete", "1=Age|2=System.Int32|3=z", "BC30451", "False" & vbLf & "ErrorExplain: " & vbLf & "ErrorSolutionExplain: " & vbLf & "Variables: x, y, Tab()" & vbLf)>
    <InlineData("Convertir_Valeur_Variable", "1=x|2=System.Int32|3=z", "BC30451", "True" & vbLf & "ErrorExplain: La variable « z » n'est pas déclarée dans le projet." & vbLf & "ErrorSolutionExplain: La variable « z » a été ajoutée aux variables du projet." & vbLf & "Variables: x, y, Tab(), z" & vbLf)>
    <InlineData("Convertir_Valeur_Variable", "1=x|2=System.Int32|3=y", "BC30311", "False" & vbLf & "ErrorExplain: La valeur de la variable « x » ne peut pas être convertie")>
    <InlineData("Creer_Cle_Registrer", "1=Software\%(VARIABLE=Cle)%|2=CurrentUser", "BC30451", "True" & vbLf & "ErrorExplain: La variable « Cle » n'est pas déclarée dans le projet." & vbLf & "ErrorSolutionExplain: La variable « Cle » a été ajoutée aux variables du projet." & vbLf & "Variables: x, y, Tab(), Cle" & vbLf)>
    <InlineData("Declarer_Propriete", "1=%(VARIABLE=Tab)%Age", "BC30452", "True" & vbLf & "ErrorExplain: Le nom de la propriété contient une variable tableau")>
    <InlineData("Declarer_Propriete", "1=Age", "BC32017", "False" & vbLf & "ErrorExplain: Cette erreur vient du .NET Framework")>
    Public Sub ResolveErrorExplainsOrMendsItsErrors(ByVal action As String, ByVal values As String, ByVal number As String, ByVal result As String)
        ' Each result starts with True or False and then the start of the explanation. In the
        ' Convertir_Valeur_Propriete BC30451 row, z stays undeclared with empty explanations,
        ' while the Convertir_Valeur_Variable row declares z and appends it to "x, y, Tab()".
        Assert.Contains("ResolveError " & number & ": " & result, Run(action, Params(values).Concat({"--error", number}).ToArray()))
    End Sub
End Class
