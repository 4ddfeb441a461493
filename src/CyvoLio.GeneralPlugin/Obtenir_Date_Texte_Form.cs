/*
 * A dialog where the user picks a non-array variable and enters a date text, to build a VB
 * statement that assigns Microsoft.VisualBasic.DateValue of that text to the variable. Load fills
 * the controls from Param1 (variable name) and Param2 (date text). OK validates them and writes
 * them back. The refresh-code handler turns the same two inputs into VB text for the code editor.
 * The parse handler works the other way, reading an edited CodeDom tree back into the controls.
 * All message strings come from the shared Variables.RM resource manager, which must be set before
 * the form loads.
 */
namespace CyvoLio.GeneralPlugin
{
    using System;
    using Microsoft.VisualBasic;
    using System.Windows.Forms;

	public partial class Obtenir_Date_Texte_Form
	{
		/// <summary>
		/// Handlers are attached before InitializeComponent; Load only fires when the form is
		/// shown, so the designer-created controls already exist by then.
		/// </summary>
		public Obtenir_Date_Texte_Form()
		{
			this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			this.Load += FonctionForm_Load;

			//This call is required by the Windows Form Designer.
			InitializeComponent();

		}
		private void FonctionForm_Load(object sender, System.EventArgs e)
		{
			// These resource values replace the designer's fixed title and button text, so the
			// form follows the current UI culture.
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

			// Both input controls need the host's Tools before they can list or transform
			// variables.
			this.Annee_ActionTextBox1.Tools = this.Tools;
			// Today's short date is the default, and a non-empty Param2 overwrites it below, so
			// editing an existing action shows the saved text.
			this.Annee_ActionTextBox1.Text = DateTime.Now.ToShortDateString();

            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedVariableName(Param1);

            if (!string.IsNullOrEmpty(Param2))
            {
                this.Annee_ActionTextBox1.Text = Param2;
            }
		}

		private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
		{
			// A variable is required: without one, the form stays open with a warning and Param1
			// and Param2 are left unchanged.
			if (string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
			{
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
				return;
			}

            this.Param1 = Boutons_ComboBox.GetSelectedVariableName();

			// An empty date box falls back to the current date, so Param2 is never stored empty
			// after OK.
			if (string.IsNullOrEmpty(Annee_ActionTextBox1.Text))
			{
				this.Param2 = DateTime.Now.ToShortDateString();
			}
			else
            {
                this.Param2 = this.Annee_ActionTextBox1.Text;
            }

			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
		{
			// The same check as OK, because the generated assignment needs a target variable name.
			if (string.IsNullOrEmpty(this.Boutons_ComboBox.GetSelectedVariableName()))
			{
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
				return;
			}

			// Builds "Var = Microsoft.VisualBasic.DateValue(...)" for a variable named Var. The
			// date text goes through Tools.TransformKeyVariables and is inserted as a raw snippet,
			// not a quoted literal.
			System.CodeDom.CodeAssignStatement objVariable = new System.CodeDom.CodeAssignStatement(new System.CodeDom.CodeVariableReferenceExpression(this.Boutons_ComboBox.GetSelectedVariableName()), new System.CodeDom.CodeSnippetExpression("Microsoft.VisualBasic.DateValue(" + Tools.TransformKeyVariables(this.Annee_ActionTextBox1.Text, true, true) + ")"));

            System.IO.StringWriter sw = new System.IO.StringWriter();
            System.CodeDom.Compiler.CodeDomProvider objCodeProvider;
            objCodeProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
			// The VB provider turns the CodeDom statement into a single line of VB source, which
			// becomes the editor text.
			objCodeProvider.GenerateCodeFromStatement(objVariable, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
            sw.Close();
            this.CodeEditor_Text = sw.ToString();
		}

		/// <summary>
		/// Only the statements of the first member of the first type in the first namespace are
		/// examined, and that member is cast to a method.
		/// </summary>
		private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (System.CodeDom.CodeStatement o in ((System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
                    // A bare "DateValue" with no arguments can arrive as a property reference on
                    // the Microsoft.VisualBasic type; then only the variable is recovered.
                    if (o is System.CodeDom.CodeAssignStatement && ((System.CodeDom.CodeAssignStatement)o).Right is System.CodeDom.CodePropertyReferenceExpression)
					{
                        var objPropertyReferenceExpression1 = (System.CodeDom.CodePropertyReferenceExpression)((System.CodeDom.CodeAssignStatement)o).Right;
                        if (objPropertyReferenceExpression1.PropertyName == "DateValue" && objPropertyReferenceExpression1.TargetObject is System.CodeDom.CodeTypeReferenceExpression && ((System.CodeDom.CodeTypeReferenceExpression)objPropertyReferenceExpression1.TargetObject).Type.BaseType == "Microsoft.VisualBasic" && ((System.CodeDom.CodeAssignStatement)o).Left is System.CodeDom.CodeVariableReferenceExpression)
						{
							this.Boutons_ComboBox.SetSelectedVariableName(((System.CodeDom.CodeVariableReferenceExpression)((System.CodeDom.CodeAssignStatement)o).Left).VariableName);
						}
					}
                    else if (o is System.CodeDom.CodeAssignStatement && ((System.CodeDom.CodeAssignStatement)o).Right is System.CodeDom.CodeMethodInvokeExpression)
					{
                        var objMethodInvokeExpression1 = (System.CodeDom.CodeMethodInvokeExpression)((System.CodeDom.CodeAssignStatement)o).Right;
                        // The call form also carries the argument. Only a primitive first
                        // argument, such as a string literal, is copied into the date box. Any
                        // other expression leaves the box unchanged.
                        if (objMethodInvokeExpression1.Method.MethodName == "DateValue" && objMethodInvokeExpression1.Method.TargetObject is System.CodeDom.CodeTypeReferenceExpression && ((System.CodeDom.CodeTypeReferenceExpression)objMethodInvokeExpression1.Method.TargetObject).Type.BaseType == "Microsoft.VisualBasic" && ((System.CodeDom.CodeAssignStatement)o).Left is System.CodeDom.CodeVariableReferenceExpression)
						{
							this.Boutons_ComboBox.SetSelectedVariableName(((System.CodeDom.CodeVariableReferenceExpression)((System.CodeDom.CodeAssignStatement)o).Left).VariableName);
							if (objMethodInvokeExpression1.Parameters.Count > 0 && objMethodInvokeExpression1.Parameters[0] is System.CodeDom.CodePrimitiveExpression)
							{
								this.Annee_ActionTextBox1.Text = Convert.ToString(((System.CodeDom.CodePrimitiveExpression)objMethodInvokeExpression1.Parameters[0]).Value);
							}
						}
					}
				}
			}
		}

	}
}
