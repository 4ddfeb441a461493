using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Controle_FlowLayoutPanel_Form : CyvoLio.Plugins4.ActionForm
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        public Obtenir_Controle_FlowLayoutPanel_Form()
        {
            OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += new EventHandler(FonctionForm_Load);

            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
        }

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Controle_FlowLayoutPanel_Form));
            _Label1 = new System.Windows.Forms.Label();
            _ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            _Label2 = new System.Windows.Forms.Label();
            _ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            _Label3 = new System.Windows.Forms.Label();
            _ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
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
            Controls_Panel.Controls.Add(_ControlsComboBox1);
            Controls_Panel.Controls.Add(_Label3);
            Controls_Panel.Controls.Add(_ActionTextBox1);
            Controls_Panel.Controls.Add(_ComboBox1);
            Controls_Panel.Controls.Add(_Label2);
            Controls_Panel.Controls.Add(_Label1);
            resources.ApplyResources(Controls_Panel, "Controls_Panel");
            // 
            // Label1
            // 
            resources.ApplyResources(_Label1, "Label1");
            _Label1.Name = "Label1";
            // 
            // ComboBox1
            // 
            _ComboBox1.AllowResizeDropDown = true;
            _ComboBox1.CanSelectNoVariable = false;
            _ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            _ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(_ComboBox1, "ComboBox1");
            _ComboBox1.FormattingEnabled = true;
            _ComboBox1.Name = "ComboBox1";
            _ComboBox1.Tools = null;
            _ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            // 
            // Label2
            // 
            resources.ApplyResources(_Label2, "Label2");
            _Label2.Name = "Label2";
            // 
            // ActionTextBox1
            // 
            resources.ApplyResources(_ActionTextBox1, "ActionTextBox1");
            _ActionTextBox1.IsReadOnly = false;
            _ActionTextBox1.Multiline = false;
            _ActionTextBox1.Name = "ActionTextBox1";
            _ActionTextBox1.SpellCheck = true;
            _ActionTextBox1.Tools = null;
            _ActionTextBox1.WordWrap = true;
            // 
            // Label3
            // 
            resources.ApplyResources(_Label3, "Label3");
            _Label3.Name = "Label3";
            // 
            // ControlsComboBox1
            // 
            _ControlsComboBox1.AllowResizeDropDown = true;
            _ControlsComboBox1.CanSelectNoControl = false;
            _ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            _ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            _ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(_ControlsComboBox1, "ControlsComboBox1");
            _ControlsComboBox1.Name = "ControlsComboBox1";
            _ControlsComboBox1.Tools = null;
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.flowlayoutpanel;
            Name = "Obtenir_Controle_FlowLayoutPanel_Form";
            Title = "Obtenir un élément d'une Liste d'éléments";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        private System.Windows.Forms.Label _Label1;

        internal virtual System.Windows.Forms.Label Label1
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

        private CyvoLio.Plugins4.VariablesComboBox _ComboBox1;

        internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1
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

        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.Label Label2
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

        private System.Windows.Forms.Label _Label3;

        internal virtual System.Windows.Forms.Label Label3
        {
            get
            {
                return _Label3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;

        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1
        {
            get
            {
                return _ActionTextBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ActionTextBox1 = value;
            }
        }

        private CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;

        internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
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
    }
}
