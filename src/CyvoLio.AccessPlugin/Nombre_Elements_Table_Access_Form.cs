/*
 * Dialog code for a form that collects a target variable and a table expression and produces a VB
 * assignment from CyvoLio_AccessPlugin.GetRowsCountTable_Access. Load checks the project CPU and
 * copies Param1 and Param2 into the controls; OK validates both controls and copies them back. The
 * refresh button renders the same assignment into CodeEditor_Text, and the parse button reads an
 * edited code unit back into the controls. Tools, Param1 and Param2 must be set by the caller
 * before Load runs.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Data.OleDb;
using System.IO;
using System.CodeDom.Compiler;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using VB = Microsoft.VisualBasic;
using System.CodeDom;

namespace CyvoLio.AccessPlugin
{
	public partial class Nombre_Elements_Table_Access_Form
	{
		/// <summary>
		/// None of these handlers run before the form is shown, by which time InitializeComponent
		/// has created the controls they use.
		/// </summary>
		public Nombre_Elements_Table_Access_Form() : base()
		{
			OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			Load += FonctionForm_Load;

			//Cet appel est requis par le Concepteur Windows Form.
			InitializeComponent();
		}

		private void FonctionForm_Load(System.Object sender, EventArgs e)
		{
			// Projects whose CPU is not AVR get a message and the dialog is closed with Cancel.
			if (Tools.GetCurrentProjectCPU() != Projet.Cpus.AVR)
			{
				System.Windows.Forms.MessageBox.Show(Variables.RM.GetString("Message_CPU"), Variables.RM.GetString("MainInstruction1"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				DialogResult = DialogResult.Cancel;
				Close();
			}

			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");

			ActionTextBox1.Tools = Tools;
			// The box is cleared first and refilled only from a non-empty Param2, so a new action
			// starts with an empty table field.
			ActionTextBox1.Text = "";

			Boutons_ComboBox.Tools = Tools;
			Boutons_ComboBox.SetSelectedVariableName(Param1);

			if (!string.IsNullOrEmpty(Param2))
			{
				ActionTextBox1.Text = Param2;
			}

		}

		/// <summary>
		/// Both fields are required; an incomplete form shows a warning and stays open with the
		/// parameters unchanged.
		/// </summary>
		private void FonctionForm_OnOKButtonClicked(System.Object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
			{
				VB.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			Param1 = Boutons_ComboBox.GetSelectedVariableName();
			Param2 = ActionTextBox1.Text;

			DialogResult = DialogResult.OK;
			Close();
		}

		private void FonctionForm_OnCancelButtonClicked(System.Object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		/// <summary>
		/// Uses the same check as OK, then writes the generated line into the code editor without
		/// touching Param1 or Param2.
		/// </summary>
		private void FonctionForm_OnRefreshCodeButtonClick(System.Object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
			{
				VB.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			CodeAssignStatement Code;

			StringWriter Output = new StringWriter();
			// The table text passes through TransformKeyVariables before it is spliced into the
			// call, so the generated line reads like "Var =
			// CyvoLio_AccessPlugin.GetRowsCountTable_Access(<argument>)".
			Code = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeSnippetExpression("CyvoLio_AccessPlugin.GetRowsCountTable_Access(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, false) + ")"));

			// The VB provider renders the statement as VB source into Output.
			CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Code, Output, new CodeGeneratorOptions());

			Output.Close();
			CodeEditor_Text = Output.ToString();
		}

		/// <summary>
		/// Walks the statements of the first member of the first type in the first namespace, which
		/// must be a CodeMemberMethod. For each assignment whose right side calls
		/// GetRowsCountTable_Access, it copies a literal first argument into ActionTextBox1 and the
		/// assigned variable into the combo box. A later matching statement overwrites an earlier
		/// one, and a non-literal argument leaves the text box as it was.
		/// </summary>
		private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, EventArgs e)
		{
			CodeMethodInvokeExpression MethodInvoke = default(CodeMethodInvokeExpression);
			CodeStatement Statement = default(CodeStatement);

			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement Statement_loopVariable in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					Statement = Statement_loopVariable;
					if (Statement is CodeAssignStatement && ((CodeAssignStatement)Statement).Right is CodeMethodInvokeExpression)
					{
						MethodInvoke = (CodeMethodInvokeExpression)((CodeAssignStatement)Statement).Right;
						if (MethodInvoke.Method.MethodName == "GetRowsCountTable_Access")
						{
							if (MethodInvoke.Parameters[0] is CodePrimitiveExpression)
							{
								ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)MethodInvoke.Parameters[0]).Value);
							}

							if (((CodeAssignStatement)Statement).Left is CodeVariableReferenceExpression)
							{
								Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)Statement).Left).VariableName);
							}
						}
					}
				}
			}
		}
	}
}
