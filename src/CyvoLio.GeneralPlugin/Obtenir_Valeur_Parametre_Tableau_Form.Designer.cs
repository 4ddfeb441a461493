using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Obtenir_Valeur_Parametre_Tableau_Form : CyvoLio.Plugins4.ActionForm
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing)
                    components?.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        [AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;
        [AccessedThroughProperty("Boutons_ComboBox")]
        private CyvoLio.Plugins4.SettingsComboBox _Boutons_ComboBox;
        [AccessedThroughProperty("Label2")]
        private System.Windows.Forms.Label _Label2;
        [AccessedThroughProperty("ActionTextBox1")]
        private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;
        [AccessedThroughProperty("Label3")]
        private System.Windows.Forms.Label _Label3;
        [AccessedThroughProperty("ComboBox1")]
        private CyvoLio.Plugins4.VariablesComboBox _ComboBox1;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Valeur_Parametre_Tableau_Form));
            Boutons_ComboBox = new CyvoLio.Plugins4.SettingsComboBox();
            Label2 = new System.Windows.Forms.Label();
            Label1 = new System.Windows.Forms.Label();
            ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            Label3 = new System.Windows.Forms.Label();
            ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            Center_Panel.SuspendLayout();
            Controls_Panel.SuspendLayout();
            SuspendLayout();
            // 
            // Center_Panel
            // 
            resources.ApplyResources(Center_Panel, "Center_Panel");
            // 
            // Controls_Panel
            // 
            Controls_Panel.Controls.Add(ComboBox1);
            Controls_Panel.Controls.Add(ActionTextBox1);
            Controls_Panel.Controls.Add(Boutons_ComboBox);
            Controls_Panel.Controls.Add(Label2);
            Controls_Panel.Controls.Add(Label1);
            Controls_Panel.Controls.Add(Label3);
            resources.ApplyResources(Controls_Panel, "Controls_Panel");
            // 
            // Boutons_ComboBox
            // 
            Boutons_ComboBox.AllowResizeDropDown = true;
            Boutons_ComboBox.CanSelectNoSetting = false;
            Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
            Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(Boutons_ComboBox, "Boutons_ComboBox");
            Boutons_ComboBox.FormattingEnabled = true;
            Boutons_ComboBox.Name = "Boutons_ComboBox";
            Boutons_ComboBox.Tools = null;
            Boutons_ComboBox.SettingsToShow = CyvoLio.Plugins4.SettingsComboBox.SettingType.Some_Array;
            // 
            // Label2
            // 
            resources.ApplyResources(Label2, "Label2");
            Label2.Name = "Label2";
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // ActionTextBox1
            // 
            resources.ApplyResources(ActionTextBox1, "ActionTextBox1");
            ActionTextBox1.IsReadOnly = false;
            ActionTextBox1.Multiline = false;
            ActionTextBox1.Name = "ActionTextBox1";
            ActionTextBox1.SpellCheck = false;
            ActionTextBox1.Tools = null;
            ActionTextBox1.WordWrap = true;
            // 
            // Label3
            // 
            resources.ApplyResources(Label3, "Label3");
            Label3.Name = "Label3";
            // 
            // ComboBox1
            // 
            ComboBox1.AllowResizeDropDown = true;
            ComboBox1.CanSelectNoVariable = false;
            ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(ComboBox1, "ComboBox1");
            ComboBox1.FormattingEnabled = true;
            ComboBox1.Name = "ComboBox1";
            ComboBox1.Tools = null;
            ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.All;
            // 
            // Obtenir_Valeur_Parametre_Tableau_Form
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_index_valeur_variable_tableau;
            Name = "Obtenir_Valeur_Parametre_Tableau_Form";
            Title = "Modifier une valeur dans un paramètre tableau";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        internal virtual System.Windows.Forms.Label Label1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }
        internal virtual CyvoLio.Plugins4.SettingsComboBox Boutons_ComboBox
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Boutons_ComboBox;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Boutons_ComboBox = value;
            }
        }
        internal virtual System.Windows.Forms.Label Label2
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _ActionTextBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ActionTextBox1 = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label3
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Label3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _ComboBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ComboBox1 = value;
            }
        }
    }
}
