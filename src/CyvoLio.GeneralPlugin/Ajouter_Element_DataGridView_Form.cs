/*
 * Edits an action that adds one row to a DataGridView. Param1 names the grid, and Param2 holds the
 * cell values joined by '█', shown one per line in a multiline box. Valeurs is the one conversion
 * from the box to that joined form, used both when storing on OK and when building the preview
 * code. Incomplet gates OK and the refresh. Parsing reads an X.Rows.Add(New String() {...})
 * statement back into the boxes without touching the parameters.
 */
using System;
using System.CodeDom;
using System.Collections.Generic;
using System.CodeDom.Compiler;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Element_DataGridView_Form : ActionForm
    {
        // Param1 : le tableau (DataGridView), Param2 : les valeurs de la ligne, séparées par '█' (une par ligne dans la zone de texte)

        public Ajouter_Element_DataGridView_Form()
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

            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            this.ActionTextBox1.Tools = this.Tools;
            // Turns a stored "a█b" into the two lines a and b; a null Param2 gives an empty box.
            this.ActionTextBox1.Text = (this.Param2 ?? "").Replace("█", Environment.NewLine);
        }

        private bool Incomplet()
        {
            // Only the whole box is checked for emptiness, so blank lines inside it still become
            // empty values.
            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return true;
            }
            return false;
        }

        // Les valeurs de la zone de texte, une par ligne, jointes par '█' comme l'action les lit
        private string Valeurs()
        {
            // Example: "a\r\nb\r\n" becomes "a\nb\n", splits into a, b and an empty last item, and
            // joins to "a█b█"; normalizing \r\n first keeps stray \r characters out of the values.
            return string.Join("█", this.ActionTextBox1.Text.Replace("\r\n", "\n").Split('\n'));
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.Valeurs();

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

            // Le même code que l'action : X.Rows.Add(New String() {valeur1,valeur2})
            string values = "";
            // Each value is transformed on its own and then comma-joined. For Me.Grid1 with values
            // transformed to A and B, the text is Me.Grid1.Rows.Add(New String() {A,B}); a name
            // without "Me." gets a "Variables." prefix.
            foreach (string value in this.Valeurs().Split('█'))
            {
                values += this.Tools.TransformKeyVariables(value, true, true) + ",";
            }
            string control = this.ControlsComboBox1.GetSelectedControl();
            string grid = control.StartsWith("Me.") ? "Me." + control.Substring(3) : "Variables." + control;
            StringWriter writer = new StringWriter();
            // The whole statement is a single snippet, so the generator writes it out unchanged.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(new CodeSnippetExpression(grid + ".Rows.Add(New String() {" + values.TrimEnd(',') + "})"), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        /// <summary>
        /// Relit X.Rows.Add(New String() {...}) : le tableau, puis chaque valeur du tableau de
        /// textes, ramenée à ce que l'utilisateur a écrit.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender == null || sender.Namespaces.Count == 0) return;
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                CodeMethodInvokeExpression add = statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression as CodeMethodInvokeExpression : null;
                CodePropertyReferenceExpression rows = add != null ? add.Method.TargetObject as CodePropertyReferenceExpression : null;
                // Reads only X.Rows.Add where X is a property reference and the single argument
                // came back as a code snippet; other statements are skipped, and the last match
                // wins.
                if (rows == null || add.Method.MethodName != "Add" || rows.PropertyName != "Rows" || !(rows.TargetObject is CodePropertyReferenceExpression) || add.Parameters.Count != 1 || !(add.Parameters[0] is CodeSnippetExpression))
                    continue;

                CodePropertyReferenceExpression grid = (CodePropertyReferenceExpression)rows.TargetObject;
                if (grid.TargetObject is CodePropertyReferenceExpression)
                    this.ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)grid.TargetObject).PropertyName + "." + grid.PropertyName);
                else
                    this.ControlsComboBox1.SetSelectedControl("Me." + grid.PropertyName);

                // Les éléments entre accolades, séparés par les virgules qui ne sont pas dans un texte
                string array = ((CodeSnippetExpression)add.Parameters[0]).Value;
                // Takes the text between the first '{' and the last '}'. With no '{', start is 0;
                // with no '}', the length is clamped to 0, which gives no values and clears the
                // box.
                int start = array.IndexOf('{') + 1;
                List<string> values = new List<string>();
                // Each match is a run of quoted strings (with "" escapes) or of characters other
                // than comma and quote. So {"a,b", x} yields "a,b" and x instead of splitting
                // inside the quotes, and Trim drops the space after each comma.
                foreach (Match value in Regex.Matches(array.Substring(start, Math.Max(array.LastIndexOf('}') - start, 0)), "(\"(?:[^\"]|\"\")*\"|[^,\"])+"))
                {
                    values.Add(this.Tools.ReverseKeyVariable(value.Value.Trim()));
                }
                this.ActionTextBox1.Text = string.Join(Environment.NewLine, values);
            }
        }
    }
}
