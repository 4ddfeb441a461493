namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Controle_Onglet_Panel_Form
    {
        private System.ComponentModel.IContainer components = null;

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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Ajouter_Controle_Onglet_Panel_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.TextBox1 = new System.Windows.Forms.TextBox();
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
            this.Controls_Panel.Controls.Add(this.TextBox1);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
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
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            //
            // Label2
            //
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            //
            // ActionTextBox1
            //
            this.ActionTextBox1.IsReadOnly = false;
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.SpellCheck = false;
            this.ActionTextBox1.WordWrap = true;
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.Tools = null;
            //
            // Label3
            //
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            //
            // TextBox1
            //
            resources.ApplyResources(this.TextBox1, "TextBox1");
            this.TextBox1.Name = "TextBox1";
            //
            // Ajouter_Controle_Onglet_Panel_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.ajouter_onglet_tabcontrol;
            this.Name = "Ajouter_Controle_Onglet_Panel_Form";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.Controls_Panel.PerformLayout();
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Label Label1;
        internal CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1;
        internal System.Windows.Forms.Label Label2;
        internal CyvoLio.Plugins4.ActionTextBox ActionTextBox1;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.TextBox TextBox1;
    }
}
