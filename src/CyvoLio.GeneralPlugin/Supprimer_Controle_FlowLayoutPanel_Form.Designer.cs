using System;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using System.CodeDom;
using System.IO;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public class Supprimer_Controle_FlowLayoutPanel_Form : ActionForm
    {



        private System.ComponentModel.IContainer components;

        public Supprimer_Controle_FlowLayoutPanel_Form()
        {
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;

            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;

            this.Load += this.FonctionForm_Load;

            InitializeComponent();
        }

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

        //REQUIS PAR LE CONCEPTEUR WINDOWS FORM
        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            var Supprimer_Controle_FlowLayoutPanel_FormResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel_Form));

            this.Label1 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Annee_ActionTextBox1 = new ActionTextBox();
            this.ControlsComboBox1 = new ControlsComboBox();

            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();

            this.Center_Panel.Controls.Add(this.ControlsComboBox1);
            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.Center_Panel, "Center_Panel");
            this.Center_Panel.Controls.SetChildIndex(this.Controls_Panel, 0);
            this.Center_Panel.Controls.SetChildIndex(this.ControlsComboBox1, 0);

            this.Controls_Panel.Controls.Add(this.Annee_ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.Controls_Panel, "Controls_Panel");

            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";

            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            this.Annee_ActionTextBox1.IsReadOnly = false;
            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.Annee_ActionTextBox1, "Annee_ActionTextBox1");
            this.Annee_ActionTextBox1.Multiline = false;
            this.Annee_ActionTextBox1.Name = "Annee_ActionTextBox1";
            this.Annee_ActionTextBox1.SpellCheck = true;
            this.Annee_ActionTextBox1.Tools = null;
            this.Annee_ActionTextBox1.WordWrap = true;
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)Supprimer_Controle_FlowLayoutPanel_FormResourceManager.GetObject("ControlsComboBox1.ControlsTypesToShow");
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            Supprimer_Controle_FlowLayoutPanel_FormResourceManager.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = GeneralPlugin.My.Resources.Resources.supprimer_controle_flowlayoutpanel;
            this.Name = "Supprimer_Controle_FlowLayoutPanel_Form";
            this.Title = "Ajouter un contrôle à un Panneau de configuration de débit";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        internal virtual System.Windows.Forms.Label Label2 { get; set; }
        internal virtual ActionTextBox Annee_ActionTextBox1 { get; set; }
        internal virtual ControlsComboBox ControlsComboBox1 { get; set; }

        //Noter*: A partir d'ici, le code peut être modifié en utilisant l'éditeur de code

        private void FonctionForm_Load(object sender, System.EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");

            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ParseCode_Button_Visible = true;

            this.Annee_ActionTextBox1.Text = "";
            this.Annee_ActionTextBox1.Tools = this.Tools;

            this.ControlsComboBox1.Tools = this.Tools;

            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.FlowLayoutPanel");
            this.ControlsComboBox1.ReloadControlsList();

            this.ControlsComboBox1.SetSelectedControl(this.Param1);

            if (this.Param2 != null)
                this.Annee_ActionTextBox1.Text = this.Param2;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {

            // Message erreur si saisie incomplète

            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.Annee_ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            // -----------


            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.Annee_ActionTextBox1.Text;

            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;

            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            // Message erreur si saisie incomplète

            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.Annee_ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            // -----------

            CodeMethodInvokeExpression tmpFonction;
            StringWriter tmpStr;
            tmpStr = new StringWriter();

            if (this.ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
                tmpFonction = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), this.ControlsComboBox1.GetSelectedControl().Substring(3) + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Annee_ActionTextBox1.Text, true, true)));
            else
                tmpFonction = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + this.ControlsComboBox1.GetSelectedControl() + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Annee_ActionTextBox1.Text, true, true)));

            Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB").GenerateCodeFromExpression(tmpFonction, tmpStr, new System.CodeDom.Compiler.CodeGeneratorOptions());
            tmpStr.Close();

            this.CodeEditor_Text = tmpStr.ToString();

        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, System.EventArgs e)
        {
            //Ligne je recherche dans le code si c'est la fonction que je suis en train de modifier.
            if ((sender != null) && sender.Namespaces.Count > 0)
            {

                // je boucle chaque ligne de code pour comprendre la fonction.
                foreach (object tmpState_loopVariable in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    CodeStatement tmpState = (CodeStatement)tmpState_loopVariable;
                    if (tmpState is CodeExpressionStatement && ((CodeExpressionStatement)tmpState).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression tmpTestFonction = (CodeMethodInvokeExpression)((CodeExpressionStatement)tmpState).Expression;
                        if (tmpTestFonction.Parameters[0] is CodePrimitiveExpression)
                            this.Annee_ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)tmpTestFonction.Parameters[0]).Value);
                        if (tmpTestFonction.Method.TargetObject is CodePropertyReferenceExpression && tmpTestFonction.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            if (((CodePropertyReferenceExpression)tmpTestFonction.Method.TargetObject).TargetObject is CodePropertyReferenceExpression)
                                this.ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)tmpTestFonction.Method.TargetObject).TargetObject).PropertyName);
                            else if (((CodePropertyReferenceExpression)tmpTestFonction.Method.TargetObject).TargetObject is CodeFieldReferenceExpression)
                                this.ControlsComboBox1.SetSelectedControl(((CodeFieldReferenceExpression)((CodePropertyReferenceExpression)tmpTestFonction.Method.TargetObject).TargetObject).FieldName);
                        }
                    }
                }
            }
        }

    }
}
