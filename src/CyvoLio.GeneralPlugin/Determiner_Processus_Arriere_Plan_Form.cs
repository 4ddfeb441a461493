/*
 * Provides the dialog for an action that stores in a variable whether a chosen BackgroundWorker is
 * busy. On Load it limits the control picker to BackgroundWorker instances and preselects the
 * control and variable held in Param1 and Param2; OK writes the selections back only when both are
 * set. The refresh-code button turns the selections into a VB assignment from the worker's IsBusy
 * property, and the parse button reads an edited assignment back into the two combo boxes.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{

	public class Determiner_Processus_Arriere_Plan_Form : ActionForm
	{

		private IContainer components;
		internal Label Label1;
		internal Label Label2;
		internal VariablesComboBox ComboBox1;
		internal ControlsComboBox ControlsComboBox1;

		public Determiner_Processus_Arriere_Plan_Form()
		{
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

		/// <summary>
		/// Builds the labels and combo boxes and applies their localized layout from the form's
		/// resources; Tools is left null here and is assigned in Load.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Determiner_Processus_Arriere_Plan_Form));
			this.Label1 = new Label();
			this.Label2 = new Label();
			this.ComboBox1 = new VariablesComboBox();
			this.ControlsComboBox1 = new ControlsComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			//
			// Center_Panel
			//
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			//
			// Controls_Panel
			//
			this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			//
			// Label1
			//
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			//
			// Label2
			//
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			//
			// ComboBox1
			//
			this.ComboBox1.AllowResizeDropDown = true;
			this.ComboBox1.CanSelectNoVariable = false;
			this.ComboBox1.ControlSize = new Size(501, 144);
			this.ComboBox1.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Tools = null;
			this.ComboBox1.VariablesToShow = VariablesComboBox.VariableType.Variables;
			//
			// ControlsComboBox1
			//
			this.ControlsComboBox1.AllowResizeDropDown = true;
			this.ControlsComboBox1.CanSelectNoControl = false;
			this.ControlsComboBox1.ControlSize = new Size(501, 144);
			this.ControlsComboBox1.ControlsTypesToShow = (StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
			this.ControlsComboBox1.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
			this.ControlsComboBox1.Name = "ControlsComboBox1";
			this.ControlsComboBox1.Tools = null;
			//
			// Determiner_Processus_Arriere_Plan_Form
			//
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Icon_Windows = My.Resources.Resources.determiner_backgroundworker_execution;
			this.Name = "Determiner_Processus_Arriere_Plan_Form";
			this.Title = "Déterminer si un Processus d'arrière-plan est en cours d'exécution";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ParseCode_Button_Visible = true;
			this.ControlsComboBox1.Tools = this.Tools;
			// The type filter is added before ReloadControlsList so only BackgroundWorker controls
			// are listed, and the selection is restored after the reload so the saved name can be
			// found.
			this.ControlsComboBox1.ControlsTypesToShow.Add("System.ComponentModel.BackgroundWorker");
			this.ControlsComboBox1.ReloadControlsList();
			this.ControlsComboBox1.SetSelectedControl(this.Param1);
			this.ComboBox1.Tools = this.Tools;
			this.ComboBox1.SetSelectedVariableName(this.Param2);
		}

		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			// Both selections are required; if either is empty the dialog stays open and no
			// parameter changes.
			if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}
			this.Param1 = this.ControlsComboBox1.GetSelectedControl();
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
			if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return;
			}

			CodePropertyReferenceExpression isBusy;
			StringWriter sw = new StringWriter();
			// A Me. prefix means a field of the form: Me.BackgroundWorker1 yields
			// Me.BackgroundWorker1.IsBusy, while any other name, such as Worker, yields
			// Variables.Worker.IsBusy.
			if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
				isBusy = new CodePropertyReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3)), "IsBusy");
			else
				isBusy = new CodePropertyReferenceExpression(new CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl()), "IsBusy");

			CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), isBusy), sw, new CodeGeneratorOptions());
			sw.Close();
			CodeEditor_Text = sw.ToString();
		}

		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				// Only the statements of the first member of the first type in the first namespace
				// are scanned, with that member cast to CodeMemberMethod; statements that are not
				// assignments are skipped.
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					CodeAssignStatement assign = statement as CodeAssignStatement;
					if (assign == null)
						continue;

					if (assign.Left is CodeVariableReferenceExpression)
						ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);

					CodePropertyReferenceExpression property = assign.Right as CodePropertyReferenceExpression;
					// The worker is picked up only when IsBusy is read from a property reference;
					// a target on Me gets its Me. prefix back, matching the form used when
					// generating code.
					if (property != null && property.PropertyName == "IsBusy" && property.TargetObject is CodePropertyReferenceExpression)
					{
						CodePropertyReferenceExpression target = (CodePropertyReferenceExpression)property.TargetObject;
						if (target.TargetObject is CodeThisReferenceExpression)
							ControlsComboBox1.SetSelectedControl("Me." + target.PropertyName);
						else
							ControlsComboBox1.SetSelectedControl(target.PropertyName);
					}
				}
			}
		}

	}
}
