/*
 * Inline WPF designer for the column-count action: on load it fills ComboBox1 with project
 * variable names and shows the action's Param1 and Param2, then follows the action's ActionChanged
 * event to keep both controls in step until the designer unloads. The variable list is rebuilt
 * again each time the drop-down opens.
 */
using Microsoft.VisualBasic;
using System;
using System.Data;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using VB = Microsoft.VisualBasic;
using System.Threading;
using System.Resources;

namespace CyvoLio.AccessPlugin
{
	public partial class Nombre_Colonnes_Table_Access_Designer
	{
		#region Constructeur

		public Nombre_Colonnes_Table_Access_Designer()
		{

			this.InitializeComponent();

			Loaded += ActivityDesigner_Loaded;
			Unloaded += ActivityDesigner_Unloaded;
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Only Param1 and Param2 changes are mirrored; any other property name is ignored.
		/// </summary>
		private void ActionChanged(System.Object sender, string propertyName, EventArgs e)
		{
			if (propertyName == "Param1")
			{
				ComboBox1.Text = ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Param1;
			}
			if (propertyName == "Param2")
			{
				TextBox1.Text = ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Param2;
			}
		}

		private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
		{
			// Culture and Variables.RM are set before the label lookups so the strings come from
			// this action's resources.
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.AccessPlugin.Nombre_Colonnes_Table_Access", typeof(Nombre_Colonnes_Table_Access).Assembly);

			Label1.Content = Variables.RM.GetString("Designer_Text");
			Label2.Content = Variables.RM.GetString("Designer_Text2");

			this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

			// Clearing first keeps a repeated Loaded from listing names twice; array variables are
			// left out.
			ComboBox1.Items.Clear();
			foreach (CyvoLio.SZVB.Projet.Variable Variable in ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
			{
				if (!Variable.Array)
				{
					ComboBox1.Items.Add(Variable.Name);
				}
			}

			ComboBox1.SelectedItem = ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Param1;
			TextBox1.Text = ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Param2;

			((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;

		}

		/// <summary>
		/// Unsubscribing pairs with the subscription in Loaded, so a reloaded designer does not
		/// receive each change twice.
		/// </summary>
		private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
		{
			((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
		}

		/// <summary>
		/// Rebuilds the list on each opening so variables added since load, such as one declared by
		/// ResolveError, appear.
		/// </summary>
		private void ComboBox1_DropDownOpened(object sender, EventArgs e)
		{
			// The text is saved first because clearing Items resets the selection; restoring it
			// after the rebuild keeps the user's choice when that name is still listed.
			var Text = ComboBox1.Text;

			ComboBox1.Items.Clear();
			foreach (CyvoLio.SZVB.Projet.Variable Variable in ((Nombre_Colonnes_Table_Access)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
			{
				if (!Variable.Array)
				{
					ComboBox1.Items.Add(Variable.Name);
				}
			}

			ComboBox1.SelectedItem = Text;

		}

		#endregion
	}
}
