/*
 * Workflow designer surface for the remove-from-panel action, showing the chosen panel in
 * ComboBox1. On load it lists every project field whose declared type is a Windows Forms Panel or
 * a KryptonPanel, selects the action's Param1 and subscribes to the action's ActionChanged. Unload
 * removes that subscription, so the action stops calling back into the designer. Opening the
 * drop-down rebuilds the same list.
 */
using System;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Threading;
using System.Resources;
using Microsoft.VisualBasic;
using System.Security;
using System.CodeDom;
using CyvoLio.SZVB;

namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Supprimer_Controle_Panel_Designer
	{
		public Supprimer_Controle_Panel_Designer() : base()
		{
			Loaded += ActivityDesigner_Loaded;
			Unloaded += ActivityDesigner_Unloaded;

			//Cet appel est requis par le concepteur.
			InitializeComponent();
		}

		private void ActionChanged(object sender, string propertyName, EventArgs e)
		{
			// A null property name maps to an empty string and matches no case. Only a change of
			// Param1 is mirrored, by copying it into the combo box text.
			switch (propertyName ?? "")
			{
				case "Param1":
					{
						ComboBox1.Text = ((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).Param1;
						break;
					}
			}
		}

		private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_Panel", System.Reflection.Assembly.GetExecutingAssembly());
			Label2.Content = Variables.RM.GetString("Designer_Text");
			TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

			//Chargement de la combobox
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object objet in ((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
			{
				if (objet.ObjectType == typeof(CodeMemberField))
				{
					// Only the declared type name is compared, so fields of any other type,
					// including subclasses of Panel, are not listed.
					if (((CodeMemberField)objet.Object).Type.BaseType == "System.Windows.Forms.Panel" ||
						((CodeMemberField)objet.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonPanel")
					{
						ComboBox1.Items.Add(objet.FullName);
					}
				}
			}

			//Chargement des propriétés
			ComboBox1.SelectedItem = ((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).Param1;
			((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
		}

		private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
		{
			((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
		}

		private void ComboBox1_DropDownOpened(object sender, EventArgs e)
		{
			//Garder la valeur actuelle
			string ActualValue = ComboBox1.Text;

			//Chargement de la combobox
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object objet in ((Supprimer_Controle_Panel)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
			{
				if (objet.ObjectType == typeof(CodeMemberField))
				{
					if (((CodeMemberField)objet.Object).Type.BaseType == "System.Windows.Forms.Panel" ||
						((CodeMemberField)objet.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonPanel")
					{
						ComboBox1.Items.Add(objet.FullName);
					}
				}
			}
			// The text read before the list was cleared is reselected, so rebuilding the list does
			// not drop the current choice.
			ComboBox1.SelectedItem = ActualValue;
		}
	}
}
