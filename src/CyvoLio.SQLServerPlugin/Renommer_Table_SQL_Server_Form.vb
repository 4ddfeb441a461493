Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

''' <summary>
''' Settings dialog of Renommer_Table_SQL_Server: Param1 is the variable that receives the result,
''' or "" for none, Param2 the table to rename, Param3 its new name.
''' </summary>
Public Class Renommer_Table_SQL_Server_Form : Inherits ActionForm

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            ' RM is the shared resource manager that the designer's Loaded sets.
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            ' Tools is given to each field before its value, since the combo lists its names from
            ' Tools.
            .ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Text = .Param2
            .ActionTextBox2.Tools = .Tools
            .ActionTextBox2.Text = .Param3

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both names are required; the result variable is not.
            If .ActionTextBox1.Text = "" OrElse .ActionTextBox2.Text = "" Then
                ' OkOnly is 0, so the style is the exclamation icon with a single OK button.
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' An empty name, meaning no result variable, is stored as is.
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text
            .Param3 = .ActionTextBox2.Text

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the code that Renommer_Table_SQL_Server.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' The same check as OK; the variable may be empty here too.
        If ActionTextBox1.Text = "" OrElse ActionTextBox2.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim sw As New StringWriter
        ' Both names go through TransformKeyVariables and are joined as two arguments of the call.
        Dim call_ As String = "CyvoLio_SQLServerPlugin.RenameTable_SQLServer(" & Me.Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ", " & Me.Tools.TransformKeyVariables(ActionTextBox2.Text, True, False) & ")"
        ' With no result variable the call stands alone, as in GetVBCode.
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then
            ' With the variable R chosen, this gives R =
            ' CyvoLio_SQLServerPlugin.RenameTable_SQLServer(...).
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression(call_)), sw, New CodeGeneratorOptions())
        Else
            ' A snippet statement is written verbatim, so the call stands alone on its line.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeSnippetStatement(call_), sw, New CodeGeneratorOptions())
        End If
        sw.Close()

        Me.CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Reads the RenameTable_SQLServer calls of the editor back: the literal names, and the variable
    ''' assigned (none for a bare call). The last call wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' No compile unit or no namespace leaves the fields untouched.
        If sender Is Nothing OrElse sender.Namespaces.Count = 0 Then Exit Sub

        For Each sentence As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            ' Reset for each statement so a statement of another shape cannot reuse the previous
            ' call or variable.
            Dim callMethod As CodeMethodInvokeExpression = Nothing
            Dim variable As String = ""
            ' A bare call, so the variable stays empty.
            If TypeOf sentence Is CodeExpressionStatement Then
                callMethod = TryCast(CType(sentence, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
            ElseIf TypeOf sentence Is CodeAssignStatement AndAlso TypeOf CType(sentence, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                ' TryCast leaves callMethod Nothing when the right side is not a call. Assignments
                ' to anything but a plain variable are not read at all.
                callMethod = TryCast(CType(sentence, CodeAssignStatement).Right, CodeMethodInvokeExpression)
                variable = CType(CType(sentence, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName
            End If
            ' Exactly two arguments are required, and the method name is compared without its
            ' target.
            If callMethod IsNot Nothing AndAlso callMethod.Method.MethodName = "RenameTable_SQLServer" AndAlso callMethod.Parameters.Count = 2 Then
                ' A non-literal argument leaves its text box unchanged.
                If TypeOf callMethod.Parameters(0) Is CodePrimitiveExpression Then Me.ActionTextBox1.Text = CType(callMethod.Parameters(0), CodePrimitiveExpression).Value
                If TypeOf callMethod.Parameters(1) Is CodePrimitiveExpression Then Me.ActionTextBox2.Text = CType(callMethod.Parameters(1), CodePrimitiveExpression).Value
                ' Run for every match, so a later bare call clears a variable set by an earlier
                ' assignment.
                Me.Boutons_ComboBox.SetSelectedVariableName(variable)
            End If
        Next
    End Sub
End Class
