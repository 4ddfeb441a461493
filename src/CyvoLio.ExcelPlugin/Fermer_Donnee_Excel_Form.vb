' Handles the events of the dialog used to choose the variable to close and to edit the generated
' code. On Load it fills its labels from Variables.RM, so the caller must set that resource set
' and Tools before showing the form. OK and refresh-code both refuse an empty variable selection.
' Refresh-code turns the selected variable into a "variable.Close()" call in the code editor, and
' parse-code reads a compiled unit back and selects the variable whose Close method is called,
' which keeps the combo box and the editor text in step.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB

Partial Public Class Fermer_Donnee_Excel_Form

    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub FonctionForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")

            .Help_File = Variables.RM.GetString("Help_File")

            ' Tools must be passed to the combo box before the variable is preselected, because
            ' the combo box takes its variable names from Tools.
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' With no variable chosen a warning is shown and the dialog stays open, so Param1 is
            ' never set to an empty name.
            If .Boutons_ComboBox.GetSelectedVariableName() = "" Then
                MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            ' Setting DialogResult to OK is what lets Main or Modify copy Param1 back onto the
            ' action.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Boutons_ComboBox.GetSelectedVariableName() = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim writer As New System.IO.StringWriter
        ' For a selected variable named Classeur1, the VB provider produces the text
        ' "Classeur1.Close()".
        Dim Expression As New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), "Close")
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Expression, writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
        writer.Close()
        CodeEditor_Text = writer.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Only the statements of the first member of the first type in the first namespace are
            ' scanned.
            For Each Statement As System.CodeDom.CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements
                If TypeOf (Statement) Is System.CodeDom.CodeExpressionStatement AndAlso TypeOf (CType(Statement, System.CodeDom.CodeExpressionStatement).Expression) Is System.CodeDom.CodeMethodInvokeExpression Then
                    Dim test As System.CodeDom.CodeMethodInvokeExpression = CType(CType(Statement, System.CodeDom.CodeExpressionStatement).Expression, System.CodeDom.CodeMethodInvokeExpression)
                    ' Each matching Close call overwrites the selection, so when several exist the
                    ' last one in the statement list is selected.
                    If test.Method.MethodName = "Close" AndAlso TypeOf (test.Method.TargetObject) Is System.CodeDom.CodeVariableReferenceExpression Then
                        Boutons_ComboBox.SetSelectedVariableName(CType(test.Method.TargetObject, System.CodeDom.CodeVariableReferenceExpression).VariableName)
                    End If
                End If
            Next
        End If
    End Sub

End Class
