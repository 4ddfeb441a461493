<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.VoiceRecognition1 = New CyvoLio.VoiceRecognitionLib.VoiceRecognition(Me.components)
        Me.Text = "Form1"
    End Sub
    Friend WithEvents VoiceRecognition1 As CyvoLio.VoiceRecognitionLib.VoiceRecognition
End Class
