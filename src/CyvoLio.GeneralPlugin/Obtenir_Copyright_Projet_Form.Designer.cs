namespace CyvoLio.GeneralPlugin {
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Copyright_Projet_Form : CyvoLio.Plugins4.ActionForm {

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label _Label1;
        private CyvoLio.Plugins4.VariablesComboBox _Boutons_ComboBox;

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing) {
            try {
                if (disposing && (components != null)) {
                    components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Pour la modifier, utilisez le Concepteur Windows Form. Ne la modifiez pas avec l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet_Form));
            this.Boutons_ComboBox = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            //
            //Center_Panel
            //
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            //
            //Controls_Panel
            //
            this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            //
            //Boutons_ComboBox
            //
            this.Boutons_ComboBox.AllowResizeDropDown = true;
            this.Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
            this.Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
            this.Boutons_ComboBox.FormattingEnabled = true;
            this.Boutons_ComboBox.Name = "Boutons_ComboBox";
            this.Boutons_ComboBox.Tools = null;
            this.Boutons_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.All;
            //
            //Label1
            //
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            //
            //$This
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.copyright_application;
            this.Name = "Obtenir_Copyright_Projet_Form";
            this.Title = "Obtenir le copyright du projet";
            this.Center_Panel.ResumeLayout(false);
            this.Center_Panel.PerformLayout();
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        internal virtual System.Windows.Forms.Label Label1 {
            get {
                return this._Label1;
            }
            set {
                this._Label1 = value;
            }
        }
        internal virtual CyvoLio.Plugins4.VariablesComboBox Boutons_ComboBox {
            get {
                return this._Boutons_ComboBox;
            }
            set {
                this._Boutons_ComboBox = value;
            }
        }

    }
}
