/*
 * Configuration dialog for an action that reads one entry from a panel's control collection into a
 * variable. Load fills the three pickers from Param1 (the panel), Param2 (the key text) and Param3
 * (the target variable), and OK validates all three and writes them back. The refresh button turns
 * the same three values into a VB assignment in the code editor. The parse handler goes the other
 * way, reading such an assignment from a code tree back into the pickers.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;

namespace CyvoLio.GeneralPlugin
{
	public partial class Obtenir_Controle_Panneau_Form
	{
		/// <summary>
		/// Tools is assigned to each picker before it is loaded or asked to select a value. The two
		/// panel type names are added before ReloadControlsList, so the reload runs with them in
		/// place.
		/// </summary>
		private void FonctionForm_Load(object sender, EventArgs e)
		{
			CancelButtonText = Variables.RM.GetString("CancelButtonText");
			Title = Variables.RM.GetString("DisplayName");
			Help_File = Variables.RM.GetString("Help_File");

			ParseCode_Button_Visible = true;

			ActionTextBox1.Tools = Tools;
			ActionTextBox1.Text = "";
			ControlsComboBox1.Tools = Tools;
			ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.Panel");
			ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonPanel");
			ControlsComboBox1.ReloadControlsList();
			ControlsComboBox1.SetSelectedControl(Param1);
			if (!string.IsNullOrEmpty(Param2))
			{
				ActionTextBox1.Text = Param2;
			}
			ComboBox1.Tools = Tools;
			ComboBox1.SetSelectedVariableName(Param3);
		}

		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			// All three values are required; if any is empty, the incomplete-form message is shown
			// and the dialog stays open with its parameters unchanged.
			if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()))
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null); //Message
				return;
			}

			Param1 = ControlsComboBox1.GetSelectedControl();
			if (string.IsNullOrEmpty(ActionTextBox1.Text))
			{
				Param2 = "";
			}
			else
			{
				Param2 = ActionTextBox1.Text;
			}
			Param3 = ComboBox1.GetSelectedVariableName();
			DialogResult = System.Windows.Forms.DialogResult.OK;
			Close();
		}

		private void FonctionForm_OnCancelButtonClicked(object send, EventArgs e)
		{
			DialogResult = System.Windows.Forms.DialogResult.Cancel;
			Close();
		}

		private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ActionTextBox1.Text) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()))
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null); //Message
				return;
			}

			StringWriter VBString = new StringWriter();
			CodeSnippetExpression CodeDomStatement;
			// For panel Me.Panel1, key text K and variable x, the generated statement assigns
			// Me.Panel1.Controls(T) to x, where T is K after Tools.TransformKeyVariables. A panel
			// name without the Me. prefix is written under Variables. instead.
			if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
			{
				CodeDomStatement = new CodeSnippetExpression("Me." + ControlsComboBox1.GetSelectedControl().Substring(3) + ".Controls(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
			}
			else
			{
				CodeDomStatement = new CodeSnippetExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Controls(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
			}
			CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), CodeDomStatement), VBString, new CodeGeneratorOptions());
			VBString.Close();
			CodeEditor_Text = VBString.ToString();
		}

		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				// Only the statements of the first member of the first type in the first namespace
				// are read. Any assignment of a method call to a variable sets the variable
				// picker, even when the call is not Controls.
				foreach (CodeStatement CodeStatement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					if (CodeStatement is CodeAssignStatement)
					{
						if (((CodeAssignStatement)CodeStatement).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)CodeStatement).Right is CodeMethodInvokeExpression)
						{
							ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)CodeStatement).Left).VariableName);
							CodeMethodInvokeExpression CodeExpression = (CodeMethodInvokeExpression)((CodeAssignStatement)CodeStatement).Right;
							if (CodeExpression.Method.MethodName == "Controls" && CodeExpression.Method.TargetObject is CodePropertyReferenceExpression)
							{
								// The Me.-prefixed name is tried first, and the bare property name
								// is used only when that selection fails, matching the two forms
								// the refresh handler writes.
								if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)CodeExpression.Method.TargetObject).PropertyName))
								{
									ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)CodeExpression.Method.TargetObject).PropertyName);
								}
								// The key text box is filled only when the first argument is a
								// literal; any other expression leaves it as it was.
								if (CodeExpression.Parameters[0] is CodePrimitiveExpression)
								{
									ActionTextBox1.Text = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(((CodePrimitiveExpression)CodeExpression.Parameters[0]).Value);
								}
							}
						}
					}
				}
			}
		}
	}
}
