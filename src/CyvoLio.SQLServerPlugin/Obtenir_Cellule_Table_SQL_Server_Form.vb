' Backs the dialog for an action that reads one value from a SQL Server table into a chosen
' variable, keeping four parameters in step with the controls and with VB code. Load copies Param1
' (the target variable) and Param2–Param4 into the combo box and the three text boxes. OK copies
' the controls back into the parameters. The refresh handler builds a VB assignment from the same
' controls for the code editor. The parse handler does the reverse, reading literal arguments of a
' GetSingleValueOfRow_SQLServer call back into the controls, so both handlers must keep the same
' argument order.
Imports CyvoLio.Plugins4

Public Class Obtenir_Cellule_Table_SQL_Server_Form

    ''' <summary>
    ''' Defaults are set first and then replaced only by saved parameters that are not Nothing, so a
    ''' new action shows "0" in ActionTextBox2. Because VB treats an empty string as equal to
    ''' Nothing, an empty saved parameter also keeps the default.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = ""

            .ActionTextBox2.Tools = .Tools
            .ActionTextBox2.Text = "0"

            .ActionTextBox3.Tools = .Tools
            .ActionTextBox3.Text = ""

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            If .Param2 <> Nothing Then .ActionTextBox1.Text = .Param2
            If .Param3 <> Nothing Then .ActionTextBox2.Text = .Param3
            If .Param4 <> Nothing Then .ActionTextBox3.Text = .Param4
        End With
    End Sub


    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Any empty input keeps the dialog open, and Return skips both the parameter writes
            ' and Close, so the earlier Param values survive.
            If .ActionTextBox1.Text = "" OrElse .Boutons_ComboBox.GetSelectedVariableName() = "" OrElse .ActionTextBox2.Text = "" OrElse .ActionTextBox3.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Return
            End If

            ' This mapping (combo box to Param1, text boxes 1–3 to Param2–Param4) is the one Load
            ' reads, so the two must change together.
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            .Param2 = .ActionTextBox1.Text
            .Param3 = .ActionTextBox2.Text
            .Param4 = .ActionTextBox3.Text

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same completeness check as OK, so no code is generated from a half-filled
        ' form.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName() = "" OrElse ActionTextBox2.Text = "" OrElse ActionTextBox3.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim stringWriter As New System.IO.StringWriter
        ' The call's arguments are ActionTextBox1, ActionTextBox3, ActionTextBox2, which is not
        ' the on-screen numbering. Only ActionTextBox2 goes through TransformKeyVariables with its
        ' first flag False. With variable x selected, the output has the shape x =
        ' CyvoLio_SQLServerPlugin.GetSingleValueOfRow_SQLServer(a, c, b).
        Dim codeAssignStatement As New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), New System.CodeDom.CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetSingleValueOfRow_SQLServer(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox3.Text, True, False) & ", " & Tools.TransformKeyVariables(ActionTextBox2.Text, False, False) & ")"))
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(codeAssignStatement, stringWriter, New System.CodeDom.Compiler.CodeGeneratorOptions())
        stringWriter.Close()
        CodeEditor_Text = stringWriter.ToString()
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' It returns quietly when no compile unit is given or the unit has no namespace.
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        ' Only the statements of the first member of the first type are scanned. Every matching
        ' assignment is applied in turn, so the last one wins.
        For Each statement As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
            If TypeOf statement Is System.CodeDom.CodeAssignStatement AndAlso TypeOf CType(statement, System.CodeDom.CodeAssignStatement).Right Is System.CodeDom.CodeMethodInvokeExpression Then
                Dim methodInvoke As System.CodeDom.CodeMethodInvokeExpression = CType(CType(statement, System.CodeDom.CodeAssignStatement).Right, System.CodeDom.CodeMethodInvokeExpression)
                If methodInvoke.Method.MethodName = "GetSingleValueOfRow_SQLServer" Then
                    ' An argument is copied back only when it is a literal, so variable references
                    ' or other expressions leave that text box unchanged. The indexes follow the
                    ' generation order: index 1 fills ActionTextBox3 and index 2 fills
                    ' ActionTextBox2.
                    If TypeOf methodInvoke.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                        ActionTextBox1.Text = DirectCast(methodInvoke.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                    End If
                    If TypeOf methodInvoke.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                        ActionTextBox3.Text = DirectCast(methodInvoke.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                    End If
                    If TypeOf methodInvoke.Parameters(2) Is CodeDom.CodePrimitiveExpression Then
                        ActionTextBox2.Text = DirectCast(methodInvoke.Parameters(2), CodeDom.CodePrimitiveExpression).Value
                    End If
                    If TypeOf CType(statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                        Boutons_ComboBox.SetSelectedVariableName(DirectCast(CType(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                    End If
                End If
            End If
        Next
    End Sub

End Class
