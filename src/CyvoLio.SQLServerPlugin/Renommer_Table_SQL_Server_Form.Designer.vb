<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Renommer_Table_SQL_Server_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Renommer_Table_SQL_Server_Form))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ActionTextBox1 = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ActionTextBox2 = New CyvoLio.Plugins4.ActionTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Boutons_ComboBox = New CyvoLio.Plugins4.VariablesComboBox()
        Me.Center_Panel.SuspendLayout()
        Me.Controls_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Controls_Panel
        '
        Me.Controls_Panel.Controls.Add(Me.Boutons_ComboBox)
        Me.Controls_Panel.Controls.Add(Me.Label1)
        Me.Controls_Panel.Controls.Add(Me.ActionTextBox2)
        Me.Controls_Panel.Controls.Add(Me.Label3)
        Me.Controls_Panel.Controls.Add(Me.ActionTextBox1)
        Me.Controls_Panel.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.Controls_Panel, "Controls_Panel")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ActionTextBox1
        '
        Me.ActionTextBox1.IsReadOnly = False
        resources.ApplyResources(Me.ActionTextBox1, "ActionTextBox1")
        Me.ActionTextBox1.Multiline = False
        Me.ActionTextBox1.Name = "ActionTextBox1"
        Me.ActionTextBox1.SpellCheck = False
        Me.ActionTextBox1.Tools = Nothing
        Me.ActionTextBox1.WordWrap = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ActionTextBox2
        '
        Me.ActionTextBox2.IsReadOnly = False
        resources.ApplyResources(Me.ActionTextBox2, "ActionTextBox2")
        Me.ActionTextBox2.Multiline = False
        Me.ActionTextBox2.Name = "ActionTextBox2"
        Me.ActionTextBox2.SpellCheck = False
        Me.ActionTextBox2.Tools = Nothing
        Me.ActionTextBox2.WordWrap = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'Renommer_Table_SQL_Server_Form
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Icon_Windows = My.Resources.Resources.rename_table
        Me.Name = "Renommer_Table_SQL_Server_Form"
        Me.Center_Panel.ResumeLayout(False)
        Me.Controls_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ActionTextBox1 As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ActionTextBox2 As CyvoLio.Plugins4.ActionTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Boutons_ComboBox As CyvoLio.Plugins4.VariablesComboBox
End Class
