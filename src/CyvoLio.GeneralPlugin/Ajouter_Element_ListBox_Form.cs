/*
 * Edits an action that puts an element into a ListBox, either appended with Items.Add or inserted
 * with Items.Insert at a position. CheckBox1 chooses the mode: checked appends and disables the
 * position box, while unchecked inserts and requires a position. Load maps Param3 onto the check
 * box, and OK writes it back as "True" or "False" and clears Param4 when appending. The code
 * refresh builds the matching Add or Insert call, and the parser reads one back.
 */
#nullable disable
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin;

/// <summary>
/// Param1 : la liste (ListBox), Param2 : l'élément, Param3 : "True" pour l'ajouter à la fin
/// (Add), "False" pour l'insérer (Insert) à la position Param4.
/// </summary>
public partial class Ajouter_Element_ListBox_Form : ActionForm
{
    public Ajouter_Element_ListBox_Form()
    {
        this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
        this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
        this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
        this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
        this.Load += this.FonctionForm_Load;
        this.InitializeComponent();
        // Keeps the position box usable only in insert mode, whether the check box is changed by
        // the user, by Load or by the parser.
        this.CheckBox1.CheckedChanged += (sender, e) => this.ActionTextBox2.Enabled = !this.CheckBox1.Checked;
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
        this.ActionTextBox1.Text = this.Param2 ?? "";
        this.ActionTextBox2.Tools = this.Tools;
        this.ActionTextBox2.Text = this.Param4 ?? "";
        // Une nouvelle action ajoute l'élément à la fin de la liste
        this.CheckBox1.Checked = string.IsNullOrEmpty(this.Param3) || Conversions.ToBoolean(this.Param3);
        // Sets the position box state directly rather than relying on CheckedChanged, which fires
        // only when Checked actually changes.
        this.ActionTextBox2.Enabled = !this.CheckBox1.Checked;
    }

    private bool Incomplet()
    {
        // The position is required only when inserting; in append mode an empty position box is
        // accepted.
        if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ActionTextBox1.Text) || (!this.CheckBox1.Checked && string.IsNullOrEmpty(this.ActionTextBox2.Text)))
        {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            return true;
        }
        return false;
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        if (this.Incomplet()) return;

        this.Param1 = this.ControlsComboBox1.GetSelectedControl();
        this.Param2 = this.ActionTextBox1.Text;
        this.Param3 = this.CheckBox1.Checked.ToString();
        // Appending stores an empty position, so a value left over from an earlier insert is not
        // kept.
        this.Param4 = this.CheckBox1.Checked ? "" : this.ActionTextBox2.Text;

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

        // Le même code que l'action : X.Items.Add(élément) ou X.Items.Insert(position, élément)
        string control = this.ControlsComboBox1.GetSelectedControl();
        // For "Me.List1" the items are a field on Me named "List1.Items"; any other name, such as
        // "Form2.List1", becomes the type reference "Variables.Form2.List1.Items".
        CodeExpression items;
        if (control.StartsWith("Me."))
            items = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), control.Substring(3) + ".Items");
        else
            items = new CodeTypeReferenceExpression("Variables." + control + ".Items");
        CodeExpression item = new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.ActionTextBox1.Text, true, true));
        CodeMethodInvokeExpression call;
        if (this.CheckBox1.Checked)
            call = new CodeMethodInvokeExpression(items, "Add", item);
        else
            call = new CodeMethodInvokeExpression(items, "Insert", new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.ActionTextBox2.Text, false, false)), item);
        StringWriter writer = new StringWriter();
        CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(call, writer, new CodeGeneratorOptions());
        writer.Close();
        this.CodeEditor_Text = writer.ToString();
    }

    /// <summary>
    /// Relit X.Items.Add(élément) ou X.Items.Insert(position, élément) : la liste, et l'élément et
    /// la position quand ce sont des valeurs écrites telles quelles.
    /// </summary>
    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
        if (sender == null || sender.Namespaces.Count == 0) return;
        foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
        {
            CodeMethodInvokeExpression call = statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression as CodeMethodInvokeExpression : null;
            CodePropertyReferenceExpression items = call != null ? call.Method.TargetObject as CodePropertyReferenceExpression : null;
            // Add must have one argument and Insert two; any other count, method or target shape
            // is skipped, and the last matching statement fills the boxes.
            bool add = call != null && call.Method.MethodName == "Add" && call.Parameters.Count == 1;
            bool insert = call != null && call.Method.MethodName == "Insert" && call.Parameters.Count == 2;
            if (items == null || items.PropertyName != "Items" || !(items.TargetObject is CodePropertyReferenceExpression) || !(add || insert))
                continue;

            CodePropertyReferenceExpression list = (CodePropertyReferenceExpression)items.TargetObject;
            if (list.TargetObject is CodePropertyReferenceExpression)
                this.ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)list.TargetObject).PropertyName + "." + list.PropertyName);
            else
                this.ControlsComboBox1.SetSelectedControl("Me." + list.PropertyName);
            // When this changes the state, CheckedChanged enables or disables the position box to
            // fit the parsed call.
            this.CheckBox1.Checked = add;
            // The element is the last argument of both calls and is copied only when it is a
            // literal, so List1.Items.Add("x") shows x, while a variable leaves the box unchanged.
            if (call.Parameters[call.Parameters.Count - 1] is CodePrimitiveExpression)
                this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)call.Parameters[call.Parameters.Count - 1]).Value);
            // Likewise, Insert(2, "x") sets the position to 2, and a position that is not a
            // literal keeps the old text.
            if (insert && call.Parameters[0] is CodePrimitiveExpression)
                this.ActionTextBox2.Text = Conversions.ToString(((CodePrimitiveExpression)call.Parameters[0]).Value);
        }
    }
}
