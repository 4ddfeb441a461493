using Microsoft.VisualBasic;
using System.Drawing;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.CodeDom;
using System.CodeDom.Compiler;
using CyvoLio.Plugins4;
using VB = Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.AccessPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Nombre_Elements_Table_Access_Form : ActionForm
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

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Nombre_Elements_Table_Access_Form));
			Boutons_ComboBox = new VariablesComboBox();
			Label1 = new Label();
			ActionTextBox1 = new ActionTextBox();
			Label2 = new Label();
			Center_Panel.SuspendLayout();
			Controls_Panel.SuspendLayout();
			SuspendLayout();
			// 
			// Center_Panel
			// 
			resources.ApplyResources(Center_Panel, "Center_Panel");
			// 
			// Controls_Panel
			// 
			Controls_Panel.Controls.Add(Label2);
			Controls_Panel.Controls.Add(ActionTextBox1);
			Controls_Panel.Controls.Add(Boutons_ComboBox);
			Controls_Panel.Controls.Add(Label1);
			resources.ApplyResources(Controls_Panel, "Controls_Panel");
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
			// Label1
			// 
			resources.ApplyResources(Label1, "Label1");
			Label1.Name = "Label1";
			// 
			// ActionTextBox1
			// 
			ActionTextBox1.IsReadOnly = false;
			resources.ApplyResources(ActionTextBox1, "ActionTextBox1");
			ActionTextBox1.Multiline = false;
			ActionTextBox1.Name = "ActionTextBox1";
			ActionTextBox1.SpellCheck = true;
			ActionTextBox1.Tools = null;
			ActionTextBox1.WordWrap = true;
			// 
			// Label2
			// 
			resources.ApplyResources(Label2, "Label2");
			Label2.Name = "Label2";
			// 
			// $this
			// 
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Icon_Windows = My.Resources.Resources.get_table_rows;
			Name = "Nombre_Elements_Table_Access_Form";
			Title = "Obtenir la description du projet";
			Center_Panel.ResumeLayout(false);
			Controls_Panel.ResumeLayout(false);
			ResumeLayout(false);

		}

		internal virtual Label Label1
		{
			get
			{
				return _Label1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label1 = value;
			}
		}
		private Label _Label1;
		internal virtual VariablesComboBox Boutons_ComboBox
		{
			get
			{
				return _Boutons_ComboBox;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Boutons_ComboBox = value;
			}
		}
		private VariablesComboBox _Boutons_ComboBox;
		internal virtual ActionTextBox ActionTextBox1
		{
			get
			{
				return _ActionTextBox1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ActionTextBox1 = value;
			}
		}
		private ActionTextBox _ActionTextBox1;
		internal virtual Label Label2
		{
			get
			{
				return _Label2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label2 = value;
			}
		}
		private Label _Label2;
	}
}
