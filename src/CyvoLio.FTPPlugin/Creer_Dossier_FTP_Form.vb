''' <summary>
''' Settings dialog of Creer_Dossier_FTP: Param1 is the folder to create, Param2 the variable that
''' receives the result, or "" for none.
''' </summary>
Public Class Creer_Dossier_FTP_Form

    ''' <summary>
    ''' RM must already hold this action's resources when the form loads, because every label here
    ''' is read from it. The saved Param1 and Param2 are then copied into the two controls.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' Showing the parse button lets the user edit the code and read the folder and
            ' variable back through OnParseCodeButtonClick.
            .ParseCode_Button_Visible = True

            .Hote_ActionTextBox1.Tools = .Tools
            .Hote_ActionTextBox1.Text = .Param1

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param2)
        End With
    End Sub

    ''' <summary>
    ''' If validation fails, Exit Sub keeps the dialog open and leaves Param1 and Param2 at their
    ''' old values.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' The folder is required; the result variable is not.
            If .Hote_ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Hote_ActionTextBox1.Text
            ' Param2 becomes "" when no variable is chosen, which GetVBCode-style output treats as
            ' a bare call.
            .Param2 = .Boutons_ComboBox.GetSelectedVariableName()

            ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel writes nothing back, so the Params keep whatever they held.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the code that Creer_Dossier_FTP.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same check as on OK, so no code is built without a folder.
        If Hote_ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As New System.IO.StringWriter
        ' The folder text passes through TransformKeyVariables and goes in as a snippet, so it is
        ' emitted as written rather than quoted. The text "dir" with its quotes gives
        ' CyvoLio_FTPPlugin.CreateDirectory("dir").
        Dim cmie As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "CreateDirectory", New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)))
        ' With no variable chosen the call stands alone, as in GetVBCode.
        If Boutons_ComboBox.GetSelectedVariableName() = "" Then
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(cmie, sw, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            ' With the variable "ok" chosen, the output is "ok =
            ' CyvoLio_FTPPlugin.CreateDirectory(...)".
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), cmie), sw, New CodeDom.Compiler.CodeGeneratorOptions)
        End If
        sw.Close()
        ' This replaces any text already in the editor.
        CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Reads the CreateDirectory calls of the editor back: a literal folder, and the variable
    ''' assigned (none for a bare call). The last call wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' sender is the editor code after parsing. When it is Nothing or has no namespace, there
        ' is nothing to read.
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        ' Only the first member of the first type is read, and that member must be a method.
        For Each cm As CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
            Dim cmie As CodeDom.CodeMethodInvokeExpression = Nothing
            ' Reset for each statement, so a bare call sets the chosen variable back to "".
            Dim variable As String = ""
            If TypeOf cm Is CodeDom.CodeExpressionStatement Then
                cmie = TryCast(DirectCast(cm, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
            ElseIf TypeOf cm Is CodeDom.CodeAssignStatement AndAlso TypeOf DirectCast(cm, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                cmie = TryCast(DirectCast(cm, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                variable = DirectCast(DirectCast(cm, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName
            End If
            If cmie IsNot Nothing AndAlso cmie.Method.MethodName = "CreateDirectory" Then
                ' Only a literal argument is copied into the text box. For any other expression
                ' the folder text is kept, but the variable is still applied.
                If TypeOf cmie.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                    Hote_ActionTextBox1.Text = DirectCast(cmie.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                End If
                Boutons_ComboBox.SetSelectedVariableName(variable)
            End If
        Next
    End Sub

End Class
