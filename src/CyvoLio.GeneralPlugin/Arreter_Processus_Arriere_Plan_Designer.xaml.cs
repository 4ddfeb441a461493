/*
 * Fills the designer card of the stop action with localized text and a drop-down of the project's
 * BackgroundWorker fields, and keeps that drop-down in step with the action's Param1. When the
 * card loads, it builds the list, selects the stored Param1 and subscribes to the action's
 * ActionChanged, so later changes to Param1 are pushed into the combo's text. Opening the
 * drop-down rebuilds the list and keeps the current text.
 */
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;

namespace CyvoLio.GeneralPlugin
{
	public partial class Arreter_Processus_Arriere_Plan_Designer
	{
		private void ActionChanged(global::System.Object sender, global::System.String propertyName, global::System.EventArgs e)
		{
			if (propertyName == "Param1")
			{
				// Text is written rather than SelectedItem, so a name missing from the current
				// list is still shown.
				ComboBox1.Text = ((Arreter_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
			}
		}
		private void ActivityDesigner_Loaded(global::System.Object sender, global::System.Windows.RoutedEventArgs e)
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// Variables.RM is shared static state, so it is replaced here before the GetString
			// calls below read this action's resources.
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Arreter_Processus_Arriere_Plan", typeof(Arreter_Processus_Arriere_Plan).Assembly);
			Label2.Content = Variables.RM.GetString("Designer_Text");
			TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object Objet in ((Arreter_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
			{
				// A project member is listed only when it is a field and its declared type name is
				// exactly "System.ComponentModel.BackgroundWorker".
				if (Objet.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField) Objet.Object).Type.BaseType == "System.ComponentModel.BackgroundWorker")
				{
					ComboBox1.Items.Add(Objet.FullName);
				}
			}
			ComboBox1.SelectedItem = ((Arreter_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
			((Arreter_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
		}
		private void ComboBox1_DropDownOpened(global::System.Object sender, global::System.EventArgs e)
		{
			// The current text is captured before the items are cleared, so the same name can be
			// reselected once the list is rebuilt.
			object OldSelectedItem = ComboBox1.Text;
			ComboBox1.Items.Clear();
			foreach (CyvoLio.Plugins4.Windows.Core.Object Objet in ((Arreter_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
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
