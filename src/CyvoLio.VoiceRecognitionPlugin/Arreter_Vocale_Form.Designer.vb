<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Arreter_Vocale_Form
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Arreter_Vocale_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ControlsComboBox1 = New CyvoLio.Plugins4.ControlsComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Center_Panel
        '
        Me.Center_Panel.Controls.Add(Me.Label2)
        Me.Center_Panel.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.Center_Panel, "Center_Panel")
        Me.Center_Panel.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Center_Panel.Controls.SetChildIndex(Me.Label2, 0)
        Me.Center_Panel.Controls.SetChildIndex(Me.Controls_Panel, 0)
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
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.xp
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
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
        'Arreter_Vocale_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Resources.arreter
        Me.Name = "Arreter_Vocale_Form"
        Me.Title = "Arrêter un Minuteur"
        Me.Center_Panel.ResumeLayout(False)
        Me.Center_Panel.PerformLayout()
        Me.Controls_Panel.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ControlsComboBox1 As CyvoLio.Plugins4.ControlsComboBox
End Class
