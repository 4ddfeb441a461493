using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated]
    public class Derterminer_Connecter_Internet_Form : global::CyvoLio.Plugins4.ActionForm
    {
        private global::System.ComponentModel.IContainer components;
        [AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;
        [AccessedThroughProperty("Boutons_ComboBox")]
        private global::CyvoLio.Plugins4.VariablesComboBox _Boutons_ComboBox;

        public Derterminer_Connecter_Internet_Form()
        {
            OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += new OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
            Load += new EventHandler(FonctionForm_Load);
            InitializeComponent();
        }

        [DebuggerNonUserCode]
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
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet_Form));
            Boutons_ComboBox = new global::CyvoLio.Plugins4.VariablesComboBox();
            Label1 = new System.Windows.Forms.Label();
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
            Boutons_ComboBox.VariablesToShow = global::CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.Determiner_Connecter_Internet;
            Name = "Derterminer_Connecter_Internet_Form";
            Title = "Déterminer si l'ordinateur est connecté à internet";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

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

        internal virtual global::CyvoLio.Plugins4.VariablesComboBox Boutons_ComboBox
        {
            get
            {
                return _Boutons_ComboBox;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Boutons_ComboBox = value;
            }
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedVariableName(this.Param1);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (Operators.CompareString(Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            Param1 = Boutons_ComboBox.GetSelectedVariableName();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (Operators.CompareString(Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            CodeAssignStatement Trans;
            StringWriter MyStringWriter = new StringWriter();
            if (Tools.GetCurrentProjectType() == global::CyvoLio.SZVB.Projet.Projet.Types.DotNetFramework)
            {
                Trans = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("System.Net.NetworkInformation.NetworkInterface"), "GetIsNetworkAvailable"));
            }
            else
            {
                Trans = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("CyvoLio_GeneralPlugin"), "IsConnected"));
            }

            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Trans, MyStringWriter, new CodeGeneratorOptions());
            MyStringWriter.Close();
            CodeEditor_Text = MyStringWriter.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement s in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (s is CodeAssignStatement && ((CodeAssignStatement)s).Right is CodeMethodInvokeExpression && ((CodeAssignStatement)s).Left is CodeVariableReferenceExpression)
                    {
                        Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)s).Left).VariableName);
                    }
                }
            }
        }
    }
}
