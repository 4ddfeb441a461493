''' <summary>The General plug-in's actions from Definir_Titre_Console to Modifier_Sous_Element_ListView, run from the example host as a user runs them.</summary>
Public Class DefinirToModifierActionsTests
    ''' <summary>
    ''' Shared so every test runs the same plug-in file; the path is resolved once, when the class
    ''' is first used.
    ''' </summary>
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLio.GeneralPlugin.dll")
    ''' <summary>
    ''' The project has two forms. Form1, the document, declares Button1 and ListView1, and Form2
    ''' declares Label1. The rows rely on this layout: Me.Button1 resolves in the document,
    ''' Form2.Label1 appears as Variables.Form2.Label1, and Form3 and Me.Bouton match no
    ''' declaration.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder(
        "Form1.Designer.vb", "Partial Class Form1" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents Button1 As System.Windows.Forms.Button" & vbLf & "Friend WithEvents ListView1 As System.Windows.Forms.ListView" & vbLf & "End Class" & vbLf,
        "Form2.vb", "Public Class Form2" & vbLf & "Inherits System.Windows.Forms.Form" & vbLf & "Friend WithEvents Label1 As System.Windows.Forms.Label" & vbLf & "End Class" & vbLf)

    ''' <summary>
    ''' Runs one action against Project with Form1 as the document, four variables (Titre, Resultat,
    ''' Autre, Item) and one array (Noms). params is a "|"-separated list of saved Params; the extra
    ''' options follow them, so --modify or --error always come last.
    ''' </summary>
    Private Shared Function Run(ByVal action As String, ByVal params As String, ByVal ParamArray options As String()) As String
        ' RemoveEmptyEntries makes an empty params add no --param at all, so "" means a new action
        ' rather than one empty Param; "1=Form2|2=Resultat" becomes --param 1=Form2 --param
        ' 2=Resultat.
        Dim paramOptions As IEnumerable(Of String) = params.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(p) {"--param", p})
        ' The --var and --array order is the order the ResolveError rows expect on their Variables
        ' line: Titre, Resultat, Autre, Item, Noms(), then any variable the action adds.
        Return Host({Plugin, action, "--project", Project, "--document", "Form1", "--var", "Titre", "--var", "Resultat", "--var", "Autre", "--var", "Item", "--array", "Noms"}.Concat(paramOptions).Concat(options).ToArray())
    End Function

    ''' <summary>
    ''' Presses OK in the dialog it is given; the tests pass it as the last step so the run can end.
    ''' </summary>
    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    ''' <summary>
    ''' The dialog, filled (or opened by Modify on saved Params), refreshes to the code; that code edited
    ''' ("old>new") is parsed back into the dialog, whose OK then prints the edited code.
    ''' </summary>
    <Theory>
    <InlineData("Definir_Titre_Console", "Boutons_ComboBox=Titre", "", "System.Console.Title = Titre", "Titre>Autre", "Boutons_ComboBox=Autre")>
    <InlineData("Demander_Ecrire_Console", "Boutons_ComboBox=Titre", "", "Titre = System.Console.ReadLine", "Titre>Autre", "Boutons_ComboBox=Autre")>
    <InlineData("Determiner_Fenetre_Ouverte", "ComboBox1=Me|Boutons_ComboBox=Resultat", "", "Resultat = Me.Visible", "Resultat>Autre", "Boutons_ComboBox=Autre")>
    <InlineData("Determiner_Fenetre_Ouverte", "ComboBox1=Form2|Boutons_ComboBox=Resultat", "", "Resultat = Variables.Form2.Visible", "Form2>Form1", "ComboBox1=Form1")>
    <InlineData("Determiner_Valeur_Existe_Variable_Tableau", "ComboBox1=Noms|TextBox1=""Paul""|ComboBox2=Resultat", "", "Resultat = Noms.Contains(""Paul"")", "Paul>Jean", "TextBox1=""Jean""")>
    <InlineData("Finit_Texte", "ActionTextBox1=Nom %(VARIABLE=Titre)%|ActionTextBox2=.txt|Boutons_ComboBox=Resultat", "", "Resultat = CStr(""Nom "" & Titre).EndsWith("".txt"")", "Titre>Autre", "ActionTextBox1=Nom %(VARIABLE=Autre)%")>
    <InlineData("Modifier_Propriete_Contrôle", "ComboBox1=Me.Button1|ComboBox2=Text (type : System.String)|TextBox1=""OK""", "", "Me.Button1.Text = ""OK""", "Button1>ListView1", "ComboBox1=Me.ListView1")>
    <InlineData("Modifier_Propriete_Contrôle", "ComboBox1=Me|ComboBox2=Text (type : System.String)|TextBox1=""Titre""", "", "Me.Text = ""Titre""", "Text>Tag", "ComboBox2=Tag (type : System.Object)")>
    <InlineData("Modifier_Propriete_Contrôle", "ComboBox1=Form2.Label1|ComboBox2=Text (type : System.String)|TextBox1=""OK""", "", "Variables.Form2.Label1.Text = ""OK""", "OK>Fin", "TextBox1=""Fin""")>
    <InlineData("Modifier_Sous_Element_ListView", "Boutons_ComboBox=Item|ActionTextBox2=2|ActionTextBox1=Total %(VARIABLE=Titre)%", "", "Item.SubItems(2).Text = ""Total "" & Titre", "Titre>Autre", "ActionTextBox1=Total %(VARIABLE=Autre)%")>
    <InlineData("Modifier_Propriete_Propriete", "", "1=Bouton|2=System.Windows.Forms.Button|3=Text (type : System.String)|5=""OK""", "CType(Me.Bouton,System.Windows.Forms.Button).Text = ""OK""", "Text>Tag", "ComboBox3=Tag (type : System.Object)")>
    Public Sub TheDialogPrintsItsCodeAndReadsItBack(ByVal action As String, ByVal fields As String, ByVal params As String, ByVal code As String, ByVal edit As String, ByVal parsed As String)
        ' edit is "old>new", and every occurrence of old in the code is replaced: "Titre>Autre"
        ' turns "System.Console.Title = Titre" into "System.Console.Title = Autre". The old part
        ' must therefore appear in the code only where the row means to change it.
        Dim edited As String = code.Replace(edit.Split(">"c)(0), edit.Split(">"c)(1))
        ' A row with saved params opens through --modify, with no fields to fill. A row without
        ' params passes an empty option array and opens as a new action.
        Dim output As String = Answer(Function() Run(action, params, If(params = "", New String() {}, {"--modify"})),
            Sub(dialog)
                ' Modify rows leave fields empty, so the dialog keeps only what the saved Params
                ' put into it, for example ComboBox3 of Modifier_Propriete_Propriete.
                If fields <> "" Then Fill(fields)(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' The editor is marked shown before any of its buttons is clicked, in every test
                ' here that refreshes or parses code.
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                ' TrimEnd drops whatever trailing break or spaces the refresh leaves, so each
                ' row's code is written without them.
                Assert.Equal(code, form.CodeEditor_Text.TrimEnd())
                form.CodeEditor_Text = edited
                Click(dialog, "ParseCode_Button")
                ' The split count of 2 keeps any "=" inside the value, while the parentheses and
                ' quotes stay as written. "ComboBox2=Tag (type : System.Object)" yields ComboBox2
                ' and the full label, and "TextBox1=""Jean""" keeps its quotes.
                Dim field As String() = parsed.Split(New Char() {"="c}, 2)
                ' Parsing must put the new value into the one control the row names; the other
                ' controls are not checked.
                Assert.Equal(field(1), Find(Of Control)(dialog, field(0)).Text)
            End Sub,
            ClickOK)
        ' Only ": True" is matched, because a new action prints "Main" and a Modify row prints
        ' "Modify". The code that follows must be the edited text, not the text the refresh
        ' generated.
        Assert.Contains(": True" & vbLf & "Code:" & vbLf & edited & vbLf, output)
    End Sub

    ''' <summary>OK with a required field empty warns and keeps the dialog open until the field is filled.</summary>
    <Theory>
    <InlineData("Definir_Titre_Console", "Boutons_ComboBox=", "Boutons_ComboBox=Titre")>
    <InlineData("Demander_Ecrire_Console", "Boutons_ComboBox=", "Boutons_ComboBox=Titre")>
    <InlineData("Determiner_Fenetre_Ouverte", "Boutons_ComboBox=Resultat", "ComboBox1=Me")>
    <InlineData("Determiner_Valeur_Existe_Variable_Tableau", "ComboBox1=Noms|ComboBox2=Resultat", "TextBox1=1")>
    <InlineData("Finit_Texte", "ActionTextBox1=a|ActionTextBox2=b", "Boutons_ComboBox=Resultat")>
    <InlineData("Modifier_Propriete_Contrôle", "ComboBox1=Me|ComboBox2=Text (type : System.String)", "TextBox1=""Titre""")>
    <InlineData("Modifier_Sous_Element_ListView", "Boutons_ComboBox=Item|ActionTextBox1=a", "ActionTextBox2=1")>
    Public Sub OkWithARequiredFieldEmptyWarnsAndKeepsTheDialogOpen(ByVal action As String, ByVal fields As String, ByVal missing As String)
        ' The steps run in order: fill every field except the required one, press OK, close the
        ' warning that comes instead of the dialog closing, fill the missing field, then press OK
        ' again.
        Dim output As String = Answer(Function() Run(action, ""), Fill(fields), ClickOK,
                                      Sub(message)
                                          ' The window seen after the first OK must be a message,
                                          ' so a dialog that closed on that OK fails here.
                                          Assert.True(IsMessage(message))
                                          message.Close()
                                      End Sub,
                                      Fill(missing), ClickOK)
        ' "Main" shows that the run opened as a new action, and True that it ended accepted after
        ' the second OK.
        Assert.Contains("Main: True", output)
    End Sub

    ''' <summary>Modify opens the dialog filled with the saved Params; OK keeps them.</summary>
    <Theory>
    <InlineData("Definir_Titre_Console", "1=%(VARIABLE=Titre)%", "System.Console.Title = Titre")>
    <InlineData("Demander_Ecrire_Console", "1=Titre", "Titre = System.Console.ReadLine")>
    <InlineData("Determiner_Fenetre_Ouverte", "1=Form2|2=Resultat", "Resultat = Variables.Form2.Visible")>
    <InlineData("Determiner_Valeur_Existe_Variable_Tableau", "1=Noms|3=12|5=Resultat", "Resultat = Noms.Contains(12)")>
    <InlineData("Finit_Texte", "1=Resultat|2=z|3=abc", "Resultat = CStr(""abc"").EndsWith(""z"")")>
    <InlineData("Modifier_Propriete_Contrôle", "1=Form2.Label1|2=Visible (type : System.Boolean)|4=False", "Variables.Form2.Label1.Visible = False")>
    <InlineData("Modifier_Sous_Element_ListView", "1=Item|2=x|3=1", "Item.SubItems(1).Text = ""x""")>
    Public Sub ModifyRestoresTheSavedChoices(ByVal action As String, ByVal params As String, ByVal code As String)
        ' OK alone must give back the code of the saved Params, so each Param has to be read into
        ' a control and written out again. For example, "1=Form2|2=Resultat" gives "Resultat =
        ' Variables.Form2.Visible".
        Dim output As String = Answer(Function() Run(action, params, "--modify"), ClickOK)
        Assert.Contains("Modify: True" & vbLf & "Code:" & vbLf & code & vbLf, output)
    End Sub

    ''' <summary>Main opens the dialog with no type written and so no member listed; a type lists its members.</summary>
    <Fact>
    Public Sub ModifierProprieteProprieteOpensWithNoType()
        Dim output As String = Answer(Function() Run("Modifier_Propriete_Propriete", ""),
            Sub(dialog)
                ' With no type written yet, the member list starts empty.
                Assert.Empty(Find(Of ComboBox)(dialog, "ComboBox3").Items)
                ' Bouton is typed rather than chosen, since Form1 declares no control of that
                ' name.
                Find(Of ComboBox)(dialog, "ComboBox1").Text = "Bouton"
                ' Once TextBox1 names a type, ComboBox3 can take one of its members, and the code
                ' casts Me.Bouton to that type before setting the member.
                Fill("TextBox1=System.Windows.Forms.Button|ComboBox3=Text (type : System.String)|TextBox2=""OK""")(dialog)
            End Sub,
            ClickOK)
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & "CType(Me.Bouton,System.Windows.Forms.Button).Text = ""OK""" & vbLf, output)
    End Sub

    ''' <summary>
    ''' Editor text marked used replaces the generated code. Boutons_ComboBox is filled and no
    ''' refresh runs, yet the output carries the edited line with its comment.
    ''' </summary>
    <Fact>
    Public Sub TheEditedCodeIsUsedInsteadOfTheGeneratedCode()
        Dim output As String = Answer(Function() Run("Finit_Texte", ""), Fill("Boutons_ComboBox=Resultat"),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                form.CodeEditor_Text = "Resultat = True ' edited"
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        Assert.Contains("Code:" & vbLf & "Resultat = True ' edited" & vbLf, output)
    End Sub

    ''' <summary>What each ResolveError answers to the compiler's errors ("|" stands for a new line).</summary>
    <Theory>
    <InlineData("Definir_Titre_Console", "1=T", "BC30518", "True|ErrorExplain: Le titre de la console est vide")>
    <InlineData("Definir_Titre_Console", "1=T", "BC30452", "True|ErrorExplain: Le titre de la console contient une variable tableau")>
    <InlineData("Definir_Titre_Console", "1=T", "BC32017", "False|ErrorExplain: Le titre de la console contient un caractère qui n'est pas valide")>
    <InlineData("Demander_Ecrire_Console", "1=Lu", "BC30451", "True|ErrorExplain: La variable « Lu » n'est pas déclarée dans le projet.|ErrorSolutionExplain: La variable « Lu » a été ajoutée aux variables du projet.|Variables: Titre, Resultat, Autre, Item, Noms(), Lu")>
    <InlineData("Demander_Ecrire_Console", "1=Titre", "BC30311", "False|ErrorExplain: La variable « Titre » ne peut pas recevoir le texte")>
    <InlineData("Determiner_Fenetre_Ouverte", "1=Me|2=Vu", "BC30451", "True|ErrorExplain: La variable « Vu » n'est pas déclarée dans le projet.|ErrorSolutionExplain: La variable a été ajoutée aux variables du projet.|Variables: Titre, Resultat, Autre, Item, Noms(), Vu")>
    <InlineData("Determiner_Fenetre_Ouverte", "1=Form3|2=Titre", "BC30456", "False|ErrorExplain: La fenêtre « Form3 » n'existe pas")>
    <InlineData("Determiner_Fenetre_Ouverte", "1=Me|2=Titre", "BC30311", "True|ErrorExplain: La variable « Titre » ne peut pas recevoir le résultat")>
    <InlineData("Determiner_Valeur_Existe_Variable_Tableau", "1=Noms|3=Cherche|5=Resultat", "BC30451", "True|ErrorExplain: La variable « Cherche » n'est pas déclarée dans le projet.|ErrorSolutionExplain: La variable « Cherche » a été ajoutée aux variables du projet.|Variables: Titre, Resultat, Autre, Item, Noms(), Cherche")>
    <InlineData("Determiner_Valeur_Existe_Variable_Tableau", "1=Noms|3=1|5=Resultat", "BC30311", "False|ErrorExplain: La valeur cherchée n'est pas du type des éléments du tableau « Noms »")>
    <InlineData("Finit_Texte", "1=Resultat", "BC30518", "True|ErrorExplain: Le texte ou la fin cherchée est vide")>
    <InlineData("Finit_Texte", "1=Resultat|2=%(VARIABLE=Noms)%", "BC30452", "True|ErrorExplain: Le texte ou la fin cherchée contient une variable tableau")>
    <InlineData("Finit_Texte", "1=Fini|2=a|3=b", "BC30451", "False|ErrorExplain: La variable « Fini » n'est pas déclarée dans le projet.|ErrorSolutionExplain: Déclarez cette variable dans le projet, ou modifiez l'action et choisissez une variable qui existe.|Variables: Titre, Resultat, Autre, Item, Noms()")>
    <InlineData("Finit_Texte", "1=Titre|2=a|3=b", "BC30311", "False|ErrorExplain: La variable « Titre » ne peut pas recevoir le résultat")>
    <InlineData("Modifier_Propriete_Contrôle", "1=Me.Bouton|2=Text|4=1", "BC30456", "False|ErrorExplain: « Me.Bouton » ne convient pas")>
    <InlineData("Modifier_Propriete_Contrôle", "1=Me.Button1|2=Text|4=1", "BC30311", "False|ErrorExplain: « Text » ne convient pas")>
    <InlineData("Modifier_Sous_Element_ListView", "1=Titre|2=a|3=1", "BC30456", "False|ErrorExplain: « Titre » n'a pas de sous-éléments")>
    Public Sub ResolveErrorExplainsAndMendsWhatItCan(ByVal action As String, ByVal params As String, ByVal number As String, ByVal expected As String)
        ' --error has the host report the action's ResolveError for that number. In expected, each
        ' "|" stands for a line break. Rows starting with True mend the error themselves; BC30451
        ' on Demander_Ecrire_Console, for example, appends Lu after Noms() on the Variables line.
        Assert.Contains("ResolveError " & number & ": " & expected.Replace("|", vbLf), Run(action, params, "--error", number))
    End Sub
End Class
