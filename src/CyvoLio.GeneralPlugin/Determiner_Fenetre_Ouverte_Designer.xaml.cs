/*
 * Provides the WPF designer surface for the window-visibility action, with two combo boxes kept in
 * step with its Param1 and Param2. On load it fills the window list and the non-array variable
 * list from the action's Tools, selects the stored values and subscribes to ActionChanged. On
 * unload it unsubscribes. Opening either drop-down reloads that list, so project changes made
 * after loading appear.
 */
using System.Windows;
using System.Windows.Controls;
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;

namespace CyvoLio.GeneralPlugin
{
    public partial class Determiner_Fenetre_Ouverte_Designer
    {
        /// <summary>
        /// The Loaded and Unloaded pair keeps a single ActionChanged subscription while the
        /// designer is shown, even if it is loaded more than once.
        /// </summary>
        public Determiner_Fenetre_Ouverte_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;

            InitializeComponent();
        }

        /// <summary>
        /// Pushes Param1 and Param2 changes raised by the action into the combo box text, so the
        /// designer stays in step with the action.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param1")
            {
                this.ComboBox1.Text = ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Param1;
            }
            if (propertyName == "Param2")
            {
                this.ComboBox2.Text = ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Fenetre_Ouverte", typeof(Determiner_Fenetre_Ouverte).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");

            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object ObjectFound in ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindows(false))
            {
                ComboBox1.Items.Add(ObjectFound.FullName);
            }

            ComboBox2.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable VariableFound in ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Arrays are left out because the generated code assigns to Param2 as a single
                // variable.
                if (VariableFound.Array == false)
                {
                    ComboBox2.Items.Add(VariableFound.Name);
                }
            }

            // Selection is set only after both lists are filled, since SelectedItem has to match
            // an item already in Items.
            ComboBox1.SelectedItem = ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Param1;
            ComboBox2.SelectedItem = ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Param2;

            ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            // The current text is saved before Items.Clear, which would otherwise drop the
            // selection, and restored as SelectedItem after the refresh.
            string LastSelected = this.ComboBox1.Text;

            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object ObjectFound in ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindows(false))
            {
                ComboBox1.Items.Add(ObjectFound.FullName);
            }

            this.ComboBox1.SelectedItem = LastSelected;
        }

        private void ComboBox2_DropDownOpened(object sender, System.EventArgs e)
        {
            // Same refresh as ComboBox1, using the same non-array filter as loading, so both paths
            // offer identical lists.
            string LastSelected = this.ComboBox2.Text;

            this.ComboBox2.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable VariableFound in ((Determiner_Fenetre_Ouverte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (VariableFound.Array == false)
                {
                    ComboBox2.Items.Add(VariableFound.Name);
                }
            }

            this.ComboBox2.SelectedItem = LastSelected;
        }
    }
}
