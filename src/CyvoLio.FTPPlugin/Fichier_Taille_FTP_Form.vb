''' <summary>
''' Settings dialog of Fichier_Taille_FTP: Param1 is the file on the server, Param2 the variable
''' that receives its size.
''' </summary>
Public Class Fichier_Taille_FTP_Form

    ''' <summary>
    ''' RM must already hold this action's resources when the form loads. The saved file and
    ''' variable are then copied into the controls.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .ParseCode_Button_Visible = True

            .Hote_ActionTextBox1.Tools = .Tools
            .Hote_ActionTextBox1.Text = .Param1

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param2)
        End With
    End Sub

    ''' <summary>Both the file and the target variable are required.</summary>
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' On failure, Exit Sub keeps the dialog open and leaves the Params unchanged.
            If .Hote_ActionTextBox1.Text = "" OrElse .Boutons_ComboBox.GetSelectedVariableName() = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Hote_ActionTextBox1.Text
            .Param2 = .Boutons_ComboBox.GetSelectedVariableName()
            ' DialogResult OK is what lets Main and Modify store the new values.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel makes ShowDialog return Cancel, so Main and Modify return False and store
        ' nothing.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the code that Fichier_Taille_FTP.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same check as on OK.
        If Hote_ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim writer As New System.IO.StringWriter()
        ' The file text is inserted as a snippet after TransformKeyVariables, so it appears in the
        ' code unquoted and unchanged. Because a variable is required, the call is always wrapped
        ' in an assignment.
        Dim c As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "GetFileSize", New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)))
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), c), writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
        writer.Close()
        CodeEditor_Text = writer.ToString()
    End Sub

    ''' <summary>
    ''' Reads the GetFileSize assignments of the editor back: a literal file and the variable. The
    ''' last one wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' sender is the parsed editor code. When it is Nothing or has no namespace, nothing is
        ' read.
        If sender Is Nothing OrElse sender.Namespaces.Count < 1 Then Exit Sub

        ' Only the first member of the first type is read, and it must be a method.
        For Each st As CodeDom.CodeStatement In DirectCast(sender.Namespaces.Item(0).Types.Item(0).Members.Item(0), CodeDom.CodeMemberMethod).Statements
            Dim assign As CodeDom.CodeAssignStatement = TryCast(st, CodeDom.CodeAssignStatement)
            ' Bare calls and assignments to anything other than a plain variable are skipped, so
            ' they never clear the chosen variable.
            If assign Is Nothing OrElse Not TypeOf assign.Left Is CodeDom.CodeVariableReferenceExpression OrElse Not TypeOf assign.Right Is CodeDom.CodeMethodInvokeExpression Then Continue For
            Dim c As CodeDom.CodeMethodInvokeExpression = DirectCast(assign.Right, CodeDom.CodeMethodInvokeExpression)
            If c.Method.MethodName <> "GetFileSize" Then Continue For
            ' An argument that is not a literal keeps the current file text, but the variable
            ' below is still updated.
            If TypeOf c.Parameters(0) Is CodeDom.CodePrimitiveExpression Then Hote_ActionTextBox1.Text = DirectCast(c.Parameters(0), CodeDom.CodePrimitiveExpression).Value
            Boutons_ComboBox.SetSelectedVariableName(DirectCast(assign.Left, CodeDom.CodeVariableReferenceExpression).VariableName)
        Next
    End Sub

End Class
