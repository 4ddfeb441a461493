/*
 * Edits an action that adds a control to a tab page of a tab control. Param1 holds the tab control
 * as "Me.Name" or "Owner.Name", Param5 holds the tab expression, and Param3 holds the control's
 * code. Load fills the boxes from the parameters. OK and the code refresh both pass through
 * Incomplet first. Parsing a statement only refills the boxes, and the parameters change only on
 * OK.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Controle_Onglet_Panel_Form : ActionForm
    {
        // Param1 : le contrôle d'onglets, Param5 : le nom de l'onglet, Param3 : le code du contrôle à ajouter

        public Ajouter_Controle_Onglet_Panel_Form()
        {
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
            this.Load += this.FonctionForm_Load;
            this.InitializeComponent();
        }

        /// <summary>
        /// Reads the shared Variables.RM, which the activity designer assigns in its Loaded
        /// handler.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            this.ActionTextBox1.Tools = this.Tools;
            // Null parameters, as on a new action, show as empty boxes.
            this.ActionTextBox1.Text = this.Param5 ?? "";
            this.TextBox1.Text = this.Param3 ?? "";
        }

        /// <summary>
        /// Warns the user and returns true when the tab control, the tab or the control code is
        /// empty; OK and the code refresh stop on true, so neither stores nor generates a partial
        /// statement.
        /// </summary>
        private bool Incomplet()
        {
            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ActionTextBox1.Text) || string.IsNullOrEmpty(this.TextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return true;
            }
            return false;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            // The tab and the control code are stored as typed; only the generated code passes the
            // tab text through TransformKeyVariables.
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param3 = this.TextBox1.Text;
            this.Param5 = this.ActionTextBox1.Text;

            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            // Le même code que l'action : Me.X.TabPages("onglet").Controls.Add(contrôle), ou Variables.X...
            string control = this.ControlsComboBox1.GetSelectedControl();
            // Example: with the tab text transformed to T, a control of "Me.TabControl1" gives a
            // field on Me named "TabControl1.TabPages(T).Controls", while "Form2.TabControl1"
            // gives the type reference "Variables.Form2.TabControl1.TabPages(T).Controls".
            string pages = ".TabPages(" + this.Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true) + ").Controls";
            CodeExpression target;
            if (control.StartsWith("Me."))
                target = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), control.Substring(3) + pages);
            else
                target = new CodeTypeReferenceExpression("Variables." + control + pages);
            StringWriter writer = new StringWriter();
            // The control code goes in as a snippet, so it is written out exactly as typed.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(target, "Add"), new CodeSnippetExpression(this.TextBox1.Text)), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        /// <summary>
        /// Relit X.TabPages(onglet).Controls.Add(contrôle) : le contrôle d'onglets, le nom de
        /// l'onglet quand c'est un texte, et le code du contrôle ajouté.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // Walks the statements of the first member of the first type and reads only
            // X.TabPages(tab).Controls.Add(control) with X a property reference; other statements
            // are skipped, and when several match, the last one fills the boxes.
            if (sender == null || sender.Namespaces.Count == 0) return;
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                CodeMethodInvokeExpression add = statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression as CodeMethodInvokeExpression : null;
                CodePropertyReferenceExpression controls = add != null ? add.Method.TargetObject as CodePropertyReferenceExpression : null;
                CodeMethodInvokeExpression pages = controls != null ? controls.TargetObject as CodeMethodInvokeExpression : null;
                if (pages == null || add.Method.MethodName != "Add" || pages.Method.MethodName != "TabPages" || !(pages.Method.TargetObject is CodePropertyReferenceExpression))
                    continue;

                CodePropertyReferenceExpression tabs = (CodePropertyReferenceExpression)pages.Method.TargetObject;
                // For Variables.Form2.TabControl1, tabs is TabControl1 and its target is Form2,
                // which gives "Form2.TabControl1"; any other target, such as Me, gives
                // "Me.TabControl1".
                if (tabs.TargetObject is CodePropertyReferenceExpression)
                    this.ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)tabs.TargetObject).PropertyName + "." + tabs.PropertyName);
                else
                    this.ControlsComboBox1.SetSelectedControl("Me." + tabs.PropertyName);
                // Only a literal tab name such as "Page1" is copied back; an expression leaves the
                // tab box unchanged.
                if (pages.Parameters.Count > 0 && pages.Parameters[0] is CodePrimitiveExpression)
                    this.ActionTextBox1.Text = Convert.ToString(((CodePrimitiveExpression)pages.Parameters[0]).Value);
                if (add.Parameters.Count > 0)
                {
                    StringWriter writer = new StringWriter();
                    // The control argument is regenerated as VB text, so its layout can differ
                    // from what was typed.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(add.Parameters[0], writer, new CodeGeneratorOptions());
                    this.TextBox1.Text = writer.ToString();
                }
            }
        }
    }
}
