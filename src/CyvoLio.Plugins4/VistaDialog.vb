Namespace Global.CyvoLio.SZVB.VistaDialog
    Public Enum VDialogResult
        Close
    End Enum

    Public Enum VDialogIcon
        [Error]
        Warning
    End Enum

    Public Class VDialogButton
        Public Sub New(ByVal result As VDialogResult)
            Me.Result = result
        End Sub

        Public ReadOnly Property Result As VDialogResult
    End Class

    ''' <summary>A message dialog: a main instruction above its content, an icon and buttons.</summary>
    Public Class VDialog
        Public Property Owner As IWin32Window
        Public Property Buttons As VDialogButton()
        Public Property MainIcon As VDialogIcon
        Public Property MainInstruction As String
        Public Property Content As String
        Public Property WindowTitle As String

        Public Function Show() As VDialogResult
            ' Warning maps to the warning icon; Error and any other value map to the error icon.
            Dim icon As MessageBoxIcon = If(MainIcon = VDialogIcon.Warning, MessageBoxIcon.Warning, MessageBoxIcon.Error)
            ' The main instruction and the content are joined by a blank line, in a message box
            ' that has only an OK button.
            MessageBox.Show(Owner, MainInstruction & Environment.NewLine & Environment.NewLine & Content, WindowTitle, MessageBoxButtons.OK, icon)
            ' Whatever the user does, the result returned is that of the first button in Buttons.
            Return Buttons(0).Result
        End Function
    End Class
End Namespace
