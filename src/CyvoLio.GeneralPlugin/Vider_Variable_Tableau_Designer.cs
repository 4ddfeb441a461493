/*
 * Binds the designer's combo box to Param1 of the Vider_Variable_Tableau action being edited, and
 * offers only the project's array variables. On load, it fills the list and subscribes to the
 * action's ActionChanged event, so later changes to Param1 appear in the combo box. Each time the
 * drop-down opens, the list is rebuilt from the current project variables.
 */
using System;
using System.Resources;
namespace CyvoLio.GeneralPlugin
{
    public partial class Vider_Variable_Tableau_Designer : System.Activities.Presentation.ActivityDesigner
    {
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only changes to Param1 are reflected; other property names are ignored.
            if (string.Equals(propertyName, "Param1", StringComparison.Ordinal))
                ComboBox1.Text = ((Vider_Variable_Tableau)ModelItem.GetCurrentValue()).Param1;

        }

        // Designer initialisation
        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // Points the shared Variables.RM at this action's resources so the designer's labels
            // come from that resource set.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Vider_Variable_Tableau", typeof(Vider_Variable_Tableau).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            foreach (var VariableToAdd in ((Vider_Variable_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (VariableToAdd.Array == true)
                    ComboBox1.Items.Add(VariableToAdd.Name);
            }

            ComboBox1.SelectedItem = ((Vider_Variable_Tableau)ModelItem.GetCurrentValue()).Param1;
            ((Vider_Variable_Tableau)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }



        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is saved because clearing Items drops the selection. It is
            // reapplied after the rebuild, so arrays added since load appear without losing the
            // choice.
            string OldValue = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (var VariableToAdd in ((Vider_Variable_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (VariableToAdd.Array == true)
                    ComboBox1.Items.Add(VariableToAdd.Name);
            }

            ComboBox1.SelectedItem = OldValue;
        }
    }
}
