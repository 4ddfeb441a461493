Imports CyvoLio.Plugins4

''' <summary>
''' Twelve actions of the General plug-in, run from the example host as a user runs them, in a
''' project whose Form1 (the document) holds the controls numbered 1 and 3 and Form2 those numbered 2.
''' </summary>
Public Class GeneralActionsTests
    ''' <summary>
    ''' Shared so every test runs the same plug-in file.
    ''' </summary>
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLio.GeneralPlugin.dll")
    ''' <summary>
    ''' Template for one form's control declarations, where {0} is the number appended to each name.
    ''' String.Format(Fields, "3") declares ListView3, BackgroundWorker3, Panel3, MonthCalendar3,
    ''' FlowLayoutPanel3 and CheckedListBox3, each on its own indented line ending in vbLf.
    ''' </summary>
    Private Const Fields As String = "    Friend WithEvents ListView{0} As System.Windows.Forms.ListView" & vbLf &
        "    Friend WithEvents BackgroundWorker{0} As System.ComponentModel.BackgroundWorker" & vbLf &
        "    Friend WithEvents Panel{0} As System.Windows.Forms.Panel" & vbLf &
        "    Friend WithEvents MonthCalendar{0} As System.Windows.Forms.MonthCalendar" & vbLf &
        "    Friend WithEvents FlowLayoutPanel{0} As System.Windows.Forms.FlowLayoutPanel" & vbLf &
        "    Friend WithEvents CheckedListBox{0} As System.Windows.Forms.CheckedListBox" & vbLf
    ''' <summary>
    ''' Form1 holds controls 1 and 3, so a parsed edit from 1 to 3 stays inside the document. Form2
    ''' holds the controls numbered 2, which the saved Params reach as Variables.Form2.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder("Form1.Designer.vb", FormFile("Form1", "1", "3"), "Form2.Designer.vb", FormFile("Form2", "2"))
    ''' <summary>
    ''' This folder holds only a project file whose OutputType is Library. The rows marked
    ''' project=class use it, and their expected code reads _manager.Info rather than
    ''' My.Application.Info.
    ''' </summary>
    Private Shared ReadOnly ClassProject As String = ProjectFolder("Lib.vbproj", "<Project><PropertyGroup><OutputType>Library</OutputType></PropertyGroup></Project>")
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")
    ''' <summary>
    ''' Checks that the window is a message and closes it, which leaves the dialog that raised it
    ''' for the next step.
    ''' </summary>
    Private Shared ReadOnly CloseMessage As Action(Of Form) = Sub(message)
                                                                  Assert.True(IsMessage(message))
                                                                  message.Close()
                                                              End Sub

    ''' <summary>
    ''' Builds designer text for one form: the class header, the Inherits line, the Fields block
    ''' once per number, then End Class. With no numbers, the form declares no controls.
    ''' </summary>
    Private Shared Function FormFile(ByVal name As String, ByVal ParamArray numbers As String()) As String
        Return "Partial Class " & name & vbLf & "    Inherits System.Windows.Forms.Form" & vbLf & String.Concat(numbers.Select(Function(n) String.Format(Fields, n))) & "End Class" & vbLf
    End Function

    ''' <summary>
    ''' Every run uses Project with Form1 as the document, three variables (Valeur, Autre, Donnee),
    ''' two arrays (Tableau, Liste) and the setting Port. The ResolveError Variables line lists
    ''' these in this order, with the arrays followed by ().
    ''' </summary>
    Private Shared Function Run(ByVal action As String, ByVal ParamArray options As String()) As String
        Return Host({Plugin, action, "--project", Project, "--document", "Form1", "--var", "Valeur", "--var", "Autre", "--var", "Donnee", "--array", "Tableau", "--array", "Liste", "--setting", "Port"}.Concat(options).ToArray())
    End Function

    ''' <summary>Fill, and a value typed as VB code into a ValueEdit, a radio button chosen.</summary>
    Private Shared Function FillAll(ByVal fields As String) As Action(Of Form)
        Return Sub(dialog)
                   ' Empty entries are dropped, so "" fills nothing; the OkWithARequiredFieldEmpty
                   ' rows use that for actions whose dialog needs only the missing field.
                   For Each field As String In fields.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
                       ' The split count of 2 gives "ActionTextBox1=" the name and an empty value,
                       ' which is how the Progression row clears that field explicitly.
                       Dim parts As String() = field.Split(New Char() {"="c}, 2)
                       Dim control As Control = Find(Of Control)(dialog, parts(0))
                       If TypeOf control Is ValueEdit Then
                           ' A ValueEdit takes its value as code and not as text, so
                           ' "ValueEdit1=Valeur" ends up as the bare variable in
                           ' "ReportProgress(50, Valeur)".
                           CType(control, ValueEdit).SetGeneratedCode(parts(1))
                       ElseIf TypeOf control Is RadioButton Then
                           ' CBool turns "True" or "False" into the checked state; checking
                           ' RadioButton2 switches Ajouter_Colonne_ListView from Columns.Add to
                           ' Columns.Insert.
                           CType(control, RadioButton).Checked = CBool(parts(1))
                       Else
                           ' Any other control is handed to Fill with that single pair.
                           Fill(field)(dialog)
                       End If
                   Next
               End Sub
    End Function

    ''' <summary>
    ''' A ComboBox is compared by its selected item, so the parse must choose an entry from the
    ''' list, not just put text in the box. A RadioButton reads as "True" or "False", and any other
    ''' control by its Text.
    ''' </summary>
    Private Shared Function ValueOf(ByVal control As Control) As String
        If TypeOf control Is ComboBox Then Return CStr(CType(control, ComboBox).SelectedItem)
        If TypeOf control Is RadioButton Then Return CType(control, RadioButton).Checked.ToString()
        Return control.Text
    End Function

    <Fact>
    Public Sub ListsTheActionsWithTheirNames()
        ' Run with only the plug-in, the host lists one action per line as name, tab, title, tab,
        ' category. TrimEnd removes the final break so that no empty last line is produced.
        Dim listing As String() = Host(Plugin).TrimEnd().Split(CChar(vbLf))
        For Each line As String In {"Ajouter_Colonne_ListView" & vbTab & "Ajouter une colonne à une liste d'éléments" & vbTab & "Liste d'éléments",
                                    "Determiner_Processus_Arriere_Plan" & vbTab & "Déterminer si un processus d'arrière-plan est en cours d'exécution" & vbTab & "Processus d'arrière-plan",
                                    "Obtenir_Copyright_Projet" & vbTab & "Obtenir le copyright du projet" & vbTab & "Projet",
                                    "Obtenir_Element_ListView" & vbTab & "Obtenir un élément d'une liste d'éléments" & vbTab & "Liste d'éléments",
                                    "Obtenir_Propriete_Donnee_Serialisable" & vbTab & "Obtenir une propriété d'une donnée sérialisable" & vbTab & "Données typées",
                                    "Obtenir_Tous_Element_Panneau" & vbTab & "Obtenir tous les contrôles d'un panneau" & vbTab & "Panneau",
                                    "Obtenir_Type_Paramètre" & vbTab & "Obtenir le type d'un paramètre" & vbTab & "Paramètres",
                                    "Obtenir_Version_Projet" & vbTab & "Obtenir la version du projet" & vbTab & "Projet",
                                    "Progression_Processus_Arriere_Plan" & vbTab & "Changer la progression d'un processus d'arrière-plan" & vbTab & "Processus d'arrière-plan",
                                    "Remove_Date_MonthCalendar" & vbTab & "Supprimer une date en gras d'un calendrier" & vbTab & "Calendrier",
                                    "Supprimer_Controle_FlowLayoutPanel" & vbTab & "Supprimer un contrôle d'un panneau de disposition" & vbTab & "Panneau",
                                    "Vider_CheckedListBox" & vbTab & "Vider une liste de cases à cocher" & vbTab & "Liste de cases à cocher"}
            ' Contains on the array needs a whole line equal to the expected one, so the name,
            ' title and category must all match; other listed actions are allowed.
            Assert.Contains(line, listing)
        Next
    End Sub

    ''' <summary>
    ''' The filled dialog's refresh shows the code; that code, edited, is parsed back into the
    ''' dialog (the control named shows the change), whose OK then prints the edited code.
    ''' </summary>
    <Theory>
    <InlineData("Ajouter_Colonne_ListView", "ControlsComboBox1=Me.ListView1|Texte_Message_ActionTextBox=Nom", "Me.ListView1.Columns.Add(""Nom"")", "Add(", "Insert(1, ", "RadioButton2=True")>
    <InlineData("Ajouter_Colonne_ListView", "ControlsComboBox1=Me.ListView1|Texte_Message_ActionTextBox=Nom|RadioButton2=True|ActionTextBox1=2", "Me.ListView1.Columns.Insert(2, ""Nom"")", "Insert(2, ", "Add(", "RadioButton1=True")>
    <InlineData("Determiner_Processus_Arriere_Plan", "ControlsComboBox1=Me.BackgroundWorker1|ComboBox1=Valeur", "Valeur = Me.BackgroundWorker1.IsBusy", "1", "3", "ControlsComboBox1=Me.BackgroundWorker3")>
    <InlineData("Obtenir_Copyright_Projet", "Boutons_ComboBox=Valeur", "Valeur = My.Application.Info.Copyright", "Valeur", "Autre", "Boutons_ComboBox=Autre")>
    <InlineData("Obtenir_Element_ListView", "ControlsComboBox1=Me.ListView1|ActionTextBox1=2|ComboBox1=Valeur", "Valeur = Me.ListView1.Items(2)", "ListView1", "ListView3", "ControlsComboBox1=Me.ListView3")>
    <InlineData("Obtenir_Tous_Element_Panneau", "ControlsComboBox1=Me.Panel1|ComboBox1=Tableau", "Tableau = New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(Me.Panel1.Controls))", "Panel1", "Panel3", "ControlsComboBox1=Me.Panel3")>
    <InlineData("Obtenir_Type_Paramètre", "Var1_ComboBox=Port|Var2_ComboBox=Valeur", "Valeur = My.Settings.Port.GetType.FullName", "Valeur", "Autre", "Var2_ComboBox=Autre")>
    <InlineData("Obtenir_Version_Projet", "Boutons_ComboBox=Valeur", "Valeur = My.Application.Info.Version.ToString()", "Valeur", "Autre", "Boutons_ComboBox=Autre")>
    <InlineData("Progression_Processus_Arriere_Plan", "ControlsComboBox1=Me.BackgroundWorker1|ActionTextBox1=50|ValueEdit1=Valeur", "Me.BackgroundWorker1.ReportProgress(50, Valeur)", "1", "3", "ControlsComboBox1=Me.BackgroundWorker3")>
    <InlineData("Remove_Date_MonthCalendar", "ControlsComboBox1=Me.MonthCalendar1|ValueEdit1=New Date(2024, 5, 1)", "Me.MonthCalendar1.RemoveBoldedDate(New Date(2024, 5, 1))", "Calendar1", "Calendar3", "ControlsComboBox1=Me.MonthCalendar3")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "ControlsComboBox1=Me.FlowLayoutPanel1|Annee_ActionTextBox1=Bouton", "Me.FlowLayoutPanel1.Controls.RemoveByKey(""Bouton"")", "Bouton", "Image", "Annee_ActionTextBox1=Image")>
    <InlineData("Vider_CheckedListBox", "ControlsComboBox1=Me.CheckedListBox1", "Me.CheckedListBox1.Items.Clear", "1", "3", "ControlsComboBox1=Me.CheckedListBox3")>
    Public Sub TheFilledDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal fields As String, ByVal code As String, ByVal edit As String, ByVal edited As String, ByVal parsed As String)
        ' The steps act in turn on the open window: FillAll, then refresh, check, edit, parse and
        ' check in the same dialog, then OK.
        Dim output As String = Answer(Function() Run(action), FillAll(fields),
            Sub(dialog)
                Dim form As ActionForm = CType(dialog, ActionForm)
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                ' The edit replaces one fragment of the code. For Ajouter_Colonne_ListView, "Add("
                ' becoming "Insert(1, " yields Me.ListView1.Columns.Insert(1, "Nom"), which must
                ' check RadioButton2.
                form.CodeEditor_Text = code.Replace(edit, edited)
                Click(dialog, "ParseCode_Button")
                ' Only the first two pieces of parsed are used, because none of these values holds
                ' "=". Parsing back to Me.BackgroundWorker3 works only because Form1 declares the
                ' controls numbered 3.
                Assert.Equal(parsed.Split("="c)(1), ValueOf(Find(Of Control)(dialog, parsed.Split("="c)(0))))
            End Sub,
            ClickOK)
        ' "Main" because the action was opened new, followed by the edited code rather than the
        ' refreshed code.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & code.Replace(edit, edited) & vbLf, output)
    End Sub

    ''' <summary>Code of another shape than the refresh writes is read back as far as it goes.</summary>
    <Theory>
    <InlineData("Ajouter_Colonne_ListView", "Me.ListView1.Columns.Add(""Prenom"")", "Texte_Message_ActionTextBox=Prenom")>
    <InlineData("Obtenir_Element_ListView", "Autre = Me.ListView1.Items()", "ComboBox1=Autre")>
    <InlineData("Obtenir_Propriete_Donnee_Serialisable", "Autre = Donnee", "ComboBox4=Autre")>
    <InlineData("Obtenir_Type_Paramètre", "Autre = My.Settings.Port.GetType().FullName", "Var2_ComboBox=Autre")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "Me.Controls.RemoveByKey(""Image"")", "Annee_ActionTextBox1=Image")>
    Public Sub EditedCodeOfAnotherShapeIsReadBack(ByVal action As String, ByVal edited As String, ByVal parsed As String)
        ' Nothing is filled or refreshed; the editor text is set directly and parsed. Even
        ' incomplete code fills what it can, as when "Autre = Me.ListView1.Items()" still sets
        ' ComboBox1 to Autre.
        Answer(Function() Run(action),
            Sub(dialog)
                Dim form As ActionForm = CType(dialog, ActionForm)
                form.CodeEditor_Shown = True
                form.CodeEditor_Text = edited
                Click(dialog, "ParseCode_Button")
                Assert.Equal(parsed.Split("="c)(1), ValueOf(Find(Of Control)(dialog, parsed.Split("="c)(0))))
                ' Cancel closes the dialog, so the run's output is not checked.
                Click(dialog, "Cancel_Button")
            End Sub)
    End Sub

    ''' <summary>The Params of a saved workflow: controls of another window, none, and a class project.</summary>
    <Theory>
    <InlineData("Ajouter_Colonne_ListView", "1=Form2.ListView2|2=Nom|3=False|4=1", "Variables.Form2.ListView2.Columns.Insert(1, ""Nom"")")>
    <InlineData("Determiner_Processus_Arriere_Plan", "1=Form2.BackgroundWorker2|2=Valeur", "Valeur = Variables.Form2.BackgroundWorker2.IsBusy")>
    <InlineData("Obtenir_Element_ListView", "1=Form2.ListView2|2=%(VARIABLE=Autre)%|3=Valeur", "Valeur = Variables.Form2.ListView2.Items(Autre)")>
    <InlineData("Obtenir_Tous_Element_Panneau", "1=Form2.Panel2|2=Tableau", "Tableau = New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(Variables.Form2.Panel2.Controls))")>
    <InlineData("Progression_Processus_Arriere_Plan", "1=Form2.BackgroundWorker2|3=""Fini""|5=100", "Variables.Form2.BackgroundWorker2.ReportProgress(100, ""Fini"")")>
    <InlineData("Remove_Date_MonthCalendar", "1=Form2.MonthCalendar2|3=Date.Today", "Variables.Form2.MonthCalendar2.RemoveBoldedDate(Date.Today)")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "1=Form2.FlowLayoutPanel2|2=Bouton", "Variables.Form2.FlowLayoutPanel2.Controls.RemoveByKey(""Bouton"")")>
    <InlineData("Vider_CheckedListBox", "1=Form2.CheckedListBox2", "Variables.Form2.CheckedListBox2.Items.Clear")>
    <InlineData("Ajouter_Colonne_ListView", "2=Nom|3=True", "")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "2=Bouton", "")>
    <InlineData("Obtenir_Copyright_Projet", "1=Valeur|project=class", "Valeur = _manager.Info.Copyright")>
    <InlineData("Obtenir_Version_Projet", "1=Valeur|project=class", "Valeur = _manager.Info.Version.ToString()")>
    Public Sub TheSavedParamsGiveTheirCode(ByVal action As String, ByVal params As String, ByVal code As String)
        Dim options As New List(Of String)
        ' Each Param becomes a --param, except the project=class marker, which adds a second
        ' --project after Run's own one. The class rows expect _manager code, so they depend on
        ' that later --project being the one used.
        For Each param As String In params.Split("|"c)
            options.AddRange(If(param = "project=class", {"--project", ClassProject}, {"--param", param}))
        Next
        ' Rows with no control Param, such as "2=Nom|3=True", expect an empty code: "Code:"
        ' followed directly by a second line break.
        Assert.Contains("Code:" & vbLf & code & vbLf, Run(action, options.ToArray()))
    End Sub

    ''' <summary>
    ''' OK with a required field empty warns and keeps the dialog open; once it is filled, the code
    ''' written in the editor and marked "used" is what the action generates.
    ''' </summary>
    <Theory>
    <InlineData("Ajouter_Colonne_ListView", "Texte_Message_ActionTextBox=Nom", "ControlsComboBox1=Me.ListView1")>
    <InlineData("Determiner_Processus_Arriere_Plan", "ControlsComboBox1=Me.BackgroundWorker1", "ComboBox1=Valeur")>
    <InlineData("Obtenir_Copyright_Projet", "", "Boutons_ComboBox=Valeur")>
    <InlineData("Obtenir_Element_ListView", "ControlsComboBox1=Me.ListView1", "ComboBox1=Valeur")>
    <InlineData("Obtenir_Tous_Element_Panneau", "ControlsComboBox1=Me.Panel1", "ComboBox1=Tableau")>
    <InlineData("Obtenir_Type_Paramètre", "Var1_ComboBox=Port", "Var2_ComboBox=Valeur")>
    <InlineData("Obtenir_Version_Projet", "", "Boutons_ComboBox=Valeur")>
    <InlineData("Progression_Processus_Arriere_Plan", "ControlsComboBox1=Me.BackgroundWorker1|ActionTextBox1=", "ActionTextBox1=10")>
    <InlineData("Remove_Date_MonthCalendar", "ValueEdit1=Date.Today", "ControlsComboBox1=Me.MonthCalendar1")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "ControlsComboBox1=Me.FlowLayoutPanel1", "Annee_ActionTextBox1=Bouton")>
    <InlineData("Vider_CheckedListBox", "", "ControlsComboBox1=Me.CheckedListBox1")>
    Public Sub OkWithARequiredFieldEmptyWarnsThenTheEditedCodeIsUsed(ByVal action As String, ByVal fields As String, ByVal missing As String)
        ' The steps are: fill, OK, close the warning, then in the still-open dialog fill the
        ' missing field, set the editor text, mark it used and press OK.
        Dim output As String = Answer(Function() Run(action), FillAll(fields), ClickOK, CloseMessage,
                                      Sub(dialog)
                                          FillAll(missing)(dialog)
                                          ' The text marked used must come out in place of the
                                          ' generated code, whatever the fields hold.
                                          CType(dialog, ActionForm).CodeEditor_Text = "' edited"
                                          CType(dialog, ActionForm).CodeEditor_Used = True
                                          ClickOK(dialog)
                                      End Sub)
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & "' edited" & vbLf, output)
    End Sub

    ''' <summary>
    ''' The typed-data form refuses OK without a type; "Types..." opens Gestionnaire_Types, which adds
    ''' a class through Modifier_Types (which refuses a type without name), then lists it and changes
    ''' it; the form lists the class's properties. A step can run before the code that follows a
    ''' closed dialog's ShowDialog: the file written is checked once each run has ended.
    ''' </summary>
    <Fact>
    Public Sub ATypeMadeThroughTheManagerGivesItsPropertiesToTheForm()
        ' This is the file the type editor writes, Client.vb under the project's "Datas Typed"
        ' folder. It is read once both runs below have ended.
        Dim typed As String = IO.Path.Combine(Project, "Datas Typed", "Client.vb")
        ' First run: OK without a type warns, and Button1 opens the manager, whose Button1 opens
        ' Modifier_Types. There, Button1 adds a property and OK without a name warns. The name is
        ' then set and OK pressed, the manager is closed with OK, and the action dialog is
        ' cancelled.
        Answer(Function() Run("Obtenir_Propriete_Donnee_Serialisable"), Fill("ComboBox2=Donnee|ComboBox4=Valeur"), ClickOK, CloseMessage,
            Sub(dialog) Click(dialog, "Button1"),
            Sub(manager) Click(manager, "Button1"),
            Sub(types)
                Click(types, "Button1")
                Click(types, "OK_Button")
            End Sub,
            CloseMessage,
            Sub(types)
                ' The name is typed with spaces around it, but the class written and later listed
                ' is "Client", so the spaces are trimmed.
                Find(Of TextBox)(types, "Nom_KryptonTextBox1").Text = " Client "
                Click(types, "OK_Button")
            End Sub,
            ClickOK,
            Sub(dialog) Click(dialog, "Cancel_Button"))
        ' The file lines are joined by "|". The class sits in the CyvoLio_GeneralPlugin_Types
        ' namespace, is marked Serializable, and holds the one property that the single Button1
        ' click added, typed Object.
        Assert.Equal("Namespace CyvoLio_GeneralPlugin_Types|    <Serializable()>|    Public Class Client|        Public Property New_Property1 As Object|    End Class|End Namespace",
                     String.Join("|", IO.File.ReadAllLines(typed)))

        ' The second run opens the same Project, so it finds the Client class the first run wrote;
        ' the two halves of this test must run in this order.
        Dim output As String = Answer(Function() Run("Obtenir_Propriete_Donnee_Serialisable"),
            Sub(dialog) Click(dialog, "Button1"),
            Sub(manager)
                ' The manager lists each type as its name followed by its path relative to the
                ' project, and Client is the only one.
                Assert.Equal({"Client (Datas Typed\Client.vb)"}, Find(Of ListBox)(manager, "ListBox1").Items.Cast(Of String)())
                Find(Of ListBox)(manager, "ListBox1").SelectedIndex = 0
                ' Button2 reopens the selected type in Modifier_Types.
                Click(manager, "Button2")
            End Sub,
            Sub(types)
                Assert.Equal("Client", Find(Of TextBox)(types, "Nom_KryptonTextBox1").Text)
                ' The reopened editor shows the saved name and property, and its Button1 then adds
                ' a second property, New_Property2.
                Assert.Equal({"New_Property1"}, Find(Of ListView)(types, "ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                Click(types, "Button1")
                Click(types, "OK_Button")
            End Sub,
            ClickOK,
            Sub(dialog)
                ' Back in the action dialog, ComboBox1 lists the class with its path, using the
                ' platform's separator.
                Assert.Equal({"Client (Datas Typed" & IO.Path.DirectorySeparatorChar & "Client.vb)"}, Find(Of ComboBox)(dialog, "ComboBox1").Items.Cast(Of String)())
                Find(Of ComboBox)(dialog, "ComboBox1").SelectedIndex = 0
                ' Choosing New_Property2 shows that the form reads the class as just changed, not
                ' as first written.
                Fill("ComboBox2=Donnee|ComboBox3=New_Property2|ComboBox4=Valeur")(dialog)
                Dim form As ActionForm = CType(dialog, ActionForm)
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' The code casts the variable to the type's namespace-qualified name before
                ' reading the property.
                Assert.Equal("Valeur = CType(Donnee,CyvoLio_GeneralPlugin_Types.Client).New_Property2", form.CodeEditor_Text.TrimEnd())
                form.CodeEditor_Text = form.CodeEditor_Text.Replace("New_Property2", "New_Property1")
                Click(dialog, "ParseCode_Button")
                Assert.Equal("New_Property1", Find(Of ComboBox)(dialog, "ComboBox3").Text)
            End Sub,
            ClickOK)
        Assert.Contains("Code:" & vbLf & "Valeur = CType(Donnee,CyvoLio_GeneralPlugin_Types.Client).New_Property1" & vbLf, output)
        ' The changed class stays on disk with New_Property2, even though the edited code reads
        ' New_Property1.
        Assert.Contains("        Public Property New_Property2 As Object", IO.File.ReadAllLines(typed))
    End Sub

    ''' <summary>Reopened, the typed-data form chooses the saved property, not one whose name begins with it.</summary>
    <Fact>
    Public Sub ReopenedTheSavedPropertyIsChosen()
        Dim folder As String = ProjectFolder()
        ' A project with no forms and a single type file. NomComplet is declared before Nom and
        ' begins with it, so choosing the first property whose name starts with the saved one
        ' would pick NomComplet.
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "Datas Typed"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "Datas Typed", "Client.vb"), "Namespace CyvoLio_GeneralPlugin_Types" & vbLf & "    Public Class Client" & vbLf &
                             "        Public Property NomComplet As Object" & vbLf & "        Public Property Nom As Object" & vbLf & "    End Class" & vbLf & "End Namespace" & vbLf)
        ' Host is called directly instead of through Run, so only Donnee and Valeur exist. Param 2
        ' builds the path with Path.Combine so that its separator matches the platform.
        Dim output As String = Answer(Function() Host(Plugin, "Obtenir_Propriete_Donnee_Serialisable", "--project", folder, "--var", "Donnee", "--var", "Valeur", "--modify",
                                                      "--param", "1=Donnee", "--param", "2=Client (" & IO.Path.Combine("Datas Typed", "Client.vb") & ")", "--param", "3=Nom", "--param", "4=Valeur"), ClickOK)
        Assert.Contains("Code:" & vbLf & "Valeur = CType(Donnee,CyvoLio_GeneralPlugin_Types.Client).Nom" & vbLf, output)
    End Sub

    ''' <summary>What each action's ResolveError makes of a compiler error about its Params.</summary>
    <Theory>
    <InlineData("Ajouter_Colonne_ListView", "1=Me.Liste|2=Nom|3=True", "BC30456", "Le contrôle « Me.Liste » (une liste d'éléments) n'existe pas")>
    <InlineData("Determiner_Processus_Arriere_Plan", "1=Me.Liste|2=Valeur", "BC30456", "Le contrôle « Me.Liste » (un processus d'arrière-plan) n'existe pas")>
    <InlineData("Obtenir_Element_ListView", "1=Me.Liste|2=0|3=Valeur", "BC30456", "Le contrôle « Me.Liste » (une liste d'éléments) n'existe pas")>
    <InlineData("Obtenir_Tous_Element_Panneau", "1=Me.Liste|2=Tableau", "BC30456", "Le contrôle « Me.Liste » (un panneau) n'existe pas")>
    <InlineData("Progression_Processus_Arriere_Plan", "1=Me.Liste|3=0|5=0", "BC30456", "Le contrôle « Me.Liste » (un processus d'arrière-plan) n'existe pas")>
    <InlineData("Supprimer_Controle_FlowLayoutPanel", "1=Me.Liste|2=Bouton", "BC30456", "Le contrôle « Me.Liste » (un panneau de disposition) n'existe pas")>
    <InlineData("Vider_CheckedListBox", "1=Me.Liste", "BC30456", "Le contrôle « Me.Liste » (une liste de cases à cocher) n'existe pas")>
    <InlineData("Obtenir_Copyright_Projet", "1=Valeur", "BC30311", "La variable « Valeur » ne peut pas recevoir le copyright du projet")>
    <InlineData("Obtenir_Version_Projet", "1=Valeur", "BC30311", "La variable « Valeur » ne peut pas recevoir la version du projet")>
    <InlineData("Obtenir_Propriete_Donnee_Serialisable", "1=Donnee|2=Client (Datas Typed\Client.vb)|3=Nom|4=Valeur", "BC30452", "La valeur de la propriété n'est pas du type attendu")>
    <InlineData("Obtenir_Propriete_Donnee_Serialisable", "1=Donnee|2=Client (Datas Typed\Client.vb)|3=Nom|4=Valeur", "BC32017", "Le nom du type ou de la propriété n'est pas un nom Visual Basic valide.")>
    <InlineData("Obtenir_Type_Paramètre", "1=Port|2=Valeur", "BC30451", vbLf)>
    <InlineData("Remove_Date_MonthCalendar", "1=Me.Liste|3=Date.Today", "BC30456", vbLf)>
    Public Sub ResolveErrorExplainsTheErrorAndLeavesItToTheUser(ByVal action As String, ByVal params As String, ByVal number As String, ByVal explain As String)
        ' Each Param becomes a --param, and --error comes last.
        Dim output As String = Run(action, params.Split("|"c).SelectMany(Function(p) {"--param", p}).Concat({"--error", number}).ToArray())
        ' Every row here is left to the user (False). Rows whose explain is vbLf expect an
        ' ErrorExplain line with nothing after the label.
        Assert.Contains("ResolveError " & number & ": False" & vbLf & "ErrorExplain: " & explain, output)
    End Sub

    ''' <summary>BC30451 declares the missing variable that receives the copyright or the version.</summary>
    <Theory>
    <InlineData("Obtenir_Copyright_Projet")>
    <InlineData("Obtenir_Version_Projet")>
    Public Sub ResolvesTheMissingResultVariable(ByVal action As String)
        ' Annee is not among Run's variables; once declared, it is appended after the arrays
        ' Tableau() and Liste() on the Variables line.
        Assert.Contains("ResolveError BC30451: True" & vbLf & "ErrorExplain: La variable « Annee » n'est pas déclarée dans le projet." & vbLf &
                        "ErrorSolutionExplain: La variable « Annee » a été ajoutée aux variables du projet." & vbLf &
                        "Variables: Valeur, Autre, Donnee, Tableau(), Liste(), Annee" & vbLf, Run(action, "--param", "1=Annee", "--error", "BC30451"))
    End Sub
End Class
