/*
 * Dialog, built in code, for the open-windows action, with one picker that is limited to array
 * variables. Load selects Param1. OK and the code refresh both refuse an empty selection. The
 * refresh takes its text from the action's own GetVBCode, so the editor matches the generated
 * code. Parsing selects the variable of any matching GetOpenForms assignment.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Dialog of Obtenir_Fenêtres_Ouvertes: the array variable (Param1) that receives the open windows.
	/// </summary>
	public class Obtenir_Fenêtres_Ouvertes_Form : ActionForm
	{
		private IContainer components;
		internal Label Label1;
		internal VariablesComboBox ComboBox1;

		public Obtenir_Fenêtres_Ouvertes_Form()
		{
			// Handlers are wired before InitializeComponent, and the Load handler runs later, once
			// Tools and Param1 have been set by the action.
			this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			this.Load += FonctionForm_Load;
			InitializeComponent();
		}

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
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Obtenir_Fenêtres_Ouvertes_Form));
			this.Label1 = new Label();
			this.ComboBox1 = new VariablesComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			this.ComboBox1.AllowResizeDropDown = true;
			this.ComboBox1.CanSelectNoVariable = false;
			this.ComboBox1.ControlSize = new Size(501, 144);
			this.ComboBox1.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Tools = null;
			this.ComboBox1.VariablesToShow = VariablesComboBox.VariableType.Array;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Icon_Windows = My.Resources.Resources.Obtenir_Fenêtres_Ouvertes;
			this.Name = "Obtenir_Fenêtres_Ouvertes_Form";
			this.Title = "Obtenir les fenêtres ouvertes";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ComboBox1.Tools = this.Tools;
			// Tools must be given before SetSelectedVariableName, because the picker lists the
			// variables from it.
			this.ComboBox1.SetSelectedVariableName(this.Param1);
		}

		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			// A null or empty selection shows the incomplete-form message and keeps the dialog
			// open without touching Param1.
			if (string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}
			this.Param1 = this.ComboBox1.GetSelectedVariableName();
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
			if (string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}
			// Constructing the temporary action also runs its constructor, which creates
			// Variables.RM again for the same resource base.
			this.CodeEditor_Text = Formulaires.Code(new Obtenir_Fenêtres_Ouvertes { Param1 = this.ComboBox1.GetSelectedVariableName() }.GetVBCode(true));
		}

		/// <summary>Reads back "array = CyvoLio_GeneralPlugin.GetOpenForms".</summary>
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					CodeAssignStatement assign = statement as CodeAssignStatement;
					// Every matching statement selects its variable in turn, so the last match in
					// the method wins.
					if (assign != null && assign.Left is CodeVariableReferenceExpression && assign.Right is CodePropertyReferenceExpression && ((CodePropertyReferenceExpression)assign.Right).PropertyName == "GetOpenForms")
					{
						this.ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);
					}
				}
			}
		}
	}
}
