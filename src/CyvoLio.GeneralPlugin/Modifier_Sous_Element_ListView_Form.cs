/*
 * Dialog for the action that sets the text of one sub-item of a list item held in a project
 * variable. Load hands Tools to the variable combo and to both text boxes before filling them. The
 * refresh handler writes the same SubItems(n).Text assignment that the action's GetVBCode
 * produces, and the parse handler reads that shape back into the controls. OK requires a variable
 * and an index but accepts empty text.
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
public class Modifier_Sous_Element_ListView_Form : ActionForm
{
    public Modifier_Sous_Element_ListView_Form() : base()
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
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Modifier_Sous_Element_ListView_Form));
        this.Label1 = new Label();
        this.Boutons_ComboBox = new VariablesComboBox();
        this.Label2 = new Label();
        this.ActionTextBox2 = new ActionTextBox();
        this.Label3 = new Label();
        this.ActionTextBox1 = new ActionTextBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Label1);
        this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
        this.Controls_Panel.Controls.Add(this.Label2);
        this.Controls_Panel.Controls.Add(this.ActionTextBox2);
        this.Controls_Panel.Controls.Add(this.Label3);
        this.Controls_Panel.Controls.Add(this.ActionTextBox1);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        this.Boutons_ComboBox.CanSelectNoVariable = false;
        resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
        this.Boutons_ComboBox.Name = "Boutons_ComboBox";
        this.Boutons_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
        resources.ApplyResources(this.Label2, "Label2");
        this.Label2.Name = "Label2";
        resources.ApplyResources(this.ActionTextBox2, "ActionTextBox2");
        this.ActionTextBox2.Name = "ActionTextBox2";
        resources.ApplyResources(this.Label3, "Label3");
        this.Label3.Name = "Label3";
        resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
        this.ActionTextBox1.Name = "ActionTextBox1";
        // 
        // Modifier_Sous_Element_ListView_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.modifier_item_listview;
        this.Name = "Modifier_Sous_Element_ListView_Form";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual VariablesComboBox Boutons_ComboBox { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual ActionTextBox ActionTextBox2 { get; set; }
    internal virtual Label Label3 { get; set; }
    internal virtual ActionTextBox ActionTextBox1 { get; set; }

    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Param1 : l'élément de la liste (variable), Param3 : le numéro du sous-élément, Param2 : le texte
    Boutons_ComboBox.Tools = this.Tools;
    // Each control receives Tools just before its value is set, in the same order for all three.
    Boutons_ComboBox.SetSelectedVariableName(this.Param1);
    ActionTextBox2.Tools = this.Tools;
    ActionTextBox2.Text = this.Param3;
    ActionTextBox1.Tools = this.Tools;
    ActionTextBox1.Text = this.Param2;
    }

    /// <summary>
    /// Only the variable and the index are checked; ActionTextBox1 may be empty, which stores an
    /// empty new text.
    /// </summary>
    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()) || string.IsNullOrEmpty(ActionTextBox2.Text))
            {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = Boutons_ComboBox.GetSelectedVariableName();
        this.Param2 = ActionTextBox1.Text;
        this.Param3 = ActionTextBox2.Text;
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
    var code = new CodeSnippetExpression(Boutons_ComboBox.GetSelectedVariableName() + ".SubItems(" + Tools.TransformKeyVariables(ActionTextBox2.Text, false, false) + ").Text = " + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true));
    // Générer le code source de l'instruction
    var sw = new System.IO.StringWriter();
    // With variable Me.ListView1, index 2 and text Hello, the snippet is
    // Me.ListView1.SubItems(2).Text = followed by the transformed text. The index goes through
    // TransformKeyVariables with both flags off and the text with both on, matching GetVBCode, and
    // the snippet is written out as it stands.
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(code, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }

    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form : Element.SubItems(n).Text = texte
    if (sender != null && sender.Namespaces.Count > 0)
        {
        // Statements come from the first member of the first type of the first namespace; every
        // matching assignment overwrites the fields, so the last one wins.
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            var Assign = Statement as CodeAssignStatement;
            var TextProperty = Assign == null ? null : Assign.Left as CodePropertyReferenceExpression;
            var SubItems = TextProperty == null ? null : TextProperty.TargetObject as CodeMethodInvokeExpression;
            // Accepts only Variable.SubItems(n).Text = value with exactly one argument, the form
            // the refresh handler writes; the check expects SubItems(n) to be parsed as a call on
            // a variable reference.
            if (SubItems != null && TextProperty.PropertyName == "Text" && SubItems.Method.MethodName == "SubItems" && SubItems.Method.TargetObject is CodeVariableReferenceExpression && SubItems.Parameters.Count == 1)
                {
                Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)SubItems.Method.TargetObject).VariableName);
                // Each part is rendered back to VB source and passed through ReverseKeyVariable
                // before it fills its box.
                ActionTextBox2.Text = Tools.ReverseKeyVariable(VBCode(SubItems.Parameters[0]));
                ActionTextBox1.Text = Tools.ReverseKeyVariable(VBCode(Assign.Right));
                }
            }
        }
    }

    // Le code VB d'une expression lue dans l'éditeur
    private static string VBCode(CodeExpression expression)
    {
    // Turns a parsed expression back into VB source text for the parse handler.
    var sw = new System.IO.StringWriter();
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(expression, sw, new CodeGeneratorOptions());
    return sw.ToString();
    }
}
}
