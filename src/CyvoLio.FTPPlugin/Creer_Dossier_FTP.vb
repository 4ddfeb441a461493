''' <summary>
''' This attribute links the activity to the WPF panel shown in the workflow designer.
''' </summary>
<System.ComponentModel.Designer(GetType(Creer_Dossier_FTP_Designer))> _
Public Class Creer_Dossier_FTP
    Inherits Plugins4.Action

#Region "Wizard"

    Public Overrides Function Main() As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        ' Every entry point sets the culture and recreates RM first, because each can run
        ' without the others having run.
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Creer_Dossier_FTP", GetType(Creer_Dossier_FTP).Assembly)

        Using f As New Creer_Dossier_FTP_Form

            'On peut exploiter la variable Tools du myBase qui contient de nombreuses fonctions utilitaires (ajout de variables au projet, acces à un bookmark, ajout d'item au hierarchie du workflow...)
            f.Tools = Tools

            If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                'Exemple de récupération d'infos du wizard :
                UseCustomVBCode = f.CodeEditor_Used 'Boolean stocké dans la classe de base pour savoir si on utilise le code VB personnalisé ou le code VB généré par défaut. Cet attribut est interprété par la plupart des méthodes sauf GetVBCode
                ' CustomVBCode is replaced even when the editor is unused; only
                ' UseCustomVBCode decides whether it is emitted.
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text) 'Si vous gérez le code VB personnalisé, il doit toujours être stocké dans cet attribut de la classe de base
                Param1 = f.Param1 'IMPORTANT : pour stocker les informations saisies dans le wizard (exemple : chemin du fichier à lire) faire un attribut Public de type String par défaut.
                Param2 = f.Param2
                'SUPER IMPORTANT : Ne JAMAIS utiliser de propriété Public pour stocker les informations du Wizard SINON cela déclenchera le processus de sérialisation du Designer de ActivityBuilder et des erreurs suivant votre code. Utilisez toujours un champ privé pour stocker l'information et exposez la propriété uniquement par les fonctions Get et Set

                Return True

            Else

                ' On cancel, no field is changed, so the previous settings are kept.
                Return False

            End If

        End Using

    End Function

    'Explications du Wizard : cette procédure reprend le code de la création de manière très similaire avec pour seule variante le pre replissage des champs du wizard

    Public Overrides Function Modify() As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Creer_Dossier_FTP", GetType(Creer_Dossier_FTP).Assembly)

        Using f As New Creer_Dossier_FTP_Form

            f.Tools = Tools

            'Modification du code ci-dessous à comparer avec celui ci-dessus dans la création
            f.Param1 = Param1 'Pre-remplissage du Wizard
            f.Param2 = Param2

            ' Both flags come from the same stored value, so the editor reopens visible
            ' whenever custom code was in use.
            f.CodeEditor_Shown = UseCustomVBCode
            f.CodeEditor_Used = UseCustomVBCode
            Dim myCustomCode As String
            ' The stored statement is turned back into VB text for the editor. When
            ' CustomVBCode is Nothing, the editor receives an empty string.
            Dim sw As New System.IO.StringWriter()
            If CustomVBCode IsNot Nothing Then
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            myCustomCode = sw.ToString
            f.CodeEditor_Text = myCustomCode

            If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                'Code identique à celui de la création
                UseCustomVBCode = f.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Param1 = f.Param1
                Param2 = f.Param2

                Return True

            Else

                Return False

            End If

        End Using

    End Function

#End Region

#Region "VB Code"

    ''' <summary>
    ''' Custom code takes priority in every mode, including when fromFunction is False. Without
    ''' custom code, code is generated only in function mode; otherwise Nothing is returned.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject

        If UseCustomVBCode Then 'Si l'utilisateur a modifié le code VB dans le wizard : on retourne ce code personnalisé
            Return CustomVBCode
        ElseIf fromFunction Then 'Si on est en mode fonction, on retourne ici la fonction qui pourra être exploitée en VB comme une fonction de .Net
            ' Param1 goes in as a snippet, so after TransformKeyVariables it is inserted as VB
            ' source text, not as a quoted literal.
            Dim methodInvoke As New System.CodeDom.CodeMethodInvokeExpression(
                New System.CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"),
                "CreateDirectory",
                New System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)))

            ' In VB, a string compared to Nothing with = is also True for "". So both the
            ' blank combo entry and an unset Param2 give a bare call. With Param2 = "res", the
            ' result is res = CyvoLio_FTPPlugin.CreateDirectory(<transformed Param1>).
            If Param2 = Nothing Then 'Si on n'a pas sélectionné de variable de destination, on retourne uniquement un appel à la librairie
                Return methodInvoke
            Else 'Si on a sélectionné une variable de destination, on retourne l'appel + l'affectation du résultat à la variable de destination
                Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Param2), methodInvoke)
            End If
        End If

        Return Nothing 'Aucun code par défaut

    End Function

#End Region

#Region "Errors"

    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As System.EventArgs) As Boolean

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Creer_Dossier_FTP", GetType(Creer_Dossier_FTP).Assembly)

        'Les erreurs de compilation sont remontées avec le ResolveError si vous ne traitez aucune erreur ici n'importe quelle erreur ressemblant au code source de l'action va s'afficher avec cette méthode. Vous ne pouvez pas savoir si l'erreur est déjà traitée par le souscripteur
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Compilation Then
            ' BC30311 only gets a reworded message and returns False. BC30451 below also
            ' creates the missing variable and returns True.
            If errorToResole.ErrorNumber = "BC30311" Then
                'Vous pouvez écraser le messages d'erreurs et les solutions de résolutions des erreurs pour ne pas faire avec les messages génériques du compilateur
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                If Param2 = Nothing Then Return False
                ' The whole list is scanned without exiting early. The variable is added only
                ' when no entry has the same name, so repeated resolution never duplicates it.
                Dim exist As Boolean 'Si on ajoute une variable est ce qu'elle existe déjà (dans la liste ?) si c'est le cas il ne faut pas ajouter la ligne à la liste sinon on duplique la variable
                For Each var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If var.Name = Param2 Then
                        exist = True
                    End If
                Next
                If exist = False Then
                    Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param2, False, Nothing, Nothing, False))
                End If
                'Vous pouvez écraser le messages d'erreurs et les solutions de résolutions des erreurs pour ne pas faire avec les messages génériques du compilateur
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param2)
                Return True
            Else
                ' Other compilation errors return False. Non-compilation errors fall through
                ' to the Boolean default, which is also False.
                Return False
            End If
        End If

    End Function

#End Region

    Sub New()

        ' Ces informations sont nécessaires pour la création de l'action dans un wizard sans information :
        ' DisplayName = nom de l'action tel qu'il apparait dans la toolbox
        ' Description = description de l'action tel qu'il apparait dans la toolbox
        ' Category = Catégorie (= onglet) de la toolbox dans laquelle sera affichée l'action
        ' FileHelp = nom du fichier d'aide au format CHM (dossier Help) qu'il faut renseigner ici

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        ' The constructor sets the culture before reading the toolbox texts, so DisplayName,
        ' Description and Category follow the current language.
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Creer_Dossier_FTP", GetType(Creer_Dossier_FTP).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.creer_dossier
            ' The action is offered only in function mode. This matches GetVBCode, which
            ' builds default code only when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .References.Add("CyvoLio.FTPLib.dll")
            .ClassCode = "CyvoLio.FTPPlugin.vb"
        End With

    End Sub

End Class
