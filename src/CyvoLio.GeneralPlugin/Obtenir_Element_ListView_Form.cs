/*
 * Shows a dialog where the user picks a ListView control, an index and a target variable, and
 * stores them in Param1, Param2 and Param3. On load, the pickers are filled from Tools and the
 * saved parameters. OK checks that a control and a variable are chosen, copies the values back and
 * closes with DialogResult.OK. The refresh button writes the VB assignment "variable =
 * control.Items(index)" into the code editor. The parse button reads such an assignment back into
 * the pickers, so typed code and picker values can be kept in step.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated]
    public partial class Obtenir_Element_ListView_Form : ActionForm
    {
        // Formulaire affiche à l'utilisateur pour la création de l'action

        // Créer un nouveau formulaire d'action
        public Obtenir_Element_ListView_Form() : base()
        {
            // Cet appel est requis par le Concepteur Windows Form.
            OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;
            InitializeComponent();
        }

        // Evénement de chargement du formulaire
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // Passer les contôles en mode langue de l'utilisateur
            CancelButtonText = Variables.RM.GetString("CancelButtonText");
            Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ParseCode_Button_Visible = true;

            ActionTextBox1.Tools = Tools;
            // "0" is written first and replaced only when Param2 has a value, so a new action
            // starts at the first item.
            ActionTextBox1.Text = "0";
            ControlsComboBox1.Tools = Tools;
            // The ListView type filter is added before ReloadControlsList, and the saved control
            // is selected after it, so the selection is made against the filtered list.
            ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.ListView");
            ControlsComboBox1.ReloadControlsList();
            ControlsComboBox1.SetSelectedControl(Param1);
            if (!string.IsNullOrEmpty(Param2))
                ActionTextBox1.Text = Param2;
            ComboBox1.Tools = Tools;
            ComboBox1.SetSelectedVariableName(Param3);
        }

        // Evénement du clic de bouton OK
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // Only the two pickers are checked here. An empty index is accepted because it is
            // replaced by "0" below.
            if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }


            Param1 = ControlsComboBox1.GetSelectedControl();
            if (string.IsNullOrEmpty(ActionTextBox1.Text))
                Param2 = "0";
            else
                Param2 = ActionTextBox1.Text;

            Param3 = ComboBox1.GetSelectedVariableName();


            // DialogResult is set before Close so that the caller's ShowDialog returns OK.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;

            this.Close();
        }

        // Evénement de clic de bouton annulé
        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        // Evénement du clic de rafréchissement du coder VB
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            // This is the same check as on OK, so code is only generated when both a control and a
            // variable are chosen.
            if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }


            CodeExpression expression;
            StringWriter strWrite = new StringWriter();
            // A name starting with "Me." is a member of the current form: the three-character
            // prefix is cut off and re-added. Any other name is prefixed with "Variables.". For
            // example, "Me.ListView1" with index text i gives Me.ListView1.Items(i after
            // TransformKeyVariables).
            if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
                expression = new CodeSnippetExpression("Me." + ControlsComboBox1.GetSelectedControl().Substring(3) + ".Items(" + Tools.TransformKeyVariables(ActionTextBox1.Text, false, false) + ")");
            else
                expression = new CodeSnippetExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Items(" + Tools.TransformKeyVariables(ActionTextBox1.Text, false, false) + ")");
            // The snippet becomes the right side of an assignment to the chosen variable, and the
            // VB CodeDom provider renders it as text for the editor.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), expression), strWrite, new CodeGeneratorOptions());
            strWrite.Close();
            {
                CodeEditor_Text = strWrite.ToString();
            }
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the statements of the first member of the first type in the first namespace
                // are read, and that member is cast to CodeMemberMethod.
                foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements) // Supported only by Visual Basic
                {
                    // Check if is a good statement
                    if (statement is CodeAssignStatement && ((CodeAssignStatement)statement).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)statement).Right is CodeMethodInvokeExpression)
                    {
                        // Set the variable name
                        ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)statement).Left).VariableName);
                        CodeMethodInvokeExpression myExp = (CodeMethodInvokeExpression)((CodeAssignStatement)statement).Right;
                        // The expected shape is a call to Items on a property reference, as in
                        // Me.ListView1.Items(0), where PropertyName holds the control name.
                        if (string.Compare(myExp.Method.MethodName, "Items") == 0 && myExp.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            // The "Me." form is tried first. If SetSelectedControl returns false,
                            // the bare name is tried instead.
                            if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)myExp.Method.TargetObject).PropertyName)) // Supported only by Visual Basic
                                ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)myExp.Method.TargetObject).PropertyName);
                            // Only a literal index is copied back. An index given as an expression
                            // leaves the text box unchanged.
                            if (myExp.Parameters.Count > 0 && myExp.Parameters[0] is CodePrimitiveExpression)
                            {
                                // Set the action text value
                                ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)myExp.Parameters[0]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
