' Provides a dialog that edits one DeleteWorksheet call, made on a chosen variable with a sheet
' expression typed as text. Load restores the controls from Param1 and Param2 and reads labels
' from RM. OK checks both fields and stores them back. Refresh turns the same fields into VB text
' through CodeDom. Parse reads a parsed unit back into the controls, so code and form can pass
' edits to each other.
Imports System.CodeDom
Imports System.IO

Public Class Supprimer_Feuille_Excel_Form
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        With Me
            ' RM starts as Nothing in Variables, so it must be set before this form loads or these
            ' calls fail.
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' Tools is given to both controls before the saved values are put back into them.
            .Hote_ActionTextBox1.Tools = .Tools
            .Hote_ActionTextBox1.Text = ""

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            ' The text box was cleared above, so it stays empty when no Param2 was saved.
            If .Param2 <> Nothing Then
                .Hote_ActionTextBox1.Text = .Param2
            End If
        End With

    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both fields are required; on failure the dialog stays open and Param1 and Param2
            ' keep their old values.
            If .Boutons_ComboBox.GetSelectedVariableName = "" OrElse .Hote_ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            ' The raw text is stored; TransformKeyVariables is applied only when code is
            ' generated.
            .Param2 = .Hote_ActionTextBox1.Text

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(sender As System.Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As System.Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Me.Boutons_ComboBox.GetSelectedVariableName = "" OrElse Me.Hote_ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '
        ' Définir le CodeDom de la ligne
        '
        Dim TW As New StringWriter

        ' For the variable Classeur this yields Classeur.DeleteWorksheet(...), with the
        ' transformed text inserted verbatim as a snippet, so it must already be a valid VB
        ' expression.
        Dim codeDOMExpression As CodeMethodInvokeExpression = _
        New System.CodeDom.CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), _
        "DeleteWorksheet", New System.CodeDom.CodeExpression() {New System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Me.Hote_ActionTextBox1.Text, True, True))})

        Dim vbproc As System.CodeDom.Compiler.CodeDomProvider = _
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")

        vbproc.GenerateCodeFromExpression(codeDOMExpression, TW, New System.CodeDom.Compiler.CodeGeneratorOptions)
        ' StringWriter.ToString still returns the buffered text after Close.
        TW.Close()

        Me.CodeEditor_Text = TW.ToString
    End Sub

    ''' <summary>
    ''' Only the first member of the first type in the first namespace is read, and each matching
    ''' statement overwrites the fields, so the last call wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then

            '
            ' Transformer le Code VB en code compréhensible par la Form
            '
            For Each st As CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                If TypeOf st Is CodeExpressionStatement Then
                    If TypeOf DirectCast(st, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                        Dim cdExpression As CodeMethodInvokeExpression = DirectCast(DirectCast(st, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)

                        If TypeOf cdExpression.Method.TargetObject Is CodeVariableReferenceExpression Then
                            ' The variable is taken from any method call, even one that is not
                            ' DeleteWorksheet.
                            Me.Boutons_ComboBox.SetSelectedVariableName(DirectCast(cdExpression.Method.TargetObject, CodeVariableReferenceExpression).VariableName)
                        End If

                        If cdExpression.Method.MethodName = "DeleteWorksheet" Then
                            ' Only a literal argument fills the text box; any other expression
                            ' leaves it as it was.
                            If cdExpression.Parameters.Count > 0 AndAlso TypeOf cdExpression.Parameters(0) Is CodePrimitiveExpression Then
                                Me.Hote_ActionTextBox1.Text = CStr(DirectCast(cdExpression.Parameters(0), CodePrimitiveExpression).Value)
                            End If
                        End If
                    End If
                End If
            Next

        End If
    End Sub
End Class
