/*
 * Dialog for an action that assigns a member of a property declared in the current function,
 * through a cast to a type the user writes. ComboBox1 offers the properties declared by
 * Declarer_Propriete actions of the current document but also accepts free text. TextBox1 holds
 * the type name, and each change to that text refills ComboBox3 with the writable properties of
 * the type. The refresh handler builds CType(Me.Property, Type).Member = value for the code
 * editor, the parse handler reads that shape back, and OK stores the four fields only when all are
 * filled.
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
public class Modifier_Propriete_Propriete_Form : ActionForm
{
    public Modifier_Propriete_Propriete_Form() : base()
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
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Modifier_Propriete_Propriete_Form));
        this.Label1 = new Label();
        this.ComboBox1 = new ComboBox();
        this.Label2 = new Label();
        this.TextBox1 = new TextBox();
        this.Label3 = new Label();
        this.ComboBox3 = new ComboBox();
        this.Label4 = new Label();
        this.TextBox2 = new TextBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Label1);
        this.Controls_Panel.Controls.Add(this.ComboBox1);
        this.Controls_Panel.Controls.Add(this.Label2);
        this.Controls_Panel.Controls.Add(this.TextBox1);
        this.Controls_Panel.Controls.Add(this.Label3);
        this.Controls_Panel.Controls.Add(this.ComboBox3);
        this.Controls_Panel.Controls.Add(this.Label4);
        this.Controls_Panel.Controls.Add(this.TextBox2);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        resources.ApplyResources(this.ComboBox1, "ComboBox1");
        this.ComboBox1.Name = "ComboBox1";
        resources.ApplyResources(this.Label2, "Label2");
        this.Label2.Name = "Label2";
        resources.ApplyResources(this.TextBox1, "TextBox1");
        this.TextBox1.Name = "TextBox1";
        this.TextBox1.TextChanged += TextBox1_TextChanged;
        resources.ApplyResources(this.Label3, "Label3");
        this.Label3.Name = "Label3";
        this.ComboBox3.DropDownStyle = ComboBoxStyle.DropDownList;
        resources.ApplyResources(this.ComboBox3, "ComboBox3");
        this.ComboBox3.Name = "ComboBox3";
        resources.ApplyResources(this.Label4, "Label4");
        this.Label4.Name = "Label4";
        resources.ApplyResources(this.TextBox2, "TextBox2");
        this.TextBox2.Name = "TextBox2";
        // 
        // Modifier_Propriete_Propriete_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.modifier_propriete_propriété;
        this.Name = "Modifier_Propriete_Propriete_Form";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual ComboBox ComboBox1 { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual TextBox TextBox1 { get; set; }
    internal virtual Label Label3 { get; set; }
    internal virtual ComboBox ComboBox3 { get; set; }
    internal virtual Label Label4 { get; set; }
    internal virtual TextBox TextBox2 { get; set; }

    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Param1 : la propriété déclarée, Param2 : son type, Param3 : le membre, Param5 : la nouvelle valeur (code VB)
    foreach (CyvoLio.Plugins4.Action A in Tools.GetActionsOfFuntion(Tools.GetCurrentDocumentName()))
        {
        // Only Declarer_Propriete actions contribute, and their Param1 is offered as the property
        // name.
        if (A is Declarer_Propriete)
            ComboBox1.Items.Add(A.Param1);
        }
    // Text is set rather than SelectedItem because ComboBox1 is editable and Param1 need not be in
    // the list.
    ComboBox1.Text = this.Param1;
    // Setting the type raises TextChanged, which fills ComboBox3 before Param3 is looked up below.
    TextBox1.Text = this.Param2;
    if (ComboBox3.Items.Contains(this.Param3 ?? ""))
        ComboBox3.SelectedItem = this.Param3;
    TextBox2.Text = this.Param5;
    }

    // Les membres modifiables du type écrit, sous la forme « Nom (type : Type) »
    private void TextBox1_TextChanged(object sender, EventArgs e)
    {
    // The chosen member is kept when the newly typed type still has a writable property with the
    // same entry text.
    object Selected = ComboBox3.SelectedItem;
    ComboBox3.Items.Clear();
    foreach (System.Reflection.PropertyInfo PInfo in Tools.GetPropertyList(TextBox1.Text))
        {
        if (PInfo.CanWrite)
            ComboBox3.Items.Add(PInfo.Name + " (type : " + PInfo.PropertyType.FullName + ")");
        }
    if (Selected != null && ComboBox3.Items.Contains(Selected))
        ComboBox3.SelectedItem = Selected;
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (string.IsNullOrEmpty(ComboBox1.Text) || string.IsNullOrEmpty(TextBox1.Text) || ComboBox3.SelectedItem == null || string.IsNullOrEmpty(TextBox2.Text))
            {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = ComboBox1.Text;
        this.Param2 = TextBox1.Text;
        this.Param3 = (string)ComboBox3.SelectedItem;
        this.Param5 = TextBox2.Text;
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
    var Cast = new CodeCastExpression(new CodeTypeReference(TextBox1.Text), new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), ComboBox1.Text));
    // The member name is the entry text before the first '(' with spaces trimmed, so Text (type :
    // System.String) gives Text and no selection gives an empty name. With ComboBox1 Prop,
    // TextBox1 System.Windows.Forms.Button and that entry, the statement takes the form
    // CType(Me.Prop, System.Windows.Forms.Button).Text = followed by the value from TextBox2,
    // copied in as a snippet.
    var stat = new CodeAssignStatement(new CodePropertyReferenceExpression(Cast, ((string)ComboBox3.SelectedItem ?? "").Split('(')[0].Trim(' ')), new CodeSnippetExpression(TextBox2.Text));
    // Générer le code source de l'instruction
    var sw = new System.IO.StringWriter();
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(stat, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }

    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form : CType(Me.Propriete, Type).Membre = valeur
    if (sender != null && sender.Namespaces.Count > 0)
        {
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            var Assign = Statement as CodeAssignStatement;
            var Member = Assign == null ? null : Assign.Left as CodePropertyReferenceExpression;
            var Cast = Member == null ? null : Member.TargetObject as CodeCastExpression;
            // Only assignments whose target is a member of a cast of a Me property match, the
            // shape the refresh handler writes; other statements are skipped, and the last match
            // fills the fields.
            if (Cast != null && Cast.Expression is CodePropertyReferenceExpression && ((CodePropertyReferenceExpression)Cast.Expression).TargetObject is CodeThisReferenceExpression)
                {
                ComboBox1.Text = ((CodePropertyReferenceExpression)Cast.Expression).PropertyName;
                // Writing the type before searching ComboBox3 lets TextChanged refill the member
                // list for that type.
                TextBox1.Text = Cast.TargetType.BaseType;
                foreach (string Item in ComboBox3.Items)
                    {
                    // Matching on the name plus " (" keeps Text from selecting TextAlign.
                    if (Item.StartsWith(Member.PropertyName + " ("))
                        ComboBox3.SelectedItem = Item;
                    }
                var sw = new System.IO.StringWriter();
                // The right side is turned back into VB source so the value box holds code, not a
                // parsed tree.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Assign.Right, sw, new CodeGeneratorOptions());
                TextBox2.Text = sw.ToString();
                }
            }
        }
    }
}
}
