/*
 * Code-behind for a WPF activity designer whose combo box shows the activity's Param1, the
 * variable that receives the console answer. When it loads, it sets the culture and the shared
 * Variables.RM, fills the labels, lists the project's non-array variables and selects Param1.
 * ActionChanged keeps the combo box in step with later edits to Param1. ListVariables runs again
 * each time the drop-down opens, so variables added since loading appear.
 */
using System;
using System.Resources;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Demander_Ecrire_Console_Designer
    {
        public Demander_Ecrire_Console_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Demander_Ecrire_Console", typeof(Demander_Ecrire_Console).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // The list is filled before the selection is set, so SelectedItem can find Param1
            // among the items.
            ListVariables();
            this.ComboBox1.SelectedItem = ((Demander_Ecrire_Console)this.ModelItem.GetCurrentValue()).Param1;
            ((Demander_Ecrire_Console)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Demander_Ecrire_Console)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
                this.ComboBox1.Text = ((Demander_Ecrire_Console)this.ModelItem.GetCurrentValue()).Param1;
        }

        /// <summary>
        /// Rebuilds the list just before it opens so it reflects the project's current variables.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // Clearing the items drops the selection, so the current text is saved and restored
            // afterwards. If that name is no longer in the list, nothing stays selected.
            string selection = this.ComboBox1.Text;
            ListVariables();
            this.ComboBox1.SelectedItem = selection;
        }

        // La réponse est rangée dans une variable simple : les tableaux ne sont pas proposés.
        private void ListVariables()
        {
            // The variable list is read fresh through the activity's Tools on every call.
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Demander_Ecrire_Console)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                    this.ComboBox1.Items.Add(variable.Name);
            }
        }
    }
}
