using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Type_Propriete_Form : CyvoLio.Plugins4.ActionForm
    {
        private System.ComponentModel.IContainer components;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Var2_ComboBox")]
        private CyvoLio.Plugins4.VariablesComboBox _Var2_ComboBox;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Label5")]
        private System.Windows.Forms.Label _Label5;

        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Var1_ComboBox")]
        private System.Windows.Forms.ComboBox _Var1_ComboBox;

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // REMARQUE : Les procédures suivantes sont requises par le Concepteur Windows Form
        // Elles peuvent être modifiées en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Type_Propriete_Form));
            Var2_ComboBox = new VariablesComboBox();
            Label5 = new System.Windows.Forms.Label();
            Label1 = new System.Windows.Forms.Label();
            Var1_ComboBox = new System.Windows.Forms.ComboBox();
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
            Controls_Panel.Controls.Add(Var1_ComboBox);
            Controls_Panel.Controls.Add(Var2_ComboBox);
            Controls_Panel.Controls.Add(Label5);
            Controls_Panel.Controls.Add(Label1);
            resources.ApplyResources(Controls_Panel, "Controls_Panel");
            // 
            // Var2_ComboBox
            // 
            Var2_ComboBox.AllowResizeDropDown = true;
            Var2_ComboBox.CanSelectNoVariable = false;
            Var2_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
            Var2_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(Var2_ComboBox, "Var2_ComboBox");
            Var2_ComboBox.FormattingEnabled = true;
            Var2_ComboBox.Name = "Var2_ComboBox";
            Var2_ComboBox.Tools = null;
            Var2_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
            // 
            // Label5
            // 
            resources.ApplyResources(Label5, "Label5");
            Label5.Name = "Label5";
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // Var1_ComboBox
            // 
            Var1_ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(Var1_ComboBox, "Var1_ComboBox");
            Var1_ComboBox.FormattingEnabled = true;
            Var1_ComboBox.Name = "Var1_ComboBox";
            // 
            // Obtenir_Type_Propriete_Form
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_type_propriete;
            Name = "Obtenir_Type_Propriete_Form";
            Title = "Obtenir le type d\'une variable";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual CyvoLio.Plugins4.VariablesComboBox Var2_ComboBox
        {
            get
            {
                return _Var2_ComboBox;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Var2_ComboBox = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.Label Label5
        {
            get
            {
                return _Label5;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual System.Windows.Forms.ComboBox Var1_ComboBox
        {
            get
            {
                return _Var1_ComboBox;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Var1_ComboBox = value;
            }
        }
    }
}
