/*
 * Runs the dialog where the user picks the checked list box to clear and can view or edit the
 * matching VB code. Load fills ControlsComboBox1 with the two list box types using Tools and
 * preselects Param1, so callers set Tools and Param1 before ShowDialog. OK copies the chosen
 * control into Param1; Refresh writes the generated Clear call into the code editor, and Parse
 * reads a parsed code unit back into a control selection.
 */
using System;
using System.Text;
using System.Windows.Forms;
using CyvoLio.Plugins4.Windows.Core;
using System.Resources;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.CodeDom;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Vider_CheckedListBox_Form : ActionForm
    {

        // Pour supprimer les checkedlistbox, tout les éléments seront supprimés

        public Vider_CheckedListBox_Form()
        {
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
            this.Load += this.FonctionForm_Load;
            this.InitializeComponent();
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // These strings come from the shared Variables.RM, which the action sets before it
            // creates the form.
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;

            // The combo box gets Tools and the allowed types before its list is reloaded, and
            // Param1 is then selected from the reloaded list.
            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.CheckedListBox");
            this.ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonCheckedListBox");
            
            this.ControlsComboBox1.ReloadControlsList();

            this.ControlsComboBox1.SetSelectedControl(this.Param1);

        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {

            // An empty selection shows the incomplete-form message and keeps the dialog open with
            // no DialogResult set.
            if (string.Compare(this.ControlsComboBox1.GetSelectedControl(),"") == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
            else
            {
                this.Param1 = this.ControlsComboBox1.GetSelectedControl();

                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();

        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (string.Compare(ControlsComboBox1.GetSelectedControl(),"") == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
            else
            {
                System.CodeDom.CodeMethodInvokeExpression Fx;
                System.IO.StringWriter b = new System.IO.StringWriter();


                // Builds the same expression as the action's GetVBCode: "Me." names become
                // this-field references, and other names become Variables.<name>.Items, each with
                // Clear invoked.
                if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
                {
                    Fx = new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeFieldReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3) + ".Items"), "Clear"));
                }
                else
                {
                    Fx = new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Items"), "Clear"));
                }

                // The expression is rendered with the VB provider and replaces the editor's whole
                // text, discarding any manual edits.
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Fx, b, new System.CodeDom.Compiler.CodeGeneratorOptions());

                b.Close();
                CodeEditor_Text = b.ToString();
            }
        }

        private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, EventArgs e)
        {
            CodeMethodInvokeExpression Method;
            // sender is the parsed code unit; a null unit, or one without namespaces, leaves the
            // selection unchanged.
            if (sender != null)
            {
                if (sender.Namespaces.Count > 0)
                {
                    // Only the first member of the first type in the first namespace is scanned,
                    // and it is cast to a method, so the parsed unit must start with one.
                    foreach (var statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                    {
                        if (statement is CodeExpressionStatement)
                        {
                            if (((CodeExpressionStatement)statement).Expression is CodeMethodInvokeExpression)
                            {
                                Method = (CodeMethodInvokeExpression)((CodeExpressionStatement)statement).Expression;
                                // Matches a Clear call whose target is a property of a property,
                                // such as X.List1.Items.Clear(), and takes the inner property
                                // name, which is List1 here.
                                if (string.Compare(Method.Method.MethodName, "Clear", false) == 0 && Method.Method.TargetObject is CodePropertyReferenceExpression && ((CodePropertyReferenceExpression)Method.Method.TargetObject).TargetObject is CodePropertyReferenceExpression)
                                {
                                    // The name is tried with the Me. prefix first; if
                                    // SetSelectedControl rejects it, the bare name is tried, and a
                                    // later matching statement overrides an earlier one.
                                    if (ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)Method.Method.TargetObject).TargetObject).PropertyName) != true)
                                        ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)Method.Method.TargetObject).TargetObject).PropertyName);
                                }
                                
                            }
                        }
                    }
                }
            }


        }
    }
}
