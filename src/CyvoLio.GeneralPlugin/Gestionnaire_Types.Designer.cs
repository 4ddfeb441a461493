namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Gestionnaire_Types : CyvoLio.SZVB.AeroWindowsForm
    {
        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is not null)
                components.Dispose();
            base.Dispose(disposing);
        }

        //Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Gestionnaire_Types));
            Label1 = new System.Windows.Forms.Label();
            ListBox1 = new System.Windows.Forms.ListBox();
            Button1 = new System.Windows.Forms.Button();
            Button2 = new System.Windows.Forms.Button();
            Center_Panel.SuspendLayout();
            SuspendLayout();
            // 
            // Center_Panel
            // 
            Center_Panel.Controls.Add(Button2);
            Center_Panel.Controls.Add(Button1);
            Center_Panel.Controls.Add(ListBox1);
            Center_Panel.Controls.Add(Label1);
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // ListBox1
            // 
            resources.ApplyResources(ListBox1, "ListBox1");
            ListBox1.Name = "ListBox1";
            // 
            // Button1
            // 
            resources.ApplyResources(Button1, "Button1");
            Button1.Name = "Button1";
            Button1.UseVisualStyleBackColor = true;
            // 
            // Button2
            // 
            resources.ApplyResources(Button2, "Button2");
            Button2.Name = "Button2";
            Button2.UseVisualStyleBackColor = true;
            // 
            // Gestionnaire_Types
            // 
            resources.ApplyResources(this, "$this");
            Name = "Gestionnaire_Types";
            Center_Panel.ResumeLayout(false);
            Center_Panel.PerformLayout();
            ResumeLayout(false);
        }

        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.ListBox ListBox1;
        internal System.Windows.Forms.Button Button1;
        internal System.Windows.Forms.Button Button2;
    }
}
