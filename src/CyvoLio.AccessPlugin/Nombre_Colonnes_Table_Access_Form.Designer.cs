using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.AccessPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Nombre_Colonnes_Table_Access_Form : ActionForm
	{

		//Form remplace la méthode Dispose pour nettoyer la liste des composants.
		[DebuggerNonUserCode()]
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

		private System.ComponentModel.IContainer components;

		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Nombre_Colonnes_Table_Access_Form));
			Label2 = new Label();
			ActionTextBox1 = new ActionTextBox();
			Label1 = new Label();
			Boutons_ComboBox = new VariablesComboBox();
			Center_Panel.SuspendLayout();
			Controls_Panel.SuspendLayout();
			SuspendLayout();
			// 
			// Controls_Panel
			// 
			Controls_Panel.Controls.Add(Boutons_ComboBox);
			Controls_Panel.Controls.Add(Label1);
			Controls_Panel.Controls.Add(ActionTextBox1);
			Controls_Panel.Controls.Add(Label2);
			resources.ApplyResources(Controls_Panel, "Controls_Panel");
			// 
			// Label2
			// 
			resources.ApplyResources(Label2, "Label2");
			Label2.Name = "Label2";
			// 
			// ActionTextBox1
			// 
			ActionTextBox1.IsReadOnly = false;
			resources.ApplyResources(ActionTextBox1, "ActionTextBox1");
			ActionTextBox1.Multiline = false;
			ActionTextBox1.Name = "ActionTextBox1";
			ActionTextBox1.SpellCheck = false;
			ActionTextBox1.Tools = null;
			ActionTextBox1.WordWrap = true;
			// 
			// Label1
			// 
			resources.ApplyResources(Label1, "Label1");
			Label1.Name = "Label1";
			// 
			// Boutons_ComboBox
			// 
			Boutons_ComboBox.AllowResizeDropDown = true;
			Boutons_ComboBox.CanSelectNoVariable = false;
			Boutons_ComboBox.ControlSize = new Size(501, 144);
			Boutons_ComboBox.DropSize = new Size(121, 150);
			resources.ApplyResources(Boutons_ComboBox, "Boutons_ComboBox");
			Boutons_ComboBox.FormattingEnabled = true;
			Boutons_ComboBox.Name = "Boutons_ComboBox";
			Boutons_ComboBox.Tools = null;
			Boutons_ComboBox.VariablesToShow = VariablesComboBox.VariableType.Variables;
			// 
			// $this
			// 
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Icon_Windows = My.Resources.Resources.get_table_columns_list;
			Name = "Nombre_Colonnes_Table_Access_Form";
			Center_Panel.ResumeLayout(false);
			Controls_Panel.ResumeLayout(false);
			ResumeLayout(false);

		}

		internal Label Label1;
		internal VariablesComboBox Boutons_ComboBox;
		internal ActionTextBox ActionTextBox1;
		internal Label Label2;
	}
}
