/*
 * Handles the events of the rename-file dialog, which the constructor in the designer partial
 * subscribes before InitializeComponent runs. Load seeds the two ActionTextBoxes with the source
 * path (Param1) and new name (Param2), or with placeholder text when they are empty. OK checks
 * both boxes and copies them back into Param1/Param2. Refresh turns the boxes into a VB RenameFile
 * call in CodeEditor_Text, and Parse reads such a call back into the boxes.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    public partial class Renommer_Fichier_Form
    {

        private void FonctionForm_Load(object sender, EventArgs e)
        {

            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            // InitializeComponent leaves Tools null on both boxes, so the form's Tools instance is
            // handed to them here, once the form loads.
            this.Texte_Message_ActionTextBox.Tools = this.Tools;
            this.ActionTextBox1.Tools = this.Tools;

            // The placeholder path and name stay unless the matching Param holds text, so a new
            // action opens with example values.
            this.Texte_Message_ActionTextBox.Text = @"%(APPLICATION=APPLICATION_PATH)%\Un dossier\Fichier à renommer";
            this.ActionTextBox1.Text = "Nouveau nom";

            if (!string.IsNullOrEmpty(this.Param1))
            {
                this.Texte_Message_ActionTextBox.Text = this.Param1;
            }
            if (!string.IsNullOrEmpty(this.Param2))
            {
                this.ActionTextBox1.Text = this.Param2;
            }
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {

            // If either box is empty, a resource message is shown and the handler returns without
            // setting DialogResult or closing, and Param1/Param2 are left unchanged.
            if (string.IsNullOrEmpty(this.Texte_Message_ActionTextBox.Text) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            this.Param1 = this.Texte_Message_ActionTextBox.Text;
            this.Param2 = this.ActionTextBox1.Text;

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
            if (string.IsNullOrEmpty(Texte_Message_ActionTextBox.Text) || string.IsNullOrEmpty(ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            CodeMethodInvokeExpression f_CompilUnit;

            CodeDomProvider f_provider = CodeDomProvider.CreateProvider("VB");
            StringWriter f_Writer = new StringWriter();
            // Class projects call through "_computer.FileSystem", every other project type through
            // "My.Computer.FileSystem"; the arguments are the key-variable-transformed box texts,
            // inserted verbatim as snippets, e.g. "My.Computer.FileSystem.RenameFile(<path>,
            // <name>)".
            if (Tools.GetCurrentProjectType() == Projet.Types.Class)
            {
                f_CompilUnit = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("_computer.FileSystem"), "RenameFile", new CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, true, true)), new CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, true, true)));
                f_provider.GenerateCodeFromExpression(f_CompilUnit, f_Writer, new CodeGeneratorOptions());
            }
            else
            {
                f_CompilUnit = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("My.Computer.FileSystem"), "RenameFile", new CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, true, true)), new CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, true, true)));
                f_provider.GenerateCodeFromExpression(f_CompilUnit, f_Writer, new CodeGeneratorOptions());
            }
            f_Writer.Close();
            // The writer holds one generated VB expression, which replaces the editor text.
            CodeEditor_Text = f_Writer.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // Only the statements of the first member of the first type in the first namespace are
            // read, and that member must be a CodeMemberMethod.
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_MethodInvok = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        // A RenameFile call on a type reference needs at least two arguments, and
                        // only plain literal arguments are copied back; any other expression
                        // leaves its box unchanged.
                        if (f_MethodInvok.Method.MethodName == "RenameFile" && f_MethodInvok.Method.TargetObject is CodeTypeReferenceExpression)
                        {
                            if (f_MethodInvok.Parameters[0] is CodePrimitiveExpression)
                            {
                                Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression)f_MethodInvok.Parameters[0]).Value);
                            }
                            if (f_MethodInvok.Parameters[1] is CodePrimitiveExpression)
                            {
                                ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)f_MethodInvok.Parameters[1]).Value);
                            }
                        }
                    }
                }
            }
        }

    }
}
