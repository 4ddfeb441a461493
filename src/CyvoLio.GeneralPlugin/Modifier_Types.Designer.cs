namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Modifier_Types : CyvoLio.SZVB.AeroWindowsForm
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

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Il peut être modifié en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Modifier_Types));
            ImageList2 = new System.Windows.Forms.ImageList(components);
            Label1 = new System.Windows.Forms.Label();
            Label2 = new System.Windows.Forms.Label();
            Nom_KryptonTextBox1 = new System.Windows.Forms.TextBox();
            Label3 = new System.Windows.Forms.Label();
            ListView1 = new System.Windows.Forms.ListView();
            ColumnHeader1 = new System.Windows.Forms.ColumnHeader();
            Button1 = new System.Windows.Forms.Button();
            Button2 = new System.Windows.Forms.Button();
            Center_Panel.SuspendLayout();
            Foot_Panel.SuspendLayout();
            SuspendLayout();
            // 
            // Center_Panel
            // 
            Center_Panel.Controls.Add(Button2);
            Center_Panel.Controls.Add(Button1);
            Center_Panel.Controls.Add(Label3);
            Center_Panel.Controls.Add(Nom_KryptonTextBox1);
            Center_Panel.Controls.Add(Label2);
            Center_Panel.Controls.Add(Label1);
            Center_Panel.Controls.Add(ListView1);
            resources.ApplyResources(Center_Panel, "Center_Panel");
            // 
            // Foot_Panel
            // 
            resources.ApplyResources(Foot_Panel, "Foot_Panel");
            // 
            // Cancel_Button
            // 
            resources.ApplyResources(Cancel_Button, "Cancel_Button");
            // 
            // OK_Button
            // 
            resources.ApplyResources(OK_Button, "OK_Button");
            // 
            // ImageList2
            // 
            ImageList2.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageList2.ImageStream");
            ImageList2.TransparentColor = System.Drawing.Color.Transparent;
            ImageList2.Images.SetKeyName(0, "down");
            ImageList2.Images.SetKeyName(1, "up");
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.BackColor = System.Drawing.Color.Transparent;
            Label1.ForeColor = System.Drawing.SystemColors.HotTrack;
            Label1.Name = "Label1";
            // 
            // Label2
            // 
            resources.ApplyResources(Label2, "Label2");
            Label2.Name = "Label2";
            // 
            // Nom_KryptonTextBox1
            // 
            resources.ApplyResources(Nom_KryptonTextBox1, "Nom_KryptonTextBox1");
            Nom_KryptonTextBox1.Name = "Nom_KryptonTextBox1";
            ToolTip1.SetToolTip(Nom_KryptonTextBox1, resources.GetString("Nom_KryptonTextBox1.ToolTip"));
            // 
            // Label3
            // 
            resources.ApplyResources(Label3, "Label3");
            Label3.Name = "Label3";
            // 
            // ListView1
            // 
            ListView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] { ColumnHeader1 });
            ListView1.FullRowSelect = true;
            ListView1.GridLines = true;
            ListView1.HideSelection = false;
            ListView1.LabelEdit = true;
            resources.ApplyResources(ListView1, "ListView1");
            ListView1.Name = "ListView1";
            ListView1.SmallImageList = ImageList2;
            ListView1.UseCompatibleStateImageBehavior = false;
            ListView1.View = System.Windows.Forms.View.Details;
            // 
            // ColumnHeader1
            // 
            resources.ApplyResources(ColumnHeader1, "ColumnHeader1");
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
            // Modifier_Types
            // 
            CancelButtonText = "Annuler";
            resources.ApplyResources(this, "$this");
            HelpButton = true;
            Name = "Modifier_Types";
            OKButtonText = "OK";
            Center_Panel.ResumeLayout(false);
            Center_Panel.PerformLayout();
            Foot_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        internal virtual System.Windows.Forms.Label Label1 { get; set; }

        internal virtual System.Windows.Forms.ImageList ImageList2 { get; set; }

        private System.Windows.Forms.TextBox withEventsField_Nom_KryptonTextBox1;

        internal virtual System.Windows.Forms.TextBox Nom_KryptonTextBox1
        {
            get
            {
                return withEventsField_Nom_KryptonTextBox1;
            }

            set
            {
                if (withEventsField_Nom_KryptonTextBox1 is not null)
                {
                    withEventsField_Nom_KryptonTextBox1.KeyPress -= Nom_KryptonTextBox1_KeyPress;
                }

                withEventsField_Nom_KryptonTextBox1 = value;
                if (withEventsField_Nom_KryptonTextBox1 is not null)
                {
                    withEventsField_Nom_KryptonTextBox1.KeyPress += Nom_KryptonTextBox1_KeyPress;
                }
            }
        }

        internal virtual System.Windows.Forms.Label Label2 { get; set; }

        internal virtual System.Windows.Forms.Label Label3 { get; set; }

        private System.Windows.Forms.Button withEventsField_Button2;

        internal virtual System.Windows.Forms.Button Button2
        {
            get
            {
                return withEventsField_Button2;
            }

            set
            {
                if (withEventsField_Button2 is not null)
                {
                    withEventsField_Button2.Click -= Button2_Click;
                }

                withEventsField_Button2 = value;
                if (withEventsField_Button2 is not null)
                {
                    withEventsField_Button2.Click += Button2_Click;
                }
            }
        }

        private System.Windows.Forms.Button withEventsField_Button1;

        internal virtual System.Windows.Forms.Button Button1
        {
            get
            {
                return withEventsField_Button1;
            }

            set
            {
                if (withEventsField_Button1 is not null)
                {
                    withEventsField_Button1.Click -= Button1_Click;
                }

                withEventsField_Button1 = value;
                if (withEventsField_Button1 is not null)
                {
                    withEventsField_Button1.Click += Button1_Click;
                }
            }
        }

        private System.Windows.Forms.ListView withEventsField_ListView1;

        internal virtual System.Windows.Forms.ListView ListView1
        {
            get
            {
                return withEventsField_ListView1;
            }

            set
            {
                if (withEventsField_ListView1 is not null)
                {
                    withEventsField_ListView1.AfterLabelEdit -= ListView3_AfterLabelEdit;
                }

                withEventsField_ListView1 = value;
                if (withEventsField_ListView1 is not null)
                {
                    withEventsField_ListView1.AfterLabelEdit += ListView3_AfterLabelEdit;
                }
            }
        }

        internal virtual System.Windows.Forms.ColumnHeader ColumnHeader1 { get; set; }
    }
}
