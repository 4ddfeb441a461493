/*
 * Handles the dialog for the array-clearing action. It preselects the stored Param1 in a combo box
 * limited to array variables, and on OK writes the chosen name back to Param1. The refresh button
 * turns the selection into a VB call of Clear on that variable. The parse button does the reverse
 * and picks the variable out of edited code.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{

    public partial class Vider_Variable_Tableau_Form
    {
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // The texts come from the shared Variables.RM, so they reflect whichever resource set
            // was last assigned to it.
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            // Tools is passed before Param1 is selected, because the combo box is created with
            // Tools set to null.
            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedVariableName(this.Param1);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {
            // An empty selection shows a warning and returns without setting DialogResult, so the
            // dialog stays open.
            if (Operators.CompareString(this.Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            this.Param1 = this.Boutons_ComboBox.GetSelectedVariableName();
            this.DialogResult = DialogResult.OK;
            this.Close();

        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            if (Operators.CompareString(Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            var MyStringWriter = new StringWriter();
            // For a selected variable named tab, this writes a VB call of tab.Clear() into the
            // editor.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), "Clear")), MyStringWriter, new CodeGeneratorOptions());
            MyStringWriter.Close();
            CodeEditor_Text = MyStringWriter.ToString();

        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, System.EventArgs e)
        {
            CodeMethodInvokeExpression Element;
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the statements of the first member of the first type in the first namespace
                // are scanned, and that member is cast to a method.
                foreach (CodeStatement NamespaceLine in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (NamespaceLine is CodeExpressionStatement && ((CodeExpressionStatement)NamespaceLine).Expression is CodeMethodInvokeExpression)
                    {
                        Element = (CodeMethodInvokeExpression)((CodeExpressionStatement)NamespaceLine).Expression;
                        // Each Clear call on a plain variable selects that variable, so when the
                        // code has several such calls, the last one wins.
                        if (Operators.CompareString(Element.Method.MethodName, "Clear", false) == 0 && Element.Method.TargetObject is CodeVariableReferenceExpression)
                            Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)Element.Method.TargetObject).VariableName);
                    }
                }
            }
        }
    }
}
