' Defines a toolbox action that, through a dialog, lets the user pick a target variable (Param1)
' and a database name (Param2), then emits VB code calling
' CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer. Main creates the action's values from the
' form, and Modify first pushes the stored values and any custom code back into the form.
' GetVBCode turns either the user's custom snippet or the two parameters into a CodeDom object.
' ResolveError reacts to two compile error numbers and may declare Param1 as a project variable.
' Every entry point resets the UI culture and reloads RM before reading strings, so the text
' follows the application's current culture.
Imports System.Resources
Imports System.Globalization
Imports System.Threading
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.ComponentModel
Imports CyvoLio.SZVB.Projet
Imports System.IO

<Designer(GetType(Creer_Base_de_Donnees_SQL_Server_Designer))>
Public Class Creer_Base_de_Donnees_SQL_Server : Inherits Action
    Sub New()
        ' The culture is set before RM is created so that the GetString calls below return text in
        ' the application's language.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture 'Initialisation de la culture
        RM = New ResourceManager("CyvoLio.SQLServerPlugin.Creer_Base_de_Donnees_SQL_Server", GetType(Creer_Base_de_Donnees_SQL_Server).Assembly)

        'Initialisation des propriétes de la fonction
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")

            .ToolBoxImage = My.Resources.create_database
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .ClassCode = "CyvoLio.SQLServerPlugin.vb"
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog closes with OK; on cancel the action's values are left as
    ''' they were.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        'Définit la culture à utiliser
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New ResourceManager("CyvoLio.SQLServerPlugin.Creer_Base_de_Donnees_SQL_Server", GetType(Creer_Base_de_Donnees_SQL_Server).Assembly)

        Using Form As New Creer_Base_de_Donnees_SQL_Server_Form()
            Form.Tools = Me.Tools

            If Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'Gestion du code personnalisé
                Me.UseCustomVBCode = Form.CodeEditor_Used
                ' The editor text is wrapped even when custom code is not in use, so after an OK
                ' CustomVBCode is never Nothing.
                Me.CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)

                'Passage des paramètres
                Me.Param1 = Form.Param1
                Me.Param2 = Form.Param2

                Return True
            Else
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Round trip of the stored values: the stored snippet is rendered back to text through the VB
    ''' CodeDomProvider so the editor can show it. The editor is shown only if custom code was in
    ''' use.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        'Définit la culture à utiliser
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        RM = New ResourceManager("CyvoLio.SQLServerPlugin.Creer_Base_de_Donnees_SQL_Server", GetType(Creer_Base_de_Donnees_SQL_Server).Assembly)

        Using Form As New Creer_Base_de_Donnees_SQL_Server_Form()
            Form.Tools = Me.Tools

            'Restitution des paramètres
            Form.Param1 = Me.Param1
            Form.Param2 = Me.Param2

            'Gestion du code personnalisé
            Form.CodeEditor_Shown = Me.UseCustomVBCode
            Form.CodeEditor_Used = Me.UseCustomVBCode
            Dim sw As New StringWriter
            ' With no stored snippet the writer stays empty and the editor receives an empty
            ' string.
            If Me.CustomVBCode IsNot Nothing Then
                Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
                provider.GenerateCodeFromStatement(Me.CustomVBCode, sw, New CodeGeneratorOptions())
            End If
            ' Closing the StringWriter does not discard its buffer, so ToString still returns the
            ' generated text.
            sw.Close()
            Form.CodeEditor_Text = sw.ToString

            If Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'Gestion du code personnalisé
                Me.UseCustomVBCode = Form.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)

                'Passage des paramètres
                Me.Param1 = Form.Param1
                Me.Param2 = Form.Param2

                Return True
            Else
                Return False
            End If
        End Using

    End Function

    ''' <summary>
    ''' Custom code takes priority whatever fromFunction is. Without custom code, fromFunction True
    ''' yields an assignment when Param1 is set and otherwise a bare call expression, and False
    ''' yields Nothing.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        'GESTION du CODE PERSONNALISE
        If Me.UseCustomVBCode = True Then
            Return Me.CustomVBCode
        End If

        'GESTION DU CODE SANS CODE PERSONNALISE

        If fromFunction = True Then
            ' In VB, comparing a String with Nothing treats Nothing as "", so an empty or missing
            ' variable name both fall through to the bare-expression branch.
            If Me.Param1 <> Nothing Then
                ' For example, Param1 "res" and name "ma_base" give res =
                ' CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(...), with the name
                ' passed through TransformKeyVariables.
                Return New CodeAssignStatement(New CodeVariableReferenceExpression(Me.Param1), New CodeSnippetExpression("CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(" & Me.Tools.TransformKeyVariables(Param2, True, False) & ")"))
            Else
                ' The transformed name is pasted into the argument list as raw text, so the result
                ' of TransformKeyVariables must already be a valid VB argument.
                Return New CodeSnippetExpression("CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(" & Me.Tools.TransformKeyVariables(Param2, True, False) & ")")
            End If
        ElseIf fromFunction = False Then
            Return Nothing
        End If
    End Function

    Public Overrides Function ResolveError(errorToResole As CyvoLio.SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Dim compteur As Integer = 0
        Dim compteur2 As Integer = 0
        Dim projectVariable As Variable
        'Paramétrage de la culture de Windows
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.SQLServerPlugin.Creer_Base_de_Donnees_SQL_Server", GetType(Creer_Base_de_Donnees_SQL_Server).Assembly)

        ' For any error type other than Compilation, no Return is reached and the function yields
        ' the Boolean default, False.
        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' This case only fills in explanation texts, using Param1 as the format argument, and
            ' changes nothing in the project; False reports it as not resolved.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then    'Le paramètre/la variable n'est pas déclaré(e)
                ' Without a target variable there is nothing to declare, so the error is left
                ' unresolved.
                If Me.Param1 = Nothing Then Return False
                'Vérifie si la variable n'est pas déjà encodée
                Dim VariableExists As Boolean = False
                ' The whole list is scanned so that Param1 is added at most once, even if this
                ' error is resolved several times.
                For Each projectVariable In Me.Tools.GetCurrentProjectVariableList
                    If projectVariable.Name = Me.Param1 Then
                        VariableExists = True
                    End If
                Next

                If VariableExists = False Then
                    ' The new variable goes into the same list the scan above read. True is
                    ' returned below whether or not a variable was added.
                    Me.Tools.GetCurrentProjectVariableList.Add(New Variable(Me.Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            Else 'Pas déclaré ou pas éncodé
                Return False
            End If
        End If
    End Function

End Class
