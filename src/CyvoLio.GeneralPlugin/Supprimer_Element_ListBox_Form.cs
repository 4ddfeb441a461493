/*
 * Lets the user pick a list control and an index, and builds the call that removes the item at
 * that index. Load fills the combo box and the text box from Param1 and Param2. OK checks both
 * fields with FormulaireComplet and then writes them back. Refresh turns the fields into a VB line
 * in the code editor, and Parse reads such a line back into the fields. OK and Refresh both stop
 * on an incomplete form, so no half-filled setting is stored or shown.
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
    /// Settings dialog for removing an item from a list by its position: Param1 is the list,
    /// Param2 the index. Supprimer_Element_ListView_Form is the same dialog over list views: each
    /// reads its texts and the list types it offers from its own resources.
    /// </summary>
    public class Supprimer_Element_ListBox_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        /// <summary>
        /// Offers the controls of the kinds in ControlsTypesToShow, which comes from resources. Its
        /// selection is stored as Param1, and a control of the current window is named with a
        /// leading "Me.".
        /// </summary>
        internal virtual ControlsComboBox ControlsComboBox1 { get; set; }
        internal virtual Label Label2 { get; set; }
        internal virtual ActionTextBox ActionTextBox1 { get; set; }

        public Supprimer_Element_ListBox_Form()
        {
            this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;

            this.InitializeComponent();
        }

        /// <summary>
        /// The resource manager is built from the runtime type, so the list view subclass loads its
        /// own texts, layout and ControlsTypesToShow, and gets its own class name as Name. Its
        /// constructor runs after this one and then replaces the icon set here.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(GetType());
            this.Label1 = new Label();
            this.ControlsComboBox1 = new ControlsComboBox();
            this.Label2 = new Label();
            this.ActionTextBox1 = new ActionTextBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.supprimer_item_listbox;
            this.Name = GetType().Name;
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ControlsComboBox1.Tools = this.Tools;
            // The combo box is given Tools before it reloads its controls, and it is filled before
            // Param1 is selected in it.
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);

            // A new action removes the first item.
            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox1.Text = "0";
            // Param2 is null only for an action that was never saved. A saved index replaces the
            // default "0".
            if (this.Param2 != null) this.ActionTextBox1.Text = this.Param2;
        }

        /// <summary>The list and the index are required.</summary>
        private bool FormulaireComplet()
        {
            // Only emptiness is checked. The index may be any text, such as a key variable, which
            // Refresh passes through TransformKeyVariables.
            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return false;
            }
            return true;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            // Params are written only after validation, so Cancel or an incomplete form leaves the
            // stored values as they were.
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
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
        /// The call the two actions' GetVBCode build: a list of the current window through Me, any
        /// other through the Variables module.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            string f_List = this.ControlsComboBox1.GetSelectedControl();
            // A selection of "Me.ListBox1" gives "Me.ListBox1.Items.RemoveAt(…)", while "ListBox1"
            // gives "Variables.ListBox1.Items.RemoveAt(…)".
            CodeSnippetExpression f_Code = new CodeSnippetExpression((f_List.StartsWith("Me.") ? f_List : "Variables." + f_List) + ".Items.RemoveAt(" + Tools.TransformKeyVariables(this.ActionTextBox1.Text, false, false) + ")");

            StringWriter f_Writer = new StringWriter();
            // The VB generator writes a snippet expression out as its text, so the editor shows
            // the line exactly as it was built.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Code, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>Reads back "Me.List.Items.RemoveAt(index)" (or Variables.List...): the list and a literal index.</summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                // Only the first member of the first type of the first namespace is read, and it
                // is cast to a method. Each of its statements is tested, and when several match,
                // the last one sets the fields.
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        CodePropertyReferenceExpression f_Items = f_Call.Method.TargetObject as CodePropertyReferenceExpression;
                        // The accepted shape is X.Items.RemoveAt(one argument), where X is itself
                        // a property reference.
                        if (f_Call.Method.MethodName == "RemoveAt" && f_Call.Parameters.Count == 1 && f_Items != null && f_Items.TargetObject is CodePropertyReferenceExpression)
                        {
                            CodePropertyReferenceExpression f_List = (CodePropertyReferenceExpression)f_Items.TargetObject;
                            // A target of Me gives back "Me.ListBox1". Any other target, such as
                            // Variables, is dropped and leaves the bare "ListBox1".
                            this.ControlsComboBox1.SetSelectedControl((f_List.TargetObject is CodeThisReferenceExpression ? "Me." : "") + f_List.PropertyName);
                            // Only a literal index is read back. An expression index leaves the
                            // text box with its current text.
                            if (f_Call.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
