' STAND-IN for the tool's CyvoLio.SZC.Windows_s.User32: Windows theme and window-message calls.
' They only change how a list view looks on Windows; here there is no such window system, so they
' do nothing and return 0.
Namespace Windows_s
    Public NotInheritable Class User32
        Private Sub New()
        End Sub

        Public Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal subAppName As String, ByVal subIdList As String) As Integer
            Return 0
        End Function

        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Return 0
        End Function
    End Class
End Namespace
