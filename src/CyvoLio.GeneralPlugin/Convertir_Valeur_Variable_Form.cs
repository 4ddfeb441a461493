/*
 * Edits an action that converts a variable's value to another type, keeping three parameters: the
 * source variable, the target type name, and the variable that receives the result. Load copies
 * Param1 to Param3 into two variable combo boxes and a text box. OK checks the fields through
 * Incomplet and writes them back. Refresh builds the matching VB assignment with CodeDOM and shows
 * it in the code editor. Parse goes the other way: it reads assignments of a cast back into the
 * controls, and TypeName turns VB keyword types into .NET full names.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Convertir_Valeur_Variable_Form : ActionForm
    {
        // Param1 : la variable à convertir, Param2 : le type vers lequel la convertir, Param3 : la variable qui reçoit la valeur

        public Convertir_Valeur_Variable_Form()
        {
            // These handlers only run when the form is shown or its buttons are clicked, which is
            // after InitializeComponent has created the controls they touch.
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

            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param1);
            // A null Param2 becomes an empty text box.
            this.TextBox1.Text = this.Param2 ?? "";
            this.ComboBox2.Tools = this.Tools;
            this.ComboBox2.SetSelectedVariableName(this.Param3);
        }

        /// <summary>
        /// Returns true and shows the incomplete-form warning when any of the three fields is
        /// empty. Both OK and Refresh stop on it, so neither the parameters nor the generated code
        /// are ever built from an empty name.
        /// </summary>
        private bool Incomplet()
        {
            if (string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName()) || string.IsNullOrEmpty(this.TextBox1.Text) || string.IsNullOrEmpty(this.ComboBox2.GetSelectedVariableName()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return true;
            }
            return false;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (this.Incomplet()) return;

            // The parameters are overwritten only after validation passes, so a rejected OK leaves
            // the previous values and keeps the form open.
            this.Param1 = this.ComboBox1.GetSelectedVariableName();
            this.Param2 = this.TextBox1.Text;
            this.Param3 = this.ComboBox2.GetSelectedVariableName();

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

            // Le même code que l'action : variable = CType(valeur, Type)
            StringWriter writer = new StringWriter();
            // Example: source "x", type "System.Int32" and destination "y" give `y = CType(x,
            // Integer)`, because the VB generator prints base types by their keyword.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(this.ComboBox2.GetSelectedVariableName()), new CodeCastExpression(new CodeTypeReference(this.TextBox1.Text), new CodeVariableReferenceExpression(this.ComboBox1.GetSelectedVariableName()))), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        // Relit variable = CType(valeur, Type)
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // Null or namespace-less compile units are ignored. The cast requires the first member
            // of the first type in the first namespace to be a method whose statements are the
            // parsed code.
            if (sender == null || sender.Namespaces.Count == 0) return;
            foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                // Only statements of the form `variable = CType(variable, Type)` are used;
                // anything else is skipped. If several match, each one overwrites the controls, so
                // the last one wins.
                CodeAssignStatement assign = statement as CodeAssignStatement;
                CodeCastExpression cast = assign != null ? assign.Right as CodeCastExpression : null;
                if (cast == null || !(assign.Left is CodeVariableReferenceExpression) || !(cast.Expression is CodeVariableReferenceExpression))
                    continue;

                this.ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)cast.Expression).VariableName);
                // BaseType holds the type as written in VB, for example "Integer", and TypeName
                // maps it back to "System.Int32".
                this.TextBox1.Text = TypeName(cast.TargetType.BaseType);
                this.ComboBox2.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);
            }
        }

        /// <summary>
        /// Le code VB nomme les types de base par leur mot-clé (Integer) ; l'action attend le nom
        /// .NET du type (System.Int32), que le générateur de code VB écrit Integer.
        /// </summary>
        internal static string TypeName(string name)
        {
            // Asks the VB generator how it prints each of the 16 listed types and compares the
            // result with the name, ignoring case. For example, "integer" matches the output
            // "Integer" for int and returns "System.Int32". A name that matches none of them, such
            // as a user type, is returned unchanged.
            CodeDomProvider provider = CodeDomProvider.CreateProvider("VB");
            foreach (Type type in new[] { typeof(bool), typeof(byte), typeof(char), typeof(DateTime), typeof(decimal), typeof(double), typeof(short), typeof(int), typeof(long), typeof(object), typeof(sbyte), typeof(float), typeof(string), typeof(ushort), typeof(uint), typeof(ulong) })
            {
                if (string.Equals(provider.GetTypeOutput(new CodeTypeReference(type)), name, StringComparison.OrdinalIgnoreCase))
                    return type.FullName;
            }
            return name;
        }
    }
}
