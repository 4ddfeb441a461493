using Microsoft.VisualBasic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Tous_Element_Panneau_Form : Plugins4.ActionForm
    {

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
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

        //Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Tous_Element_Panneau_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // Center_Panel
            // 
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            // 
            // Controls_Panel
            // 
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.ComboBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // ComboBox1
            // 
            this.ComboBox1.AllowResizeDropDown = true;
            this.ComboBox1.CanSelectNoVariable = false;
            this.ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = null;
            this.ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Array;
            // 
            // Label2
            // 
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            // 
            // ControlsComboBox1
            // 
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)(resources.GetObject("ControlsComboBox1.ControlsTypesToShow")));
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            // 
            // Obtenir_Tous_Element_Panneau_Form
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.panneau;
            this.Name = "Obtenir_Tous_Element_Panneau_Form";
            this.Title = "Obtenir tous les éléments d\'une Liste d\'éléments";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        // REMARQUE : la dépendance suivante est requise pour le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1 { get; set; }
        internal virtual System.Windows.Forms.Label Label2 { get; set; }
        internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1 { get; set; }
    }
}
