/*
 * Edits a folder-deletion action and converts it to and from a VB DeleteDirectory call with a
 * UIOption argument and a RecycleOption argument. The two check boxes stand for the two options
 * and are stored in Param2 and Param3 as Boolean text. Load shows a sample folder and the
 * defaults, then the saved values. OK requires only the folder, refresh writes the call into the
 * code editor, and parse reads the folder and the two option names back.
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
    /// Settings dialog for deleting a folder: Param1 is the folder, Param2 "True" to show every
    /// dialog of the deletion (else only the error dialogs), Param3 "True" to send it to the
    /// recycle bin (else to delete it for good).
    /// </summary>
    public class Supprimer_Dossier_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        internal virtual ActionTextBox Texte_Message_ActionTextBox { get; set; }
        internal virtual CheckBox CheckBox1 { get; set; }
        internal virtual CheckBox CheckBox2 { get; set; }

        public Supprimer_Dossier_Form()
        {
            this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;

            this.InitializeComponent();
        }

        /// <summary>
        /// Besides building the controls, this checks CheckBox2 while CheckBox1 starts cleared, so
        /// a new action sends the folder to the recycle bin and shows only error dialogs.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Supprimer_Dossier_Form));
            this.Label1 = new Label();
            this.Texte_Message_ActionTextBox = new ActionTextBox();
            this.CheckBox1 = new CheckBox();
            this.CheckBox2 = new CheckBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.CheckBox2);
            this.Controls_Panel.Controls.Add(this.CheckBox1);
            this.Controls_Panel.Controls.Add(this.Texte_Message_ActionTextBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            resources.ApplyResources(this.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox");
            this.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox";
            resources.ApplyResources(this.CheckBox1, "CheckBox1");
            this.CheckBox1.Name = "CheckBox1";
            resources.ApplyResources(this.CheckBox2, "CheckBox2");
            this.CheckBox2.Checked = true;
            this.CheckBox2.Name = "CheckBox2";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.Supprimer_Dossier;
            this.Name = "Supprimer_Dossier_Form";
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// A sample path first; the saved Params replace it and the two options when the action
        /// has them.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.Texte_Message_ActionTextBox.Tools = this.Tools;
            this.Texte_Message_ActionTextBox.Text = @"%(APPLICATION=APPLICATION_PATH)%\Un dossier\Dossier à supprimer";

            // Only non-empty saved values replace the sample and the defaults.
            // Conversions.ToBoolean reads back the "True" or "False" text that OK writes.
            if (!string.IsNullOrEmpty(this.Param1)) this.Texte_Message_ActionTextBox.Text = this.Param1;
            if (!string.IsNullOrEmpty(this.Param2)) this.CheckBox1.Checked = Conversions.ToBoolean(this.Param2);
            if (!string.IsNullOrEmpty(this.Param3)) this.CheckBox2.Checked = Conversions.ToBoolean(this.Param3);
        }

        /// <summary>The folder is required; the dialog stays open while it is empty.</summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // Only the folder is tested, because the check boxes always hold a value for Param2
            // and Param3.
            if (string.IsNullOrEmpty(this.Texte_Message_ActionTextBox.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            this.Param1 = this.Texte_Message_ActionTextBox.Text;
            // Both options are written on every OK that passes the folder test, even when they
            // were never changed.
            this.Param2 = Conversions.ToString(this.CheckBox1.Checked);
            this.Param3 = Conversions.ToString(this.CheckBox2.Checked);

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The call Supprimer_Dossier.GetVBCode builds: a class project reaches the file system
        /// through "_computer", any other project through My.Computer.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.Texte_Message_ActionTextBox.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
                return;
            }

            // A class project reaches the file system through "_computer.FileSystem", and any
            // other project through "My.Computer.FileSystem".
            string f_FileSystem = Tools.GetCurrentProjectType() == Projet.Types.Class ? "_computer.FileSystem" : "My.Computer.FileSystem";
            // Each check box picks a fully qualified enum member written as a snippet. A checked
            // CheckBox1 gives UIOption.AllDialogs and a cleared one OnlyErrorDialogs. A checked
            // CheckBox2 gives RecycleOption.SendToRecycleBin and a cleared one DeletePermanently.
            string f_Dialogs = this.CheckBox1.Checked ? "Microsoft.VisualBasic.FileIO.UIOption.AllDialogs" : "Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs";
            string f_Recycle = this.CheckBox2.Checked ? "Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin" : "Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently";
            // The three arguments are the folder, the dialog option and the recycle option, in
            // that order, which is the order the parser reads them back by position.
            CodeMethodInvokeExpression f_Call = new CodeMethodInvokeExpression(new CodeTypeReferenceExpression(f_FileSystem), "DeleteDirectory", new CodeSnippetExpression(Tools.TransformKeyVariables(this.Texte_Message_ActionTextBox.Text, true, true)), new CodeSnippetExpression(f_Dialogs), new CodeSnippetExpression(f_Recycle));

            StringWriter f_Writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Call, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>Reads back a DeleteDirectory call: a literal folder and the two options.</summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        // Only a DeleteDirectory call with exactly three arguments is read; any
                        // other is skipped. Among several matches, the last one wins.
                        if (f_Call.Method.MethodName == "DeleteDirectory" && f_Call.Parameters.Count == 3)
                        {
                            if (f_Call.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                            }
                            // The options are recognised by the member name of a property
                            // reference. "AllDialogs" checks CheckBox1, and any other name, such
                            // as OnlyErrorDialogs, clears it. An argument of another shape leaves
                            // the box as it is.
                            if (f_Call.Parameters[1] is CodePropertyReferenceExpression)
                            {
                                this.CheckBox1.Checked = ((CodePropertyReferenceExpression)f_Call.Parameters[1]).PropertyName == "AllDialogs";
                            }
                            if (f_Call.Parameters[2] is CodePropertyReferenceExpression)
                            {
                                // In the same way, "SendToRecycleBin" checks CheckBox2, and any
                                // other member name, such as DeletePermanently, clears it.
                                this.CheckBox2.Checked = ((CodePropertyReferenceExpression)f_Call.Parameters[2]).PropertyName == "SendToRecycleBin";
                            }
                        }
                    }
                }
            }
        }
    }
}
