/*
 * Keeps the workflow designer of the control-property action in step with the action behind its
 * ModelItem. On load it resets the UI culture and the shared Variables.RM, fills the labels, lists
 * the project's controls in ComboBox1 and shows Param1 and Param2. It then subscribes to the
 * action's ActionChanged so later edits to those two parameters reach the canvas, and it
 * unsubscribes on unload.
 */
using System;
using System.Resources;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Modifier_Propriete_Contrôle_Designer
    {
        public Modifier_Propriete_Contrôle_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is shared across the plug-in, so it is pointed back at this action's
            // resources before any string is read.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Contrôle", typeof(Modifier_Propriete_Contrôle).Assembly);
            this.Label1.Content = Variables.RM.GetString("Designer_Text");
            this.Label22.Content = Variables.RM.GetString("Designer_Text2");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ListControls();
            // The list must be filled first, or the stored Param1 would have no matching item to
            // select.
            this.ComboBox1.SelectedItem = ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).Param1;
            this.Label2.Content = ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).Param2;
            ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaching here stops the action from calling into a designer that is no longer shown,
        /// and stops a second load from adding the handler twice.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
                this.ComboBox1.Text = ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).Param1;
            if (propertyName == "Param2")
                this.Label2.Content = ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).Param2;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // Rebuilding the list clears the selection, so the current text is saved and
            // reselected; controls added since load appear without losing the choice.
            string selection = this.ComboBox1.Text;
            ListControls();
            this.ComboBox1.SelectedItem = selection;
        }

        // La fenêtre elle-même (Me) puis chaque contrôle des fenêtres du projet.
        private void ListControls()
        {
            // Clearing before adding keeps repeated calls from duplicating entries.
            this.ComboBox1.Items.Clear();
            this.ComboBox1.Items.Add("Me");
            foreach (CyvoLio.Plugins4.Windows.Core.Object control in ((Modifier_Propriete_Contrôle)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
                this.ComboBox1.Items.Add(control.FullName);
        }
    }
}
