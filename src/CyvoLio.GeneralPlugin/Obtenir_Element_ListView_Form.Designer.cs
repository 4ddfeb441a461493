#pragma warning disable 1591

namespace CyvoLio.GeneralPlugin {
    public partial class Obtenir_Element_ListView_Form   {

        private System.ComponentModel.IContainer components;
        
        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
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


        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Element_ListView_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
            Center_Panel.SuspendLayout();
            Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            //
            //Center_Panel
            //
            resources.ApplyResources(Center_Panel, "Center_Panel");
            //
            //Controls_Panel
            //
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.ComboBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            //
            //Label1
            //
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            //
            //ComboBox1
            //
            this.ComboBox1.AllowResizeDropDown = true;
            this.ComboBox1.CanSelectNoVariable = false;
            this.ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = null;
            this.ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            //
            //Label2
            //
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            //
            //ActionTextBox1
            //
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.IsReadOnly = false;
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.SpellCheck = false;
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            //
            //Label3
            //
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            //
            //ControlsComboBox1
            //
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow"));
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            //
            //Obtenir_Element_ListView_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.listview;
            this.Name = "Obtenir_Element_ListView_Form";
            this.Title = "Obtenir un élément d\'une Liste d\'éléments";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1 { get; set; }
        internal virtual System.Windows.Forms.Label Label2 { get; set; }
        internal virtual System.Windows.Forms.Label Label3 { get; set; }
        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1 { get; set; }
        internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1 { get; set; }
    }
}

#pragma warning restore 1591
