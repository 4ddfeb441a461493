using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Specialized;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using CyvoLio.Plugins4;
namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Annuler_TextBox_Form : ActionForm
    {
        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;
        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Annuler_TextBox_Form));
            this.Label1 = new System.Windows.Forms.Label();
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
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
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
            // Annuler_TextBox_Form
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.annuler_editeur_texte;
            this.Name = "Annuler_TextBox_Form";
            this.Title = "Démarrer un Minuteur";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        internal virtual System.Windows.Forms.Label Label1
        {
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

        private System.Windows.Forms.Label _Label1;
        internal virtual ControlsComboBox ControlsComboBox1
        {
            get
            {
                return _ControlsComboBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ControlsComboBox1 = value;
            }
        }

        private ControlsComboBox _ControlsComboBox1;
    }
}
