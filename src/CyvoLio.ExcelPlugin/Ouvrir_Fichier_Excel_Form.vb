' Dialog that sets up an action assigning a new CyvoLio.ExcelLib.Wrapper to a chosen project
' variable, built from a file path and a check box flag. Load fills the controls from Param1
' (variable name), Param2 (check box) and Param3 (path), and OK validates them and writes them
' back. The two code buttons convert between the controls and the code editor text: one generates
' a VB assignment through CodeDom, the other reads such an assignment back from a parsed compile
' unit.
Imports CyvoLio.Plugins4
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO

Public Class Ouvrir_Fichier_Excel_Form
    Inherits ActionForm

    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CancelButtonText = Variables.RM.GetString("CancelButtonText")
        Me.Title = Variables.RM.GetString("DisplayName")
        Me.Help_File = Variables.RM.GetString("Help_File")
        Me.Hote_ActionTextBox1.Tools = Me.Tools
        ' The default path is written before the saved Param3 is checked, so it survives only when
        ' that check fails, as for a new action.
        Me.Hote_ActionTextBox1.Text = "%(APPLICATION=APPLICATION_PATH)%\File.xlsx"
        Me.Boutons_ComboBox.Tools = Me.Tools
        Me.Boutons_ComboBox.SetSelectedVariableName(Me.Param1)
        ' Param2 goes through CBool, so it must hold a Boolean-convertible value; when it is
        ' Nothing the check box keeps its current state.
        If Me.Param2 <> Nothing Then
            Me.CheckBox1.Checked = CBool(Me.Param2)
        End If
        If Me.Param3 <> Nothing Then
            Me.Hote_ActionTextBox1.Text = Me.Param3
        End If
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        ' A variable and a path are both required; otherwise a message appears and the form stays
        ' open, since no DialogResult is set and Close is not called.
        If Me.Boutons_ComboBox.GetSelectedVariableName = "" OrElse Me.Hote_ActionTextBox1.Text = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            Me.Param1 = Me.Boutons_ComboBox.GetSelectedVariableName
            ' Param2 receives the Boolean state, which Load reads back with CBool.
            Me.Param2 = Me.CheckBox1.Checked
            Me.Param3 = Me.Hote_ActionTextBox1.Text
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Boutons_ComboBox.GetSelectedVariableName = "" OrElse Me.Hote_ActionTextBox1.Text = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            Dim VBClass As New IO.StringWriter
            ' Checked is concatenated as the text True or False. For a variable named Classeur
            ' with the box checked, the result is "Classeur = New
            ' CyvoLio.ExcelLib.Wrapper(<transformed path>, True)".
            Dim statement1 As New CodeAssignStatement(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), New CodeSnippetExpression("New CyvoLio.ExcelLib.Wrapper(" & Tools.TransformKeyVariables(Me.Hote_ActionTextBox1.Text, True, True) & ", " & Me.CheckBox1.Checked & ")"))
            Dim generator As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
            generator.GenerateCodeFromStatement(statement1, VBClass, New CodeGeneratorOptions())
            VBClass.Close()
            ' The generated one-line assignment replaces the whole editor text, discarding any
            ' manual edits.
            Me.CodeEditor_Text = VBClass.ToString()
        End If
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' Nothing happens when parsing produced no compile unit or no namespace.
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Only the first member of the first type is read. If several statements match, the
            ' last one fills the controls. Only literal constructor arguments are read back; a
            ' path built from keys or variables leaves its text box as it was.
            For Each statement As CodeStatement In (CType(sender.Namespaces(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements)
                ' Only statements of the form variable = New Type(...) are taken; any other
                ' statement in the method is skipped.
                If TypeOf statement Is CodeAssignStatement AndAlso TypeOf CType(statement, CodeAssignStatement).Right Is CodeObjectCreateExpression AndAlso TypeOf CType(statement, CodeAssignStatement).Left Is CodeVariableReferenceExpression Then
                    Me.Boutons_ComboBox.SetSelectedVariableName(CType(CType(statement, CodeAssignStatement).Left, CodeVariableReferenceExpression).VariableName)
                    Dim arguments As CodeExpressionCollection = CType(CType(statement, CodeAssignStatement).Right, CodeObjectCreateExpression).Parameters
                    ' Each argument is read only when present at its position, so a call with a
                    ' single argument updates the path and leaves the check box unchanged.
                    If arguments.Count > 0 AndAlso TypeOf arguments.Item(0) Is CodePrimitiveExpression Then
                        Me.Hote_ActionTextBox1.Text = CType(arguments.Item(0), CodePrimitiveExpression).Value
                    End If
                    If arguments.Count > 1 AndAlso TypeOf arguments.Item(1) Is CodePrimitiveExpression Then
                        Me.CheckBox1.Checked = CType(arguments.Item(1), CodePrimitiveExpression).Value
                    End If
                End If
            Next
        End If
    End Sub


End Class
