/*
 * Dialog for the date-part action. It has a VB code editor for the date (Param4), a drop-down list
 * of ten intervals whose index is stored as Param7, and a picker for the receiving variable
 * (Param8). Incomplet guards both OK and the code refresh. The refresh asks a new
 * Obtenir_Information_Dates for its code. Parsing reads a DatePart call back and turns the
 * interval's name into a list index through Intervalles.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Dialog of Obtenir_Information_Dates: the date, as VB code (Param4), the part of it to obtain,
	/// as the index of its DateInterval (Param7), and the variable that receives it (Param8).
	/// </summary>
	public class Obtenir_Information_Dates_Form : ActionForm
	{
		/// <summary>The DateInterval members in the order of the action's Param7.</summary>
		private static readonly string[] Intervalles = { "Year", "DayOfYear", "Day", "Hour", "Minute", "Month", "Quarter", "Second", "Weekday", "WeekOfYear" };

		private IContainer components;
		internal Label Label1;
		internal ValueEdit ValueEdit1;
		internal Label Label2;
		internal ComboBox ComboBox1;
		internal Label Label3;
		internal VariablesComboBox ComboBox2;

		public Obtenir_Information_Dates_Form()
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
		/// ComboBox1 gets its ten items from the resources ComboBox1.Items through
		/// ComboBox1.Items9, in the order that Intervalles relies on.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Obtenir_Information_Dates_Form));
			this.Label1 = new Label();
			this.ValueEdit1 = new ValueEdit();
			this.Label2 = new Label();
			this.ComboBox1 = new ComboBox();
			this.Label3 = new Label();
			this.ComboBox2 = new VariablesComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			this.Controls_Panel.Controls.Add(this.ComboBox2);
			this.Controls_Panel.Controls.Add(this.Label3);
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.ValueEdit1);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			this.ValueEdit1.NumberButtonVisible = false;
			this.ValueEdit1.TrueFalseButtonVisible = false;
			this.ValueEdit1.ColorButtonVisible = false;
			this.ValueEdit1.ResourcesButtonVisible = false;
			this.ValueEdit1.OtherButtonVisible = false;
			this.ValueEdit1.Editor = ValueEdit.ValueType.VBNet;
			resources.ApplyResources(this.ValueEdit1, "ValueEdit1");
			this.ValueEdit1.Name = "ValueEdit1";
			this.ValueEdit1.Tools = null;
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			this.ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Items.AddRange(new object[] { resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2"), resources.GetString("ComboBox1.Items3"), resources.GetString("ComboBox1.Items4"), resources.GetString("ComboBox1.Items5"), resources.GetString("ComboBox1.Items6"), resources.GetString("ComboBox1.Items7"), resources.GetString("ComboBox1.Items8"), resources.GetString("ComboBox1.Items9") });
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.Name = "ComboBox1";
			resources.ApplyResources(this.Label3, "Label3");
			this.Label3.Name = "Label3";
			this.ComboBox2.AllowResizeDropDown = true;
			this.ComboBox2.CanSelectNoVariable = false;
			this.ComboBox2.ControlSize = new Size(501, 144);
			this.ComboBox2.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ComboBox2, "ComboBox2");
			this.ComboBox2.FormattingEnabled = true;
			this.ComboBox2.Name = "ComboBox2";
			this.ComboBox2.Tools = null;
			this.ComboBox2.VariablesToShow = VariablesComboBox.VariableType.Variables;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Icon_Windows = My.Resources.Resources.obtenir_information_dates;
			this.Name = "Obtenir_Information_Dates_Form";
			this.Title = "Obtenir une information d'une date";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			this.ValueEdit1.Tools = this.Tools;
			// An empty Param4 leaves the editor as it is, and an empty Param7 leaves no interval
			// selected.
			if (!string.IsNullOrEmpty(this.Param4))
				this.ValueEdit1.SetGeneratedCode(this.Param4);
			if (!string.IsNullOrEmpty(this.Param7))
				this.ComboBox1.SelectedIndex = Conversions.ToInteger(this.Param7);
			this.ComboBox2.Tools = this.Tools;
			this.ComboBox2.SetSelectedVariableName(this.Param8);
		}

		private bool Incomplet()
		{
			// The emptiness of the date is tested on GetStrictValue, while OK and the refresh
			// store GetGeneratedCode.
			if (string.IsNullOrEmpty(this.ValueEdit1.GetStrictValue()) || this.ComboBox1.SelectedIndex < 0 || string.IsNullOrEmpty(this.ComboBox2.GetSelectedVariableName()))
			{
				Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
				return true;
			}
			return false;
		}

		private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
		{
			if (Incomplet())
				return;
			this.Param4 = this.ValueEdit1.GetGeneratedCode();
			// Only the index is stored. For example, the sixth item ("Month" in Intervalles) is
			// saved as "5".
			this.Param7 = this.ComboBox1.SelectedIndex.ToString();
			this.Param8 = this.ComboBox2.GetSelectedVariableName();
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
			if (Incomplet())
				return;
			Obtenir_Information_Dates action = new Obtenir_Information_Dates { Param4 = this.ValueEdit1.GetGeneratedCode(), Param7 = this.ComboBox1.SelectedIndex.ToString(), Param8 = this.ComboBox2.GetSelectedVariableName() };
			this.CodeEditor_Text = Formulaires.Code(action.GetVBCode(true));
		}

		/// <summary>Reads back "variable = Microsoft.VisualBasic.DatePart(Microsoft.VisualBasic.DateInterval.X, date)".</summary>
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					CodeAssignStatement assign = statement as CodeAssignStatement;
					CodeMethodInvokeExpression datePart = assign != null ? assign.Right as CodeMethodInvokeExpression : null;
					// A statement is skipped unless it assigns to a variable from a call named
					// DatePart that has exactly two arguments, the first of them a property
					// reference.
					if (datePart == null || datePart.Method.MethodName != "DatePart" || datePart.Parameters.Count != 2 || !(assign.Left is CodeVariableReferenceExpression) || !(datePart.Parameters[0] is CodePropertyReferenceExpression))
						continue;
					// The second argument is regenerated as VB text and handed to the editor.
					this.ValueEdit1.SetGeneratedCode(Formulaires.Code(datePart.Parameters[1]));
					// A property name that is not in Intervalles gives IndexOf -1, which clears
					// the interval selection.
					this.ComboBox1.SelectedIndex = Array.IndexOf(Intervalles, ((CodePropertyReferenceExpression)datePart.Parameters[0]).PropertyName);
					this.ComboBox2.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);
				}
			}
		}
	}
}
