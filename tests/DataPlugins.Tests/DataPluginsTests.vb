Imports System.Text.RegularExpressions

''' <summary>
''' The Access, FTP and SQL Server plug-ins' actions, run from the example host as a user runs them:
''' each row is an action with the Params and the dialog fields that give its code.
''' </summary>
Public Class DataPluginsTests
    ''' <summary>
    ''' The plug-in file names handed to PluginPath; they also key Declared and fill the first
    ''' column of every Actions row.
    ''' </summary>
    Private Const Access As String = "CyvoLio.AccessPlugin.dll", FTP As String = "CyvoLioFTPPlugin.dll", SQL As String = "CyvoLioSQLServerPlugin.dll"
    ''' <summary>
    ''' The assembly identity that the Access and SQL plug-ins both list, kept in one place so their
    ''' two References lines stay identical.
    ''' </summary>
    Private Const SystemData As String = "System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
    ''' <summary>
    ''' The References and ClassCode lines that each plug-in's output must print right after its
    ''' code, joined with vbLf as the output lines are; the Access plug-in lists two references
    ''' separated by a comma.
    ''' </summary>
    Private Shared ReadOnly Declared As New Dictionary(Of String, String) From {
        {Access, "References: " & SystemData & ", Interop.ADOX.dll" & vbLf & "ClassCode: CyvoLio.AccessPlugin.vb"},
        {FTP, "References: CyvoLio.FTPLib.dll" & vbLf & "ClassCode: CyvoLio.FTPPlugin.vb"},
        {SQL, "References: " & SystemData & vbLf & "ClassCode: CyvoLio.SQLServerPlugin.vb"}}

    ''' <summary>Plug-in, action, Params (n=value|...), dialog fields (name=value|...), code; the first row of each action comes first.</summary>
    Private Shared ReadOnly Actions As String()() = {
        New String() {Access, "Nombre_Colonnes_Table_Access", "1=Nb|2=Clients", "ActionTextBox1=Clients|Boutons_ComboBox=Nb", "Nb = CyvoLio_AccessPlugin.GetColumnsCountTable_Access(""Clients"")"},
        New String() {FTP, "Connecter_FTP", "1=ftp.exemple.fr|2=21|3=moi|4=secret|5=Nb", "Hote_ActionTextBox1=ftp.exemple.fr|Port_ActionTextBox=21|Utilisateur_ActionTextBox=moi|MotDePasse_ActionTextBox=secret|Boutons_ComboBox=Nb", "Nb = CyvoLio_FTPPlugin.Connect(""ftp.exemple.fr"", 21, ""moi"", ""secret"")"},
        New String() {FTP, "Creer_Dossier_FTP", "1=/www/neuf|2=Nb", "Hote_ActionTextBox1=/www/neuf|Boutons_ComboBox=Nb", "Nb = CyvoLio_FTPPlugin.CreateDirectory(""/www/neuf"")"},
        New String() {FTP, "Fichier_Taille_FTP", "1=/www/index.html|2=Nb", "Hote_ActionTextBox1=/www/index.html|Boutons_ComboBox=Nb", "Nb = CyvoLio_FTPPlugin.GetFileSize(""/www/index.html"")"},
        New String() {SQL, "Creer_Base_de_Donnees_SQL_Server", "1=Nb|2=ma_base", "ActionTextBox1=ma base|Boutons_ComboBox=Nb", "Nb = CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(""ma_base"")"},
        New String() {SQL, "Liste_Base_de_Donnees_SQL_Server", "1=Liste", "Boutons_ComboBox=Liste", "Liste = CyvoLio_SQLServerPlugin.GetDatabases_SQLServer()"},
        New String() {SQL, "Liste_Colonnes_Table_SQL_Server", "1=Liste|2=Clients", "ActionTextBox1=Clients|Boutons_ComboBox=Liste", "Liste = CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(""Clients"")"},
        New String() {SQL, "Nombre_Colonnes_Table_SQL_Server", "1=Nb|2=Clients", "ActionTextBox1=Clients|Boutons_ComboBox=Nb", "Nb = CyvoLio_SQLServerPlugin.GetColumnsCountTable_SQLServer(""Clients"")"},
        New String() {SQL, "Nombre_Elements_Table_SQL_Server", "1=Nb|2=Clients", "ActionTextBox1=Clients|Boutons_ComboBox=Nb", "Nb = CyvoLio_SQLServerPlugin.GetRowsCountTable_SQLServer(""Clients"")"},
        New String() {SQL, "Renommer_Table_SQL_Server", "1=Nb|2=Clients|3=Anciens", "ActionTextBox1=Clients|ActionTextBox2=Anciens|Boutons_ComboBox=Nb", "Nb = CyvoLio_SQLServerPlugin.RenameTable_SQLServer(""Clients"", ""Anciens"")"},
        New String() {FTP, "Connecter_FTP", "1=ftp.exemple.fr|2=21|3=moi|4=secret", "Hote_ActionTextBox1=ftp.exemple.fr|Port_ActionTextBox=21|Utilisateur_ActionTextBox=moi|MotDePasse_ActionTextBox=secret|Boutons_ComboBox=", "CyvoLio_FTPPlugin.Connect(""ftp.exemple.fr"", 21, ""moi"", ""secret"")"},
        New String() {FTP, "Creer_Dossier_FTP", "1=/www/neuf", "Hote_ActionTextBox1=/www/neuf|Boutons_ComboBox=", "CyvoLio_FTPPlugin.CreateDirectory(""/www/neuf"")"},
        New String() {SQL, "Creer_Base_de_Donnees_SQL_Server", "2=ma_base", "ActionTextBox1=ma base|Boutons_ComboBox=", "CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(""ma_base"")"},
        New String() {SQL, "Renommer_Table_SQL_Server", "2=Clients|3=Anciens", "ActionTextBox1=Clients|ActionTextBox2=Anciens|Boutons_ComboBox=", "CyvoLio_SQLServerPlugin.RenameTable_SQLServer(""Clients"", ""Anciens"")"}}

    ''' <summary>Every row, or the first row of each action alone.</summary>
    Public Shared Function Rows(ByVal firstOfEach As Boolean) As IEnumerable(Of Object())
        ' The first ten rows are the ten distinct actions, each with a result variable; rows from
        ' index 10 on repeat four actions without one. Take(Actions.Length) yields every row.
        ' Inserting a row before index 10 means changing this count and the Skip below together.
        Return Actions.Take(If(firstOfEach, 10, Actions.Length))
    End Function

    ''' <summary>The rows that leave the optional result variable empty.</summary>
    Public Shared Function RowsWithoutResult() As IEnumerable(Of Object())
        ' Must use the same boundary as Rows, so that the four rows with an empty Boutons_ComboBox
        ' and no result Param are the only ones returned.
        Return Actions.Skip(10)
    End Function

    ''' <summary>
    ''' Builds the host's argument list: the plug-in path first, then the action name, then any
    ''' options in the order given.
    ''' </summary>
    Private Shared Function Run(ByVal plugin As String, ByVal action As String, ByVal ParamArray more As String()) As String()
        Return {PluginPath(plugin), action}.Concat(more).ToArray()
    End Function

    ''' <summary>
    ''' Turns "1=Nb|2=Clients" into {"--param", "1=Nb", "--param", "2=Clients"}; an empty string
    ''' would still give one empty --param, so every row's Params must be non-empty.
    ''' </summary>
    Private Shared Function ParamOptions(ByVal params As String) As String()
        Return params.Split("|"c).SelectMany(Function(p) {"--param", p}).ToArray()
    End Function

    ''' <summary>
    ''' Declares Nb as a plain variable and Liste as an array, which gives the rows' result names
    ''' something to match when Fill looks up a combo entry.
    ''' </summary>
    Private Shared ReadOnly Project As String() = {"--var", "Nb", "--array", "Liste"}

    ''' <summary>Sets the dialog's fields: a list gets its entry chosen, a text box its text.</summary>
    Private Shared Sub Fill(ByVal dialog As Form, ByVal fields As String, Optional ByVal clear As Boolean = False)
        ' Each field must hold an "="; otherwise parts(1) does not exist on the non-clear path.
        For Each field As String In fields.Split("|"c)
            ' The split is limited to two parts, so a value that itself contains "=" stays whole.
            Dim parts As String() = field.Split(New Char() {"="c}, 2)
            Dim control As Control = Find(Of Control)(dialog, parts(0))
            If TypeOf control Is ComboBox Then
                ' IndexOf returns -1 for a value that is not an item, so a result name missing
                ' from the project clears the selection instead of failing. With clear set, every
                ' list ends unselected whatever the row says.
                CType(control, ComboBox).SelectedIndex = If(clear, -1, CType(control, ComboBox).Items.IndexOf(parts(1)))
            Else
                ' With clear set, each text box is emptied, giving ParseCode a dialog that holds
                ' none of the row's values.
                control.Text = If(clear, "", parts(1))
            End If
        Next
    End Sub

    Private Shared Function Labels(ByVal parent As Control) As IEnumerable(Of Control)
        ' Searches depth-first: a Label is returned as it stands without looking inside it, and
        ' any other control is searched through its own children; a leaf that is not a Label adds
        ' nothing.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Label, {c}, Labels(c)))
    End Function

    ''' <summary>
    ''' Shared by the tests whose last step presses OK on the dialog.
    ''' </summary>
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    <Theory, MemberData(NameOf(Rows), False)>
    Public Sub TheFilledDialogGivesItsCodeWhichRefreshShowsAndParseReadsBack(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        ' The title and every label must carry text before the row's fields are set. The generated
        ' code may differ from the typed text: "ma base" in ActionTextBox1 comes out as "ma_base".
        Dim output As String = Answer(Function() Host(Run(plugin, action, Project)),
            Sub(dialog)
                Assert.NotEmpty(dialog.Text)
                Assert.All(Labels(dialog), Sub(label) Assert.NotEmpty(label.Text))
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                Fill(dialog, fields)
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' Only trailing whitespace is ignored, so the code must match the row exactly up
                ' to its last character.
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                ' Emptying the dialog before the parse means OK can print the row's code only if
                ' ParseCode wrote every field back from the editor's text.
                Fill(dialog, fields, clear:=True)
                Click(dialog, "ParseCode_Button")
            End Sub,
            ClickOK)
        ' The Main line, the Code line, the code and the plug-in's Declared lines must follow one
        ' another directly; text before or after this block is allowed.
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & code & vbLf & Declared(plugin) & vbLf, output)
    End Sub

    <Theory, MemberData(NameOf(Rows), False)>
    Public Sub TheSavedParamsReopenInTheDialog(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        ' Only the Params and --modify reach the dialog, and OK is pressed without touching any
        ' field, so the printed code comes from the reopened Params alone. For example,
        ' "2=ma_base" gives the create call with no result variable.
        Dim output As String = Answer(Function() Host(Run(plugin, action, Project.Concat(ParamOptions(params)).Concat({"--modify"}).ToArray())), ClickOK)
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf & code & vbLf, output)
    End Sub

    <Theory, MemberData(NameOf(Rows), True)>
    Public Sub OkWithTheDialogEmptyWarnsAndKeepsItOpen(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        ' The dialog is left empty and OK is pressed; a message window must follow, and once it is
        ' closed the dialog is still there to be cancelled.
        Dim output As String = Answer(Function() Host(Run(plugin, action, Project)),
                                      ClickOK,
                                      Sub(message) Assert.True(IsMessage(message)),
                                      Sub(message) message.Close(),
                                      Sub(dialog) Click(dialog, "Cancel_Button"))
        ' Cancelling after the warning must end with the host reporting Main as False.
        Assert.Contains("Main: False", output)
    End Sub

    <Theory, MemberData(NameOf(Rows), True)>
    Public Sub TheEditedCodeIsUsedWhenChosen(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        Dim output As String = Answer(Function() Host(Run(plugin, action, Project)),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' The fields are set so that the generated code differs from the edited text; the
                ' output then shows which of the two was used.
                Fill(dialog, fields)
                form.CodeEditor_Text = "Nb = 0 ' edited"
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        ' With CodeEditor_Used set, the printed code is the editor's text word for word, not the
        ' code the filled fields would give.
        Assert.Contains("Code:" & vbLf & "Nb = 0 ' edited" & vbLf, output)
    End Sub

    ''' <summary>BC30311 is explained with Param1; BC30451 declares the variable that receives the result and names it.</summary>
    <Theory, MemberData(NameOf(Rows), True)>
    Public Sub ExplainsAWrongTypeAndDeclaresAMissingVariable(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        ' No --var or --array is passed, so the project starts with no variables. Each --error
        ' option yields its own ResolveError block in the output.
        Dim output As String = Host(Run(plugin, action, ParamOptions(params).Concat({"--error", "BC30311", "--error", "BC30451"}).ToArray()))
        ' Substring(2) drops "1=", so every row from Rows(True) must begin with Param 1. Examples:
        ' "1=Nb|2=Clients" gives "Nb", and "1=ftp.exemple.fr|..." gives "ftp.exemple.fr".
        Dim param1 As String = params.Split("|"c)(0).Substring(2)
        ' Each of the first ten codes starts with its result variable, such as "Nb = ..." giving
        ' "Nb", so this match is never empty for these rows.
        Dim variable As String = Regex.Match(code, "^\w+").Value
        ' Param 1 is escaped because values such as ftp.exemple.fr contain dots. The unresolved
        ' BC30311 must name it between « and ».
        Assert.Matches("ResolveError BC30311: False\nErrorExplain: [^\n]*« " & Regex.Escape(param1) & " »", output)
        ' The variable holds only word characters, so it needs no escaping. Both explanations must
        ' name it, and since the project started empty, the Variables line must hold that one name
        ' alone.
        Assert.Matches("ResolveError BC30451: True\nErrorExplain: [^\n]*« " & variable & " »[^\n]*\nErrorSolutionExplain: [^\n]*« " & variable & " »[^\n]*\nVariables: " & variable & "\n", output)
    End Sub

    ''' <summary>With no result variable, no name of the action's is missing: BC30451 is left unresolved.</summary>
    <Theory, MemberData(NameOf(RowsWithoutResult))>
    Public Sub DeclaresNoVariableWithoutAResultVariable(ByVal plugin As String, ByVal action As String, ByVal params As String, ByVal fields As String, ByVal code As String)
        Dim output As String = Host(Run(plugin, action, ParamOptions(params).Concat({"--error", "BC30451"}).ToArray()))
        ' The ErrorExplain line must be empty: the line feed follows "ErrorExplain: " directly.
        Assert.Contains("ResolveError BC30451: False" & vbLf & "ErrorExplain: " & vbLf, output)
    End Sub

    <Fact>
    Public Sub DisconnectsWithNoDialogAndResolvesNothing()
        ' DéConnecter_FTP is absent from Actions, and Host is called without any dialog handlers,
        ' so this action must produce its code with no dialog shown.
        Dim output As String = Host(PluginPath(FTP), "DéConnecter_FTP", "--error", "BC30451")
        ' StartsWith requires the Main line to be the first line of output. The call is printed
        ' without parentheses, followed by the FTP Declared lines, and then the unresolved
        ' BC30451.
        Assert.StartsWith("Main: True" & vbLf & "Code:" & vbLf & "CyvoLio_FTPPlugin.Disconnect" & vbLf & Declared(FTP) & vbLf & "ResolveError BC30451: False" & vbLf, output)
    End Sub
End Class
