<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Connecter_FTP_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Connecter_FTP_Form))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Hote_ActionTextBox1 = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Port_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Utilisateur_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MotDePasse_ActionTextBox = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Boutons_ComboBox = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Controls.Add(Me.Boutons_ComboBox)
        Me.Controls_Panel.Controls.Add(Me.Label5)
        Me.Controls_Panel.Controls.Add(Me.MotDePasse_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label4)
        Me.Controls_Panel.Controls.Add(Me.Utilisateur_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label3)
        Me.Controls_Panel.Controls.Add(Me.Port_ActionTextBox)
        Me.Controls_Panel.Controls.Add(Me.Label2)
        Me.Controls_Panel.Controls.Add(Me.Hote_ActionTextBox1)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Hote_ActionTextBox1
        '
        Me.Hote_ActionTextBox1.IsReadOnly = False
        resources.ApplyResources(Me.Hote_ActionTextBox1, "Hote_ActionTextBox1")
        Me.Hote_ActionTextBox1.Multiline = False
        Me.Hote_ActionTextBox1.Name = "Hote_ActionTextBox1"
        Me.Hote_ActionTextBox1.SpellCheck = False
        Me.Hote_ActionTextBox1.Tools = Nothing
        Me.Hote_ActionTextBox1.WordWrap = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Port_ActionTextBox
        '
        Me.Port_ActionTextBox.IsReadOnly = False
        resources.ApplyResources(Me.Port_ActionTextBox, "Port_ActionTextBox")
        Me.Port_ActionTextBox.Multiline = False
        Me.Port_ActionTextBox.Name = "Port_ActionTextBox"
        Me.Port_ActionTextBox.SpellCheck = False
        Me.Port_ActionTextBox.Tools = Nothing
        Me.Port_ActionTextBox.WordWrap = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Utilisateur_ActionTextBox
        '
        Me.Utilisateur_ActionTextBox.IsReadOnly = False
        resources.ApplyResources(Me.Utilisateur_ActionTextBox, "Utilisateur_ActionTextBox")
        Me.Utilisateur_ActionTextBox.Multiline = False
        Me.Utilisateur_ActionTextBox.Name = "Utilisateur_ActionTextBox"
        Me.Utilisateur_ActionTextBox.SpellCheck = False
        Me.Utilisateur_ActionTextBox.Tools = Nothing
        Me.Utilisateur_ActionTextBox.WordWrap = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'MotDePasse_ActionTextBox
        '
        Me.MotDePasse_ActionTextBox.IsReadOnly = False
        resources.ApplyResources(Me.MotDePasse_ActionTextBox, "MotDePasse_ActionTextBox")
        Me.MotDePasse_ActionTextBox.Multiline = False
        Me.MotDePasse_ActionTextBox.Name = "MotDePasse_ActionTextBox"
        Me.MotDePasse_ActionTextBox.SpellCheck = False
        Me.MotDePasse_ActionTextBox.Tools = Nothing
        Me.MotDePasse_ActionTextBox.WordWrap = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Boutons_ComboBox
        '
        Me.Boutons_ComboBox.AllowResizeDropDown = True
        Me.Boutons_ComboBox.CanSelectNoVariable = True
        Me.Boutons_ComboBox.ControlSize = New System.Drawing.Size(501, 144)
        Me.Boutons_ComboBox.DropSize = New System.Drawing.Size(121, 150)
        resources.ApplyResources(Me.Boutons_ComboBox, "Boutons_ComboBox")
        Me.Boutons_ComboBox.FormattingEnabled = True
        Me.Boutons_ComboBox.Name = "Boutons_ComboBox"
        Me.Boutons_ComboBox.Tools = Nothing
        Me.Boutons_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables
        '
        'Connecter_FTP_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Resources.connect
        Me.Name = "Connecter_FTP_Form"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Hote_ActionTextBox1 As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Port_ActionTextBox As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Utilisateur_ActionTextBox As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MotDePasse_ActionTextBox As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Boutons_ComboBox As CyvoLio.Plugins4.VariablesComboBox
End Class
