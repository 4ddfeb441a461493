using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Drawing;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Arreter_Processus_Arriere_Plan_Form : CyvoLio.Plugins4.ActionForm
	{
		//Remplace la méthode Dispose du formulaire pour nettoyer la liste des composants.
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
		
		public Arreter_Processus_Arriere_Plan_Form()
		{
			Load += this.FonctionForm_Load;
			this.OnOKButtonClicked += new CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
			this.OnCancelButtonClicked += new CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
			this.OnRefreshCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
			this.OnParseCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
			InitializeComponent();
		}
		
		//Requise par le Concepteur Windows Form
		private System.ComponentModel.IContainer components;
		
		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Arreter_Processus_Arriere_Plan_Form));
			this.Label1 = new System.Windows.Forms.Label();
			this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			// 
			// Center_Panel
			// 
			this.Center_Panel.Controls.Add(this.ControlsComboBox1);
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			this.Center_Panel.Controls.SetChildIndex(this.Controls_Panel, 0);
			this.Center_Panel.Controls.SetChildIndex(this.ControlsComboBox1, 0);
			// 
			// Controls_Panel
			// 
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			// 
			// Label1
			// 
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			// 
			// ControlsComboBox1
			// 
			this.ControlsComboBox1.AllowResizeDropDown = true;
			this.ControlsComboBox1.CanSelectNoControl = false;
			this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
			this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)(resources.GetObject("ControlsComboBox1.ControlsTypesToShow")));
			this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
			resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
			this.ControlsComboBox1.Name = "ControlsComboBox1";
			this.ControlsComboBox1.Tools = null;
			// 
			// Arreter_Processus_Arriere_Plan_Form
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.arreter_backgroundworker;
			this.Name = "Arreter_Processus_Arriere_Plan_Form";
			this.Title = "Arrêter un Minuteur";
			this.Center_Panel.ResumeLayout(false);
			this.Controls_Panel.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		
		private System.Windows.Forms.Label _Label1;
		
		internal virtual System.Windows.Forms.Label Label1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return this._Label1;
			}
			[System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Label1 = value;
			}
		}
		
		private CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;
		
		internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return this._ControlsComboBox1;
			}
			[System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._ControlsComboBox1 = value;
			}
		}
	}
}
