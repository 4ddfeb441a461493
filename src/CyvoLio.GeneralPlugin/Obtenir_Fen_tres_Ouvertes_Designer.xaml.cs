/*
 * WPF designer for the open-windows action. It shows a combo box of project array variables bound
 * to the action's Param1. On Loaded it fills the list, selects Param1 and subscribes to
 * ActionChanged, so later changes to Param1 reselect the item. On Unloaded it removes that
 * subscription.
 */
using System;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Fenêtres_Ouvertes_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Obtenir_Fenêtres_Ouvertes_Designer()
        {
            // The handlers are attached before InitializeComponent, so they are in place before
            // the control can be loaded.
            this.Loaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Changes to other parameters leave the combo box alone.
            if (propertyName == "Param1")
            {
                this.ComboBox1.SelectedItem = ((Obtenir_Fenêtres_Ouvertes)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes", typeof(Obtenir_Fenêtres_Ouvertes).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            // The list is filled before Param1 is selected, because an item that is not listed
            // cannot be chosen.
            ComboBox1_DropDownOpened(this, EventArgs.Empty);
            this.ComboBox1.SelectedItem = ((Obtenir_Fenêtres_Ouvertes)this.ModelItem.GetCurrentValue()).Param1;
            ((Obtenir_Fenêtres_Ouvertes)this.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        /// <summary>
        /// Removing a new delegate instance works because delegates compare equal when they share a
        /// target and a method.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Obtenir_Fenêtres_Ouvertes)this.ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        /// <summary>The array variables of the project, listed again at each opening.</summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is saved before the items are rebuilt and selected again
            // afterwards, so reopening the list keeps the current choice.
            string selected = this.ComboBox1.Text;
            Formulaires.Lister(this.ComboBox1.Items, Formulaires.NomsVariables(((Obtenir_Fenêtres_Ouvertes)this.ModelItem.GetCurrentValue()).Tools, true));
            this.ComboBox1.SelectedItem = selected;
        }
    }
}
