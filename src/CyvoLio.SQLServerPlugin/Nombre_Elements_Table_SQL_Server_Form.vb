' Dialog behind the row-count action. It edits Param1 (the target variable, chosen in
' Boutons_ComboBox) and Param2 (the table argument, typed in ActionTextBox1), and syncs them with
' the code editor both ways. Load fills the controls from the values the action passed in, and OK
' validates them and copies them back before closing with DialogResult.OK. Refresh writes the
' matching assignment into the editor, and Parse reads an edited assignment back into the
' controls.
Imports CyvoLio.Plugins4
Imports System.IO
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Security.Permissions


Public Partial Class Nombre_Elements_Table_SQL_Server_Form
    Inherits ActionForm

    ''' <summary>
    ''' Variables.RM was set by the action's Main or Modify just before the dialog opened, so these
    ''' lookups read the row-count action's strings.
    ''' </summary>
    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        '// Libellé traduit du formulaire
        Me.CancelButtonText = Variables.RM.GetString("CancelButtonText")

        '// Titre traduit du formulaire
        Me.Title = Variables.RM.GetString("DisplayName")

        '// Fichier d'aide
        Me.Help_File = Variables.RM.GetString("Help_File")

        '// Outils
        ActionTextBox1.Tools = Tools
        ActionTextBox1.Text = ""


        '// Paramètres
        Boutons_ComboBox.Tools = Tools
        Boutons_ComboBox.SetSelectedVariableName(Param1)

        ' A String compared with Nothing in VB also treats "" as Nothing, so an empty Param2
        ' leaves the box empty as well.
        If Param2 <> Nothing Then
            ActionTextBox1.Text = Param2
        End If
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        ' Both fields are required. When either is empty the dialog stays open with DialogResult
        ' unchanged, so the caller does not see OK.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Param1 = Boutons_ComboBox.GetSelectedVariableName
        Param2 = ActionTextBox1.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Runs the same check as OK, so no partial assignment is generated.
        If ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '// Génération de code
        Dim sw As StringWriter = New StringWriter()

        '// Code à simuler: Variable = GetRowsCountTable_SQLServer()
        Dim Snippet As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName),
                                        New CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetRowsCountTable_SQLServer(" & Tools.TransformKeyVariables(ActionTextBox1.Text, True, False) & ")"))
        '//

        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Snippet, sw, New CodeGeneratorOptions())
        sw.Close()
        CodeEditor_Text = sw.ToString()
    End Sub

    ''' <summary>
    ''' Reads only the first member of the first type in the first namespace as a method. Statements
    ''' that are not assignments from a method call are skipped, and when several match, the last
    ''' one wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing AndAlso sender.Namespaces.Count > 0 Then

            '// Boucle de lecture des différents bouts de code
            For Each Snippet As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements

                If TypeOf Snippet Is CodeAssignStatement AndAlso TypeOf CType(Snippet, CodeAssignStatement).Right Is CodeMethodInvokeExpression Then
                    Dim Assignation As CodeAssignStatement = CType(Snippet, CodeAssignStatement)

                    '// La méthode invoké
                    Dim Method As CodeMethodInvokeExpression = CType(Assignation.Right, CodeMethodInvokeExpression)

                    ' Only the method name is compared, so a call with this name on any target
                    ' object is accepted.
                    If Method.Method.MethodName = "GetRowsCountTable_SQLServer" Then
                        '// Paramètre 2 de la méthode
                        If TypeOf Method.Parameters(0) Is CodePrimitiveExpression Then
                            ActionTextBox1.Text = CType(Method.Parameters(0), CodePrimitiveExpression).Value
                        End If

                        '// Cible
                        If TypeOf CType(Assignation, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                            Boutons_ComboBox.SetSelectedVariableName(CType(CType(Assignation, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                        End If
                    End If
                End If

            Next

        End If
    End Sub

End Class
