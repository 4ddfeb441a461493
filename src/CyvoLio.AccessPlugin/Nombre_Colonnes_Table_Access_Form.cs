/*
 * Settings dialog for the column-count action. The load handler copies Param2 into the table text
 * box and Param1 into the variable combo box, and the OK handler copies them back and closes with
 * OK. Its strings come from the shared Variables.RM, so the action must set that before showing
 * the form. The refresh and parse handlers convert between these two fields and the VB assignment
 * in the code editor, one in each direction. Cancel closes without touching the parameters.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Windows.Forms;
using System.IO;
using System.CodeDom.Compiler;
using CyvoLio.Plugins4;
using VB = Microsoft.VisualBasic;
using System.CodeDom;

namespace CyvoLio.AccessPlugin
{
	/// <summary>
	/// Settings dialog of Nombre_Colonnes_Table_Access: Param1 is the variable that receives the
	/// column count, Param2 the table.
	/// </summary>
	public partial class Nombre_Colonnes_Table_Access_Form
	{
		public Nombre_Colonnes_Table_Access_Form() : base()
		{
			OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			Load += FonctionForm_Load;

			// The handlers are subscribed before the controls exist; this works because Load and
			// the button events fire only after InitializeComponent has created them.
			InitializeComponent();
		}

		private void FonctionForm_Load(System.Object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ParseCode_Button_Visible = true;

			ActionTextBox1.Tools = Tools;
			ActionTextBox1.Text = Param2;

			Boutons_ComboBox.Tools = Tools;
			Boutons_ComboBox.SetSelectedVariableName(Param1);
		}

		private void FonctionForm_OnOKButtonClicked(System.Object sender, EventArgs e)
		{
			// Both the target variable and the table are required; an empty field keeps the
			// dialog open.
			if (string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
			{
				VB.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			// The parameters change only after validation passes, so a rejected OK leaves Param1
			// and Param2 as they were.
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

		/// <summary>Shows in the editor the code that Nombre_Colonnes_Table_Access.GetVBCode builds.</summary>
		private void FonctionForm_OnRefreshCodeButtonClick(System.Object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName()))
			{
				VB.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
				return;
			}

			StringWriter Output = new StringWriter();
			// Built from the fields rather than Param1/Param2, so the preview shows unsaved edits;
			// for variable Total it reads Total =
			// CyvoLio_AccessPlugin.GetColumnsCountTable_Access(...) around the transformed table
			// text.
			CodeAssignStatement Code = new CodeAssignStatement(new CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new CodeSnippetExpression("CyvoLio_AccessPlugin.GetColumnsCountTable_Access(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, false) + ")"));
			CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(Code, Output, new CodeGeneratorOptions());
			Output.Close();
			CodeEditor_Text = Output.ToString();
		}

		/// <summary>
		/// Reads the GetColumnsCountTable_Access assignments of the editor back: a literal table and
		/// the variable. The last one wins.
		/// </summary>
		private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, EventArgs e)
		{
			// A null unit or one with no namespace leaves both fields unchanged.
			if (sender == null || sender.Namespaces.Count == 0)
			{
				return;
			}

			// The statements are read from the first member of the first type of the first
			// namespace.
			foreach (CodeStatement Statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
			{
				CodeAssignStatement Assign = Statement as CodeAssignStatement;
				// Statements that are not assignments, or whose right side is not a method call,
				// are skipped.
				CodeMethodInvokeExpression MethodInvoke = Assign == null ? null : Assign.Right as CodeMethodInvokeExpression;
				if (MethodInvoke != null && MethodInvoke.Method.MethodName == "GetColumnsCountTable_Access")
				{
					// A table argument that is not a literal, such as a variable, leaves the text
					// box unchanged.
					if (MethodInvoke.Parameters[0] is CodePrimitiveExpression)
					{
						ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)MethodInvoke.Parameters[0]).Value);
					}

					if (Assign.Left is CodeVariableReferenceExpression)
					{
						Boutons_ComboBox.SetSelectedVariableName(((CodeVariableReferenceExpression)Assign.Left).VariableName);
					}
				}
			}
		}
	}
}
