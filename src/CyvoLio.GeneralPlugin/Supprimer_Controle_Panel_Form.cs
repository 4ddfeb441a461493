/*
 * Edits a remove-a-control-from-a-panel action and converts it to and from a VB call of the form
 * panel.Controls.RemoveByKey(key). Load reloads the panel list before selecting the saved Param1
 * and fills the key from Param2. FormulaireComplet guards both OK and the refresh button. Refresh
 * writes the call into the code editor, and parse reads a panel reference and a literal key back
 * into the controls.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Settings dialog for removing a control from a panel: Param1 is the panel, Param2 the key
    /// (name) of the control to remove.
    /// </summary>
    public class Supprimer_Controle_Panel_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        internal virtual ControlsComboBox ControlsComboBox1 { get; set; }
        internal virtual Label Label2 { get; set; }
        internal virtual ActionTextBox ActionTextBox1 { get; set; }

        public Supprimer_Controle_Panel_Form()
        {
            this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;

            this.InitializeComponent();
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Supprimer_Controle_Panel_Form));
            this.Label1 = new Label();
            this.ControlsComboBox1 = new ControlsComboBox();
            this.Label2 = new Label();
            this.ActionTextBox1 = new ActionTextBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.supprimer_controle_panel;
            this.Name = "Supprimer_Controle_Panel_Form";
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ControlsComboBox1.Tools = this.Tools;
            // The list is reloaded before SetSelectedControl runs, so the saved panel is looked
            // for in a fresh list.
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);

            this.ActionTextBox1.Tools = this.Tools;
            // A null Param2 keeps the box as it is, while an empty one empties it.
            if (this.Param2 != null) this.ActionTextBox1.Text = this.Param2;
        }

        /// <summary>The panel and the key are required.</summary>
        private bool FormulaireComplet()
        {
            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return false;
            }
            return true;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.ActionTextBox1.Text;

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The call Supprimer_Controle_Panel.GetVBCode builds: a panel of the current window through
        /// Me, any other through the Variables module.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            string f_Panel = this.ControlsComboBox1.GetSelectedControl();
            CodeExpression f_Controls;
            // A name starting with "Me." is a panel of the current window: "Me.Panel1" loses its
            // first three characters and becomes the field Panel1.Controls on Me. Any other name,
            // such as "Panel1", is written as the type reference Variables.Panel1.Controls.
            if (f_Panel.StartsWith("Me."))
                f_Controls = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), f_Panel.Substring(3) + ".Controls");
            else
                f_Controls = new CodeTypeReferenceExpression("Variables." + f_Panel + ".Controls");
            // The key goes through TransformKeyVariables and is inserted as a raw snippet, as the
            // single argument of RemoveByKey.
            CodeMethodInvokeExpression f_Call = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(f_Controls, "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true)));

            StringWriter f_Writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Call, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>
        /// Reads back "Me.Panel.Controls.RemoveByKey(key)" (or Variables.Panel...): the panel and a
        /// literal key.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the first member of the first type is scanned. When several calls match,
                // the last one sets the controls.
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        // The parser expects a property chain panel.Controls before RemoveByKey; a
                        // call whose target has any other shape is skipped.
                        CodePropertyReferenceExpression f_Controls = f_Call.Method.TargetObject as CodePropertyReferenceExpression;
                        if (f_Call.Method.MethodName == "RemoveByKey" && f_Call.Parameters.Count == 1 && f_Controls != null && f_Controls.TargetObject is CodePropertyReferenceExpression)
                        {
                            CodePropertyReferenceExpression f_Panel = (CodePropertyReferenceExpression)f_Controls.TargetObject;
                            // A panel reached through Me gets the "Me." prefix back. For any other
                            // target only the property name is kept, so Variables.Panel1 gives
                            // "Panel1", the same form the refresh button takes.
                            this.ControlsComboBox1.SetSelectedControl((f_Panel.TargetObject is CodeThisReferenceExpression ? "Me." : "") + f_Panel.PropertyName);
                            // A key built from a variable or an expression leaves the box
                            // unchanged.
                            if (f_Call.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
