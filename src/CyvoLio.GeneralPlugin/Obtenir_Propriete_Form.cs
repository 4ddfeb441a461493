/*
 * Abstract dialog shared by the property-reading actions. Subclasses provide the source control
 * and its Source accessor, the action that builds the code, and SourceOf for parsing. Typing a
 * type name in TextBox2 lists that type's properties in ComboBox3. Incomplet guards OK and the
 * code refresh, which both take Param1 to Param4 from the controls. Parsing finds a "variable =
 * CType(source, Type).Property" assignment, then restores the source, the type, the property and
 * the variable.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// What the dialogs of the four Obtenir_Propriete_* actions share: what the property is read
	/// from (Param1), in a control each dialog gives, the type it is read as (Param2), one of that
	/// type's readable properties (Param3) and the variable that receives the property's value
	/// (Param4). The code is "Param4 = CType(source, Param2).Property". Each dialog's .resx lays out
	/// all of its controls.
	/// </summary>
	public abstract class Obtenir_Propriete_Form : ActionForm
	{
		private IContainer components;
		internal Label Label1;
		internal Label Label2;
		internal TextBox TextBox2;
		internal Label Label3;
		internal ComboBox ComboBox3;
		internal Label Label4;
		internal VariablesComboBox ComboBox4;

		protected Obtenir_Propriete_Form()
		{
			this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			this.Load += FonctionForm_Load;
			InitializeComponent();
			// TextChanged is hooked after InitializeComponent, so any text applied from the
			// resources there lists no properties during construction.
			this.TextBox2.TextChanged += TextBox2_TextChanged;
		}

		/// <summary>The control of Param1, set by the dialog's field initializer.</summary>
		protected abstract Control SourceControl { get; }

		/// <summary>Param1 as the control shows it; setting it chooses it (the control lists from Tools).</summary>
		protected abstract string Source { get; set; }

		/// <summary>A new action of the dialog, which builds the code.</summary>
		protected abstract CyvoLio.Plugins4.Action NewAction();

		/// <summary>Param1 of the source that parsed code casts, or null when the code reads another kind.</summary>
		protected abstract string SourceOf(CodeExpression source);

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
		/// GetType() loads the concrete subclass's own resx. The source control is laid out under
		/// the resource key of its Name, so the subclass must set Name first.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(GetType());
			this.Label1 = new Label();
			this.Label2 = new Label();
			this.TextBox2 = new TextBox();
			this.Label3 = new Label();
			this.ComboBox3 = new ComboBox();
			this.Label4 = new Label();
			this.ComboBox4 = new VariablesComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			this.Controls_Panel.Controls.Add(this.ComboBox4);
			this.Controls_Panel.Controls.Add(this.Label4);
			this.Controls_Panel.Controls.Add(this.ComboBox3);
			this.Controls_Panel.Controls.Add(this.Label3);
			this.Controls_Panel.Controls.Add(this.TextBox2);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.SourceControl);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			resources.ApplyResources(this.SourceControl, this.SourceControl.Name);
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			resources.ApplyResources(this.TextBox2, "TextBox2");
			this.TextBox2.Name = "TextBox2";
			resources.ApplyResources(this.Label3, "Label3");
			this.Label3.Name = "Label3";
			this.ComboBox3.DropDownStyle = ComboBoxStyle.DropDownList;
			this.ComboBox3.FormattingEnabled = true;
			resources.ApplyResources(this.ComboBox3, "ComboBox3");
			this.ComboBox3.Name = "ComboBox3";
			resources.ApplyResources(this.Label4, "Label4");
			this.Label4.Name = "Label4";
			this.ComboBox4.AllowResizeDropDown = true;
			this.ComboBox4.CanSelectNoVariable = false;
			this.ComboBox4.ControlSize = new Size(501, 144);
			this.ComboBox4.DropSize = new Size(121, 150);
			resources.ApplyResources(this.ComboBox4, "ComboBox4");
			this.ComboBox4.FormattingEnabled = true;
			this.ComboBox4.Name = "ComboBox4";
			this.ComboBox4.Tools = null;
			this.ComboBox4.VariablesToShow = VariablesComboBox.VariableType.Variables;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			// Setting TextBox2 fires TextChanged, which lists the type's properties with the old
			// selection. The explicit call after it lists them again and selects Param3.
			this.Source = this.Param1;
			this.TextBox2.Text = this.Param2;
			ListerProprietes(this.Param3);
			this.ComboBox4.Tools = this.Tools;
			this.ComboBox4.SetSelectedVariableName(this.Param4);
		}

		/// <summary>A new type lists its own properties.</summary>
		private void TextBox2_TextChanged(object sender, EventArgs e)
		{
			// The current property name is passed on, so it stays selected when the new type has a
			// property of that name.
			ListerProprietes(this.ComboBox3.Text);
		}

		/// <summary>Lists the properties of the type in TextBox2 and chooses the one of that name, if listed.</summary>
		private void ListerProprietes(string property)
		{
			this.ComboBox3.Items.Clear();
			this.ComboBox3.Items.AddRange(Formulaires.Proprietes(this.Tools, this.TextBox2.Text).ToArray());
			// Names are compared up to the first "(", after trimming. For example, the item
			// "Item(Integer)" matches "Item" or "Item(String)". A null name or no match sets the
			// item to null, which clears the selection.
			this.ComboBox3.SelectedItem = this.ComboBox3.Items.Cast<string>().FirstOrDefault(p => p.Split('(')[0].Trim() == (property ?? "").Split('(')[0].Trim());
		}

		private bool Incomplet()
		{
			if (string.IsNullOrEmpty(this.Source) || string.IsNullOrEmpty(this.TextBox2.Text) || string.IsNullOrEmpty(this.ComboBox3.Text) || string.IsNullOrEmpty(this.ComboBox4.GetSelectedVariableName()))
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
			this.Param1 = this.Source;
			this.Param2 = this.TextBox2.Text;
			// ComboBox3.Text is the displayed item, including any part in parentheses.
			this.Param3 = this.ComboBox3.Text;
			this.Param4 = this.ComboBox4.GetSelectedVariableName();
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
			// NewAction gives the concrete action type, so the code comes from the same GetVBCode
			// that the saved action uses.
			CyvoLio.Plugins4.Action action = NewAction();
			action.Param1 = this.Source;
			action.Param2 = this.TextBox2.Text;
			action.Param3 = this.ComboBox3.Text;
			action.Param4 = this.ComboBox4.GetSelectedVariableName();
			this.CodeEditor_Text = Formulaires.Code(action.GetVBCode(true));
		}

		/// <summary>Reads back "variable = CType(source, Type).Property".</summary>
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					CodeAssignStatement assign = statement as CodeAssignStatement;
					CodePropertyReferenceExpression property = assign != null ? assign.Right as CodePropertyReferenceExpression : null;
					CodeCastExpression cast = property != null ? property.TargetObject as CodeCastExpression : null;
					// A statement is skipped unless its right side is a property read on a CType
					// cast, it assigns to a variable, and SourceOf recognizes the expression
					// inside the cast.
					if (cast == null || !(assign.Left is CodeVariableReferenceExpression) || SourceOf(cast.Expression) == null)
						continue;
					this.Source = SourceOf(cast.Expression);
					// Setting the type fires the listing, and ListerProprietes then lists again
					// and selects the parsed property.
					this.TextBox2.Text = cast.TargetType.BaseType;
					ListerProprietes(property.PropertyName);
					this.ComboBox4.SetSelectedVariableName(((CodeVariableReferenceExpression)assign.Left).VariableName);
				}
			}
		}
	}
}
