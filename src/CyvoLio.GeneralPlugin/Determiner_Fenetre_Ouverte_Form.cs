/*
 * Edits an action that copies a window's Visible state into a variable. Param1 names the window
 * ("Me" for the window running the action, otherwise a project window's full name), and Param2
 * names the variable. Load lists "Me" followed by the project's windows. OK requires both values.
 * Refresh builds the matching VB assignment from the selected window and variable. Parse reads
 * such an assignment back. The controls are created in this class's own InitializeComponent and
 * exposed as virtual properties.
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
public class Determiner_Fenetre_Ouverte_Form : ActionForm
{
    public Determiner_Fenetre_Ouverte_Form() : base()
    {

        // Cet appel est requis par le concepteur Windows Form.
        InitializeComponent();

        // Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
        // Subscribing after InitializeComponent is harmless, because none of these events fire
        // until the form is shown or used.
        OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
        OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
        OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
        Load += FonctionForm_Load;
    }

    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Determiner_Fenetre_Ouverte_Form));
        this.Label1 = new Label();
        this.ComboBox1 = new ComboBox();
        this.Label2 = new Label();
        this.Boutons_ComboBox = new VariablesComboBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Label1);
        this.Controls_Panel.Controls.Add(this.ComboBox1);
        this.Controls_Panel.Controls.Add(this.Label2);
        this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        this.ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
        resources.ApplyResources(this.ComboBox1, "ComboBox1");
        this.ComboBox1.Name = "ComboBox1";
        resources.ApplyResources(this.Label2, "Label2");
        this.Label2.Name = "Label2";
        this.Boutons_ComboBox.CanSelectNoVariable = false;
        resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
        this.Boutons_ComboBox.Name = "Boutons_ComboBox";
        this.Boutons_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
        // 
        // Determiner_Fenetre_Ouverte_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.ouvrir_fenetre;
        this.Name = "Determiner_Fenetre_Ouverte_Form";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual ComboBox ComboBox1 { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual VariablesComboBox Boutons_ComboBox { get; set; }

    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Param1 : la fenêtre (Me pour celle qui contient l'action), Param2 : la variable qui reçoit le résultat
    ComboBox1.Items.Add("Me");
    // Each project window is added under its FullName after the fixed "Me" entry, so "Me" is
    // always the first item.
    foreach (CyvoLio.Plugins4.Windows.Core.Object Window in Tools.GetCurrentProjectWindows(false))
        ComboBox1.Items.Add(Window.FullName);
    // Param1 is selected only if it is in the list; a null Param1 is tested as an empty string. A
    // missing or removed window leaves nothing selected, and OK then reports the form as
    // incomplete.
    if (ComboBox1.Items.Contains(this.Param1 ?? ""))
        ComboBox1.SelectedItem = this.Param1;
    Boutons_ComboBox.Tools = this.Tools;
    Boutons_ComboBox.SetSelectedVariableName(this.Param2);
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (ComboBox1.SelectedItem == null || string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
            {
            // When the window or the variable is missing, the warning is shown and the form stays
            // open with the parameters unchanged.
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = (string)ComboBox1.SelectedItem;
        this.Param2 = Boutons_ComboBox.GetSelectedVariableName();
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
    CodeExpression Window = (string)ComboBox1.SelectedItem == "Me" ? (CodeExpression)new CodeThisReferenceExpression() : new CodeSnippetExpression("Variables." + ComboBox1.SelectedItem);
    var stat = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodePropertyReferenceExpression(Window, "Visible"));
    // Générer le code source de l'instruction
    var sw = new System.IO.StringWriter();
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(stat, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }

    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form : Variable = Me.Visible ou Variables.Fenetre.Visible
    if (sender != null && sender.Namespaces.Count > 0)
        {
        // As in the other forms, the compile unit's first member of its first type must be a
        // method holding the parsed statements.
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            var Assign = Statement as CodeAssignStatement;
            var Visible = Assign == null ? null : Assign.Right as CodePropertyReferenceExpression;
            // Only assignments of a Visible property to a plain variable are used. The variable is
            // restored even when the window itself is not recognised.
            if (Visible != null && Visible.PropertyName == "Visible" && Assign.Left is CodeVariableReferenceExpression)
                {
                Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)Assign.Left).VariableName);
                // A Me target selects "Me". A `Variables.Name` target, parsed as a property
                // reference, selects Name only if that exact string is already in the list;
                // otherwise the window choice is left as it was.
                if (Visible.TargetObject is CodeThisReferenceExpression)
                    ComboBox1.SelectedItem = "Me";
                else if (Visible.TargetObject is CodePropertyReferenceExpression && ComboBox1.Items.Contains(((CodePropertyReferenceExpression)Visible.TargetObject).PropertyName))
                    ComboBox1.SelectedItem = ((CodePropertyReferenceExpression)Visible.TargetObject).PropertyName;
                }
            }
        }
    }
}
}
