' Dialog behind the action. It loads Param1 and Param2 into a variable combo box and a text box,
' validates them, and saves them back on OK. It can also convert in both directions between those
' controls and VB code in the editor. Refresh builds the same call text that GetVBCode emits and
' renders it, and Parse reads a parsed code unit back into the controls. The caller must set Tools
' and the parameters before showing the form, because Load reads them.
Imports System.Resources
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

Public Class Creer_Base_de_Donnees_SQL_Server_Form : Inherits ActionForm

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")

            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            'Configuration du Textbox
            .ActionTextBox1.Tools = .Tools
            ' The text box is cleared first and filled only when Param2 has a value, so a new
            ' action opens with a blank name.
            .ActionTextBox1.Text = ""

            'Configuration du Combobox
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            If .Param2 <> Nothing Then
                .ActionTextBox1.Text = .Param2
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            'TEST DE VALIDITE
            If .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Spaces become underscores, so "ma base test" is saved as "ma_base_test". The cleaned
            ' text is also written back to the text box.
            .ActionTextBox1.Text = .ActionTextBox1.Text.Replace(" ", "_")

            'ENREGISTREMENT
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .Param2 = .ActionTextBox1.Text

            'FERMETURE DU FORMULAIRE
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        'FERMETURE DU FORMULAIRE
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors GetVBCode. With a variable selected it produces an assignment, otherwise a snippet
    ''' statement with the bare call. It applies the same validation and space replacement as OK, so
    ''' the text box is changed even though nothing is saved.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        'TEST DE VALIDITE
        If ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ActionTextBox1.Text = ActionTextBox1.Text.Replace(" ", "_")

        'Assignation du code
        Dim sw As New StringWriter
        If Boutons_ComboBox.GetSelectedVariableName <> "" Then
            Dim nouveauCode As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression("CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(" & Me.Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
            Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
            provider.GenerateCodeFromStatement(nouveauCode, sw, New CodeGeneratorOptions())
        Else
            Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
            provider.GenerateCodeFromStatement(New CodeSnippetStatement("CyvoLio_SQLServerPlugin.CreateNewDataBase_SQLServer(" & Me.Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"), sw, New CodeGeneratorOptions())
        End If
        sw.Close()

        Me.CodeEditor_Text = sw.ToString
    End Sub

    ''' <summary>
    ''' Only the first member of the first type in the first namespace is read, and it is cast to a
    ''' method. Statements whose call targets CreateNewDataBase_SQLServer refill the controls, and
    ''' with several such statements the last one wins because each overwrites the controls.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing Then

            If sender.Namespaces.Count > 0 Then
                For Each sentence As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                    If TypeOf sentence Is CodeAssignStatement Then
                        If TypeOf CType(sentence, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then 'Il s'agit d'un appel de procédure/fonction
                            Dim callMethod As CodeMethodInvokeExpression = CType(CType(sentence, CodeAssignStatement).Right, CodeMethodInvokeExpression)

                            If callMethod.Method.MethodName = "CreateNewDataBase_SQLServer" Then

                                ' The name is copied only when the first argument is a literal;
                                ' for any other expression the text box keeps its current text.
                                If TypeOf callMethod.Parameters.Item(0) Is CodePrimitiveExpression Then
                                    Me.ActionTextBox1.Text = CType(callMethod.Parameters.Item(0), CodePrimitiveExpression).Value
                                End If

                                If TypeOf CType(sentence, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                                    Me.Boutons_ComboBox.SetSelectedVariableName(CType(CType(sentence, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    ElseIf TypeOf sentence Is CodeExpressionStatement Then    'DIFFERENT
                        If TypeOf CType(sentence, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then 'Il s'agit d'un appel de procédure /fonction
                            Dim callMethod As CodeMethodInvokeExpression = CType(CType(sentence, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)

                            If callMethod.Method.MethodName = "CreateNewDataBase_SQLServer" Then
                                If TypeOf callMethod.Parameters.Item(0) Is CodePrimitiveExpression Then
                                    Me.ActionTextBox1.Text = CType(callMethod.Parameters.Item(0), CodePrimitiveExpression).Value
                                End If

                                ' A bare call has no target, so any selected variable is cleared.
                                Me.Boutons_ComboBox.SetSelectedVariableName(Nothing)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class
