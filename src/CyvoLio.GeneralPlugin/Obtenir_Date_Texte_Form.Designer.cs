namespace CyvoLio.GeneralPlugin
{
    using CyvoLio.Plugins4;

    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Date_Texte_Form : ActionForm
    {

		// Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
			this.Boutons_ComboBox = new CyvoLio.Plugins4.VariablesComboBox();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CyvoLio.GeneralPlugin.Obtenir_Date_Texte_Form));
			this.Label1 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.Annee_ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
			this.Center_Panel.SuspendLayout();
			this.Controls_Panel.SuspendLayout();
			this.SuspendLayout();
			//
			//Center_Panel
			//
			resources.ApplyResources(this.Center_Panel, "Center_Panel");
			//
			//Controls_Panel
			//
			this.Controls_Panel.Controls.Add(this.Annee_ActionTextBox1);
			this.Controls_Panel.Controls.Add(this.Label2);
			this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
			this.Controls_Panel.Controls.Add(this.Label1);
			resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
			//
			//Boutons_ComboBox
			//
			this.Boutons_ComboBox.AllowResizeDropDown = true;
			this.Boutons_ComboBox.CanSelectNoVariable = false;
			this.Boutons_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
			this.Boutons_ComboBox.DropSize = new System.Drawing.Size(121, 150);
			resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
			this.Boutons_ComboBox.FormattingEnabled = true;
			this.Boutons_ComboBox.Name = "Boutons_ComboBox";
			this.Boutons_ComboBox.Tools = null;
			this.Boutons_ComboBox.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
			//
			//Label1
			//
			resources.ApplyResources(this.Label1, "Label1");
			this.Label1.Name = "Label1";
			//
			//Label2
			//
			resources.ApplyResources(this.Label2, "Label2");
			this.Label2.Name = "Label2";
			//
			//Annee_ActionTextBox1
			//
			this.Annee_ActionTextBox1.IsReadOnly = false;
			resources.ApplyResources(this.Annee_ActionTextBox1, "Annee_ActionTextBox1");
			this.Annee_ActionTextBox1.Multiline = false;
			this.Annee_ActionTextBox1.Name = "Annee_ActionTextBox1";
			this.Annee_ActionTextBox1.SpellCheck = true;
			this.Annee_ActionTextBox1.Tools = null;
			this.Annee_ActionTextBox1.WordWrap = true;
			//
			//$this
			//
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.Obtenir_Date_Texte;
			this.Name = "Obtenir_Date_Texte_Form";
			this.Title = "Assigner une nouvelle date";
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
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
            {
				this._Label1 = value;
			}
		}

		private VariablesComboBox _Boutons_ComboBox;
		internal virtual VariablesComboBox Boutons_ComboBox
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
            {
				return this._Boutons_ComboBox;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
            {
				this._Boutons_ComboBox = value;
			}
		}


		private System.Windows.Forms.Label _Label2;
		internal virtual System.Windows.Forms.Label Label2
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
            {
				return this._Label2;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
            {
				this._Label2 = value;
			}
		}


		private ActionTextBox _Annee_ActionTextBox1;

		internal virtual ActionTextBox Annee_ActionTextBox1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
            {
				return this._Annee_ActionTextBox1;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
            {
				this._Annee_ActionTextBox1 = value;
			}
		}
	}
}
