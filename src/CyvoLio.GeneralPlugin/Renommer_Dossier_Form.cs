/*
 * Edits the two settings of a folder-rename action and turns them into, or reads them from, a VB
 * RenameDirectory call. Load fills the boxes with sample values, then with the saved Param1 and
 * Param2. OK checks both boxes and writes them back to the Params. The refresh button generates
 * the call into the code editor, and the parse button copies the literal arguments of such a call
 * back into the boxes. Every message comes through the shared Variables.RM.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Settings dialog for renaming a folder: Param1 is the folder, Param2 its new name.
    /// </summary>
    public class Renommer_Dossier_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        internal virtual ActionTextBox Texte_Message_ActionTextBox { get; set; }
        internal virtual Label Label2 { get; set; }
        internal virtual ActionTextBox ActionTextBox1 { get; set; }

        public Renommer_Dossier_Form()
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Renommer_Dossier_Form));
            this.Label1 = new Label();
            this.Texte_Message_ActionTextBox = new ActionTextBox();
            this.Label2 = new Label();
            this.ActionTextBox1 = new ActionTextBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Texte_Message_ActionTextBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            resources.ApplyResources(this.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox");
            this.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox";
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.Renommer_Fichier;
            this.Name = "Renommer_Dossier_Form";
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Sample paths first, replaced by the saved Param1/Param2 when the action has them.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // The strings come from the shared Variables.RM, so they belong to whichever resource
            // set was last assigned to it.
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.Texte_Message_ActionTextBox.Tools = this.Tools;
            this.ActionTextBox1.Tools = this.Tools;

            this.Texte_Message_ActionTextBox.Text = @"%(APPLICATION=APPLICATION_PATH)%\Un dossier\Dossier à renommer";
            this.ActionTextBox1.Text = "Nouveau nom";

            // Only a non-empty saved value replaces a sample, so an action saved with an empty
            // Param1 opens with the sample folder again.
            if (!string.IsNullOrEmpty(this.Param1))
            {
                this.Texte_Message_ActionTextBox.Text = this.Param1;
            }
            if (!string.IsNullOrEmpty(this.Param2))
            {
                this.ActionTextBox1.Text = this.Param2;
            }
        }

        /// <summary>Both fields are required; the dialog stays open while one is empty.</summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // This is the same test the refresh button makes: no Param is written unless both the
            // folder and the new name are set.
            if (string.IsNullOrEmpty(this.Texte_Message_ActionTextBox.Text) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            this.Param1 = this.Texte_Message_ActionTextBox.Text;
            this.Param2 = this.ActionTextBox1.Text;

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The call Renommer_Dossier.GetVBCode builds: a class project reaches the file system
        /// through "_computer", any other project through My.Computer.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.Texte_Message_ActionTextBox.Text) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            // Both boxes go through TransformKeyVariables and are placed in the call as raw
            // snippets, in the order folder then new name.
            string f_FileSystem = Tools.GetCurrentProjectType() == Projet.Types.Class ? "_computer.FileSystem" : "My.Computer.FileSystem";
            CodeMethodInvokeExpression f_Call = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression(f_FileSystem), "RenameDirectory", new CodeSnippetExpression(Tools.TransformKeyVariables(this.Texte_Message_ActionTextBox.Text, true, true)), new CodeSnippetExpression(Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true)));

            StringWriter f_Writer = new StringWriter();
            // The VB provider writes only the call expression, with no statement around it, and
            // that text replaces the code editor's content.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Call, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>
        /// Reads back the literal arguments of a RenameDirectory call; an argument built from a
        /// variable leaves its box as it is.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // Only the statements of the first member of the first type of the first namespace are
            // searched, and a unit with no namespace is ignored.
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        // A call with another name or with other than two arguments is skipped. If
                        // several calls match, the boxes keep the values of the last one.
                        if (f_Call.Method.MethodName == "RenameDirectory" && f_Call.Parameters.Count == 2)
                        {
                            if (f_Call.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                            }
                            if (f_Call.Parameters[1] is CodePrimitiveExpression)
                            {
                                this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[1]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
