Imports CyvoLio.SZVB
Imports CyvoLio.Plugins4

Imports System.CodeDom
''' <summary>
''' Settings dialog for the set-worksheet action. Param1 holds the workbook variable name and Param2
''' the worksheet text.
''' </summary>
Public Class Définir_Feuille_Excel_Form
    Private Sub FonctionForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        With Me
            ' Traduire les titres des boutons par défaut du formulaire
            .CancelButtonText = CyvoLio.ExcelPlugin.Variables.RM.GetString("CancelButtonText")

            ' Traduire le titre du formulaire
            .Title = CyvoLio.ExcelPlugin.Variables.RM.GetString("DisplayName")

            .Help_File = CyvoLio.ExcelPlugin.Variables.RM.GetString("Help_File")

            ' Remplir les contrôles du formulaire avec les valeurs stockées
            .Hote_ActionTextBox1.Tools = .Tools
            ' The text is cleared before Param2 is applied, so an unset Param2 leaves the box
            ' empty.
            .Hote_ActionTextBox1.Text = ""
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' VB compares a Nothing string as an empty string, so both Nothing and "" skip this
            ' assignment.
            If .Param2 <> Nothing Then
                .Hote_ActionTextBox1.Text = .Param2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Param1 and Param2 are written only when both fields are filled. Otherwise the warning is
    ''' shown and the dialog stays open.
    ''' </summary>
    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Si un des contrôles est vide, alors on ne peut pas fermer l'action
            If .Boutons_ComboBox.GetSelectedVariableName() = "" OrElse .Hote_ActionTextBox1.Text = "" Then
                ' On informe l'utilisateur que le formulaire est incomplet
                MsgBox(CyvoLio.ExcelPlugin.Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
                .Param2 = .Hote_ActionTextBox1.Text
                .DialogResult = System.Windows.Forms.DialogResult.OK
                .Close()
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Builds a preview for the code tab. The text goes through TransformKeyVariables and is
    ''' inserted as a raw snippet, not as a quoted literal, so it appears in the call exactly as
    ''' transformed.
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Si un des contrôles est vide, alors on ne peut pas générer le code
        If Boutons_ComboBox.GetSelectedVariableName() = "" OrElse Hote_ActionTextBox1.Text = "" Then
            ' On informe l'utilisateur que le formulaire est incomplet
            MsgBox(CyvoLio.ExcelPlugin.Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            ' On construit l'expression CodeDom
            ' Exemple :
            ' MonDocument.SetCurrentWorksheet(maFeuille)
            Dim codeMethode As CodeMethodInvokeExpression
            Dim sw As New System.IO.StringWriter
            '' On construit l'expression : NomVariable.SetCurrentWorksheet 

            codeMethode = New CodeMethodInvokeExpression(
                New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName),
                "SetCurrentWorksheet",
                New CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)))


            '' On génère le code VB depuis l'Object CodeDom
            Dim provider As System.CodeDom.Compiler.CodeDomProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
            provider.GenerateCodeFromExpression(codeMethode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions)
            '' On ferme le StringWriter
            sw.Close()
            ' Affichage dans l'onglet de visualisation du code
            CodeEditor_Text = sw.ToString()
        End If

    End Sub

    ''' <summary>
    ''' Reads code parsed from the editor back into the controls. It looks only at the first member
    ''' of the first type of the first namespace, and checks only that a namespace exists, so that
    ''' type and member must be present.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick

        Dim methode As CodeMethodInvokeExpression
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            For Each Statement As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                If TypeOf Statement Is CodeExpressionStatement AndAlso TypeOf CType(Statement, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                    methode = CType(CType(Statement, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                    If TypeOf methode.Method.TargetObject Is CodeVariableReferenceExpression Then
                        ' Any call on a variable sets the combo box, even when the call is not
                        ' SetCurrentWorksheet. With several such statements, the last one wins.
                        Boutons_ComboBox.SetSelectedVariableName(CType(methode.Method.TargetObject, CodeVariableReferenceExpression).VariableName)
                    End If
                    If methode.Method.MethodName = "SetCurrentWorksheet" Then
                        ' Only a literal first argument is read back. A variable or any other
                        ' expression leaves the text box unchanged.
                        If methode.Parameters.Count > 0 AndAlso TypeOf methode.Parameters(0) Is CodePrimitiveExpression Then
                            Hote_ActionTextBox1.Text = CType(methode.Parameters(0), CodePrimitiveExpression).Value
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class
