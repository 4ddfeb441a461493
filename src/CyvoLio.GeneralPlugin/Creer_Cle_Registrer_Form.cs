/*
 * Edits an action that creates a registry subkey. Param1 is the key path and Param2 is the hive
 * name, chosen from the fixed list the designer puts in ComboBox1. Load, OK and Cancel move values
 * between the parameters and the controls, with Incomplet guarding both OK and Refresh. Refresh
 * emits a VB CreateSubKey call on the chosen hive. Parse reads such a call back, recovering the
 * hive and, when the argument is a literal, the key text.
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
    public partial class Creer_Cle_Registrer_Form : ActionForm
    {
        // Param1 : le chemin de la clé à créer, Param2 : la racine du registre (CurrentUser, LocalMachine...)

        public Creer_Cle_Registrer_Form()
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
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            // Param2 must equal one of the designer's hive names exactly to show a selection;
            // otherwise nothing is selected and Incomplet reports the form as incomplete.
            this.ComboBox1.SelectedItem = this.Param2;
            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox1.Text = this.Param1 ?? "";
        }

        private bool Incomplet()
        {
            // Requires a chosen hive and non-empty key text before OK or Refresh go any further.
            if (this.ComboBox1.SelectedItem == null || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return true;
            }
            return false;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            this.Param1 = this.ActionTextBox1.Text;
            // The selected item is one of the designer's hive strings, so Param2 always stores a
            // name from that list.
            this.Param2 = Conversions.ToString(this.ComboBox1.SelectedItem);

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

            // Le même code que l'action : My.Computer.Registry.Racine.CreateSubKey(clé), par _computer dans un projet de classes
            string registry = this.Tools.GetCurrentProjectType() == CyvoLio.SZVB.Projet.Projet.Types.Class ? "_computer.Registry." : "My.Computer.Registry.";
            // The registry prefix is "_computer.Registry." in class projects and
            // "My.Computer.Registry." in every other project type.
            StringWriter writer = new StringWriter();
            // The key text passes through Tools.TransformKeyVariables and is inserted as a
            // snippet, so it appears in the output as returned rather than quoted by the
            // generator. Example: LocalMachine in a non-class project gives
            // `My.Computer.Registry.LocalMachine.CreateSubKey(<transformed key>)`.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(new CodeMethodInvokeExpression(new CodeTypeReferenceExpression(registry + this.ComboBox1.SelectedItem), "CreateSubKey", new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true))), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        // Relit ....Registry.Racine.CreateSubKey(clé) : la racine, et la clé quand c'est un texte écrit tel quel
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender == null || sender.Namespaces.Count == 0) return;
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                // Only expression statements whose expression is a CreateSubKey call with one
                // argument, made on a type-reference target, are used. Each match overwrites the
                // controls, so the last one wins.
                CodeMethodInvokeExpression call = statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression as CodeMethodInvokeExpression : null;
                if (call == null || call.Method.MethodName != "CreateSubKey" || !(call.Method.TargetObject is CodeTypeReferenceExpression) || call.Parameters.Count != 1)
                    continue;

                // The hive is the last dotted segment of the target. For example,
                // "My.Computer.Registry.CurrentUser" gives "CurrentUser". With no dot, LastIndexOf
                // returns -1 and the whole name is kept.
                string hive = ((CodeTypeReferenceExpression)call.Method.TargetObject).Type.BaseType;
                this.ComboBox1.SelectedItem = hive.Substring(hive.LastIndexOf('.') + 1);
                // The key is copied back only when the argument is a literal. For variables or
                // other expressions, the text box keeps its current text.
                if (call.Parameters[0] is CodePrimitiveExpression)
                    this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)call.Parameters[0]).Value);
            }
        }
    }
}
