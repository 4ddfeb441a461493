Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.Plugins4

''' <summary>
''' Settings dialog of Demarrer_Vocale: Param1 receives the voice recognition control to start, as
''' the list names it ("Me.X" on the current window).
''' </summary>
Public Class Demarrer_Vocale_Form
    Inherits CyvoLio.Plugins4.ActionForm

    ''' <summary>
    ''' RM must already point at this action's resources, since every caption comes from it. The
    ''' list is given the tools before it is reloaded. The saved Param1 is selected only after the
    ''' reload, so reopening the dialog shows the earlier choice.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            .ParseCode_Button_Visible = True

            .ControlsComboBox1.Tools = .Tools
            .ControlsComboBox1.ReloadControlsList()
            .ControlsComboBox1.SetSelectedControl(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' With no control chosen the dialog stays open.
            If .ControlsComboBox1.GetSelectedControl = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' The name is stored exactly as the list gives it, such as "Me.X" for a control on the
            ' current window. The code preview below relies on that prefix.
            .Param1 = .ControlsComboBox1.GetSelectedControl

            ' DialogResult is set before Close so the caller can tell a confirmed dialog from a
            ' cancelled one.
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows in the editor the call that Demarrer_Vocale.GetVBCode builds.</summary>
    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        If Me.ControlsComboBox1.GetSelectedControl() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim c As CodeMethodInvokeExpression
        Dim s As New IO.StringWriter
        ' A "Me." name becomes a field of the current instance. Substring(3) drops the prefix, so
        ' "Me.Voice1" is rendered as Me.Voice1.Start_SpeechRecognition(). Any other name is put
        ' behind "Variables." as a type reference, which roots the call at the Variables module.
        If Me.ControlsComboBox1.GetSelectedControl().StartsWith("Me.") Then
            c = New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeFieldReferenceExpression(New CodeThisReferenceExpression, Me.ControlsComboBox1.GetSelectedControl().Substring(3)), "Start_SpeechRecognition"))
        Else
            c = New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("Variables." & Me.ControlsComboBox1.GetSelectedControl), "Start_SpeechRecognition"))
        End If

        Dim P As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        P.GenerateCodeFromExpression(c, s, New CodeGeneratorOptions())
        ' A StringWriter keeps its text after Close, so reading it with ToString two lines below
        ' still works.
        s.Close()

        CodeEditor_Text = s.ToString
    End Sub

    ''' <summary>
    ''' Selects the control of the last Start_SpeechRecognition call in the editor: the names after
    ''' Me (kept as "Me.") or after Variables.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' The parsed code is expected to hold a method as the first member of the first type of
        ' the first namespace. Only that method's top-level statements are searched.
        If sender Is Nothing OrElse sender.Namespaces.Count <= 0 Then Exit Sub

        ' Every matching call selects its control, so the last one in the code wins.
        For Each c As CodeStatement In CType(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
            If TypeOf c Is CodeExpressionStatement AndAlso TypeOf CType(c, CodeExpressionStatement).Expression Is CodeMethodInvokeExpression Then
                Dim cmie As CodeMethodInvokeExpression = CType(CType(c, CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
                If cmie.Method.MethodName = "Start_SpeechRecognition" Then
                    Dim target As CodeExpression = cmie.Method.TargetObject
                    Dim name As String = ""
                    ' Property references are unwound from the outside in, with each name put in
                    ' front. For Me.Panel1.Voice1 the chain yields ".Panel1.Voice1" and stops on
                    ' Me, giving "Me.Panel1.Voice1". For a chain that ends on anything else, that
                    ' last part is dropped along with the leading dot.
                    While TypeOf target Is CodePropertyReferenceExpression
                        name = "." & CType(target, CodePropertyReferenceExpression).PropertyName & name
                        target = CType(target, CodePropertyReferenceExpression).TargetObject
                    End While
                    ' An empty name means the call's target was not a property reference, so the
                    ' current selection is left as it is.
                    If name <> "" Then Me.ControlsComboBox1.SetSelectedControl(If(TypeOf target Is CodeThisReferenceExpression, "Me" & name, name.Substring(1)))
                End If
            End If
        Next
    End Sub
End Class
