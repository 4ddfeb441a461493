/*
 * Shows, in a workflow designer, the variable to convert and the receiving variable as two combo
 * boxes, both listing the project's non-array variables. Load sets the UI culture, points the
 * shared Variables.RM at this action's resources, fills the labels and both lists, and selects
 * Param1 and Param3. It then follows ActionChanged until unload. The drop-down handler and the
 * list builder take the box as sender or argument, so they can serve either box.
 */
namespace CyvoLio.GeneralPlugin
{
    public partial class Convertir_Valeur_Variable_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Convertir_Valeur_Variable_Designer()
        {
            this.Loaded += this.ActivityDesigner_Loaded;
            this.Unloaded += this.ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }

        // ComboBox1 : la variable à convertir (Param1), ComboBox2 : la variable qui reçoit la valeur convertie (Param3)
        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param1")
            {
                this.ComboBox1.SelectedItem = ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).Param1;
            }
            // Param2 has no control here; it and any other name are ignored.
            if (propertyName == "Param3")
            {
                this.ComboBox2.SelectedItem = ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).Param3;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Variable", typeof(Convertir_Valeur_Variable).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.Label3.Content = Variables.RM.GetString("Designer_Text2");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // Both lists are filled before any SelectedItem is set, since only an entry already in
            // Items can be selected.
            this.ListVariables(this.ComboBox1);
            this.ListVariables(this.ComboBox2);
            this.ComboBox1.SelectedItem = ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).Param1;
            this.ComboBox2.SelectedItem = ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).Param3;
            ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        private void ComboBox_DropDownOpened(object sender, System.EventArgs e)
        {
            // Works on whichever box raised the event. The shown name is saved because Clear drops
            // the selection, and a variable removed meanwhile leaves nothing selected.
            System.Windows.Controls.ComboBox comboBox = (System.Windows.Controls.ComboBox)sender;
            string text = comboBox.Text;
            this.ListVariables(comboBox);
            comboBox.SelectedItem = text;
        }

        private void ListVariables(System.Windows.Controls.ComboBox comboBox)
        {
            comboBox.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Convertir_Valeur_Variable)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Array variables are skipped, and each call queries the project's variable list
                // anew.
                if (!variable.Array)
                {
                    comboBox.Items.Add(variable.Name);
                }
            }
        }
    }
}
