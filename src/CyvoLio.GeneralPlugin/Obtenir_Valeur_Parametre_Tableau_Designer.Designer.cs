using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Obtenir_Valeur_Parametre_Tableau_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
    {
        public Obtenir_Valeur_Parametre_Tableau_Designer()
        {
            Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);

            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
                ComboBox1.Text = ((Obtenir_Valeur_Parametre_Tableau)ModelItem.GetCurrentValue()).Param1;
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Valeur_Parametre_Tableau", typeof(Obtenir_Valeur_Parametre_Tableau).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Parametre key in ((Obtenir_Valeur_Parametre_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings())
            {
                if (key.Array)
                    ComboBox1.Items.Add(key.Name);
            }

            ComboBox1.SelectedItem = ((Obtenir_Valeur_Parametre_Tableau)ModelItem.GetCurrentValue()).Param1;

            ((Obtenir_Valeur_Parametre_Tableau)ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            string current = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Parametre key in ((Obtenir_Valeur_Parametre_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings())
            {
                if (key.Array)
                    ComboBox1.Items.Add(key.Name);
            }
            ComboBox1.SelectedItem = current;
        }

    }
}
