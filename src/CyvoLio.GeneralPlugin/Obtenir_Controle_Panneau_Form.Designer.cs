namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Obtenir_Controle_Panneau_Form : CyvoLio.Plugins4.ActionForm
	{
		public Obtenir_Controle_Panneau_Form() : base()
		{
			OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
			OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
			OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
			OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
			Load += FonctionForm_Load;

			//Cet appel est requis par le Concepteur Windows Form.
			InitializeComponent();
		}

		//La méthode substituée Dispose sert à nettoyer la liste des composants.
		[System.Diagnostics.DebuggerNonUserCode()]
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

		//Requis par le Concepteur Windows Form
		private System.ComponentModel.IContainer components;

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Controle_Panneau_Form));
			Label1 = new System.Windows.Forms.Label();
			ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
			Label2 = new System.Windows.Forms.Label();
			ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
			Label3 = new System.Windows.Forms.Label();
			ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
			Center_Panel.SuspendLayout();
			Controls_Panel.SuspendLayout();
			SuspendLayout();
			// 
			// Center_Panel
			// 
			Center_Panel.Controls.Add(ControlsComboBox1);
			resources.ApplyResources(Center_Panel, "Center_Panel");
			Center_Panel.Controls.SetChildIndex(Controls_Panel, 0);
			Center_Panel.Controls.SetChildIndex(ControlsComboBox1, 0);
			// 
			// Controls_Panel
			// 
			Controls_Panel.Controls.Add(Label3);
			Controls_Panel.Controls.Add(ActionTextBox1);
			Controls_Panel.Controls.Add(ComboBox1);
			Controls_Panel.Controls.Add(Label2);
			Controls_Panel.Controls.Add(Label1);
			resources.ApplyResources(Controls_Panel, "Controls_Panel");
			// 
			// Label1
			// 
			resources.ApplyResources(Label1, "Label1");
			Label1.Name = "Label1";
			// 
			// ComboBox1
			// 
			ComboBox1.AllowResizeDropDown = true;
			ComboBox1.CanSelectNoVariable = false;
			ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
			ComboBox1.DropSize = new System.Drawing.Size(121, 150);
			resources.ApplyResources(ComboBox1, "ComboBox1");
			ComboBox1.FormattingEnabled = true;
			ComboBox1.Name = "ComboBox1";
			ComboBox1.Tools = null;
			ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
			// 
			// Label2
			// 
			resources.ApplyResources(Label2, "Label2");
			Label2.Name = "Label2";
			// 
			// ActionTextBox1
			// 
			resources.ApplyResources(ActionTextBox1, "ActionTextBox1");
			ActionTextBox1.IsReadOnly = false;
			ActionTextBox1.Multiline = false;
			ActionTextBox1.Name = "ActionTextBox1";
			ActionTextBox1.SpellCheck = true;
			ActionTextBox1.Tools = null;
			ActionTextBox1.WordWrap = true;
			// 
			// Label3
			// 
			resources.ApplyResources(Label3, "Label3");
			Label3.Name = "Label3";
			// 
			// ControlsComboBox1
			// 
			ControlsComboBox1.AllowResizeDropDown = true;
			ControlsComboBox1.CanSelectNoControl = false;
			ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
			ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
			ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
			resources.ApplyResources(ControlsComboBox1, "ControlsComboBox1");
			ControlsComboBox1.Name = "ControlsComboBox1";
			ControlsComboBox1.Tools = null;
			// 
			// $this
			// 
			resources.ApplyResources(this, "$this");
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			Icon_Windows = (System.Drawing.Image)My.Resources.Resources.panneau;
			Name = "Obtenir_Controle_Panneau_Form";
			Title = "Obtenir un élément d'une Liste d'éléments";
			Center_Panel.ResumeLayout(false);
			Controls_Panel.ResumeLayout(false);
			ResumeLayout(false);

		}

		private System.Windows.Forms.Label _Label1;

		internal virtual System.Windows.Forms.Label Label1
		{
			get
			{
				return _Label1;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_Label1 = value;
			}
		}

		private CyvoLio.Plugins4.VariablesComboBox _ComboBox1;

		internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1
		{
			get
			{
				return _ComboBox1;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_ComboBox1 = value;
			}
		}

		private System.Windows.Forms.Label _Label2;

		internal virtual System.Windows.Forms.Label Label2
		{
			get
			{
				return _Label2;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_Label2 = value;
			}
		}

		private System.Windows.Forms.Label _Label3;

		internal virtual System.Windows.Forms.Label Label3
		{
			get
			{
				return _Label3;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_Label3 = value;
			}
		}

		private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;

		internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1
		{
			get
			{
				return _ActionTextBox1;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_ActionTextBox1 = value;
			}
		}

		private CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;

		internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
		{
			get
			{
				return _ControlsComboBox1;
			}

			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_ControlsComboBox1 = value;
			}
		}
	}
}
