/*
 * Dialog in which the user picks the project variable that receives the console input. Load
 * preselects Param1, OK stores the chosen name back in Param1 and closes with DialogResult.OK, and
 * Cancel closes with Cancel. The refresh and parse handlers convert between the selection and the
 * VB text shown in the code editor. Load reads Variables.RM, so the owning action must point it at
 * its resources before showing the form.
 */
using System;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;
using CyvoLio.GeneralPlugin.My.Resources;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.CodeDom;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{

[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public class Demander_Ecrire_Console_Form : ActionForm
{
    private System.ComponentModel.IContainer components;

    /// <summary>
    /// Handlers are attached after InitializeComponent, so the controls they use already exist when
    /// any of these events fires.
    /// </summary>
    public Demander_Ecrire_Console_Form() : base()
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

    // Form remplace la méthode Dispose pour nettoyer la liste des composants.
    [System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
        }
        finally
        {
            // Placed in finally so that the base form is disposed even if disposing the components
            // throws.
            base.Dispose(disposing);
        }
    }


    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    // Ne la modifiez pas en utilisant l'éditeur de code.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Demander_Ecrire_Console_Form));
        this.Boutons_ComboBox = new VariablesComboBox();
        this.Label1 = new Label();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
        this.Controls_Panel.Controls.Add(this.Label1);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        this.Boutons_ComboBox.AllowResizeDropDown = true;
        this.Boutons_ComboBox.CanSelectNoVariable = false;
        this.Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
        this.Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
        resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
        this.Boutons_ComboBox.FormattingEnabled = true;
        this.Boutons_ComboBox.Name = "Boutons_ComboBox";
        this.Boutons_ComboBox.Tools = null;
        this.Boutons_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        // 
        // Demander_Ecrire_Console_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.Demander_Utilisateur_Ecrire_Console;
        this.Name = "Demander_Ecrire_Console_Form";
        this.Title = "Demander à l'utilisateur d'écrire dans la console";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    /// <summary>
    /// Configured to list project variables only, with CanSelectNoVariable false.
    /// </summary>
    internal virtual VariablesComboBox Boutons_ComboBox { get; set; }
    /// <summary>
    /// Hands Tools to the combo box, which InitializeComponent left null, before selecting Param1;
    /// here Param1 is a plain variable name, not a %(VARIABLE=...)% key.
    /// </summary>
    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Rafraichie les infos sur les boutons
    Boutons_ComboBox.Tools = this.Tools;
    Boutons_ComboBox.SetSelectedVariableName(this.Param1);
    }
    /// <summary>
    /// A null or empty selection (CompareString treats them alike) shows the incomplete-form
    /// message and returns with the dialog still open; otherwise Param1 receives the bare selected
    /// name.
    /// </summary>
    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (Operators.CompareString(Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = Boutons_ComboBox.GetSelectedVariableName();
        // This result is what ShowDialog returns to Main and Modify, so they copy the form's
        // values back.
        this.DialogResult = System.Windows.Forms.DialogResult.OK;
        this.Close();
    }
    private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
    {
        // Fermeture du Form
        this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.Close();
    }

    /// <summary>
    /// Rebuilds the editor text from the current selection: choosing "Reponse" yields the VB
    /// assignment of System.Console.ReadLine() to Reponse, written by the CodeDom VB provider.
    /// </summary>
    private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
    {
    // Création du code à partir du Form
    var stat = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("System.Console"), "ReadLine")));
    // Générer le code source de l'instruction
    var provider = CodeDomProvider.CreateProvider("VB");
    var sw = new System.IO.StringWriter();
    provider.GenerateCodeFromStatement(stat, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }
    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form
    if (sender != null && sender.Namespaces.Count > 0)
        {
        // Reads only the statements of the first member of the first type in the first namespace;
        // the cast requires that member to be a method.
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            if (Statement is CodeAssignStatement && ((CodeAssignStatement)Statement).Right is CodePropertyReferenceExpression)
                {
                var PropRef = (CodePropertyReferenceExpression)((CodeAssignStatement)Statement).Right;
                // Selects the left-hand variable only when the right side is a ReadLine property
                // reference on a type whose base name is exactly System.Console and the left side
                // is a plain variable reference. Other statements are ignored, and a later match
                // overrides an earlier one.
                if (Operators.CompareString(PropRef.PropertyName, "ReadLine", false) == 0 && PropRef.TargetObject is CodeTypeReferenceExpression && Operators.CompareString(((CodeTypeReferenceExpression)PropRef.TargetObject).Type.BaseType, "System.Console", false) == 0 && ((CodeAssignStatement)Statement).Left is CodeVariableReferenceExpression)
                    {
// Code à utiliser pour importer les valeurs                            
                    Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)Statement).Left).VariableName);
                    }
                }
            }
        }
    }

}
}
