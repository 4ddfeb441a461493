Imports CyvoLio.Plugins4
Imports System.IO
Imports System.CodeDom
Imports System.CodeDom.Compiler

''' <summary>
''' Settings dialog of Liste_Colonnes_Table_SQL_Server: Param1 is the array variable that receives the
''' list of columns, Param2 the table.
''' </summary>
Public Partial Class Liste_Colonnes_Table_SQL_Server_Form
    Inherits ActionForm

    ''' <summary>
    ''' Fills the dialog from the saved parameters when it opens.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CancelButtonText = Variables.RM.GetString("CancelButtonText")
        Me.Title = Variables.RM.GetString("DisplayName")
        Me.Help_File = Variables.RM.GetString("Help_File")
        Me.ParseCode_Button_Visible = True

        ActionTextBox1.Tools = Tools
        ActionTextBox1.Text = Param2

        ' Tools is given before the name, since the combo lists the project's names from Tools and
        ' the name must be among them to be selected.
        Boutons_ComboBox.Tools = Tools
        Boutons_ComboBox.SetSelectedVariableName(Param1)
    End Sub

    ''' <summary>Both fields are required: an incomplete form stays open.</summary>
    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        ' An empty table or no chosen variable shows the warning and keeps the form open, with the
        ' parameters unchanged.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The parameters are written only once both fields are filled, and then the form closes
        ' with OK.
        Param1 = Boutons_ComboBox.GetSelectedVariableName
        Param2 = ActionTextBox1.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the code that Liste_Colonnes_Table_SQL_Server.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Code is shown only for a complete form, by the same test as OK.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim sw As StringWriter = New StringWriter()
        ' Only the variable side is generated, and the call is a snippet written verbatim. With
        ' the variable Cols chosen, the editor shows Cols =
        ' CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(...), with the transformed table text
        ' as its argument.
        Dim Snippet As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName),
                                        New CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
        ' The VB generator writes the statement into sw with default options, and sw is read once
        ' closed.
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Snippet, sw, New CodeGeneratorOptions())
        sw.Close()
        CodeEditor_Text = sw.ToString()
    End Sub

    ''' <summary>
    ''' Reads the GetColumnsList_SQLServer assignments of the editor back: a literal table and
    ''' the variable. The last one wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' With nothing parsed, the fields stay as they are.
        If sender Is Nothing OrElse sender.Namespaces.Count = 0 Then Exit Sub

        ' Statements are read from the first member of the first type in the first namespace,
        ' taken as a method.
        For Each Snippet As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            If TypeOf Snippet Is CodeAssignStatement AndAlso TypeOf CType(Snippet, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                Dim Assignation As CodeAssignStatement = CType(Snippet, CodeAssignStatement)
                Dim Method As CodeMethodInvokeExpression = CType(Assignation.Right, CodeMethodInvokeExpression)
                ' Only the method name is compared, so the call matches whatever object it is made
                ' on.
                If Method.Method.MethodName = "GetColumnsList_SQLServer" Then
                    ' Only a literal table, such as a quoted string, is copied. An expression
                    ' leaves the text box unchanged.
                    If TypeOf Method.Parameters(0) Is CodePrimitiveExpression Then
                        ActionTextBox1.Text = CType(Method.Parameters(0), CodePrimitiveExpression).Value
                    End If
                    ' An assignment to anything other than a plain variable keeps the variable
                    ' already chosen.
                    If TypeOf Assignation.Left Is CodeVariableReferenceExpression Then
                        Boutons_ComboBox.SetSelectedVariableName(CType(Assignation.Left, CodeVariableReferenceExpression).VariableName)
                    End If
                End If
            End If
        Next
    End Sub

End Class
