<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Demarrer_Vocale_Form
    Inherits CyvoLio.Plugins4.ActionForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Demarrer_Vocale_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ControlsComboBox1 = New CyvoLio.Plugins4.ControlsComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Controls.Add(Me.ControlsComboBox1)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ControlsComboBox1
        '
        Me.ControlsComboBox1.AllowResizeDropDown = True
        Me.ControlsComboBox1.CanSelectNoControl = False
        Me.ControlsComboBox1.ControlSize = New System.Drawing.Size(501, 144)
        Me.ControlsComboBox1.ControlsTypesToShow = CType(resources.GetObject("ControlsComboBox1.ControlsTypesToShow"), System.Collections.Specialized.StringCollection)
        Me.ControlsComboBox1.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.ControlsComboBox1, "ControlsComboBox1")
        Me.ControlsComboBox1.Name = "ControlsComboBox1"
        Me.ControlsComboBox1.Tools = Nothing
        '
        'Demarrer_Vocale_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Resources.demarrer
        Me.Name = "Demarrer_Vocale_Form"
        Me.Title = "Démarrer la reconnaissance vocale"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ControlsComboBox1 As CyvoLio.Plugins4.ControlsComboBox
End Class
