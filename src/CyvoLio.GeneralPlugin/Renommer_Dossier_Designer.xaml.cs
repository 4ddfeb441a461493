/*
 * Shows the folder-rename action as a block on the workflow canvas, with the folder and the new
 * name in two text boxes. On load it sets the UI culture and the shared Variables.RM, fills the
 * labels and boxes from the action, and subscribes to the action's ActionChanged so later edits to
 * Param1 or Param2 appear in the boxes. On unload it unsubscribes again.
 */
using System;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Canvas block of the folder-rename action: the folder (Param1) and its new name (Param2).
    /// </summary>
    public partial class Renommer_Dossier_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Renommer_Dossier_Designer()
        {
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            this.InitializeComponent();
        }

        /// <summary>
        /// Any property name other than Param1 or Param2 is ignored, and each box is refreshed from
        /// the action's current value rather than from the event.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
            {
                TextBox1.Text = ((Renommer_Dossier)ModelItem.GetCurrentValue()).Param1;
            }
            if (propertyName == "Param2")
            {
                TextBox2.Text = ((Renommer_Dossier)ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // The culture is set before the labels are read, so GetString returns the strings of
            // that culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Renommer_Dossier", typeof(Renommer_Dossier).Assembly);

            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label2.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            TextBox1.Text = ((Renommer_Dossier)ModelItem.GetCurrentValue()).Param1;
            TextBox2.Text = ((Renommer_Dossier)ModelItem.GetCurrentValue()).Param2;

            ((Renommer_Dossier)ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Removing the handler stops a block that is no longer shown from still being updated by
        /// its action.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Renommer_Dossier)ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }
    }
}
