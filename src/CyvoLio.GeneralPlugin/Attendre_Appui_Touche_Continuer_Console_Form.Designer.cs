namespace CyvoLio.GeneralPlugin
{
    public partial class Attendre_Appui_Touche_Continuer_Console_Form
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Attendre_Appui_Touche_Continuer_Console_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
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
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            //
            // Label1
            //
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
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
            // Attendre_Appui_Touche_Continuer_Console_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.Pause_Console;
            this.Name = "Attendre_Appui_Touche_Continuer_Console_Form";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.Controls_Panel.PerformLayout();
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Label Label1;
        internal CyvoLio.Plugins4.ActionTextBox ActionTextBox1;
    }
}
