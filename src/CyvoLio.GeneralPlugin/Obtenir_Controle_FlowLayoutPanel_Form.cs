/*
 * Builds and reads back the VB code for an action that stores one child of a FlowLayoutPanel's
 * Controls collection in a variable: Param1 names the panel, Param2 is the key passed to
 * Controls(...), and Param3 is the variable. Load copies the three parameters into the pickers. OK
 * and the code refresh both require all three to be filled. Refresh writes "variable =
 * Me.Panel.Controls(key)" or "variable = Variables.Panel.Controls(key)" into CodeEditor_Text.
 * Parse walks the statements of a parsed compile unit and selects the variable and panel it finds
 * in such an assignment.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Controle_FlowLayoutPanel_Form
    {
        /// <summary>
        /// Each picker gets Tools before it lists anything. The control list is limited to
        /// FlowLayoutPanel types and reloaded before SetSelectedControl, because a name can only be
        /// selected once it is listed.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;
            this.ActionTextBox1.Tools = this.Tools;
            ActionTextBox1.Text = "";
            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.FlowLayoutPanel");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            // VB's CompareString treats null as an empty string, so the key text is copied only
            // when Param2 holds characters; otherwise the box stays at the empty text set just
            // above.
            if (!(Operators.CompareString(this.Param2, null, false) == 0))
            {
                this.ActionTextBox1.Text = this.Param2;
            }
            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param3);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // The same three-way check guards the refresh below: an empty control, key or variable
            // shows the incomplete-form message, and the dialog stays open.
            if (!(Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(this.ActionTextBox1.Text, "", false) == 0 || Operators.CompareString(this.ComboBox1.GetSelectedVariableName(), "", false) == 0))
            {
                this.Param1 = this.ControlsComboBox1.GetSelectedControl();
                if (Operators.CompareString(ActionTextBox1.Text, "", false) == 0)
                {
                    this.Param2 = "";
                }
                else
                {
                    this.Param2 = ActionTextBox1.Text;
                }
                this.Param3 = this.ComboBox1.GetSelectedVariableName();
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
            }
            else
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
            }
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (!(Operators.CompareString(ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(ActionTextBox1.Text, "", false) == 0 || Operators.CompareString(ComboBox1.GetSelectedVariableName(), "", false) == 0))
            {
                CodeExpression CodeExpression1;
                var TextWriter1 = new StringWriter();
                // Names with the "Me." prefix keep it, and any other name is qualified with
                // "Variables.". For example, "Me.FlowLayoutPanel1" with key text k gives
                // "Me.FlowLayoutPanel1.Controls(k')", and "Panel2" gives
                // "Variables.Panel2.Controls(k')", where k' is what TransformKeyVariables returns
                // for k.
                if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
                {
                    CodeExpression1 = new CodeSnippetExpression("Me." + ControlsComboBox1.GetSelectedControl().Substring(3) + ".Controls(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
                }
                else
                {
                    CodeExpression1 = new CodeSnippetExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Controls(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
                }
                // The VB provider writes the snippet as the right side of an assignment whose left
                // side is the selected variable name.
                var CodeProvider1 = CodeDomProvider.CreateProvider("VB");
                CodeProvider1.GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), CodeExpression1), TextWriter1, new CodeGeneratorOptions());
                TextWriter1.Close();
                CodeEditor_Text = TextWriter1.ToString();
            }
            else
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
            }
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // Only the first member of the first type in the first namespace is read, and it is
            // cast to a method, so any statement outside that method is ignored.
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement CCS1 in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (CCS1 is CodeAssignStatement && ((CodeAssignStatement)CCS1).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)CCS1).Right is CodeMethodInvokeExpression)
                    {
                        // The variable is selected as soon as the right side is any method call,
                        // before the call is checked for the name "Controls".
                        ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)CCS1).Left).VariableName);
                        var CMI1 = (CodeMethodInvokeExpression)((CodeAssignStatement)CCS1).Right;
                        if (Operators.CompareString(CMI1.Method.MethodName, "Controls", false) == 0 && CMI1.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            // When the panel reference is itself reached through another property
                            // reference (X.Y.Controls(k) with both parts as property references),
                            // the code selects "Me." followed by the inner name X.
                            if (((CodePropertyReferenceExpression)CMI1.Method.TargetObject).TargetObject is CodePropertyReferenceExpression)
                            {
                                ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)CMI1.Method.TargetObject).TargetObject).PropertyName);
                            }
                            else
                            {
                                // SetSelectedControl returns false when the "Me."-prefixed name is
                                // not listed. In that case the bare property name is tried next.
                                if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)CMI1.Method.TargetObject).PropertyName))
                                {
                                    ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)CMI1.Method.TargetObject).PropertyName);
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
