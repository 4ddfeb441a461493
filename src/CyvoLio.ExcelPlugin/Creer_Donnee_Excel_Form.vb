Option Explicit On
Imports System.Windows.Forms
Imports System.CodeDom
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

''' <summary>
''' Settings dialog: Param1 receives the chosen variable name, and Param2 receives the checkbox
''' state passed to the Wrapper constructor.
''' </summary>
Public Class Creer_Donnee_Excel_Form

    'Gestion des evenements propres au plugin
    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            'Etablit le titre de la fenetre
            .Title = RM.GetString("DisplayName")
            'Assigne le fichier d'aide associé
            .Help_File = RM.GetString("Help_File")
            'Assigne l'objet Tools au bouton bouton
            .Boutons_ComboBox.Tools = .Tools
            'Affiche les variables
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' The checkbox starts unchecked, so only a Param2 that differs from Nothing needs
            ' copying.
            If .Param2 <> Nothing Then
                .CheckBox1.Checked = .Param2
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        'Rempli les Param1 et Param2 par les valeurs du formulaire

        With Me
            'Teste que les champs obligatoires soient remplis
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                ' Exit Sub leaves DialogResult unset, so the dialog stays open and the user can
                ' complete it.
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            'Validation des données saisies par l'utilisateur
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            ' Param1 and Param2 change only after the empty-name check passes.
            .Param2 = .CheckBox1.Checked

            'Indique que le form est completer et qu'il peut etre fermer
            .DialogResult = DialogResult.OK
            .Close()
        End With

    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        'Ferme le form avec un cancel
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick

        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim statement As CodeDom.CodeAssignStatement
        Dim strWriter As New System.IO.StringWriter

        ' This builds the same statement shape as GetVBCode, so the editor shows what would be
        ' generated, for example Classeur = New CyvoLio.ExcelLib.Wrapper(False).
        statement = New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New System.CodeDom.CodeSnippetExpression("New CyvoLio.ExcelLib.Wrapper(" & CheckBox1.Checked & ")"))

        System.CodeDom.Compiler.CodeDomProvider _
                        .CreateProvider("VB") _
                        .GenerateCodeFromStatement(statement, strWriter, New System.CodeDom.Compiler.CodeGeneratorOptions())
        strWriter.Close()
        Me.CodeEditor_Text = strWriter.ToString

    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        Dim s As CodeStatement

        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Only the statements of the first member of the first type are read; the parsed
            ' editor text is expected to sit there.
            For Each s In CType(sender.Namespaces.Item(0).Types.Item(0).Members.Item(0), CodeMemberMethod).Statements

                ' Only an assignment of a New expression to a plain variable is read back. Other
                ' statements are skipped, and when several match, the last one wins.
                If TypeOf s Is CodeAssignStatement AndAlso TypeOf CType(s, CodeAssignStatement).Right Is CodeObjectCreateExpression AndAlso TypeOf CType(s, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                    Boutons_ComboBox.SetSelectedVariableName(CType(CType(s, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                    ' Only a literal first argument sets the box; a missing or non-literal one
                    ' leaves it as it was.
                    Dim arguments As CodeExpressionCollection = CType(CType(s, CodeAssignStatement).Right, CodeObjectCreateExpression).Parameters
                    If arguments.Count > 0 AndAlso TypeOf arguments(0) Is CodePrimitiveExpression Then
                        CheckBox1.Checked = CType(arguments(0), CodePrimitiveExpression).Value
                    End If
                End If
            Next

        End If

    End Sub

End Class
