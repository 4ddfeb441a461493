/*
 * Drives the dialog that configures the company-name action. On load it localizes the form and
 * preselects Param1 in the variable picker. OK and Refresh both refuse an empty variable choice.
 * Refresh writes a VB assignment of My.Application.Info.CompanyName into the code editor, and
 * Parse reads such an assignment back from a parsed compile unit to reselect its variable. Tools
 * must be set before Load runs, because the picker takes its variable list from it.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Societe_Projet_Form
    {
        /// <summary>
        /// Chargement du formulaire
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // initialisation de la classe resource
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.Boutons_ComboBox.Tools = this.Tools;
            // Tools is handed to the picker first, so it knows the project's variables before
            // Param1 is selected in it.
            this.Boutons_ComboBox.SetSelectedVariableName(this.Param1);
        }

        /// <summary>
        /// Changement des propriétés quand on clique sur le bouton OK : event OnOKButtonClicked
        /// </summary>

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // vérification que le formulaire est complet
            if (Operators.CompareString(this.Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                // CompareString treats a null name like an empty one, so having no selection also
                // lands here, and the form stays open.
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            // finalisation
            this.Param1 = this.Boutons_ComboBox.GetSelectedVariableName();
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            // finalisation
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (Operators.CompareString(this.Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            CodeAssignStatement Code;
            // on génère le nouveau code
            StringWriter SW = new StringWriter();
            // The snippet is emitted verbatim. For example, with variable X selected, the VB
            // provider writes an assignment of My.Application.Info.CompanyName to X, and that text
            // replaces the editor content.
            Code = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeSnippetExpression("My.Application.Info.CompanyName"));
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Code, SW, new CodeGeneratorOptions());
            SW.Close();
            CodeEditor_Text = SW.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            CodePropertyReferenceExpression Code;
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the first member of the first type in the first namespace is read. The unit
                // must contain at least one type, and that type's first member must be a method.
                foreach (CodeStatement S in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (S is CodeAssignStatement && ((CodeAssignStatement)S).Right is CodePropertyReferenceExpression)
                    {
                        Code = (CodePropertyReferenceExpression)((CodeAssignStatement)S).Right;
                        // Matches only a right-hand side that is the CompanyName property of a
                        // type reference whose base type is exactly My.Application.Info, compared
                        // case-sensitively.
                        if (Operators.CompareString(Code.PropertyName, "CompanyName", false) == 0 && Code.TargetObject is CodeTypeReferenceExpression && Operators.CompareString(((CodeTypeReferenceExpression)Code.TargetObject).Type.BaseType, "My.Application.Info", false) == 0)
                        {
                            if (((CodeAssignStatement)S).Left is CodeVariableReferenceExpression)
                            {
                                // Each matching statement reselects its variable, so when there
                                // are several matches the last one wins.
                                Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)S).Left).VariableName);
                            }
                        }
                    }
                }
            }
        }
    }
}
