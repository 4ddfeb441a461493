/*
 * Lets the user pick which save-file dialog control to show and, optionally, which variable
 * receives the dialog's result. On Load, the two combo boxes are given the host's Tools and are
 * set from Param1 and Param2, so both must be assigned before the form is shown. OK validates the
 * choices and writes them back. Refresh builds a temporary Ouvrir_SaveFileDialog action from the
 * current choices and puts its generated VB in the code editor. Parse does the reverse: it walks a
 * parsed compile unit and restores both selections from a ShowDialog().ToString() call.
 */
using System;
using System.CodeDom;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Dialog of Ouvrir_SaveFileDialog: the SaveFileDialog to show (Param1) and the variable, which
	/// may stay empty, that receives its result as text (Param2).
	/// </summary>
	public class Ouvrir_SaveFileDialog_Form : ActionForm
	{
		private IContainer components;
		internal Label Label1;
		internal ControlsComboBox ControlsComboBox1;
		internal Label Label2;
		internal VariablesComboBox ComboBox1;

		public Ouvrir_SaveFileDialog_Form()
		{
			this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			this.Load += FonctionForm_Load;
			InitializeComponent();
		}

		/// <summary>
		/// The designer container is disposed only when it exists, and the finally block makes sure
		/// base disposal runs even if that throws.
		/// </summary>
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

		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Ouvrir_SaveFileDialog_Form));
			this.Label1 = new Label();
			this.ControlsComboBox1 = new ControlsComboBox();
			this.Label2 = new Label();
			this.ComboBox1 = new VariablesComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			this.ControlsComboBox1.AllowResizeDropDown = true;
			this.ControlsComboBox1.CanSelectNoControl = false;
			this.ControlsComboBox1.ControlSize = new Size(501, 144);
			this.ControlsComboBox1.ControlsTypesToShow = (StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
			this.ControlsComboBox1.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
			this.ControlsComboBox1.Name = "ControlsComboBox1";
			this.ControlsComboBox1.Tools = null;
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			this.ComboBox1.AllowResizeDropDown = true;
			this.ComboBox1.CanSelectNoVariable = true;
			this.ComboBox1.ControlSize = new Size(501, 144);
			this.ComboBox1.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Tools = null;
			this.ComboBox1.VariablesToShow = VariablesComboBox.VariableType.Variables;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Icon_Windows = My.Resources.Resources.SaveFileDialog;
			this.Name = "Ouvrir_SaveFileDialog_Form";
			this.Title = "Ouvrir une boîte de dialogue d'enregistrement";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			// Tools is handed over before the list is reloaded, and the list is reloaded before
			// Param1 is selected, so the saved name is matched against the current entries.
			this.ControlsComboBox1.Tools = this.Tools;
			this.ControlsComboBox1.ReloadControlsList();
			this.ControlsComboBox1.SetSelectedControl(this.Param1);
			this.ComboBox1.Tools = this.Tools;
			this.ComboBox1.SetSelectedVariableName(this.Param2);
		}

		/// <summary>A dialog is required; the variable may stay empty, and the result is then dropped.</summary>
		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			// IsNullOrEmpty treats null and "" the same way: either one shows the warning and
			// keeps the form open with Param1 and Param2 unchanged.
			if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}
			this.Param1 = this.ControlsComboBox1.GetSelectedControl();
			// Param2 can be "" here, because ComboBox1 allows no variable to be selected.
			this.Param2 = this.ComboBox1.GetSelectedVariableName();
			this.DialogResult = DialogResult.OK;
			this.Close();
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
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}
			// A throwaway action holds the current choices, so the editor shows exactly what
			// GetVBCode(true) would emit, while this form's Param1 and Param2 stay untouched.
			Ouvrir_SaveFileDialog action = new Ouvrir_SaveFileDialog { Param1 = this.ControlsComboBox1.GetSelectedControl(), Param2 = this.ComboBox1.GetSelectedVariableName() };
			this.CodeEditor_Text = Formulaires.Code(action.GetVBCode(true));
		}

		/// <summary>
		/// Reads back "[variable =] Me.Dialog.ShowDialog().ToString()", or the same on
		/// Variables.Window.Dialog, which is listed as "Window.Dialog".
		/// </summary>
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			// This expects the parsed snippet to hold one namespace whose first type's first
			// member is the method containing the statements.
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					CodeAssignStatement assign = statement as CodeAssignStatement;
					// An assignment contributes its right side and a bare expression statement its
					// expression. Any other statement yields null and is skipped.
					CodeMethodInvokeExpression toString = (assign != null ? assign.Right : statement is CodeExpressionStatement ? ((CodeExpressionStatement)statement).Expression : null) as CodeMethodInvokeExpression;
					if (toString == null || toString.Method.MethodName != "ToString" || !(toString.Method.TargetObject is CodeMethodInvokeExpression))
						continue;
					CodeMethodReferenceExpression showDialog = ((CodeMethodInvokeExpression)toString.Method.TargetObject).Method;
					if (showDialog.MethodName != "ShowDialog" || !(showDialog.TargetObject is CodePropertyReferenceExpression))
						continue;
					string dialog = "";
					CodeExpression target = showDialog.TargetObject;
					// Property names are prepended while walking inward. For
					// Me.SaveFileDialog1.ShowDialog(), the loop sees SaveFileDialog1, gives dialog
					// "SaveFileDialog1" and stops at the this reference.
					while (target is CodePropertyReferenceExpression)
					{
						dialog = ((CodePropertyReferenceExpression)target).PropertyName + (dialog == "" ? "" : "." + dialog);
						target = ((CodePropertyReferenceExpression)target).TargetObject;
					}
					// "Me." is restored only when the chain ends at this. In the example above,
					// this gives "Me.SaveFileDialog1".
					this.ControlsComboBox1.SetSelectedControl(target is CodeThisReferenceExpression ? "Me." + dialog : dialog);
					// Only a plain variable on the left is taken, and anything else clears the
					// selection with "". Every matching statement overwrites both selections, so
					// the last one wins.
					this.ComboBox1.SetSelectedVariableName(assign != null && assign.Left is CodeVariableReferenceExpression ? ((CodeVariableReferenceExpression)assign.Left).VariableName : "");
				}
			}
		}
	}
}
