Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

''' <summary>
''' The Designer attribute makes the workflow view use Définir_Feuille_Excel_Designer. Param1 names
''' the variable holding the workbook, and Param2 is the worksheet argument.
''' </summary>
<Designer(GetType(Définir_Feuille_Excel_Designer))> _
Public Class Définir_Feuille_Excel
    Inherits Action

    ''' <summary>
    ''' Constructeur de la classe propre au plugin
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' The UI culture is set before RM is created, so every GetString below resolves in the
        ' language given by Other.CurrentCulture.
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        Me.DisplayName = RM.GetString("DisplayName")
        Me.Description = RM.GetString("Description")
        Me.Category = RM.GetString("Category")
        Me.ToolBoxImage = My.Resources.feuille_excel
        Me.CompatibleClass = False
        Me.CompatibleFonctions = True
        Me.FileHelp = RM.GetString("Help_File")

        'Traitement de la reconnaissance vocale
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
        Me.Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
        Me.Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))

        'Ajoute les références spécifiques
        Me.References.Add("CyvoLio.ExcelLib.dll")

    End Sub

    ''' <summary>
    ''' Cette procédure est appelée directement lorsque l'action fut placée dans l'espace de travail
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function Main() As Boolean

        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' Main runs when the action is first dropped. Returning False on Cancel leaves Param1,
        ' Param2 and the custom code unchanged.
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        Using FonctionForm As New Définir_Feuille_Excel_Form
            FonctionForm.Tools = Me.Tools
            'Affiche le formulaire qui est modal
            If FonctionForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Récupère les valeurs saisies par l'utilisatuer
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                ' CustomVBCode is replaced even when the code editor was not used. GetVBCode only
                ' returns it while UseCustomVBCode is True.
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Me.Param1 = FonctionForm.Param1
                Me.Param2 = FonctionForm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Procedure utilisée lorsque l'action est selectionnée dans le workflow
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function Modify() As Boolean

        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        Using FonctionForm As New Définir_Feuille_Excel_Form
            FonctionForm.Tools = Me.Tools
            'Affiche le formulaire qui est modal
            FonctionForm.Param1 = Param1
            ' The dialog is pre-filled with the current values. Cancel keeps them, and OK
            ' overwrites all four fields.
            FonctionForm.Param2 = Param2
            FonctionForm.CodeEditor_Shown = UseCustomVBCode
            FonctionForm.CodeEditor_Used = UseCustomVBCode


            ' The stored snippet is rendered back to VB text for the editor. With no snippet, the
            ' editor gets an empty string.
            Dim strWriter As New System.IO.StringWriter
            If Not Me.CustomVBCode Is Nothing Then
                System.CodeDom.Compiler.CodeDomProvider _
                        .CreateProvider("VB") _
                        .GenerateCodeFromStatement(Me.CustomVBCode, strWriter, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            strWriter.Close()

            FonctionForm.CodeEditor_Text = strWriter.ToString

            If FonctionForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Récupère les valeurs saisies par l'utilisatuer
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                Me.CustomVBCode = New System.CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Me.Param1 = FonctionForm.Param1
                Me.Param2 = FonctionForm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Cette function est executée pour générer le code à pousser dans le fichier .vb du plugin
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject

        ' Custom code takes precedence, so Param1 and Param2 are ignored while it is in use.
        If UseCustomVBCode Then
            Return Me.CustomVBCode
        End If

        If fromFunction Then
            ' Unlike the workbook action, this returns an expression, not an assignment. With
            ' Param1 = "Classeur" it yields Classeur.SetCurrentWorksheet(x), where x is Param2
            ' after Tools.TransformKeyVariables, inserted as raw text.
            Return New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeVariableReferenceExpression(Param1), "SetCurrentWorksheet", New System.CodeDom.CodeExpression() {New System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))})

        End If

        ' Outside a function nothing is emitted, which matches CompatibleClass = False.
        Return Nothing
    End Function

    ''' <summary>
    ''' Cette function est executée pour tenter de résoudre automatiquement un problème identifié par le gestionnaire
    ''' d'erreur de SZVB. La procédure interagira avec la variable à passer en paramètre : "errorToResole"
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean

        Dim Variable_Trouvee As Boolean

        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        If errorToResole.Type = Projet.Erreur.ErrorType.Compilation Then

            ' BC30311 (a value cannot be converted to the target type) is only explained, not
            ' repaired, so False is returned.
            If errorToResole.ErrorNumber = "BC30311" Then
                'Suggère à l'utilisateur de mettre en mode debug le projet
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            End If

            'Si la variable spécifié n'est pas déclarée --> Crée la variable
            If errorToResole.ErrorNumber = "BC30451" Then
                ' The whole list is checked first, so the variable is added at most once even if
                ' this error is resolved again.
                For Each Element As Projet.Variable In Tools.GetCurrentProjectVariableList
                    If Element.Name = Param1 Then
                        Variable_Trouvee = True
                    End If
                Next
                ' The created variable takes the name in Param1. True is returned whether it was
                ' created now or already existed.
                If Variable_Trouvee = False Then
                    'Variable not found --> Creating variable
                    Tools.GetCurrentProjectVariableList.Add(New Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)
                Return True
            End If

            ' Other compiler errors return False. Non-VB error types reach End Function and also
            ' yield False, the Boolean default.
            Return False
        End If

    End Function


End Class
