Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Imports System.ComponentModel
Imports System.CodeDom
Imports System.IO
Imports System.Resources
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Action that sets a cell value on a workbook variable. Param1 is the variable name, and Param2
''' and Param3 are the two SetCellValue arguments. The attribute links the canvas view.
''' </summary>
<Designer(GetType(Definir_Cellule_Excel_Designer))>
Public Class Definir_Cellule_Excel
    Inherits Action


    ''' <summary>
    ''' Variables.RM is shared by every action in this plugin, and each action reassigns it. So the
    ''' culture and resource manager are set here before any lookup, and again in Main, Modify and
    ''' ResolveError.
    ''' </summary>
    Public Sub New()

        ' Prendre en compte le fichier de langue associé ) cette action
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Créer le gestionnaire de ressource
        Variables.RM = New ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)

        With Me

            ' Le nom de l'action
            .DisplayName = Variables.RM.GetString("DisplayName")
            ' La description de l'action (montrée dans la boîte à outil)
            .Description = Variables.RM.GetString("Description")
            ' Dans quelle catégorie se trouve l'action
            .Category = Variables.RM.GetString("Category")
            ' L'icone de l'action dans Maestro
            .ToolBoxImage = My.Resources.cellule
            ' Indique que le code de cette action doit être directement inclus dans le code de la fonction, 
            ' et non une instance d'une classe
            .CompatibleClass = False
            ' Indique que cette action est dispoble dans les fonctions
            .CompatibleFonctions = True
            .FileHelp = Variables.RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"))

            ' Adds the library as a reference for any project that uses this action.
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub

    ''' <summary>
    ''' Lorsque l'action est glissée dans Maestro
    ''' Permet de gérer l'affichage du formulaire
    ''' </summary>
    ''' <returns>Indique si la création de l'action est terminée (True) ou si elle a été annulée (False)</returns>
    Public Overrides Function Main() As Boolean
        ' Prendre en compte le fichier de langue associé ) cette action
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Créer le gestionnaire de ressource
        Variables.RM = New ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)


        ' Using disposes the form whether the user confirms or cancels.
        Using FonctionForm As New Definir_Cellule_Excel_Form()
            ' Récupérer les variables
            FonctionForm.Tools = Me.Tools

            If FonctionForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Sauvegarder les choix de l'utilisateur
                Me.UseCustomVBCode = FonctionForm.CodeEditor_Used
                ' The editor text is stored even when custom code is not in use. UseCustomVBCode
                ' alone decides which code GetVBCode returns.
                Me.CustomVBCode = New CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Me.Param1 = FonctionForm.Param1
                Me.Param2 = FonctionForm.Param2
                Me.Param3 = FonctionForm.Param3
                ' True tells the host that creation finished. False, on cancel, means the action
                ' was abandoned and nothing was saved.
                Return True
            Else
                Return False
            End If

        End Using

    End Function

    ''' <summary>
    ''' Lorsque l'action est modifiée dans Maestro
    ''' Permet de gérer l'affichage du formulaire et de remplir un éventuel formulaire avec les valueurs courantes
    ''' de l'action
    ''' </summary>
    ''' <returns>Indique si la modification de l'action est terminée (True) ou si elle a été annulée (False)</returns>
    Public Overrides Function Modify() As Boolean
        ' Prendre en compte le fichier de langue associé ) cette action
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Créer le gestionnaire de ressource
        Variables.RM = New ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)


        Using FonctionForm As New Definir_Cellule_Excel_Form()
            ' Récupérer les variables
            FonctionForm.Tools = Me.Tools

            ' Remplir le formulaire avec les valeurs déjà stockées
            FonctionForm.Param1 = Me.Param1
            FonctionForm.Param2 = Me.Param2
            FonctionForm.Param3 = Me.Param3
            ' Both flags follow UseCustomVBCode, so an action with custom code reopens with its
            ' editor shown and active.
            FonctionForm.CodeEditor_Shown = Me.UseCustomVBCode
            FonctionForm.CodeEditor_Used = Me.UseCustomVBCode
            ' On génère le code VB depuis l'Object CodeDom
            Dim provider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
            Dim sw As New StringWriter
            ' With no stored custom code, the editor starts empty.
            If Not CustomVBCode Is Nothing Then
                provider.GenerateCodeFromStatement(CustomVBCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions)
            End If

            ' ToString still returns the buffer after Close, so this order is allowed.
            sw.Close()
            FonctionForm.CodeEditor_Text = sw.ToString()
            ' Afficher le formulaire
            If FonctionForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Sauvegarder les choix de l'utilisateur
                Me.UseCustomVBCode = FonctionForm.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Me.Param1 = FonctionForm.Param1
                Me.Param2 = FonctionForm.Param2
                Me.Param3 = FonctionForm.Param3
                Return True
            Else
                Return False
            End If

        End Using

    End Function

    ''' <summary>
    ''' Renvoie le code de l'action
    ''' </summary>
    ''' <returns>Code de l'action. Ce code peut être l'un des 3 types : System.CodeDom.CodeStatement,
    ''' System.CodeDom.CodeExpression, ou System.CodeDom.CodeTypeMember
    ''' </returns>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code replaces the generated call entirely, and the Param values are then ignored.
        ' Otherwise, inside a function, the result is a call such as classeur.SetCellValue(a, b)
        ' when Param1 is "classeur", with both arguments passed through TransformKeyVariables.
        If UseCustomVBCode Then
            ' L'utilisation a modifié manuellement le code de cette action
            ' Donc on renvoie le code tel quel
            Return CustomVBCode
        End If
        ' On génère le code automatique pour l'action
        If fromFunction Then
            ' Permet à cette action d'être utilisée dans les fonctions
            ' Cela signifie le code appelant de cette fonction est dans une méthode, 
            ' et qu'il faudra donc retourner un type "System.CodeDom.CodeExpression"
            ' Il est important d'utiliser les méthodes Tools.TransformKeyVariables() lorsque un champs peut être modifié par l'utilisateur (clé $)
            ' Et aussi utiliser le caractère séparateur pour transformer des clés $ dans des chaînes de caractères.
            Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Param1), "SetCellValue",
                                                  New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True)),
                                                  New CodeSnippetExpression(Tools.TransformKeyVariables(Param3, True, True)))
        Else
            ' Outside a function this action produces no code.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Permet de résoudre automatiquement les erreurs retournées par Visual Basic
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As CyvoLio.SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean
        ' On s'assure que le pointeur du jeu de langue soit placé sur le fichier de langue associé à cette action
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' On précise le fichier de langue à utiliser (en l'occurence, le même de cette action)
        Variables.RM = New ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)

        ' Only Visual Basic compiler errors are handled. For any other type the function ends
        ' without a Return and so yields False.
        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' Erreur du compilateur Visual Basic, en plus de la description fonctionelle de l'erreur, 
            ' Il y a une erreur technique
            If errorToResole.ErrorNumber = "BC30311" Then
                ' Voir la définition de cette erreur ici http://msdn.microsoft.com/query/dev11.query?appId=Dev11IDEF1&l=FR-FR&k=k(BC30311)&rd=true
                ' Type (Conversion) : Impossible de convertir le type "{0}" en type "{1}"
                ' On modifie la description de l'erreur
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Me.Param1)
                ' A conversion error gets an explanation but is not resolved, hence False.
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' La variable n'existe pas. S'il elle doit être créée avec cette action elle peut
                Dim i As Variable
                Dim FlaguerrorVariable As Boolean = False
                ' Checks whether Param1 already exists among the project variables.
                For Each i In Tools.GetCurrentProjectVariableList()
                    If i.Name = Me.Param1 Then
                        FlaguerrorVariable = True
                    End If
                Next
                ' The variable is added only when no variable of that name exists, so resolving
                ' the same error twice does not add it twice.
                If Not FlaguerrorVariable Then
                    ' Ajout de la variable
                    Tools.GetCurrentProjectVariableList().Add(New Variable(Me.Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)
                ' True reports the error as resolved. The explanation texts are set whether or not
                ' the variable was added.
                Return True
            Else
                Return False
            End If
        End If

    End Function

End Class
