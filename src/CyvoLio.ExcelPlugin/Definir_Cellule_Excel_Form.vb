' Code-behind for the dialog that edits a Definir_Cellule_Excel action. Load copies Param1 to
' Param3 into the variable combo box and the two text boxes, and the OK handler validates the
' controls and writes them back. The refresh and parse handlers convert between those controls and
' the VB code editor. Refresh generates the same SetCellValue call that the action's GetVBCode
' builds, and parse reads such a call back out of edited code.
Imports CyvoLio.Plugins4

Public Class Definir_Cellule_Excel_Form
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Hote_ActionTextBox1.Tools = .Tools
            ' Defaults apply first, and in VB a String compared with Nothing equals "". So Param2
            ' = "" keeps "A1", and Param3 = "" keeps the empty box.
            .Hote_ActionTextBox1.Text = "A1"
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            If .Param2 <> Nothing Then
                .Hote_ActionTextBox1.Text = .Param2
            End If
            If .Param3 <> Nothing Then .ActionTextBox1.Text = .Param3
        End With
    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Only the variable and the cell are required, so an empty value is accepted; on
            ' failure the dialog stays open with DialogResult unset.
            If .Boutons_ComboBox.GetSelectedVariableName() = "" OrElse .Hote_ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Return
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            .Param2 = .Hote_ActionTextBox1.Text
            .Param3 = .ActionTextBox1.Text
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Me.Boutons_ComboBox.GetSelectedVariableName() = "" OrElse Me.Hote_ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If
        ' Mirrors GetVBCode's expression, so the editor shows exactly what is emitted when no
        ' custom code is used.
        Dim CovertObjet As IO.StringWriter = New IO.StringWriter()
        Dim CodeLaunchForm As CodeDom.CodeMethodInvokeExpression = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), "SetCellValue",
                                                                                                           New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Me.Hote_ActionTextBox1.Text, True, True)),
                                                                                                           New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Me.ActionTextBox1.Text, True, True)))
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(CodeLaunchForm, CovertObjet, New System.CodeDom.Compiler.CodeGeneratorOptions())
        CovertObjet.Close()
        Me.CodeEditor_Text = CovertObjet.ToString()
    End Sub
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' Expects the statements to sit in the first member of the first type in the first
        ' namespace; every matching statement is applied in turn, so the last one wins.
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each St In CType(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements
                If TypeOf (St) Is CodeDom.CodeExpressionStatement AndAlso TypeOf CType(St, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                    Dim Inv As CodeDom.CodeMethodInvokeExpression = CType(CType(St, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
                    If TypeOf Inv.Method.TargetObject Is CodeDom.CodeVariableReferenceExpression Then
                        ' The variable is taken from any method call on a variable reference, even
                        ' when the method is not SetCellValue.
                        Me.Boutons_ComboBox.SetSelectedVariableName(CType(Inv.Method.TargetObject, CodeDom.CodeVariableReferenceExpression).VariableName)
                    End If
                    If Inv.Method.MethodName = "SetCellValue" Then
                        ' Only literal arguments are copied back; an argument written as an
                        ' expression is skipped, and its text box keeps its previous text.
                        If Inv.Parameters.Count > 0 AndAlso TypeOf (Inv.Parameters(0)) Is CodeDom.CodePrimitiveExpression Then
                            Me.Hote_ActionTextBox1.Text = CType(Inv.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                        End If
                        If Inv.Parameters.Count > 1 AndAlso TypeOf (Inv.Parameters(1)) Is CodeDom.CodePrimitiveExpression Then
                            Me.ActionTextBox1.Text = CType(Inv.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class
