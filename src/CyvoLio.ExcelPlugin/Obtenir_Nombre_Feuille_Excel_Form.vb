''' <summary>
''' Dialog for an action that stores a workbook variable's WorksheetCount in another variable:
''' Boutons_ComboBox holds the source variable (Param1) and ComboBox1 the target (Param3). Load
''' preselects both pickers from the saved params, and OK requires both and writes them back.
''' Refresh writes the equivalent VB statement into the code editor. Parse does the reverse, setting
''' the pickers from an assignment found in parsed code.
''' </summary>
Public Class Obtenir_Nombre_Feuille_Excel_Form
    Inherits Plugins4.ActionForm

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param3)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty name in either picker shows a warning and keeps the dialog open, leaving
            ' the params and DialogResult unchanged.
            If .Boutons_ComboBox.GetSelectedVariableName = "" OrElse .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            .Param3 = .ComboBox1.GetSelectedVariableName()
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        ' ShowDialog then returns Cancel, and the params set on the form are not updated.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles MyBase.OnRefreshCodeButtonClick
        If Boutons_ComboBox.GetSelectedVariableName = "" OrElse ComboBox1.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim writer As New System.IO.StringWriter()
        ' Builds target = source.WorksheetCount; for example, ComboBox1 "n" and Boutons_ComboBox
        ' "wb" give n = wb.WorksheetCount.
        Dim PropertyAssign As New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Me.ComboBox1.GetSelectedVariableName()), New CodeDom.CodePropertyReferenceExpression(New CodeDom.CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), "WorksheetCount"))
        CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(PropertyAssign, writer, New CodeDom.Compiler.CodeGeneratorOptions())
        writer.Close()
        Me.CodeEditor_Text = writer.ToString()
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles MyBase.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' The parsed code is read as the first member of the first type in the first
            ' namespace, treated as a method, and its statements are scanned in order.
            For Each stmt As CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                ' Any assignment from a property reference matches, whatever the property's name;
                ' a later match overwrites the pickers set by an earlier one.
                If TypeOf stmt Is CodeDom.CodeAssignStatement AndAlso TypeOf CType(stmt, CodeDom.CodeAssignStatement).Right Is CodeDom.CodePropertyReferenceExpression Then
                    With CType(stmt, CodeDom.CodeAssignStatement)
                        If TypeOf (.Left) Is CodeDom.CodeVariableReferenceExpression Then
                            Me.ComboBox1.SetSelectedVariableName(CType(.Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End With

                    With CType(CType(stmt, CodeDom.CodeAssignStatement).Right, CodeDom.CodePropertyReferenceExpression)
                        ' A target that is not a plain variable, such as a nested property, leaves
                        ' Boutons_ComboBox unchanged while ComboBox1 may already have been set.
                        If TypeOf (.TargetObject) Is CodeDom.CodeVariableReferenceExpression Then
                            Me.Boutons_ComboBox.SetSelectedVariableName(CType(.TargetObject, CodeDom.CodeVariableReferenceExpression).VariableName)
                        End If
                    End With
                End If
            Next
        End If
    End Sub
End Class
