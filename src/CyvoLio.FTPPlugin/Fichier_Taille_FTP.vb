' A workflow action that stores an expression in Param1 and a target variable name in Param2. It
' can also swap the generated VB for custom code typed by the user. Main gathers these values for
' a new action through Fichier_Taille_FTP_Form, and Modify loads the stored values and code text
' back into the same form. GetVBCode turns them into an assignment statement, and ResolveError
' reacts to compile errors reported against that code. Every entry point sets the UI culture
' before it builds RM, so that resource strings come back in the language of Other.CurrentCulture.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.Reflection
Imports System.CodeDom.Compiler
Imports System.Activities
Imports System.Activities.Expressions
Imports System.Threading

''' <summary>
''' This action assigns CyvoLio_FTPPlugin.GetFileSize(Param1) to the variable named by Param2.
''' </summary>
<System.ComponentModel.Designer(GetType(Fichier_Taille_FTP_Designer))>
Public Class Fichier_Taille_FTP
    Inherits Plugins4.Action

    ''' <summary>
    ''' Display name, help, voice dictionaries and category all come from the resources, so the
    ''' toolbox entry follows the UI culture set on the line below.
    ''' </summary>
    Public Sub New()
        ' ResourceManager.GetString without a culture argument uses CurrentUICulture, so this must
        ' run before any RM.GetString call.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Fichier_Taille_FTP", GetType(Fichier_Taille_FTP).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.fichier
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

    ''' <summary>
    ''' Returns True only when the dialog closes with OK. On Cancel, Param1, Param2 and the custom
    ''' code stay unchanged.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Fichier_Taille_FTP", GetType(Fichier_Taille_FTP).Assembly)

        Using f As New Fichier_Taille_FTP_Form
            With f
                .Tools = Me.Tools
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Me.UseCustomVBCode = .CodeEditor_Used
                    ' The editor text is stored even when CodeEditor_Used is False. GetVBCode
                    ' ignores it unless UseCustomVBCode is set.
                    Me.CustomVBCode = New CodeDom.CodeSnippetStatement(.CodeEditor_Text)
                    Me.Param1 = .Param1
                    Me.Param2 = .Param2
                    Return True
                Else
                    Return False
                End If

            End With
        End Using

    End Function

    ''' <summary>
    ''' Shows the current settings again, so an edit followed by OK replaces all four stored values.
    ''' Cancel keeps the old ones.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Fichier_Taille_FTP", GetType(Fichier_Taille_FTP).Assembly)

        Using f As New Fichier_Taille_FTP_Form
            With f
                .Tools = Me.Tools
                .Param1 = Me.Param1
                .Param2 = Me.Param2
                ' Shown and Used both follow UseCustomVBCode, so an action that was saved with
                ' custom code reopens with the editor visible and active.
                .CodeEditor_Shown = Me.UseCustomVBCode
                .CodeEditor_Used = Me.UseCustomVBCode
                Dim writer As New System.IO.StringWriter()

                ' An action that has never stored code leaves the writer empty, and the editor
                ' then starts with an empty string.
                If Not Me.CustomVBCode Is Nothing Then
                    ' Turns the stored statement back into VB text, because the form edits plain
                    ' text rather than CodeDom objects.
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(DirectCast(Me.CustomVBCode, CodeDom.CodeStatement), writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
                End If

                ' Closing a StringWriter does not discard its buffer, so ToString still returns
                ' the generated text.
                writer.Close()
                .CodeEditor_Text = writer.ToString()
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Me.UseCustomVBCode = .CodeEditor_Used
                    Me.CustomVBCode = New CodeDom.CodeSnippetStatement(.CodeEditor_Text)
                    Me.Param1 = .Param1
                    Me.Param2 = .Param2
                    Return True
                Else
                    Return False
                End If
            End With
        End Using
    End Function

    ''' <summary>
    ''' Custom code wins whatever fromFunction is. Otherwise code is produced only inside a
    ''' function, which matches CompatibleFonctions True and CompatibleClass False. Param1 goes in
    ''' as a raw expression after TransformKeyVariables. For Param2 "Taille" the result is "Taille =
    ''' CyvoLio_FTPPlugin.GetFileSize(...)".
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If Me.UseCustomVBCode Then Return Me.CustomVBCode

        If fromFunction = True Then
            Dim c As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "GetFileSize", New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)))
            Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param2), c)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only Compilation errors are handled. For BC30451, Param2 is added as a project variable if no
    ''' variable has that name, and True is returned. BC30311 only fills in the explanations and has
    ''' no Return, so it yields False, as do all other errors.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
        Dim nbrVar As Integer = 0
        Dim nbrVarType As Integer = 0
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Fichier_Taille_FTP", GetType(Fichier_Taille_FTP).Assembly)
        ' Errors of any other type skip every branch and reach End Function, which returns the
        ' Boolean default of False.
        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Compilation Then
            If errorToResole.ErrorNumber = "BC30311" Then 'Conversion Nothing/Valeur
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))

            ElseIf errorToResole.ErrorNumber = "BC30451" Then 'Variable non définie
                Dim ExistVariable As Boolean
                ' The loop checks every project variable for a name equal to Param2.
                For Each v As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If v.Name = Param2 Then ExistVariable = True
                Next
                ' Adding the variable only when it is missing means that resolving the same error
                ' again creates no duplicate.
                If Not ExistVariable Then Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param2, False, Nothing, Nothing, False))

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param2)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param2)
                Return True
            Else
                Return False
            End If
        End If

    End Function

End Class
