/*
 * Draws the action's block on the workflow canvas and keeps its combo box in step with the
 * action's Param1. On load, it sets the UI culture and the resource manager, fills the list with
 * the project's array settings and subscribes to ActionChanged. On unload, it removes that handler
 * again, so an unloaded designer is not left subscribed to the action.
 */
using System;
using System.Threading;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Canvas block of the action that removes a value from an array setting: the setting (Param1),
    /// chosen among the project's array settings.
    /// </summary>
    public partial class Supprimer_Valeur_Parametre_Tableau_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Supprimer_Valeur_Parametre_Tableau_Designer()
        {
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only a change to Param1 is shown in the block. Other property names are ignored.
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Supprimer_Valeur_Parametre_Tableau)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is pointed at this action's resources before the label and the text
            // block read their texts from it.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Parametre_Tableau", typeof(Supprimer_Valeur_Parametre_Tableau).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // The drop-down handler is called directly so the list is filled before Param1 is
            // selected. Selecting into an empty list would find no item.
            ComboBox1_DropDownOpened(ComboBox1, EventArgs.Empty);
            ComboBox1.SelectedItem = ((Supprimer_Valeur_Parametre_Tableau)this.ModelItem.GetCurrentValue()).Param1;
            ((Supprimer_Valeur_Parametre_Tableau)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Supprimer_Valeur_Parametre_Tableau)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is kept across the clear so it can be selected again. A name that
            // is no longer an array setting finds no item, and nothing is selected.
            string nom = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Parametre p in ((Supprimer_Valeur_Parametre_Tableau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings())
            {
                if (p.Array == true) ComboBox1.Items.Add(p.Name);
            }
            ComboBox1.SelectedItem = nom;
        }
    }
}
