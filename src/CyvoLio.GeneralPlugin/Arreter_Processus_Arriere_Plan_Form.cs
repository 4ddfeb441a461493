/*
 * Dialog that lets the user pick a BackgroundWorker for the stop action and carries that choice
 * between the picker, Param1 and Visual Basic code. On load, the picker is filled with
 * BackgroundWorker controls and preselected from Param1. OK writes the choice back to Param1,
 * Refresh turns it into a CancelAsync call shown in the code editor, and Parse reads such a call
 * from parsed code back into the picker. OK and Refresh both refuse an empty choice with a warning
 * box.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using CyvoLio.SZVB;
using CyvoLio.SZVB.Projet;
using CyvoLio.Plugins4;
using System.IO;
using System.CodeDom;

namespace CyvoLio.GeneralPlugin
{
	public partial class Arreter_Processus_Arriere_Plan_Form
	{
		
		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ParseCode_Button_Visible = true;
			// Tools and the type filter are set before ReloadControlsList, so the reload sees
			// both.
			this.ControlsComboBox1.Tools = this.Tools;
			this.ControlsComboBox1.ControlsTypesToShow.Add("System.ComponentModel.BackgroundWorker");
			this.ControlsComboBox1.ReloadControlsList();
			this.ControlsComboBox1.SetSelectedControl(this.Param1);
		}
		
		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()))
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Constants.vbExclamation);
			}
			else
			{
				this.Param1 = this.ControlsComboBox1.GetSelectedControl();
				// The OK result tells the caller that Param1 now holds the chosen name.
				this.DialogResult = DialogResult.OK;
				this.Close();
			}
		}
		
		private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		
		private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()))
			{
				Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Constants.vbExclamation);
			}
			else
			{
				CodeMethodInvokeExpression Code;
				// A name starting with "Me." is a member of the current instance: "Me.Worker1"
				// becomes a field reference on this named "Worker1", because Substring(3) drops
				// the prefix. Any other name, such as "Worker1", is reached through the type
				// expression "Variables.Worker1".
				if (this.ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
				{
					Code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), this.ControlsComboBox1.GetSelectedControl().Substring(3)), "CancelAsync"));
				}
				else
				{
					Code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + this.ControlsComboBox1.GetSelectedControl()), "CancelAsync"));
				}
				StringWriter sw = new StringWriter();
				// The expression is rendered as Visual Basic text, and the code editor is filled
				// with that text.
				System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(Code, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
				sw.Close();
				this.CodeEditor_Text = sw.ToString();
			}
		}
		
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				// Only the statements of the first member of the first type in the first namespace
				// are scanned, and that member is cast to CodeMemberMethod.
				foreach (CodeStatement Statement in ((CodeMemberMethod) sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					if (Statement is CodeExpressionStatement && ((CodeExpressionStatement) Statement).Expression is CodeMethodInvokeExpression)
					{
						CodeMethodInvokeExpression Expression =  (CodeMethodInvokeExpression) ((CodeExpressionStatement) Statement).Expression;
						// A call is recognised only when it is CancelAsync on a property
						// reference. A this target gets the "Me." prefix back, so the picker
						// receives names in the same form that Refresh reads. When several calls
						// match, the last one decides the selection.
						if (Expression.Method.MethodName == "CancelAsync" && Expression.Method.TargetObject is CodePropertyReferenceExpression)
						{
							if (((CodePropertyReferenceExpression) Expression.Method.TargetObject).TargetObject is CodeThisReferenceExpression)
							{
								this.ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression) Expression.Method.TargetObject).PropertyName);
							}
							else
							{
								this.ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression) Expression.Method.TargetObject).PropertyName);
							}
						}
					}
				}
			}
		}
	}
}
