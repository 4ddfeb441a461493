using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace CyvoLio.GeneralPlugin
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Ouvrir_OpenFileDialog_Form : global::CyvoLio.Plugins4.ActionForm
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

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Ouvrir_OpenFileDialog_Form));
            this.Label1 = new global::System.Windows.Forms.Label();
            this.Label2 = new global::System.Windows.Forms.Label();
            this.ComboBox1 = new global::CyvoLio.Plugins4.VariablesComboBox();
            this.ControlsComboBox1 = new global::CyvoLio.Plugins4.ControlsComboBox();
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
            this.Controls_Panel.Controls.Add(this.ComboBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // Label2
            // 
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            // 
            // ComboBox1
            // 
            this.ComboBox1.AllowResizeDropDown = true;
            this.ComboBox1.CanSelectNoVariable = true;
            this.ComboBox1.ControlSize = new global::System.Drawing.Size(501, 144);
            this.ComboBox1.DropSize = new global::System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = (global::CyvoLio.Plugins4.Tools)null;
            this.ComboBox1.VariablesToShow = global::CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            // 
            // ControlsComboBox1
            // 
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new global::System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = ((global::System.Collections.Specialized.StringCollection)(resources.GetObject("ControlsComboBox1.ControlsTypesToShow")));
            this.ControlsComboBox1.DropSize = new global::System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = (global::CyvoLio.Plugins4.Tools)null;
            // 
            // FonctionForm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.OpenFileDialog;
            this.Name = "Ouvrir_OpenFileDialog_Form";
            this.Title = "Déterminer si un Processus d\'arrière-plan est en cours d\'exécution";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        internal virtual global::System.Windows.Forms.Label Label1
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
        private global::System.Windows.Forms.Label _Label1;
        internal virtual global::System.Windows.Forms.Label Label2
        {
            get
            {
                return _Label2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }
        private global::System.Windows.Forms.Label _Label2;
        internal virtual global::CyvoLio.Plugins4.VariablesComboBox ComboBox1
        {
            get
            {
                return _ComboBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ComboBox1 = value;
            }
        }

        private global::CyvoLio.Plugins4.VariablesComboBox _ComboBox1;
        internal virtual global::CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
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
        private global::CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;

        public Ouvrir_OpenFileDialog_Form()
        {
            OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            base.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            Load += FonctionForm_Load;
            InitializeComponent();
        }
    }
}
