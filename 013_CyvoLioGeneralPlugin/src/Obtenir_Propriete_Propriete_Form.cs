using System;
using System.CodeDom;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Dialog of Obtenir_Propriete_Propriete: the property of the window (Param1), the type it is read as (Param2), one of that type's
	/// properties (Param3) and the variable that receives the property's value (Param4).
	/// </summary>
	public class Obtenir_Propriete_Propriete_Form : ActionForm
	{
		private IContainer components;
		internal Label Label1;
		internal ComboBox ComboBox1;
		internal Label Label2;
		internal TextBox TextBox2;
		internal Label Label3;
		internal ComboBox ComboBox3;
		internal Label Label4;
		internal VariablesComboBox ComboBox4;

		public Obtenir_Propriete_Propriete_Form()
		{
			this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			this.Load += FonctionForm_Load;
			InitializeComponent();
			this.TextBox2.TextChanged += TextBox2_TextChanged;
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
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Obtenir_Propriete_Propriete_Form));
			this.Label1 = new Label();
			this.ComboBox1 = new ComboBox();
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
			this.Controls_Panel.Controls.Add(this.ComboBox1);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			this.ComboBox1.FormattingEnabled = true;
			resources.ApplyResources(this.ComboBox1, "ComboBox1");
			this.ComboBox1.Name = "ComboBox1";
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
			this.Icon_Windows = My.Resources.Resources.obtenir_propriété_propriete;
			this.Name = "Obtenir_Propriete_Propriete_Form";
			this.Title = "Obtenir la propriété d\'une propriété";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private void FonctionForm_Load(object sender, EventArgs e)
		{
			this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
			this.Title = Variables.RM.GetString("DisplayName");
			this.Help_File = Variables.RM.GetString("Help_File");
			// The properties the Declarer_Propriete actions of the document declare; another name
			// may be typed. Declarer_Propriete is named, not referenced: it builds with issue 7.
			foreach (CyvoLio.Plugins4.Action declaration in this.Tools.GetActionsOfFuntion(this.Tools.GetCurrentDocumentName()))
			{
				if (declaration.GetType().Name == "Declarer_Propriete")
				{
					this.ComboBox1.Items.Add(declaration.Param1);
				}
			}
			this.ComboBox1.Text = this.Param1;
			this.TextBox2.Text = this.Param2;
			Formulaires.ListerProprietes(this.ComboBox3, this.Tools, this.TextBox2.Text, this.Param3);
			this.ComboBox4.Tools = this.Tools;
			this.ComboBox4.SetSelectedVariableName(this.Param4);
		}

		/// <summary>A new type lists its own properties.</summary>
		private void TextBox2_TextChanged(object sender, EventArgs e)
		{
			Formulaires.ListerProprietes(this.ComboBox3, this.Tools, this.TextBox2.Text, this.ComboBox3.Text);
		}

		private bool Incomplet()
		{
			if (string.IsNullOrEmpty(this.ComboBox1.Text) || string.IsNullOrEmpty(this.TextBox2.Text) || string.IsNullOrEmpty(this.ComboBox3.Text) || string.IsNullOrEmpty(this.ComboBox4.GetSelectedVariableName()))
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
			this.Param1 = this.ComboBox1.Text;
			this.Param2 = this.TextBox2.Text;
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
			Obtenir_Propriete_Propriete action = new Obtenir_Propriete_Propriete { Param1 = this.ComboBox1.Text, Param2 = this.TextBox2.Text, Param3 = this.ComboBox3.Text, Param4 = this.ComboBox4.GetSelectedVariableName() };
			this.CodeEditor_Text = Formulaires.Code(action.GetVBCode(true));
		}

		/// <summary>Reads back "variable = CType(Me.Property, Type).Property".</summary>
		private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
		{
			if (sender != null && sender.Namespaces.Count > 0)
			{
				foreach (CodeStatement statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
				{
					string variable, property;
					CodeCastExpression cast = Formulaires.Lecture(statement, out variable, out property);
					if (cast != null && cast.Expression is CodePropertyReferenceExpression && ((CodePropertyReferenceExpression)cast.Expression).TargetObject is CodeThisReferenceExpression)
					{
						this.ComboBox1.Text = ((CodePropertyReferenceExpression)cast.Expression).PropertyName;
						this.TextBox2.Text = cast.TargetType.BaseType;
						Formulaires.ListerProprietes(this.ComboBox3, this.Tools, this.TextBox2.Text, property);
						this.ComboBox4.SetSelectedVariableName(variable);
					}
				}
			}
		}
	}
}
