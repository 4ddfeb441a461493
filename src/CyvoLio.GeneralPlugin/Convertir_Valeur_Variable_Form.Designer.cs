namespace CyvoLio.GeneralPlugin
{
    public partial class Convertir_Valeur_Variable_Form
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Convertir_Valeur_Variable_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.ComboBox2 = new CyvoLio.Plugins4.VariablesComboBox();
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
            this.Controls_Panel.Controls.Add(this.ComboBox2);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.TextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.ComboBox1);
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
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = null;
            //
            // Label2
            //
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            //
            // TextBox1
            //
            resources.ApplyResources(this.TextBox1, "TextBox1");
            this.TextBox1.Name = "TextBox1";
            //
            // Label3
            //
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            //
            // ComboBox2
            //
            this.ComboBox2.AllowResizeDropDown = true;
            this.ComboBox2.CanSelectNoVariable = false;
            this.ComboBox2.ControlSize = new System.Drawing.Size(501, 144);
            this.ComboBox2.DropSize = new System.Drawing.Size(121, 150);
            this.ComboBox2.FormattingEnabled = true;
            this.ComboBox2.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            resources.ApplyResources(this.ComboBox2, "ComboBox2");
            this.ComboBox2.Name = "ComboBox2";
            this.ComboBox2.Tools = null;
            //
            // Convertir_Valeur_Variable_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.convertir_valeur;
            this.Name = "Convertir_Valeur_Variable_Form";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.Controls_Panel.PerformLayout();
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Label Label1;
        internal CyvoLio.Plugins4.VariablesComboBox ComboBox1;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox TextBox1;
        internal System.Windows.Forms.Label Label3;
        internal CyvoLio.Plugins4.VariablesComboBox ComboBox2;
    }
}
