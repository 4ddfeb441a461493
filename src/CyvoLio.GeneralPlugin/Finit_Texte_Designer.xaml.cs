/*
 * Binds the workflow designer view of the Finit_Texte action to its model. On load it fills the
 * labels from localised resources, lists the project's non-array variables in ComboBox1 and shows
 * Param3 and Param1, then subscribes to the model's ActionChanged so later edits to those two
 * properties reach the view. On unload it removes that handler.
 */
using System;
using System.Resources;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Finit_Texte_Designer
    {
        public Finit_Texte_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // The culture is set before the ResourceManager is built so GetString returns strings
            // for the current language; Variables.RM is shared, so it is pointed back at this
            // action's resources here.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Finit_Texte", typeof(Finit_Texte).Assembly);
            this.Label1.Content = Variables.RM.GetString("Designer_Text");
            this.Label2.Content = Variables.RM.GetString("Designer_Text2");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // The list is filled before SelectedItem is set, since a WPF ComboBox cannot select a
            // name that is not among its Items.
            ListVariables();
            this.TextBox1.Text = ((Finit_Texte)this.ModelItem.GetCurrentValue()).Param3;
            this.ComboBox1.SelectedItem = ((Finit_Texte)this.ModelItem.GetCurrentValue()).Param1;
            ((Finit_Texte)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Finit_Texte)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param3")
                this.TextBox1.Text = ((Finit_Texte)this.ModelItem.GetCurrentValue()).Param3;
            if (propertyName == "Param1")
                this.ComboBox1.Text = ((Finit_Texte)this.ModelItem.GetCurrentValue()).Param1;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // Rebuilding the list clears the selection, so the shown text is saved and restored; a
            // name no longer in the project stays unselected.
            string selection = this.ComboBox1.Text;
            ListVariables();
            this.ComboBox1.SelectedItem = selection;
        }

        // Le résultat (Vrai ou Faux) est rangé dans une variable simple.
        private void ListVariables()
        {
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Finit_Texte)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                    this.ComboBox1.Items.Add(variable.Name);
            }
        }
    }
}
