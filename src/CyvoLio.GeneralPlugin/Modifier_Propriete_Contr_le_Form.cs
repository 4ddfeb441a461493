/*
 * Dialog for an action that sets one property of a project control or of the window itself.
 * Choosing a control in ComboBox1 refills ComboBox2 with the writable properties of that control's
 * type, and both Load and the parse handler select ComboBox1 before matching ComboBox2 so that
 * this refill has happened. The refresh handler turns the fields into one VB assignment for the
 * code editor, and the parse handler reads such an assignment back into the fields. OK stores the
 * fields only when all three are filled.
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
public class Modifier_Propriete_Contrôle_Form : ActionForm
{
    public Modifier_Propriete_Contrôle_Form() : base()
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
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Modifier_Propriete_Contrôle_Form));
        this.Label1 = new Label();
        this.ComboBox1 = new ComboBox();
        this.Label2 = new Label();
        this.ComboBox2 = new ComboBox();
        this.Label3 = new Label();
        this.TextBox1 = new TextBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.Label1);
        this.Controls_Panel.Controls.Add(this.ComboBox1);
        this.Controls_Panel.Controls.Add(this.Label2);
        this.Controls_Panel.Controls.Add(this.ComboBox2);
        this.Controls_Panel.Controls.Add(this.Label3);
        this.Controls_Panel.Controls.Add(this.TextBox1);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        this.ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
        resources.ApplyResources(this.ComboBox1, "ComboBox1");
        this.ComboBox1.Name = "ComboBox1";
        this.ComboBox1.SelectedIndexChanged += ComboBox1_SelectedIndexChanged;
        resources.ApplyResources(this.Label2, "Label2");
        this.Label2.Name = "Label2";
        this.ComboBox2.DropDownStyle = ComboBoxStyle.DropDownList;
        resources.ApplyResources(this.ComboBox2, "ComboBox2");
        this.ComboBox2.Name = "ComboBox2";
        resources.ApplyResources(this.Label3, "Label3");
        this.Label3.Name = "Label3";
        resources.ApplyResources(this.TextBox1, "TextBox1");
        this.TextBox1.Name = "TextBox1";
        // 
        // Modifier_Propriete_Contrôle_Form
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = AutoScaleMode.Font;
        this.Icon_Windows = My.Resources.Resources.obtenir_propriété_controle;
        this.Name = "Modifier_Propriete_Contrôle_Form";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    internal virtual Label Label1 { get; set; }
    internal virtual ComboBox ComboBox1 { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual ComboBox ComboBox2 { get; set; }
    internal virtual Label Label3 { get; set; }
    internal virtual TextBox TextBox1 { get; set; }

    private void FonctionForm_Load(object sender, EventArgs e)
    {
    this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
    this.Title = Variables.RM.GetString("DisplayName");
    this.Help_File = Variables.RM.GetString("Help_File");
    // Param1 : le contrôle (Me pour la fenêtre), Param2 : sa propriété, Param4 : la nouvelle valeur (code VB)
    ComboBox1.Items.Add("Me");
    foreach (CyvoLio.Plugins4.Windows.Core.Object Control in Tools.GetCurrentProjectWindowsControls())
        ComboBox1.Items.Add(Control.FullName);
    // Selecting ComboBox1 raises SelectedIndexChanged, which fills ComboBox2, so the Param2 check
    // below finds a match only when Param1 was found here. The ?? turns a null parameter into an
    // empty string before the lookup.
    if (ComboBox1.Items.Contains(this.Param1 ?? ""))
        ComboBox1.SelectedItem = this.Param1;
    if (ComboBox2.Items.Contains(this.Param2 ?? ""))
        ComboBox2.SelectedItem = this.Param2;
    TextBox1.Text = this.Param4;
    }

    // Les propriétés modifiables du type du contrôle choisi, sous la forme « Nom (type : Type) »
    private void ComboBox1_SelectedIndexChanged(object sender, EventArgs e)
    {
    // Me, or a name not found in the project list, falls back to the Form type; a matching control
    // gives the type name recorded on its field declaration.
    string TypeName = "System.Windows.Forms.Form";
    foreach (CyvoLio.Plugins4.Windows.Core.Object Control in Tools.GetCurrentProjectWindowsControls())
        {
        if (Control.FullName == (string)ComboBox1.SelectedItem)
            TypeName = ((CodeMemberField)Control.Object).Type.BaseType;
        }
    // The previous property choice is kept when the new type still has it, so switching between
    // controls of the same type loses nothing.
    object Selected = ComboBox2.SelectedItem;
    ComboBox2.Items.Clear();
    foreach (System.Reflection.PropertyInfo PInfo in Tools.GetPropertyList(TypeName))
        {
        // Only writable properties are offered, each shown as Text (type : System.String); code
        // that reads an entry back keeps the part before the first space.
        if (PInfo.CanWrite)
            ComboBox2.Items.Add(PInfo.Name + " (type : " + PInfo.PropertyType.FullName + ")");
        }
    if (Selected != null && ComboBox2.Items.Contains(Selected))
        ComboBox2.SelectedItem = Selected;
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // Validation du Form avant fermeture
        if (ComboBox1.SelectedItem == null || ComboBox2.SelectedItem == null || string.IsNullOrEmpty(TextBox1.Text))
            {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
            return;
            }
        // Récupérer les variables du form
        this.Param1 = (string)ComboBox1.SelectedItem;
        this.Param2 = (string)ComboBox2.SelectedItem;
        this.Param4 = TextBox1.Text;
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
    string Control = (string)ComboBox1.SelectedItem ?? "";
    // Keeps the property name only: Text (type : System.String) becomes Text. An empty control
    // selection gives an empty name and falls to the last branch below.
    string Property = ((string)ComboBox2.SelectedItem ?? "").Split(' ')[0];
    CodeExpression Target;
    // There are three shapes of target: Me.Text for the window, Me.Button1.Text for a name such as
    // Me.Button1 (the rest after Me. is joined to the property), and Variables.Name.Text for any
    // other name.
    if (Control == "Me")
        Target = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Property);
    else if (Control.StartsWith("Me."))
        Target = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Control.Substring(3) + "." + Property);
    else
        Target = new CodePropertyReferenceExpression(new CodeVariableReferenceExpression("Variables." + Control), Property);
    // The value is a snippet, so the VB typed in TextBox1 goes into the assignment unchanged.
    var stat = new CodeAssignStatement(Target, new CodeSnippetExpression(TextBox1.Text));
    // Générer le code source de l'instruction
    var sw = new System.IO.StringWriter();
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(stat, sw, new CodeGeneratorOptions());
    sw.Close();

    CodeEditor_Text = sw.ToString();
    }

    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
    // Code pour récupérer les infos du code source et les mettre dans le Form : Controle.Propriete = valeur
    if (sender != null && sender.Namespaces.Count > 0)
        {
        // Only the statements of the first member of the first type in the first namespace are
        // read; each matching assignment overwrites the fields, so the last one wins.
        foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
            var Assign = Statement as CodeAssignStatement;
            var Property = Assign == null ? null : Assign.Left as CodePropertyReferenceExpression;
            if (Property != null)
                {
                string Control = VBCode(Property.TargetObject);
                // Strips the Variables. prefix (10 characters) added by the refresh handler, so
                // Variables.Button1 becomes Button1 before it is matched against the list.
                if (Control.StartsWith("Variables."))
                    Control = Control.Substring(10);
                // Selecting the control first refills ComboBox2, so the property search below runs
                // against that control's properties.
                if (ComboBox1.Items.Contains(Control))
                    ComboBox1.SelectedItem = Control;
                foreach (string Item in ComboBox2.Items)
                    {
                    // The trailing space keeps Text from matching an entry such as TextAlign.
                    if (Item.StartsWith(Property.PropertyName + " "))
                        ComboBox2.SelectedItem = Item;
                    }
                TextBox1.Text = VBCode(Assign.Right);
                }
            }
        }
    }

    // Le code VB d'une expression lue dans l'éditeur
    private static string VBCode(CodeExpression expression)
    {
    // Renders a parsed expression back into VB source text, used both to match control names and
    // to fill the value box.
    var sw = new System.IO.StringWriter();
    CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(expression, sw, new CodeGeneratorOptions());
    return sw.ToString();
    }
}
}
