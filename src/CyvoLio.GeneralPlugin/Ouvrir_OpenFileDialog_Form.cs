/*
 * The WinForms editing form for the same action. Load wires the shared Tools into both combo boxes
 * and preselects Param1 (the dialog control) and Param2 (the result variable). OK and Cancel close
 * the form with the matching DialogResult, and OK first writes both selections back. Refresh turns
 * the selections into a VB code snippet for the code editor, and Parse does the reverse: it walks
 * a parsed compile unit and restores the selections from it.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ouvrir_OpenFileDialog_Form
    {
        /// <summary>
        /// The Tools and the OpenFileDialog type filter must be set before ReloadControlsList,
        /// since the reload reads both. Only after the reload can SetSelectedControl find Param1 in
        /// the list.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;
            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.OpenFileDialog");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param2);
        }

        /// <summary>
        /// A control is required, but the variable may be empty. In that case Param2 becomes "",
        /// meaning the dialog result is not stored.
        /// </summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.ControlsComboBox1.GetSelectedControl() == "")
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.ComboBox1.GetSelectedVariableName();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            CodeMethodInvokeExpression left;
            if (ControlsComboBox1.GetSelectedControl() == "")
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }

            CodeExpression ControleSelectionne;
            StringWriter ecrire = new StringWriter();
            // A "Me." prefix marks a member of the current form. Substring(3) strips it, so
            // "Me.OpenFileDialog1" becomes a field reference on this. Any other name is treated as
            // a member of Variables, e.g. "Dlg" becomes Variables.Dlg.
            if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                ControleSelectionne = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3));
                // The whole call chain is passed as a single method name, so the generator writes
                // it as text instead of building nested invocations.
                left = new CodeMethodInvokeExpression(ControleSelectionne, "ShowDialog().ToString()");
            }
            else
            {
                ControleSelectionne = new CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl());
                left = new CodeMethodInvokeExpression(ControleSelectionne, "ShowDialog().ToString()");
            }

            // With no variable chosen, only the expression is emitted. Otherwise it becomes an
            // assignment of the expression to the chosen variable.
            if (ComboBox1.GetSelectedVariableName() == "")
            {
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(left, ecrire, new CodeGeneratorOptions());
            }
            else
            {
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), left), ecrire, new CodeGeneratorOptions());
            }

            // StringWriter keeps its buffer after Close, so ToString still returns the generated
            // code.
            ecrire.Close();
            CodeEditor_Text = ecrire.ToString();

        }

        /// <summary>
        /// The sender is the parsed compile unit and may be null. The code expects the first member
        /// of the first type in the first namespace to be a CodeMemberMethod; only that method's
        /// statements are read.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null)
            {
                if (sender.Namespaces.Count > 0)
                {
                    // Every statement is examined in order, so a later match overwrites the
                    // selections made by an earlier one.
                    foreach (CodeStatement item in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                    {
                        CodeStatement instruction = item;
                        if (instruction is CodeAssignStatement)
                        {
                            if (((CodeAssignStatement)instruction).Left is CodeVariableReferenceExpression)
                            {
                                // The left side of an assignment, when it is a variable, becomes
                                // the selected result variable.
                                ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)instruction).Left).VariableName);
                            }

                            if (((CodeAssignStatement)instruction).Right is CodeMethodInvokeExpression)
                            {
                                CodeMethodInvokeExpression right = (CodeMethodInvokeExpression)((CodeAssignStatement)instruction).Right;
                                // This matches the shape X.M().ToString(), where X is a property
                                // reference. The name of the inner method M is not checked.
                                if (right.Method.MethodName == "ToString" && right.Method.TargetObject is CodeMethodInvokeExpression)
                                {
                                    if (((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject is CodePropertyReferenceExpression)
                                    {
                                        // A target of this maps back to the "Me." form used in the
                                        // list. Otherwise only the property name is kept, so a
                                        // parsed "Variables.Dlg" restores "Dlg", the same name
                                        // Refresh prefixes with "Variables.".
                                        if (((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).TargetObject is CodeThisReferenceExpression)
                                        {
                                            ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).PropertyName);
                                        }
                                        else
                                        {
                                            ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).PropertyName);
                                        }
                                    }
                                }
                            }
                        }
                        else if (instruction is CodeExpressionStatement && ((CodeExpressionStatement)instruction).Expression is CodeMethodInvokeExpression)
                        {
                            // A bare call statement with no assignment restores only the control.
                            // The variable selection is left as it was.
                            CodeMethodInvokeExpression right = (CodeMethodInvokeExpression)((CodeExpressionStatement)instruction).Expression;
                            if (right.Method.MethodName == "ToString" && right.Method.TargetObject is CodeMethodInvokeExpression)
                            {
                                if (((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject is CodePropertyReferenceExpression)
                                {
                                    if (((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).TargetObject is CodeThisReferenceExpression)
                                    {
                                        ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).PropertyName);
                                    }
                                    else
                                    {
                                        ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)((CodeMethodInvokeExpression)right.Method.TargetObject).Method.TargetObject).PropertyName);
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
