<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Commandes = New CyvoLio.VoiceRecognitionLib.VoiceRecognition(Me.components)
        Me.Text = "Form2"
    End Sub
    Friend WithEvents Commandes As CyvoLio.VoiceRecognitionLib.VoiceRecognition
End Class
