using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Obtenir_Societe_Projet_Form : CyvoLio.Plugins4.ActionForm
    {

        public Obtenir_Societe_Projet_Form() : base()
        {
            OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += new OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
            Load += new System.EventHandler(FonctionForm_Load);
            this.InitializeComponent();
        }

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Societe_Projet_Form));
            this.Boutons_ComboBox = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label1 = new System.Windows.Forms.Label();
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
            this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Boutons_ComboBox
            // 
            resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
            this.Boutons_ComboBox.FormattingEnabled = true;
            this.Boutons_ComboBox.AllowResizeDropDown = true;
            this.Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
            this.Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            this.Boutons_ComboBox.Name = "Boutons_ComboBox";
            this.Boutons_ComboBox.Tools = null;
            this.Boutons_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // Obtenir_Societe_Projet_Form
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.societe_application;
            this.Name = "Obtenir_Societe_Projet_Form";
            this.Title = "Obtenir la société du projet";
            this.Center_Panel.ResumeLayout(false);
            this.Center_Panel.PerformLayout();
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Label Label1;
        internal CyvoLio.Plugins4.VariablesComboBox Boutons_ComboBox;
    }
}
