Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>
''' Dialog of Obtenir_Cellule_Excel: Param1 receives the workbook variable, Param2 the cell and
''' Param3 the variable that receives the cell's value.
''' </summary>
Public Class Obtenir_Cellule_Excel_Form
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Hote_ActionTextBox1.Tools = .Tools
            ' Default cell for a new action. The Param2 check below replaces it with a stored
            ' cell, so the order matters.
            .Hote_ActionTextBox1.Text = "A1"
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' ComboBox1 holds the result variable (Param3), while Boutons_ComboBox holds the
            ' workbook (Param1).
            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param3)
            ' An unset Param2 keeps the A1 default.
            If .Param2 <> Nothing Then .Hote_ActionTextBox1.Text = .Param2
        End With
    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' All three fields are required: the workbook variable, the cell and the result
            ' variable.
            If .Boutons_ComboBox.GetSelectedVariableName() = "" OrElse .Hote_ActionTextBox1.Text = "" OrElse .ComboBox1.GetSelectedVariableName() = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Return
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            ' The cell is stored as typed. The refresh handler transforms it only when it builds
            ' the code text.
            .Param2 = .Hote_ActionTextBox1.Text
            .Param3 = .ComboBox1.GetSelectedVariableName()
            ' This is set before Close so that ShowDialog returns OK and the caller takes the new
            ' settings.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' On cancel, Param1 to Param3 stay unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same test as the OK button, so no code is shown for an incomplete form.
        If Me.Boutons_ComboBox.GetSelectedVariableName() = "" OrElse Me.Hote_ActionTextBox1.Text = "" OrElse Me.ComboBox1.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If
        ' The statement that GetVBCode builds: Param3 = Param1.GetCellValue(Param2).
        Dim cas As New CodeAssignStatement(New CodeVariableReferenceExpression(Me.ComboBox1.GetSelectedVariableName()),
                                           New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), "GetCellValue",
                                                                          New CodeSnippetExpression(Tools.TransformKeyVariables(Me.Hote_ActionTextBox1.Text, True, True))))
        ' With workbook wb, cell A1 and result v, the statement becomes v = wb.GetCellValue(<A1
        ' after TransformKeyVariables>). The cell is inserted as VB source text rather than as a
        ' quoted literal.
        Dim CovertObjet As New IO.StringWriter()
        ' GenerateCodeFromStatement is used because the code is an assignment, not a bare call.
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(cas, CovertObjet, New System.CodeDom.Compiler.CodeGeneratorOptions())
        CovertObjet.Close()
        Me.CodeEditor_Text = CovertObjet.ToString()
    End Sub
    ''' <summary>
    ''' The code is read from the statements of the first member of the first type in the first
    ''' namespace, cast to a method.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Reads back the last "x = y.GetCellValue(cell)"; only a literal cell is read back.
            For Each St As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' Only assignments whose right side is a method call are examined.
                If TypeOf St Is CodeAssignStatement AndAlso TypeOf CType(St, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                    Dim Inv As CodeMethodInvokeExpression = CType(CType(St, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                    ' The method name is the only requirement. The three parts below are each read
                    ' back on their own, so a statement with a non-variable target still updates
                    ' the result variable and the cell.
                    If Inv.Method.MethodName = "GetCellValue" Then
                        If TypeOf CType(St, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                            Me.ComboBox1.SetSelectedVariableName(CType(CType(St, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                        End If
                        If TypeOf Inv.Method.TargetObject Is CodeVariableReferenceExpression Then
                            Me.Boutons_ComboBox.SetSelectedVariableName(CType(Inv.Method.TargetObject, CodeVariableReferenceExpression).VariableName)
                        End If
                        If Inv.Parameters.Count > 0 AndAlso TypeOf Inv.Parameters(0) Is CodePrimitiveExpression Then
                            ' A non-literal cell argument, such as a variable, leaves the text box
                            ' unchanged.
                            Me.Hote_ActionTextBox1.Text = CType(Inv.Parameters(0), CodePrimitiveExpression).Value
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class
