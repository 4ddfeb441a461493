namespace CyvoLio.GeneralPlugin
{
	using global::Microsoft.VisualBasic;
	using global::Microsoft.VisualBasic.CompilerServices;
	using global::System.Runtime.CompilerServices;
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Si_Alors_Sinon_MainForm : global::CyvoLio.Plugins4.ActionForm
	{

		//Form overrides dispose to clean up the component list.
		[global::System.Diagnostics.DebuggerNonUserCode()]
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

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		public Si_Alors_Sinon_MainForm()
		{
			Load += new global::System.EventHandler(FonctionForm_Load);
			base.OnOKButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
			base.OnCancelButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
			base.OnRefreshCodeButtonClick += new global::CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
			InitializeComponent();
		}

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[global::System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(Si_Alors_Sinon_MainForm));
			Label1 = new global::System.Windows.Forms.Label();
			RadioButton1 = new global::System.Windows.Forms.RadioButton();
			RadioButton2 = new global::System.Windows.Forms.RadioButton();
			Monter_Button2 = new global::System.Windows.Forms.Button();
			Supprimer_Button1 = new global::System.Windows.Forms.Button();
			ListView1 = new global::System.Windows.Forms.ListView();
			ColumnHeader1 = new global::System.Windows.Forms.ColumnHeader();
			Modifier_Button3 = new global::System.Windows.Forms.Button();
			Ajouter_Button4 = new global::System.Windows.Forms.Button();
			Descendre_Button5 = new global::System.Windows.Forms.Button();
			Center_Panel.SuspendLayout();
			Controls_Panel.SuspendLayout();
			SuspendLayout();
			//
			//Center_Panel
			//
			resources.ApplyResources(Center_Panel, "Center_Panel");
			//
			//Controls_Panel
			//
			Controls_Panel.Controls.Add(Descendre_Button5);
			Controls_Panel.Controls.Add(Modifier_Button3);
			Controls_Panel.Controls.Add(Ajouter_Button4);
			Controls_Panel.Controls.Add(Monter_Button2);
			Controls_Panel.Controls.Add(Supprimer_Button1);
			Controls_Panel.Controls.Add(ListView1);
			Controls_Panel.Controls.Add(RadioButton2);
			Controls_Panel.Controls.Add(RadioButton1);
			Controls_Panel.Controls.Add(Label1);
			resources.ApplyResources(Controls_Panel, "Controls_Panel");
			//
			//Label1
			//
			resources.ApplyResources(Label1, "Label1");
			Label1.Name = "Label1";
			//
			//RadioButton1
			//
			resources.ApplyResources(RadioButton1, "RadioButton1");
			RadioButton1.Checked = true;
			RadioButton1.Name = "RadioButton1";
			RadioButton1.TabStop = true;
			RadioButton1.UseVisualStyleBackColor = true;
			//
			//RadioButton2
			//
			resources.ApplyResources(RadioButton2, "RadioButton2");
			RadioButton2.Name = "RadioButton2";
			RadioButton2.UseVisualStyleBackColor = true;
			//
			//Monter_Button2
			//
			resources.ApplyResources(Monter_Button2, "Monter_Button2");
			Monter_Button2.Cursor = global::System.Windows.Forms.Cursors.Default;
			Monter_Button2.Image = global::CyvoLio.GeneralPlugin.My.Resources.Resources.up_1;
			Monter_Button2.Name = "Monter_Button2";
			ToolTip1.SetToolTip(Monter_Button2, resources.GetString("Monter_Button2.ToolTip"));
			Monter_Button2.UseVisualStyleBackColor = true;
			//
			//Supprimer_Button1
			//
			resources.ApplyResources(Supprimer_Button1, "Supprimer_Button1");
			Supprimer_Button1.Cursor = global::System.Windows.Forms.Cursors.Default;
			Supprimer_Button1.Image = global::CyvoLio.GeneralPlugin.My.Resources.Resources.delete;
			Supprimer_Button1.Name = "Supprimer_Button1";
			ToolTip1.SetToolTip(Supprimer_Button1, resources.GetString("Supprimer_Button1.ToolTip"));
			Supprimer_Button1.UseVisualStyleBackColor = true;
			//
			//ListView1
			//
			resources.ApplyResources(ListView1, "ListView1");
			ListView1.Columns.AddRange(new global::System.Windows.Forms.ColumnHeader[] { ColumnHeader1 });
			ListView1.Cursor = global::System.Windows.Forms.Cursors.Default;
			ListView1.FullRowSelect = true;
			ListView1.GridLines = true;
			ListView1.HideSelection = false;
			ListView1.Name = "ListView1";
			ListView1.UseCompatibleStateImageBehavior = false;
			ListView1.View = global::System.Windows.Forms.View.Details;
			//
			//ColumnHeader1
			//
			resources.ApplyResources(ColumnHeader1, "ColumnHeader1");
			//
			//Modifier_Button3
			//
			resources.ApplyResources(Modifier_Button3, "Modifier_Button3");
			Modifier_Button3.Cursor = global::System.Windows.Forms.Cursors.Default;
			Modifier_Button3.Image = global::CyvoLio.GeneralPlugin.My.Resources.Resources.editer;
			Modifier_Button3.Name = "Modifier_Button3";
			ToolTip1.SetToolTip(Modifier_Button3, resources.GetString("Modifier_Button3.ToolTip"));
			Modifier_Button3.UseVisualStyleBackColor = true;
			//
			//Ajouter_Button4
			//
			resources.ApplyResources(Ajouter_Button4, "Ajouter_Button4");
			Ajouter_Button4.Cursor = global::System.Windows.Forms.Cursors.Default;
			Ajouter_Button4.Image = global::CyvoLio.GeneralPlugin.My.Resources.Resources.add_ctrl;
			Ajouter_Button4.Name = "Ajouter_Button4";
			ToolTip1.SetToolTip(Ajouter_Button4, resources.GetString("Ajouter_Button4.ToolTip"));
			Ajouter_Button4.UseVisualStyleBackColor = true;
			//
			//Descendre_Button5
			//
			resources.ApplyResources(Descendre_Button5, "Descendre_Button5");
			Descendre_Button5.Cursor = global::System.Windows.Forms.Cursors.Default;
			Descendre_Button5.Image = global::CyvoLio.GeneralPlugin.My.Resources.Resources.down_1;
			Descendre_Button5.Name = "Descendre_Button5";
			ToolTip1.SetToolTip(Descendre_Button5, resources.GetString("Descendre_Button5.ToolTip"));
			Descendre_Button5.UseVisualStyleBackColor = true;
			//
			//$this
			//
			resources.ApplyResources(this, "$this");
			AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
			Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.si_alors_sinon;
			Name = "Si_Alors_Sinon_MainForm";
			Title = "Si ... Alors ...Sinon";
			Center_Panel.ResumeLayout(false);
			Controls_Panel.ResumeLayout(false);
			ResumeLayout(false);
		}
		internal virtual global::System.Windows.Forms.Label Label1 {
			get {
				return _Label1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Label1 = value;
			}
		}
		private global::System.Windows.Forms.Label _Label1;
		internal virtual global::System.Windows.Forms.RadioButton RadioButton1 {
			get {
				return _RadioButton1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_RadioButton1 = value;
			}
		}
		private global::System.Windows.Forms.RadioButton _RadioButton1;
		internal virtual global::System.Windows.Forms.RadioButton RadioButton2 {
			get {
				return _RadioButton2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_RadioButton2 = value;
			}
		}
		private global::System.Windows.Forms.RadioButton _RadioButton2;
		internal virtual global::System.Windows.Forms.Button Monter_Button2 {
			get {
				return _Monter_Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = Monter_Button2_Click;
				if (_Monter_Button2 != null) {
					_Monter_Button2.Click -= eventHandler;
				}
				_Monter_Button2 = value;
				if (_Monter_Button2 != null) {
					_Monter_Button2.Click += eventHandler;
				}
			}
		}
		private global::System.Windows.Forms.Button _Monter_Button2;

		internal virtual global::System.Windows.Forms.Button Supprimer_Button1 {
			get {
				return _Supprimer_Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = Supprimer_Button1_Click;
				if (_Supprimer_Button1 != null) {
					_Supprimer_Button1.Click -= eventHandler;
				}
				_Supprimer_Button1 = value;
				if (_Supprimer_Button1 != null) {
					_Supprimer_Button1.Click += eventHandler;
				}
			}
		}
		private global::System.Windows.Forms.Button _Supprimer_Button1;
		internal virtual global::System.Windows.Forms.ListView ListView1 {
			get {
				return _ListView1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = ListView1_Click;
				global::System.EventHandler eventHandler1 = ListView1_Click;
				global::System.EventHandler eventHandler2 = Modifier_Button3_Click;
				if (_ListView1 != null) {
					_ListView1.SelectedIndexChanged -= eventHandler;
					_ListView1.Click -= eventHandler1;
					_ListView1.DoubleClick -= eventHandler2;
				}
				_ListView1 = value;
				if (_ListView1 != null) {
					_ListView1.SelectedIndexChanged += eventHandler;
					_ListView1.Click += eventHandler1;
					_ListView1.DoubleClick += eventHandler2;
				}
			}
		}
		private global::System.Windows.Forms.ListView _ListView1;
		internal virtual global::System.Windows.Forms.ColumnHeader ColumnHeader1 {
			get {
				return _ColumnHeader1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_ColumnHeader1 = value;
			}
		}
		private global::System.Windows.Forms.ColumnHeader _ColumnHeader1;

		internal virtual global::System.Windows.Forms.Button Descendre_Button5 {
			get {
				return _Descendre_Button5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = Descendre_Button5_Click;
				if (_Descendre_Button5 != null) {
					_Descendre_Button5.Click -= eventHandler;
				}
				_Descendre_Button5 = value;
				if (_Descendre_Button5 != null) {
					_Descendre_Button5.Click += eventHandler;
				}
			}
		}
		private global::System.Windows.Forms.Button _Descendre_Button5;
		internal virtual global::System.Windows.Forms.Button Modifier_Button3 {
			get {
				return _Modifier_Button3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = Modifier_Button3_Click;
				if (_Modifier_Button3 != null) {
					_Modifier_Button3.Click -= eventHandler;
				}
				_Modifier_Button3 = value;
				if (_Modifier_Button3 != null) {
					_Modifier_Button3.Click += eventHandler;
				}
			}
		}
		private global::System.Windows.Forms.Button _Modifier_Button3;
		internal virtual global::System.Windows.Forms.Button Ajouter_Button4 {
			get {
				return _Ajouter_Button4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				global::System.EventHandler eventHandler = Ajouter_Button4_Click;
				if (_Ajouter_Button4 != null) {
					_Ajouter_Button4.Click -= eventHandler;
				}
				_Ajouter_Button4 = value;
				if (_Ajouter_Button4 != null) {
					_Ajouter_Button4.Click += eventHandler;
				}
			}
		}
		private global::System.Windows.Forms.Button _Ajouter_Button4;
	}

}
