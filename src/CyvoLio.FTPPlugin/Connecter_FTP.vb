' Adds an FTP connect step to a generated function. Main opens a Connecter_FTP_Form when the
' action is first placed, and Modify reopens it pre-filled. Both copy the five parameters and the
' editor code back only when the dialog returns OK. GetVBCode turns that state into a CodeDom
' object. It returns either the stored custom snippet or a call to CyvoLio_FTPPlugin.Connect,
' which is assigned to the variable named by Param5 when one is given. ResolveError fills in
' explanations for two compiler errors, and for an undeclared name it adds Param5 to the project's
' variable list.
Imports System.CodeDom.Compiler
Imports System.IO

Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4
<System.ComponentModel.Designer(GetType(Connecter_FTP_Designer))>
Public Class Connecter_FTP
    Inherits Action

    Public Sub New()
        ' Each entry point resets the thread's UI culture and rebuilds RM before reading
        ' resources, so the strings follow Other.CurrentCulture even if it changed after
        ' construction.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Connecter_FTP", GetType(Connecter_FTP).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.connect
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

    Public Overrides Function Main() As Boolean ' Ici, on ouvre le formulaire de l'action lorsuq'on la glisse dans la fonction.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Connecter_FTP", GetType(Connecter_FTP).Assembly)
        Using f As New Connecter_FTP_Form()
            f.Tools = Tools
            ' Cancelling returns False and leaves every stored parameter and the custom code
            ' untouched.
            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when the editor is unused, so
                ' CustomVBCode is set after any OK. GetVBCode returns it only while
                ' UseCustomVBCode is True.
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Param1 = f.Param1
                Param2 = f.Param2
                Param3 = f.Param3
                Param4 = f.Param4
                Param5 = f.Param5
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Connecter_FTP", GetType(Connecter_FTP).Assembly)
        Using f As New Connecter_FTP_Form()
            f.Tools = Tools
            ' The form is pre-filled from the current state, and both editor flags are set from
            ' UseCustomVBCode.
            f.Param1 = Param1
            f.Param2 = Param2
            f.Param3 = Param3
            f.Param4 = Param4
            f.Param5 = Param5
            f.CodeEditor_Shown = UseCustomVBCode
            f.CodeEditor_Used = UseCustomVBCode

            Dim sw As New StringWriter

            ' The stored snippet statement is rendered back to VB text through the CodeDom
            ' provider. When CustomVBCode is Nothing, the writer stays empty and the editor
            ' receives an empty string.
            If Not CustomVBCode Is Nothing Then CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeDom.Compiler.CodeGeneratorOptions)


            ' Closing a StringWriter keeps its buffer, so ToString still returns the generated
            ' text.
            sw.Close()
            f.CodeEditor_Text = sw.ToString

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = f.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text)
                Param1 = f.Param1
                Param2 = f.Param2
                Param3 = f.Param3
                Param4 = f.Param4
                Param5 = f.Param5
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code takes priority over fromFunction, so it is returned even when the action is
        ' used outside a function.
        If UseCustomVBCode Then
            Return CustomVBCode
        ElseIf fromFunction Then
            ' Param2 goes through TransformKeyVariables with both flags False, while the other
            ' three arguments use True, True. For example, with Param5 = "cnx" the result is the
            ' statement cnx = CyvoLio_FTPPlugin.Connect(p1, p2, p3, p4).
            Dim cmie As New System.CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "Connect",
                                                                         New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param1, True, True)),
                                                                         New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, False, False)),
                                                                         New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param3, True, True)),
                                                                         New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param4, True, True))})
            ' Comparing a String to Nothing is also True for "", so an empty variable name yields
            ' the bare invocation expression rather than an assignment.
            If Param5 = Nothing Then
                Return cmie
            Else
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param5), cmie)
            End If
        Else
            Return Nothing
        End If
    End Function
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        Dim VariablesTypeCount As Integer = 0
        Dim Success_ As Integer = 0
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.FTPPlugin.Connecter_FTP", GetType(Connecter_FTP).Assembly)

        ' Only errors of type Compilation are handled. Other types fall through and return the default
        ' False, as do unlisted error numbers.
        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' Any error number not listed below returns False.
            Select Case errorToResole.ErrorNumber
                Case "BC30311" 'Can't convert "String" to "FTPLib.Connect".
                    ' This fills in an explanation built around Param1 but returns False, so the
                    ' error stays unresolved.
                    errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), New String() {Param1})
                    errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                    Return False
                Case "BC30451" 'Name "Connexion" is not declared. ==> Il faut créer la variable "Connect".
                    ' Without a target variable name there is nothing to declare, so the error is
                    ' left unresolved.
                    If Param5 = Nothing Then Return False
                    Dim Exist As Boolean = False
                    ' The scan compares names exactly. Because the variable is added only when no
                    ' match exists, resolving the same error twice does not duplicate it.
                    For Each v As Variable In Tools.GetCurrentProjectVariableList
                        If v.Name = Param5 Then Exist = True
                    Next
                    If Not Exist Then Tools.GetCurrentProjectVariableList.Add(New Variable(Param5, False, Nothing, Nothing, False))
                    errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), New String() {Param5})
                    errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), New String() {Param5})
                    ' True is returned whether the variable was just added or already existed.
                    Return True
                Case Else
                    Return False
            End Select
        End If
    End Function
End Class
