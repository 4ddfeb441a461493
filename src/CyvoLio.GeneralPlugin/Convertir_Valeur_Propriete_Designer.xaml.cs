/*
 * Shows, in a workflow designer, the property to convert and the receiving variable, taken from a
 * combo box of the project's non-array variables. Load sets the UI culture, points the shared
 * Variables.RM at this action's resources, and fills the labels and fields. It then follows
 * ActionChanged until unload, and opening the drop-down rebuilds the variable list.
 */
namespace CyvoLio.GeneralPlugin
{
    public partial class Convertir_Valeur_Propriete_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Convertir_Valeur_Propriete_Designer()
        {
            this.Loaded += this.ActivityDesigner_Loaded;
            this.Unloaded += this.ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }

        // TextBox1 : la propriété à convertir (Param1), ComboBox1 : la variable qui reçoit la valeur convertie (Param3)
        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param1")
            {
                this.TextBox1.Text = ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).Param1;
            }
            // Param2 has no control here, so its changes are ignored like any other name.
            if (propertyName == "Param3")
            {
                this.ComboBox1.SelectedItem = ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).Param3;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Propriete", typeof(Convertir_Valeur_Propriete).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.Label3.Content = Variables.RM.GetString("Designer_Text2");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            this.TextBox1.Text = ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).Param1;
            // The variable list is filled before SelectedItem is set, since only an entry already
            // in Items can be selected.
            this.ListVariables();
            this.ComboBox1.SelectedItem = ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).Param3;
            ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            // Clearing the items loses the selection, so the shown name is saved and picked again;
            // a variable removed meanwhile leaves nothing selected.
            string text = this.ComboBox1.Text;
            this.ListVariables();
            this.ComboBox1.SelectedItem = text;
        }

        private void ListVariables()
        {
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Convertir_Valeur_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Array variables are left out, so an array named in Param3 is not listed and
                // cannot be selected.
                if (!variable.Array)
                {
                    this.ComboBox1.Items.Add(variable.Name);
                }
            }
        }
    }
}
