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

[DesignerGenerated()]
public class Definir_Titre_Console_Form : ActionForm
{
    private System.ComponentModel.IContainer components;

    public Definir_Titre_Console_Form() : base()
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
            base.Dispose(disposing);
        }
    }

    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    // Ne la modifiez pas en utilisant l'éditeur de code.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Definir_Titre_Console_Form));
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
        // Definir_Titre_Console_Form
        // 
        this.AcceptButton = null;
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.Definir_Titre_Console;
        this.Name = "Definir_Titre_Console_Form";
        this.Title = "Définir le texte de la barre de titre dans la console";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual VariablesComboBox Boutons_ComboBox { get; set; }
    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Rafraichie les infos sur les boutons
    Boutons_ComboBox.Tools = this.Tools;
    SelectVariable(this.Param1);
    }

    // Choisit la variable dont la clé %(VARIABLE=nom)% est donnée : un titre écrit en texte n'en choisit aucune
    private void SelectVariable(string key)
    {
        foreach (string name in Boutons_ComboBox.Items)
            if (key == "%(VARIABLE=" + name + ")%")
                Boutons_ComboBox.SetSelectedVariableName(name);
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (Operators.CompareString(Boutons_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = "%(VARIABLE=" + Boutons_ComboBox.GetSelectedVariableName() + ")%";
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
    var stat = new CodeAssignStatement(new CodePropertyReferenceExpression(new CodeTypeReferenceExpression("System.Console"), "Title"), new CodeSnippetExpression(Boutons_ComboBox.GetSelectedVariableName()));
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
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            if (Statement is CodeAssignStatement)
                {
                // Lignes de code à utiliser                    
                CodeExpression Expression = ((CodeAssignStatement)Statement).Right;
                if (Expression is CodeSnippetExpression)
                    SelectVariable(Tools.ReverseKeyVariable(((CodeSnippetExpression)Expression).Value));
                }
            }

        }
    }
}
}
