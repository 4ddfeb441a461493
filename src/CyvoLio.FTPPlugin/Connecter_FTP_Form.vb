''' <summary>
''' Settings dialog of Connecter_FTP: Param1 the host, Param2 the port, Param3 the user, Param4 the
''' password, Param5 the variable that receives the result, or "" for none.
''' </summary>
Public Class Connecter_FTP_Form

    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' The parse button is turned on so that OnParseCodeButtonClick can read edited code
            ' back into the fields.
            .ParseCode_Button_Visible = True

            .Hote_ActionTextBox1.Tools = .Tools
            ' The fields take the stored values directly, with no default, so a new action opens
            ' with whatever the caller passed in.
            .Hote_ActionTextBox1.Text = .Param1
            .Port_ActionTextBox.Tools = .Tools
            .Port_ActionTextBox.Text = .Param2
            .Utilisateur_ActionTextBox.Tools = .Tools
            .Utilisateur_ActionTextBox.Text = .Param3
            .MotDePasse_ActionTextBox.Tools = .Tools
            .MotDePasse_ActionTextBox.Text = .Param4

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param5)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Host, port, user and password are required; the result variable is not.
            If .Hote_ActionTextBox1.Text = "" OrElse .Port_ActionTextBox.Text = "" OrElse .Utilisateur_ActionTextBox.Text = "" OrElse .MotDePasse_ActionTextBox.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' The texts are stored as typed. TransformKeyVariables is applied only when the
            ' refresh handler builds code.
            .Param1 = .Hote_ActionTextBox1.Text
            .Param2 = .Port_ActionTextBox.Text
            .Param3 = .Utilisateur_ActionTextBox.Text
            .Param4 = .MotDePasse_ActionTextBox.Text
            ' Param5 is not validated. An empty selection is accepted and means no result
            ' variable.
            .Param5 = .Boutons_ComboBox.GetSelectedVariableName()

            ' This is set before Close so that ShowDialog returns OK and the caller copies the
            ' settings.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' On cancel, Param1 to Param5 stay unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the code that Connecter_FTP.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same four-field test as the OK button, and the result variable stays
        ' optional here too.
        If Hote_ActionTextBox1.Text = "" OrElse Port_ActionTextBox.Text = "" OrElse Utilisateur_ActionTextBox.Text = "" OrElse MotDePasse_ActionTextBox.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As New System.IO.StringWriter
        ' The port is code (a number or a variable); the other three are text.
        Dim cmie As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "Connect",
                                                           New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)),
                                                           New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Port_ActionTextBox.Text, False, False)),
                                                           New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Utilisateur_ActionTextBox.Text, True, True)),
                                                           New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(MotDePasse_ActionTextBox.Text, True, True))})
        ' Without a result variable, the call is written as a bare expression. With variable ok,
        ' it becomes ok = CyvoLio_FTPPlugin.Connect(<host>, <port>, <user>, <password>).
        If Boutons_ComboBox.GetSelectedVariableName() = "" Then
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(cmie, sw, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            ' The assignment needs GenerateCodeFromStatement, whereas the branch above writes the
            ' call alone.
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), cmie), sw, New CodeDom.Compiler.CodeGeneratorOptions)
        End If
        ' A StringWriter keeps its text after Close, so ToString still returns the generated code.
        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Reads the Connect calls of the editor back: each literal argument into its field (the port
    ''' as its source), and the variable assigned (none for a bare call). The last call wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' A null unit, or one without namespaces, leaves every field unchanged.
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        ' Statements are taken from the first member of the first type in the first namespace,
        ' cast to a method.
        For Each cm As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
            Dim cmie As CodeDom.CodeMethodInvokeExpression = Nothing
            ' This is reset for each statement, so a variable from an earlier assignment does not
            ' carry over to a later bare call.
            Dim variable As String = ""
            If TypeOf cm Is CodeDom.CodeExpressionStatement Then
                cmie = TryCast(DirectCast(cm, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
            ElseIf TypeOf cm Is CodeDom.CodeAssignStatement AndAlso TypeOf DirectCast(cm, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                cmie = TryCast(DirectCast(cm, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                variable = DirectCast(DirectCast(cm, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName
            End If
            ' Only the method name and an argument count of exactly four are checked. The type
            ' expression the call is made on is not compared.
            If cmie IsNot Nothing AndAlso cmie.Method.MethodName = "Connect" AndAlso cmie.Parameters.Count = 4 Then
                ' The array follows the argument order written by the refresh handler: host, port,
                ' user, password.
                Dim fields As CyvoLio.Plugins4.ActionTextBox() = {Hote_ActionTextBox1, Port_ActionTextBox, Utilisateur_ActionTextBox, MotDePasse_ActionTextBox}
                For i As Integer = 0 To 3
                    ' A non-literal argument, such as a variable, leaves its field as it was. A
                    ' numeric literal port such as 21 becomes the text "21".
                    If TypeOf cmie.Parameters(i) Is CodeDom.CodePrimitiveExpression Then fields(i).Text = DirectCast(cmie.Parameters(i), CodeDom.CodePrimitiveExpression).Value.ToString()
                Next
                ' The combo is set only for a matching Connect call, and a bare call passes it the
                ' empty name.
                Boutons_ComboBox.SetSelectedVariableName(variable)
            End If
        Next
    End Sub

End Class
