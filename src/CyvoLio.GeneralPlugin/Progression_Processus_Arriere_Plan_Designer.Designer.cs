using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System;
using System.ComponentModel;
using System.Diagnostics;

namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Progression_Processus_Arriere_Plan_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
	{
		private bool _contentLoaded;
		
		public Progression_Processus_Arriere_Plan_Designer()
		{
			this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
			this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
			InitializeComponent();
		}
		
		private System.Windows.Controls.TextBlock _TextBlock1;
		
		internal virtual System.Windows.Controls.TextBlock TextBlock1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return this._TextBlock1;
			}
			[System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._TextBlock1 = value;
			}
		}
		
		private System.Windows.Controls.Label _Label2;
		
		internal virtual System.Windows.Controls.Label Label2
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return this._Label2;
			}
			[System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Label2 = value;
			}
		}
		
		private System.Windows.Controls.ComboBox _ComboBox1;
		
		internal virtual System.Windows.Controls.ComboBox ComboBox1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return this._ComboBox1;
			}
			[System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = this.ComboBox1_DropDownOpened;
				if (this._ComboBox1 != null)
				{
					this._ComboBox1.DropDownOpened -= handler;
				}
				this._ComboBox1 = value;
				if (this._ComboBox1 != null)
				{
					this._ComboBox1.DropDownOpened += handler;
				}
			}
		}
		
		[System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("PresentationBuildTasks", "4.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void InitializeComponent()
		{
			if (_contentLoaded == true)
			{
				return;
			}
			_contentLoaded = true;
			System.Uri resourceLocater = new System.Uri("/CyvoLio.GeneralPlugin;component/processus%20d\'arri%c3%a8re-plan/ch" + "anger%20la%20progression%20d\'un%20processus%20d\'arri%c3%a8re-plan/progressi" + "on_processus_arriere_plan_designer.xaml", System.UriKind.Relative);
			System.Windows.Application.LoadComponent(this, resourceLocater);
		}
		
		[System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("PresentationBuildTasks", "4.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void Connect(int connectionId, object target)
		{
			if (connectionId == 1)
			{
				this.TextBlock1 = (System.Windows.Controls.TextBlock)(target);
			}
			else if (connectionId == 2)
			{
				this.Label2 = (System.Windows.Controls.Label)(target);
			}
			else if (connectionId == 3)
			{
				this.ComboBox1 = (System.Windows.Controls.ComboBox)(target);
			}
			else
			{
				this._contentLoaded = true;
			}
		}
	}
}
