/*
 * Edits the convert-property action in a dialog, where the property name, target type and
 * receiving variable map to Param1, Param2 and Param3. Load fills the fields, OK checks them with
 * Incomplet and stores them, and Cancel closes without storing. The refresh button renders the VB
 * assignment for the current fields into CodeEditor_Text. The parse button fills the fields back
 * from a parsed assignment of that shape.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Convertir_Valeur_Propriete_Form : ActionForm
    {
        // Param1 : la propriété (Me.Param1), Param2 : le type vers lequel la convertir, Param3 : la variable qui reçoit la valeur

        public Convertir_Valeur_Propriete_Form()
        {
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
            this.Load += this.FonctionForm_Load;
            this.InitializeComponent();
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.TextBox1.Text = this.Param1 ?? "";
            this.TextBox2.Text = this.Param2 ?? "";
            this.ComboBox1.Tools = this.Tools;
            // The combo box receives Tools before a variable name is selected in it.
            this.ComboBox1.SetSelectedVariableName(this.Param3);
        }

        private bool Incomplet()
        {
            // If any of the three fields is empty, this shows the Formulaire_Incomplet message and
            // returns true. Both OK and refresh stop on true, so neither the Param values nor the
            // code are changed.
            if (string.IsNullOrEmpty(this.TextBox1.Text) || string.IsNullOrEmpty(this.TextBox2.Text) || string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return true;
            }
            return false;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            this.Param1 = this.TextBox1.Text;
            this.Param2 = this.TextBox2.Text;
            this.Param3 = this.ComboBox1.GetSelectedVariableName();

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

            // Le même code que l'action : variable = CType(Me.Propriété, Type)
            StringWriter writer = new StringWriter();
            // Names are passed to CodeDom unchecked. For property Text, type Integer and variable
            // total, the generated line assigns total from a CType of Me.Text to Integer.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(this.ComboBox1.GetSelectedVariableName()), new CodeCastExpression(new CodeTypeReference(this.TextBox2.Text), new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), this.TextBox1.Text))), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        // Relit variable = CType(Me.Propriété, Type)
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender == null || sender.Namespaces.Count == 0) return;
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                CodeAssignStatement assign = statement as CodeAssignStatement;
                CodeCastExpression cast = assign != null ? assign.Right as CodeCastExpression : null;
                // A statement is skipped unless it assigns to a plain variable a cast whose
                // operand is a property of Me. For example, total = CType(obj.Text, Integer) is
                // ignored because the property is not on Me.
                if (cast == null || !(assign.Left is CodeVariableReferenceExpression) || !(cast.Expression is CodePropertyReferenceExpression) || !(((CodePropertyReferenceExpression)cast.Expression).TargetObject is CodeThisReferenceExpression))
                    continue;

                this.TextBox1.Text = ((CodePropertyReferenceExpression)cast.Expression).PropertyName;
                // The type name comes from passing the cast's BaseType through
                // Convertir_Valeur_Variable_Form.TypeName. Each matching statement overwrites all
                // three fields, so the last one wins.
                this.TextBox2.Text = Convertir_Valeur_Variable_Form.TypeName(cast.TargetType.BaseType);
                this.ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);
            }
        }
    }
}
