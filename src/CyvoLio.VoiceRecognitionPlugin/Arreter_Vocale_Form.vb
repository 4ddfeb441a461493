' Dialog for choosing which voice recognition control a stop action targets; the choice is stored
' in Param1 when OK is pressed. On load the combo box lists only VoiceRecognition controls and
' preselects the current Param1. The refresh handler turns the selection into a VB call to
' Stop_SpeechRecognition and puts it in the code editor. The parse handler reads such a call back
' from parsed code and reselects its control, so the combo box and the editor text describe the
' same target.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

Public Class Arreter_Vocale_Form
    Inherits CyvoLio.Plugins4.ActionForm

    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' Makes the Parse Code button available, which raises the parse handler below.
            .ParseCode_Button_Visible = True

            ' Tools and the type filter are set before ReloadControlsList, so the rebuilt list
            ' comes from the project tools and holds only VoiceRecognition controls.
            .ControlsComboBox1.Tools = .Tools
            .ControlsComboBox1.ControlsTypesToShow.Add("CyvoLio.VoiceRecognitionLib.VoiceRecognition")
            .ControlsComboBox1.ReloadControlsList()

            .ControlsComboBox1.SetSelectedControl(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty selection keeps the dialog open with a warning instead of saving a blank
            ' Param1.
            If .ControlsComboBox1.GetSelectedControl = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .ControlsComboBox1.GetSelectedControl

            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Me.ControlsComboBox1.GetSelectedControl() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim c As CodeMethodInvokeExpression
        Dim s As New IO.StringWriter
        ' A name starting with "Me." is a form member: Substring(3) drops the prefix and the call
        ' targets that field on this instance, so "Me.Voice1" targets Me.Voice1. Any other name is
        ' written under Variables, so "Voice1" targets Variables.Voice1.
        If Me.ControlsComboBox1.GetSelectedControl().StartsWith("Me.") = True Then
            c = New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeFieldReferenceExpression(New CodeThisReferenceExpression, Me.ControlsComboBox1.GetSelectedControl().Substring(3)), "Stop_SpeechRecognition"))
        Else
            c = New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("Variables." & Me.ControlsComboBox1.GetSelectedControl), "Stop_SpeechRecognition"))
        End If

        Dim P As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        P.GenerateCodeFromExpression(c, s, New CodeGeneratorOptions())
        s.Close()

        CodeEditor_Text = s.ToString
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        ' Only the first member of the first type in the first namespace is read, as a method.
        ' Each Stop_SpeechRecognition call on a property reference updates the selection, so the
        ' last one wins, and none leaves the selection unchanged.
        For Each c As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            If TypeOf c Is CodeExpressionStatement AndAlso TypeOf CType(c, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                Dim cmie As CodeMethodInvokeExpression = CType(CType(c, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                If cmie.Method.MethodName = "Stop_SpeechRecognition" AndAlso TypeOf cmie.Method.TargetObject Is CodePropertyReferenceExpression Then
                    ' A target on Me gets its "Me." prefix back, matching the form used when
                    ' generating the call.
                    If TypeOf CType(cmie.Method.TargetObject, CodePropertyReferenceExpression).TargetObject Is CodeThisReferenceExpression Then
                        Me.ControlsComboBox1.SetSelectedControl("Me." & CType(cmie.Method.TargetObject, CodePropertyReferenceExpression).PropertyName)
                    Else
                        Me.ControlsComboBox1.SetSelectedControl(CType(cmie.Method.TargetObject, CodePropertyReferenceExpression).PropertyName)
                    End If
                End If
            End If
        Next
    End Sub
End Class
