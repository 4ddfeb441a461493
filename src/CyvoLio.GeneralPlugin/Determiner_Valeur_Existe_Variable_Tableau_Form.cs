/*
 * Edits an action that tests whether an array contains a value and stores the result in a
 * variable. Param1 is the array, Param3 the searched value as VB code, and Param5 the receiving
 * variable; Param2 and Param4 are never read or written here. ComboBox1 lists Array variables and
 * ComboBox2 lists ordinary variables. Refresh emits a VB assignment of a Contains call on the
 * array. Parse reads such an assignment back and regenerates the argument's VB text.
 */
using System;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using Microsoft.VisualBasic;
using System.CodeDom;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{

[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public class Determiner_Valeur_Existe_Variable_Tableau_Form : ActionForm
{
    public Determiner_Valeur_Existe_Variable_Tableau_Form() : base()
    {

        // Cet appel est requis par le concepteur Windows Form.
        InitializeComponent();

        // Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
        OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
        OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
        OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
        Load += FonctionForm_Load;
    }

    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Determiner_Valeur_Existe_Variable_Tableau_Form));
        this.Label1 = new Label();
        this.ComboBox1 = new VariablesComboBox();
        this.Label2 = new Label();
        this.TextBox1 = new TextBox();
        this.Label3 = new Label();
        this.ComboBox2 = new VariablesComboBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Label1);
        this.Controls_Panel.Controls.Add(this.ComboBox1);
        this.Controls_Panel.Controls.Add(this.Label2);
        this.Controls_Panel.Controls.Add(this.TextBox1);
        this.Controls_Panel.Controls.Add(this.Label3);
        this.Controls_Panel.Controls.Add(this.ComboBox2);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        this.ComboBox1.CanSelectNoVariable = false;
        resources.ApplyResources(this.ComboBox1, "ComboBox1");
        this.ComboBox1.Name = "ComboBox1";
        this.ComboBox1.VariablesToShow = VariablesComboBox.VariableType.Array;
        resources.ApplyResources(this.Label2, "Label2");
        this.Label2.Name = "Label2";
        resources.ApplyResources(this.TextBox1, "TextBox1");
        this.TextBox1.Name = "TextBox1";
        resources.ApplyResources(this.Label3, "Label3");
        this.Label3.Name = "Label3";
        this.ComboBox2.CanSelectNoVariable = false;
        resources.ApplyResources(this.ComboBox2, "ComboBox2");
        this.ComboBox2.Name = "ComboBox2";
        this.ComboBox2.VariablesToShow = VariablesComboBox.VariableType.Variables;
        // 
        // Determiner_Valeur_Existe_Variable_Tableau_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.determiner_valeur_existe_variable_tableau;
        this.Name = "Determiner_Valeur_Existe_Variable_Tableau_Form";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual VariablesComboBox ComboBox1 { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual TextBox TextBox1 { get; set; }
    internal virtual Label Label3 { get; set; }
    internal virtual VariablesComboBox ComboBox2 { get; set; }

    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Param1 : le tableau, Param3 : la valeur cherchée (code VB), Param5 : la variable qui reçoit le résultat
    ComboBox1.Tools = this.Tools;
    ComboBox1.SetSelectedVariableName(this.Param1);
    // A null Param3 leaves the text box empty, because a TextBox shows null as an empty string.
    TextBox1.Text = this.Param3;
    ComboBox2.Tools = this.Tools;
    ComboBox2.SetSelectedVariableName(this.Param5);
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()) || string.IsNullOrEmpty(TextBox1.Text) || string.IsNullOrEmpty(ComboBox2.GetSelectedVariableName()))
            {
            // The array, the value text and the receiving variable are all required. If any is
            // empty, the warning is shown and the form stays open.
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = ComboBox1.GetSelectedVariableName();
        // Param3 holds the value exactly as typed. Refresh inserts it unquoted, so it must be
        // valid VB expression text.
        this.Param3 = TextBox1.Text;
        this.Param5 = ComboBox2.GetSelectedVariableName();
        this.DialogResult = System.Windows.Forms.DialogResult.OK;
        this.Close();
    }

    private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
    {
        // Fermeture du Form
        this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.Close();
    }

    private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
    {
    // Création du code à partir du Form
    var stat = new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox2.GetSelectedVariableName()), new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), "Contains"), new CodeSnippetExpression(TextBox1.Text)));
    // Générer le code source de l'instruction
    var sw = new System.IO.StringWriter();
    // Example: array "t", value `"abc"` and destination "b" give `b = t.Contains("abc")`. The
    // value is a snippet, so text such as `x + 1` is emitted as typed.
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(stat, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }

    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form : Variable = Tableau.Contains(valeur)
    if (sender != null && sender.Namespaces.Count > 0)
        {
        // The parsed code must be a method at the first member of the first type in the first
        // namespace, as the cast requires.
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            var Assign = Statement as CodeAssignStatement;
            var Contains = Assign == null ? null : Assign.Right as CodeMethodInvokeExpression;
            // Matches only `variable = variable.Contains(one argument)`. Each match overwrites the
            // controls, so the last one wins.
            if (Contains != null && Contains.Method.MethodName == "Contains" && Contains.Method.TargetObject is CodeVariableReferenceExpression && Contains.Parameters.Count == 1 && Assign.Left is CodeVariableReferenceExpression)
                {
                ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)Contains.Method.TargetObject).VariableName);
                var sw = new System.IO.StringWriter();
                // The argument is printed again by the VB generator rather than taken from the
                // original source. A string literal therefore comes back quoted, and spacing may
                // differ from what was written.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Contains.Parameters[0], sw, new CodeGeneratorOptions());
                TextBox1.Text = sw.ToString();
                ComboBox2.SetSelectedVariableName(((CodeVariableReferenceExpression)Assign.Left).VariableName);
                }
            }
        }
    }
}
}
