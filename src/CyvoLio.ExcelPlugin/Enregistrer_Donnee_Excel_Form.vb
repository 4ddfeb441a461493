Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>
''' Dialog of Enregistrer_Donnee_Excel: Param1 receives the workbook variable, Param2 whether it is
''' saved under a new path, Param3 that path and Param4 whether the Excel 2007 format is used.
''' </summary>
Public Class Enregistrer_Donnee_Excel_Form
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Hote_ActionTextBox1.Tools = .Tools
            ' Default path for a new action. The Param3 check below replaces it when a path is
            ' stored, so this assignment has to come first.
            .Hote_ActionTextBox1.Text = "%(APPLICATION=APPLICATION_PATH)%\File.xlsx"
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' An unset Param2 or Param4 leaves its check box in its designer state. CBool converts
            ' the stored value back to a Boolean.
            If .Param2 <> Nothing Then .CheckBox1.Checked = CBool(.Param2)
            If .Param3 <> Nothing Then .Hote_ActionTextBox1.Text = .Param3
            If .Param4 <> Nothing Then .CheckBox2.Checked = CBool(.Param4)
        End With
    End Sub
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' The variable is required, and the path when the workbook is saved under a new one.
            If .Boutons_ComboBox.GetSelectedVariableName() = "" OrElse (.CheckBox1.Checked AndAlso .Hote_ActionTextBox1.Text = "") Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Return
            End If
            ' Param3 is stored even when CheckBox1 is off. A typed path therefore survives until
            ' the next edit, although the generated Save() call does not use it.
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
            .Param2 = .CheckBox1.Checked
            .Param3 = .Hote_ActionTextBox1.Text
            .Param4 = .CheckBox2.Checked
            ' DialogResult is set before Close so that the caller's ShowDialog returns OK. As
            ' Creer_Dossier_FTP.Main shows, the settings are copied back only on that result.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' On cancel, Param1 to Param4 stay unchanged, so the caller keeps its previous settings.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same completeness test as the OK button, so the editor is never filled with
        ' a call that lacks its variable or its path.
        If Me.Boutons_ComboBox.GetSelectedVariableName() = "" OrElse (Me.CheckBox1.Checked AndAlso Me.Hote_ActionTextBox1.Text = "") Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If
        ' The call that GetVBCode builds: Save(), or SaveAs2007 / SaveAs2003 with the path.
        Dim Save As CodeMethodInvokeExpression
        ' CheckBox1 selects a save under a new path, and CheckBox2 then picks the method name.
        ' With variable wb and both boxes checked, the result is wb.SaveAs2007(<transformed
        ' path>).
        If Me.CheckBox1.Checked Then
            ' The path passes through TransformKeyVariables and goes in as a snippet, so it lands
            ' as VB source text rather than as a quoted literal.
            Save = New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), If(Me.CheckBox2.Checked, "SaveAs2007", "SaveAs2003"),
                                                  New CodeSnippetExpression(Tools.TransformKeyVariables(Me.Hote_ActionTextBox1.Text, True, True)))
        Else
            ' Without a new path the call is a plain wb.Save() with no argument, and CheckBox2
            ' plays no part.
            Save = New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Me.Boutons_ComboBox.GetSelectedVariableName()), "Save")
        End If
        Dim CovertObjet As New IO.StringWriter()
        ' GenerateCodeFromExpression writes the call on its own, without a statement wrapper, and
        ' that text is what goes into the editor.
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Save, CovertObjet, New System.CodeDom.Compiler.CodeGeneratorOptions())
        CovertObjet.Close()
        Me.CodeEditor_Text = CovertObjet.ToString()
    End Sub
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' A null unit, or one without namespaces, leaves every control as it is.
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Reads back the last Save, SaveAs2007 or SaveAs2003 call on a variable; only a literal
            ' path is read back.
            For Each St As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' Only bare call statements are examined, so an assignment such as x = wb.Save()
                ' is skipped.
                If TypeOf St Is CodeExpressionStatement AndAlso TypeOf CType(St, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                    Dim Inv As CodeMethodInvokeExpression = CType(CType(St, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                    If TypeOf Inv.Method.TargetObject Is CodeVariableReferenceExpression AndAlso {"Save", "SaveAs2007", "SaveAs2003"}.Contains(Inv.Method.MethodName) Then
                        Me.Boutons_ComboBox.SetSelectedVariableName(CType(Inv.Method.TargetObject, CodeVariableReferenceExpression).VariableName)
                        ' Save clears the new-path box, and either SaveAs call sets it.
                        Me.CheckBox1.Checked = Inv.Method.MethodName <> "Save"
                        ' CheckBox2 changes only for a SaveAs call. After a plain Save it keeps
                        ' its previous state.
                        If Me.CheckBox1.Checked Then Me.CheckBox2.Checked = Inv.Method.MethodName = "SaveAs2007"
                        ' A variable or an expression used as the path is not a
                        ' CodePrimitiveExpression, so the text box keeps its earlier content.
                        If Inv.Parameters.Count > 0 AndAlso TypeOf Inv.Parameters(0) Is CodePrimitiveExpression Then
                            Me.Hote_ActionTextBox1.Text = CType(Inv.Parameters(0), CodePrimitiveExpression).Value
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class
