/*
 * Edits the message of the wait-for-key console action in a dialog and converts it to and from
 * Visual Basic code. Load fills ActionTextBox1 from Param1, OK writes the text back and closes
 * with OK, and Cancel closes without touching Param1. The refresh button writes VB code for the
 * current text into CodeEditor_Text, and the parse button reads a parsed code unit back into the
 * text box.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Attendre_Appui_Touche_Continuer_Console_Form : ActionForm
    {
        // Param1 : le message écrit avant d'attendre une touche ; vide, l'action attend sans rien écrire

        public Attendre_Appui_Touche_Continuer_Console_Form()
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
            // These strings come from the shared Variables.RM, so they depend on the resource set
            // last assigned there.
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            // Tools is handed to the text box before its text is set; a null Param1 shows as
            // empty.
            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox1.Text = this.Param1 ?? "";
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            this.Param1 = this.ActionTextBox1.Text;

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
            // Le même code que l'action : System.Console.WriteLine(message) : System.Console.ReadKey(False)
            CodeExpression code;
            // Empty text gives a plain call that VB writes as System.Console.ReadKey(False).
            // Otherwise the text, after TransformKeyVariables, is pasted unchanged into a snippet.
            // The two calls are joined by ':' so that they sit on one VB line.
            if (string.IsNullOrEmpty(this.ActionTextBox1.Text))
                code = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("System.Console"), "ReadKey", new CodeSnippetExpression("False"));
            else
                code = new CodeSnippetExpression("System.Console.WriteLine(" + this.Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true) + ") : System.Console.ReadKey(False)");
            StringWriter writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(code, writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        /// <summary>
        /// Relit System.Console.ReadKey et le message de System.Console.WriteLine qui le précède,
        /// quand c'est un texte écrit tel quel.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender == null || sender.Namespaces.Count == 0) return;
            string message = "";
            // Only the first member of the first type in the first namespace is read, and it is
            // cast to a method.
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                CodeMethodInvokeExpression call = statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression as CodeMethodInvokeExpression : null;
                if (call == null) continue;
                // Calls are matched by method name alone, whatever object they are called on. A
                // WriteLine whose single argument is not a literal leaves the remembered message
                // unchanged.
                if (call.Method.MethodName == "WriteLine" && call.Parameters.Count == 1 && call.Parameters[0] is CodePrimitiveExpression)
                    message = Conversions.ToString(((CodePrimitiveExpression)call.Parameters[0]).Value);
                // Each ReadKey takes the message seen since the previous ReadKey. So
                // WriteLine("Suite") followed by ReadKey gives Suite, a lone ReadKey gives an
                // empty box, and with several ReadKey calls the last one wins.
                if (call.Method.MethodName == "ReadKey")
                {
                    this.ActionTextBox1.Text = message;
                    message = "";
                }
            }
        }
    }
}
