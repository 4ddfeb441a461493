' Edits a rename-file FTP action through two text fields and a variable picker loaded from Param1
' to Param3. OK checks that both fields are filled before writing them back and closing with
' DialogResult.OK. The refresh button renders the current entries as a
' CyvoLio_FTPPlugin.RenameFile call into the code editor. The parse button goes the other way,
' reading a parsed compile unit and copying literal arguments of a RenameFile call back into the
' fields. RM, Tools and the Param values are read during Load, so they need values before the form
' is shown.
Imports System.IO

Public Class Renommer_Fichier_FTP_Form
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText") 'Pour traduire le boutons Annuler de base

            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' Réglage du Storage System Actuel
            .Hote_ActionTextBox1.Tools = .Tools
            .ActionTextBox1.Tools = .Tools

            ' Initialisation des BoutonsVars
            .Boutons_ComboBox.Tools = .Tools
            ' Param3 holds the name of the variable that receives the call's result. The same name
            ' is written back on OK and used as the assignment target on refresh.
            .Boutons_ComboBox.SetSelectedVariableName(.Param3)

            ' Chargé les valeurs des différents Params
            If .Param1 <> Nothing Then .Hote_ActionTextBox1.Text = .Param1
            ' As with Param1 just above, comparing a String to Nothing is also true for "", so an
            ' empty stored parameter leaves the field empty.
            If .Param2 <> Nothing Then .ActionTextBox1.Text = .Param2
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' If either field is empty, a warning is shown and the handler exits without setting
            ' DialogResult or closing, so nothing is written back.
            If .Hote_ActionTextBox1.Text = "" OrElse .ActionTextBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Renvoi des valeurs saisis dans les paramètres
            .Param1 = .Hote_ActionTextBox1.Text
            .Param2 = .ActionTextBox1.Text

            ' An empty selection is stored as returned by the picker, and refresh treats "" as no
            ' assignment.
            .Param3 = .Boutons_ComboBox.GetSelectedVariableName()

            .DialogResult = Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This uses the same completeness check as OK, so no code is generated from half-filled
        ' fields.
        If Hote_ActionTextBox1.Text = "" OrElse ActionTextBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim cmie As CodeDom.CodeMethodInvokeExpression
        Dim sw As New StringWriter

        ' Both fields pass through TransformKeyVariables with True, True, and the results are
        ' embedded as snippets rather than literals.
        cmie = New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "RenameFile",
                                                                         New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)),
                                                                         New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, True, True))})
        ' With no variable chosen, the output is a bare CyvoLio_FTPPlugin.RenameFile(...)
        ' expression. Choosing variable "r" instead produces the statement r =
        ' CyvoLio_FTPPlugin.RenameFile(...).
        If Boutons_ComboBox.GetSelectedVariableName() = "" Then
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(cmie, sw, New CodeDom.Compiler.CodeGeneratorOptions)
        Else
            CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), cmie), sw, New CodeDom.Compiler.CodeGeneratorOptions)
        End If

        sw.Close()
        CodeEditor_Text = sw.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        Dim cmie As CodeDom.CodeMethodInvokeExpression
        Dim cm As CodeDom.CodeStatement
        If Not sender Is Nothing Then
            If sender.Namespaces.Count > 0 Then
                ' Only the first member of the first type in the first namespace is read, and it
                ' is cast to CodeMemberMethod, so the unit is expected to have that shape. If
                ' several RenameFile statements appear, each overwrites the fields and the last
                ' one wins.
                For Each cm In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                    If TypeOf cm Is CodeDom.CodeExpressionStatement Then
                        If TypeOf DirectCast(cm, CodeDom.CodeExpressionStatement).Expression Is CodeDom.CodeMethodInvokeExpression Then
                            cmie = DirectCast(DirectCast(cm, CodeDom.CodeExpressionStatement).Expression, CodeDom.CodeMethodInvokeExpression)
                            If cmie.Method.MethodName = "RenameFile" Then
                                ' Only literal arguments are copied. A snippet, variable or other
                                ' expression leaves the field unchanged.
                                If TypeOf cmie.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                                    Hote_ActionTextBox1.Text = DirectCast(cmie.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                                End If
                                If TypeOf cmie.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                                    ActionTextBox1.Text = DirectCast(cmie.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                                End If
                                ' A bare call has no assignment target, so any previous variable
                                ' selection is cleared.
                                Boutons_ComboBox.SetSelectedVariableName(Nothing)
                            End If
                        End If
                    ElseIf TypeOf cm Is CodeDom.CodeAssignStatement Then
                        If TypeOf DirectCast(cm, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                            cmie = DirectCast(DirectCast(cm, CodeDom.CodeAssignStatement).Right, CodeDom.CodeMethodInvokeExpression)
                            If cmie.Method.MethodName = "RenameFile" Then
                                If TypeOf cmie.Parameters(0) Is CodeDom.CodePrimitiveExpression Then
                                    Hote_ActionTextBox1.Text = DirectCast(cmie.Parameters(0), CodeDom.CodePrimitiveExpression).Value
                                End If
                                If TypeOf cmie.Parameters(1) Is CodeDom.CodePrimitiveExpression Then
                                    ActionTextBox1.Text = DirectCast(cmie.Parameters(1), CodeDom.CodePrimitiveExpression).Value
                                End If
                                ' The target variable is restored only when the left side is a
                                ' plain variable reference. Otherwise the picker keeps its
                                ' previous selection.
                                If TypeOf DirectCast(cm, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                    Boutons_ComboBox.SetSelectedVariableName(DirectCast(DirectCast(cm, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class
