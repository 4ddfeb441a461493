/*
 * Drives the designer card of the progress action: localized labels, plus a drop-down listing the
 * project's BackgroundWorker fields that is kept in step with the action's Param1. Loading builds
 * the list, selects Param1 and subscribes to ActionChanged, and unloading removes that
 * subscription. Opening the drop-down rebuilds the list and restores the current text.
 */
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;

namespace CyvoLio.GeneralPlugin
{
	public partial class Progression_Processus_Arriere_Plan_Designer
	{
		private void ActionChanged(global::System.Object sender, global::System.String propertyName, global::System.EventArgs e)
		{
			// Only Param1 changes are reflected; notifications for other property names are
			// ignored.
			if (propertyName == "Param1")
			{
				ComboBox1.Text = ((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
			}
		}
		private void ActivityDesigner_Loaded(global::System.Object sender, global::System.Windows.RoutedEventArgs e)
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// Variables.RM is static and shared, so it is reset to this action's resources before
			// any string is read.
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Progression_Processus_Arriere_Plan", typeof(Progression_Processus_Arriere_Plan).Assembly);
			Label2.Content = Variables.RM.GetString("Designer_Text");
			TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object Objet in ((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
			{
				// A project member is listed only when it is a field whose type name is exactly
				// "System.ComponentModel.BackgroundWorker".
				if (Objet.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField) Objet.Object).Type.BaseType == "System.ComponentModel.BackgroundWorker")
				{
					ComboBox1.Items.Add(Objet.FullName);
				}
			}
			ComboBox1.SelectedItem = ((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
			((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
		}

		/// <summary>
		/// This removes the handler added in Loaded, so the action stops updating a card that is no
		/// longer shown; a later Loaded subscribes again.
		/// </summary>
		private void ActivityDesigner_Unloaded(global::System.Object sender, global::System.Windows.RoutedEventArgs e)
		{
			((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
		}
		private void ComboBox1_DropDownOpened(global::System.Object sender, global::System.EventArgs e)
		{
			// The current text is kept before the items are cleared, so the same name can be
			// reselected once the list is rebuilt.
			object OldSelectedItem = ComboBox1.Text;
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object Objet in ((Progression_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
			{
				if (Objet.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField) Objet.Object).Type.BaseType == "System.ComponentModel.BackgroundWorker")
				{
					ComboBox1.Items.Add(Objet.FullName);
				}
			}
			ComboBox1.SelectedItem = OldSelectedItem;
		}
	}
}
