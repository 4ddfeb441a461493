/*
 * Hosts the workflow designer surface for a Fermer_Fenetre activity. When it loads, it applies the
 * shared UI culture, loads the localized labels and fills the combo box with the full names of the
 * current project's windows. It then selects the activity's Param1 and subscribes to the
 * activity's ActionChanged event, so later Param1 changes reach the combo box.
 */
#pragma warning disable

using System;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using Action = CyvoLio.Plugins4.Action;

namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Fermer_Fenetre_Designer : System.Activities.Presentation.ActivityDesigner
	{

		public Fermer_Fenetre_Designer() : base()
		{
			Loaded += ActivityDesigner_Loaded;
			InitializeComponent();
		}

		private void ActionChanged(object sender, string propertyName, EventArgs e)
		{
			// Only Param1 changes are mirrored, using a binary (case-sensitive) string comparison.
			if (Operators.CompareString(propertyName, "Param1", false) == 0)
			{
				ComboBox1.Text = ((Fermer_Fenetre)ModelItem.GetCurrentValue()).Param1;
			}
		}

		private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// The resource manager is stored in the shared Variables.RM and replaced on every
			// load.
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Fermer_Fenetre", typeof(Fermer_Fenetre).Assembly);
			Label2.Content = Variables.RM.GetString("Designer_Text");
			TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
			ComboBox1.Items.Clear();
			foreach (var Window in ((Fermer_Fenetre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindows(false))
			{
				ComboBox1.Items.Add(Window.FullName);
			}
			// If Param1 matches no listed window name, no item ends up selected.
			ComboBox1.SelectedItem = ((Fermer_Fenetre)ModelItem.GetCurrentValue()).Param1;
			((Fermer_Fenetre)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
		}

		private void ComboBox1_DropDownOpened(object sender, EventArgs e)
		{
			// The current text is saved first because clearing the items would lose it. It is
			// reselected after the list is refilled with fresh window names.
			string Fen = ComboBox1.Text;
			ComboBox1.Items.Clear();
			foreach (var Window in ((Fermer_Fenetre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindows(false))
			{
				ComboBox1.Items.Add(Window.FullName);
			}
			ComboBox1.SelectedItem = Fen;
		}
	}
}
