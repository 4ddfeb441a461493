' Lets the user configure a worksheet print step by storing two parameters: Param1, a variable
' name picked in Boutons_ComboBox, and Param2, the check box state as a Boolean string. Loading
' fills the controls from these parameters. OK checks that a variable is chosen, then writes both
' parameters back and closes with OK. The refresh-code handler turns the current choices into one
' Visual Basic method call through CodeDOM, and the parse-code handler reads such a call from a
' compile unit to restore the controls.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports Wf = CyvoLio.Plugins4
Imports Cc = System.Activities.Presentation
Imports System.Activities
Public Class Imprimer_Feuille_Excel_Form

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FonctionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
            ' An empty Param2 means no saved state, so the check box keeps its designer default; a
            ' non-empty value goes through CBool.
            If .Param2 <> vbNullString Then
                .CheckBox1.Checked = CBool(.Param2)
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' With no selection the dialog stays open after the warning, and neither parameter
            ' changes.
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            ' CStr of a Boolean gives "True" or "False", which CBool in the load handler reads
            ' back.
            .Param2 = CStr(.CheckBox1.Checked)
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel closes without touching Param1 or Param2.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim sw As New StringWriter
        Dim FunctionCall As String = ""
        ' Checked prints all worksheets, unchecked prints one worksheet.
        If CheckBox1.Checked Then
            FunctionCall = "PrintAllWorksheets"
        Else
            FunctionCall = "PrintWorksheet"
        End If
        ' Builds target.Method(1), where the argument is always the literal 1; for example,
        ' variable Classeur with the box unchecked gives "Classeur.PrintWorksheet(1)".
        Dim exp As CodeMethodInvokeExpression = New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), FunctionCall,
                                                                              {New CodePrimitiveExpression(1)}
                                                                              )

        Dim provVB As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        provVB.GenerateCodeFromExpression(exp, sw, New CodeGeneratorOptions)
        sw.Close()
        CodeEditor_Text = sw.ToString()
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(sender As System.CodeDom.CodeCompileUnit, e As EventArgs) Handles Me.OnParseCodeButtonClick
        ' Only the first member of the first type in the first namespace is read, and it is taken
        ' as a method whose statements hold the call.
        If (Not (sender Is Nothing)) AndAlso sender.Namespaces.Count > 0 Then
            For Each item As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' Only expression statements that call a method on a plain variable are used; all
                ' other statements are skipped.
                If TypeOf item Is CodeExpressionStatement Then
                    If TypeOf (CType(item, CodeExpressionStatement)).Expression Is CodeMethodInvokeExpression Then
                        Dim code As CodeMethodInvokeExpression = CType((CType(item, CodeExpressionStatement).Expression), CodeMethodInvokeExpression)
                        If TypeOf code.Method.TargetObject Is CodeVariableReferenceExpression Then
                            ' Each matching call overwrites the selection, so the last one wins;
                            ' the method name sets the check box.
                            Boutons_ComboBox.SetSelectedVariableName(CType(code.Method.TargetObject, CodeVariableReferenceExpression).VariableName)
                            CheckBox1.Checked = String.Equals(code.Method.MethodName, "PrintAllWorksheets", StringComparison.OrdinalIgnoreCase)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Class
