' A dialog for entering a folder expression (Param1) and choosing a target variable (Param2). Load
' shows the current values and falls back to "/" for the folder. OK checks that a variable is
' chosen, turns an empty folder into "/", copies both values back and closes with OK. The refresh
' button writes the matching VB assignment into the code editor. The parse button reads the
' variable name back out of edited code.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Public Class Liste_Fichier_FTP_Form

    ''' <summary>
    ''' Load runs during ShowDialog, after the caller has set Param1 and Param2.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Hote_ActionTextBox1.Tools = .Tools
            ' "/" is set first so that a new action starts at the root folder.
            .Hote_ActionTextBox1.Text = "/"
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param2)
            ' In VB, comparing a string with Nothing treats Nothing as "", so both a null and an
            ' empty Param1 keep "/".
            If .Param1 <> Nothing Then .Hote_ActionTextBox1.Text = .Param1
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Exiting without setting DialogResult keeps the dialog open so the user can pick a
            ' variable.
            If .Boutons_ComboBox.GetSelectedVariableName() = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' An empty folder is saved as "/", the same default that Load shows.
            If .Hote_ActionTextBox1.Text = "" Then .Hote_ActionTextBox1.Text = "/"
            .Param1 = .Hote_ActionTextBox1.Text
            .Param2 = .Boutons_ComboBox.GetSelectedVariableName()
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Cancel sets DialogResult to Cancel, so the caller leaves its stored values unchanged.
    ''' </summary>
    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike OK, an empty folder is refused here, not defaulted. The folder text goes through
    ''' TransformKeyVariables and is inserted as a raw VB expression, not a quoted literal. For
    ''' variable Liste the result is "Liste = CyvoLio_FTPPlugin.GetFiles(...)".
    ''' </summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Hote_ActionTextBox1.Text = "" OrElse Boutons_ComboBox.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim writer As New System.IO.StringWriter()
        Dim c As New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "GetFiles", New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Hote_ActionTextBox1.Text, True, True)))

        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), c), writer, New System.CodeDom.Compiler.CodeGeneratorOptions())

        writer.Close()
        CodeEditor_Text = writer.ToString()

    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' Exits when no compile unit is given or it has no namespace. Otherwise the code assumes
        ' the first member of the first type is a method.
        If sender Is Nothing OrElse sender.Namespaces.Count < 1 Then Exit Sub

        ' Each assignment to a plain variable sets the combo, so the last one wins. For "Liste =
        ' CyvoLio_FTPPlugin.GetFiles("/")" the combo selects Liste. The folder text is not read
        ' back.
        For Each st As CodeDom.CodeStatement In DirectCast(sender.Namespaces.Item(0).Types.Item(0).Members.Item(0), CodeDom.CodeMemberMethod).Statements
            If TypeOf st Is CodeDom.CodeAssignStatement Then
                If TypeOf (DirectCast(st, CodeDom.CodeAssignStatement).Left) Is CodeDom.CodeVariableReferenceExpression Then
                    Boutons_ComboBox.SetSelectedVariableName(CType(DirectCast(st, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                End If
            End If

        Next
    End Sub

End Class
