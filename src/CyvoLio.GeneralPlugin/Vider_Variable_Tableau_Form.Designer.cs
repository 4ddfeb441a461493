using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Vider_Variable_Tableau_Form : CyvoLio.Plugins4.ActionForm
    {
        public Vider_Variable_Tableau_Form() : base()
        {
            OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            Load += FonctionForm_Load;

            //Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
        }

        private System.ComponentModel.IContainer components = null;

        //La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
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
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Vider_Variable_Tableau_Form));
            Boutons_ComboBox = new CyvoLio.Plugins4.VariablesComboBox();
            Label1 = new Label();
            Center_Panel.SuspendLayout();
            Controls_Panel.SuspendLayout();
            SuspendLayout();
            // 
            // Center_Panel
            // 
            resources.ApplyResources(Center_Panel, "Center_Panel");
            // 
            // Controls_Panel
            // 
            Controls_Panel.Controls.Add(Boutons_ComboBox);
            Controls_Panel.Controls.Add(Label1);
            resources.ApplyResources(Controls_Panel, "Controls_Panel");
            // 
            // Boutons_ComboBox
            // 
            Boutons_ComboBox.AllowResizeDropDown = true;
            Boutons_ComboBox.CanSelectNoVariable = false;
            Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
            Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(Boutons_ComboBox, "Boutons_ComboBox");
            Boutons_ComboBox.FormattingEnabled = true;
            Boutons_ComboBox.Name = "Boutons_ComboBox";
            Boutons_ComboBox.Tools = null;
            Boutons_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Array;
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // Me
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = My.Resources.Resources.vider_variable_tableau;
            Name = "Vider_Variable_Tableau_Form";
            Title = "Vider une variable tableau";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        private Label _Label1;

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [System.Runtime.CompilerServices. MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {

                _Label1 = value;
            }
        }

        private CyvoLio.Plugins4.VariablesComboBox _Boutons_ComboBox;

        internal virtual CyvoLio.Plugins4.VariablesComboBox Boutons_ComboBox
        {
            get
            {
                return _Boutons_ComboBox;
            }

            [System.Runtime.CompilerServices. MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {

                _Boutons_ComboBox = value;
            }
        }
    }
}
