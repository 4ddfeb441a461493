/*
 * Edits a take-part-of-a-text action and converts it to and from a VB assignment of the form
 * variable = CStr(text).SubString(start[, length]). FormulaireComplet is the shared test used by
 * both OK and the refresh button, so neither writes anything while the variable, the text or the
 * start is missing. Load fills the controls from the saved Params, OK writes them back, refresh
 * generates the assignment into the code editor, and parse reads such an assignment back into the
 * controls.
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
    /// Settings dialog for taking part of a text: Param1 is the variable that gets it, Param2 the
    /// text, Param3 the start index and Param4 the length (empty: up to the end).
    /// </summary>
    public class Sous_Chaine_Texte_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        internal virtual VariablesComboBox Boutons_ComboBox { get; set; }
        internal virtual Label Label2 { get; set; }
        internal virtual ActionTextBox ActionTextBox1 { get; set; }
        internal virtual Label Label3 { get; set; }
        internal virtual ActionTextBox ActionTextBox2 { get; set; }
        internal virtual Label Label4 { get; set; }
        internal virtual ActionTextBox ActionTextBox3 { get; set; }

        public Sous_Chaine_Texte_Form()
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Sous_Chaine_Texte_Form));
            this.Label1 = new Label();
            this.Boutons_ComboBox = new VariablesComboBox();
            this.Label2 = new Label();
            this.ActionTextBox1 = new ActionTextBox();
            this.Label3 = new Label();
            this.ActionTextBox2 = new ActionTextBox();
            this.Label4 = new Label();
            this.ActionTextBox3 = new ActionTextBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.ActionTextBox3);
            this.Controls_Panel.Controls.Add(this.Label4);
            this.Controls_Panel.Controls.Add(this.ActionTextBox2);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
            this.Boutons_ComboBox.Name = "Boutons_ComboBox";
            this.Boutons_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            resources.ApplyResources(this.ActionTextBox2, "ActionTextBox2");
            this.ActionTextBox2.Name = "ActionTextBox2";
            resources.ApplyResources(this.Label4, "Label4");
            this.Label4.Name = "Label4";
            resources.ApplyResources(this.ActionTextBox3, "ActionTextBox3");
            this.ActionTextBox3.Name = "ActionTextBox3";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.text_split;
            this.Name = "Sous_Chaine_Texte_Form";
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.Boutons_ComboBox.Tools = this.Tools;
            // Param1 is passed to the combo box, which InitializeComponent set to show
            // VariableType.Variables.
            this.Boutons_ComboBox.SetSelectedVariableName(this.Param1);
            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox2.Tools = this.Tools;
            this.ActionTextBox3.Tools = this.Tools;

            // A new action starts at the first character.
            this.ActionTextBox2.Text = "0";
            // These tests are for null, not empty. An action saved with an empty start therefore
            // clears the "0" default, and an empty length stays empty.
            if (this.Param2 != null) this.ActionTextBox1.Text = this.Param2;
            if (this.Param3 != null) this.ActionTextBox2.Text = this.Param3;
            if (this.Param4 != null) this.ActionTextBox3.Text = this.Param4;
        }

        /// <summary>The variable, the text and the start are required; the length may stay empty.</summary>
        private bool FormulaireComplet()
        {
            if (string.IsNullOrEmpty(this.Boutons_ComboBox.GetSelectedVariableName()) || string.IsNullOrEmpty(this.ActionTextBox1.Text) || string.IsNullOrEmpty(this.ActionTextBox2.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return false;
            }
            return true;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            // Param4 is stored even when it is empty; an empty length means the generated call
            // gets no second argument.
            this.Param1 = this.Boutons_ComboBox.GetSelectedVariableName();
            this.Param2 = this.ActionTextBox1.Text;
            this.Param3 = this.ActionTextBox2.Text;
            this.Param4 = this.ActionTextBox3.Text;

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>The assignment Sous_Chaine_Texte.GetVBCode builds, with or without the length.</summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            // Start and length go through TransformKeyVariables with both flags false, while the
            // text uses both true. For a start S and a length L the argument list becomes "S, L";
            // with an empty length it is just "S", and SubString then takes the rest of the text.
            string f_Arguments = Tools.TransformKeyVariables(this.ActionTextBox2.Text, false, false);
            if (this.ActionTextBox3.Text != "")
            {
                f_Arguments += ", " + Tools.TransformKeyVariables(this.ActionTextBox3.Text, false, false);
            }
            // The right side is a raw snippet, so the statement reads variable =
            // CStr(text).SubString(arguments). CStr converts the text to a String before SubString
            // is called on it.
            CodeAssignStatement f_Code = new CodeAssignStatement(new CodeVariableReferenceExpression(this.Boutons_ComboBox.GetSelectedVariableName()), new CodeSnippetExpression("CStr(" + Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true) + ").SubString(" + f_Arguments + ")"));

            StringWriter f_Writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(f_Code, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>
        /// Reads back "variable = CStr(text).SubString(start[, length])": the variable, the text
        /// (its keys given back by ReverseKeyVariable) and the literal start and length.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the first member of the first type in the first namespace is scanned, and a
                // unit with no namespace leaves every control unchanged.
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    CodeAssignStatement f_Assign = f_statement as CodeAssignStatement;
                    // Only an assignment to a plain variable whose right side is a method call is
                    // considered; every other statement is skipped.
                    if (f_Assign != null && f_Assign.Left is CodeVariableReferenceExpression && f_Assign.Right is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)f_Assign.Right;
                        // The name comparison ignores case, so Substring and SubString both match.
                        // A call with no arguments is skipped.
                        if (string.Compare(f_Call.Method.MethodName, "SubString", true) == 0 && f_Call.Parameters.Count > 0)
                        {
                            this.Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)f_Assign.Left).VariableName);
                            CodeSnippetExpression f_Text = f_Call.Method.TargetObject as CodeSnippetExpression;
                            // The text comes back only while the call's target is still the
                            // CStr(...) snippet. Removing the five characters of "CStr(" and the
                            // final ")" leaves the inner text: for example, "CStr(x)" has length
                            // 7, and Substring(5, 1) gives "x".
                            if (f_Text != null && f_Text.Value.StartsWith("CStr(") && f_Text.Value.EndsWith(")"))
                            {
                                this.ActionTextBox1.Text = Tools.ReverseKeyVariable(f_Text.Value.Substring(5, f_Text.Value.Length - 6));
                            }
                            if (f_Call.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.ActionTextBox2.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                            }
                            // A single argument means there is no length, so the length box is
                            // emptied. A non-literal second argument leaves the box as it was.
                            if (f_Call.Parameters.Count == 1)
                            {
                                this.ActionTextBox3.Text = "";
                            }
                            else if (f_Call.Parameters[1] is CodePrimitiveExpression)
                            {
                                this.ActionTextBox3.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[1]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
