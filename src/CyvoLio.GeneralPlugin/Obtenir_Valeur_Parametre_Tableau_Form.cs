/*
 * Code-behind of the dialog that edits a step reading one element of a project setting into a
 * variable: Param1 holds the setting name, Param2 the index text and Param3 the target variable.
 * Load copies the stored parameters into the three controls, and OK validates them and writes them
 * back. The refresh and parse buttons convert in both directions between those controls and a
 * one-line VB assignment in the code editor. Load reads its strings from the shared Variables.RM,
 * so a resource manager must already be set when the form is shown.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Valeur_Parametre_Tableau_Form : CyvoLio.Plugins4.ActionForm
    {
        /// <summary>
        /// Handlers are attached before InitializeComponent. Load runs only when the form is shown,
        /// so Tools and Param1 to Param3 must be set on the form before then.
        /// </summary>
        public Obtenir_Valeur_Parametre_Tableau_Form()
        {
            OnOKButtonClicked += new OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += new OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
            Load += FonctionForm_Load;

            InitializeComponent();
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ParseCode_Button_Visible = true;
            this.ActionTextBox1.Tools = this.Tools;
            // The index box defaults to "0". CompareString treats null as an empty string, so a
            // null Param2 and an empty Param2 both keep that default.
            ActionTextBox1.Text = "0";
            if (Operators.CompareString(this.Param2, null, false) != 0)
                ActionTextBox1.Text = this.Param2;

            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedSettingName(this.Param1);
            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param3);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {
            // Both a setting and a variable are required. If either is missing, the message is
            // shown, nothing is saved and the form stays open. The index may be left blank.
            if (Operators.CompareString(this.Boutons_ComboBox.GetSelectedSettingName(), "", false) == 0 || Operators.CompareString(this.ComboBox1.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }

            this.Param1 = this.Boutons_ComboBox.GetSelectedSettingName();
            // An empty index is stored as "0", the same default that Load shows.
            if (Operators.CompareString(ActionTextBox1.Text, "", false) == 0)
            {
                this.Param2 = "0";
            }
            else
            {
                this.Param2 = ActionTextBox1.Text;
            }

            this.Param3 = this.ComboBox1.GetSelectedVariableName();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            // Same check as OK, so that no snippet is built with a missing name.
            if (Operators.CompareString(Boutons_ComboBox.GetSelectedSettingName(), "", false) == 0 || Operators.CompareString(ComboBox1.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }

            // A blank index is written back into the box as 0, so the generated call always has an
            // argument.
            if (Operators.CompareString(ActionTextBox1.Text, "", false) == 0)
                ActionTextBox1.Text = "0";

            CodeExpression code_expression;
            var textWriter = new StringWriter();
            // Example: with variable x, setting Liste and index text i, the snippet reads x =
            // My.Settings.Liste(T), where T is i after Tools.TransformKeyVariables.
            code_expression = new CodeSnippetExpression(ComboBox1.GetSelectedVariableName() + " = My.Settings." + Boutons_ComboBox.GetSelectedSettingName() + "(" + Tools.TransformKeyVariables(ActionTextBox1.Text, false, false) + ")");
            // A CodeSnippetExpression is emitted verbatim, so the VB provider only serves to copy
            // the text into the writer.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(code_expression, textWriter, new CodeGeneratorOptions());
            textWriter.Close();
            CodeEditor_Text = textWriter.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
        {
            // Reverse of refresh. The parsed unit is expected to hold a method as the first member
            // of its first type, and the controls are restored from any statement shaped as
            // variable = call(...).
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement codeStatement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    // Each matching statement overwrites the controls, so when there are several,
                    // the last one wins.
                    if (codeStatement is CodeAssignStatement && ((CodeAssignStatement)codeStatement).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)codeStatement).Right is CodeMethodInvokeExpression)
                    {
                        ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)codeStatement).Left).VariableName);
                        var method_invoke_expression = (CodeMethodInvokeExpression)((CodeAssignStatement)codeStatement).Right;
                        Boutons_ComboBox.SetSelectedSettingName(method_invoke_expression.Method.MethodName);
                        // Only a literal first argument is copied back. An index written as an
                        // expression leaves the box as it was.
                        if (method_invoke_expression.Parameters[0] is CodePrimitiveExpression)
                        {
                            ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)method_invoke_expression.Parameters[0]).Value);
                        }
                    }
                }
            }
        }
    }
}
