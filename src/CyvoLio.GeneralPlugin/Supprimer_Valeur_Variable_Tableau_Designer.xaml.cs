/*
 * A workflow designer that lists the current project's array variables in a combo box and mirrors
 * the activity's Param1 in it. On load it sets the UI culture, loads localized captions, fills the
 * list and subscribes to the activity's ActionChanged notifications. When the dropdown opens, the
 * list is rebuilt from the project.
 */
using System;
using System.Threading;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    public partial class Supprimer_Valeur_Variable_Tableau_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Supprimer_Valeur_Variable_Tableau_Designer()
        {
            // The model-dependent setup runs in the Loaded handler rather than in the constructor.
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Changes to any other property name are ignored.
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Supprimer_Valeur_Variable_Tableau)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // The culture is set first so that the GetString calls below return captions in that
            // culture; Variables.RM is shared and is replaced on every load.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Variable_Tableau", typeof(Supprimer_Valeur_Variable_Tableau).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            foreach (Variable v in ((Supprimer_Valeur_Variable_Tableau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Only variables flagged as arrays are offered.
                if (v.Array == true) ComboBox1.Items.Add(v.Name);
            }
            ComboBox1.SelectedItem = ((Supprimer_Valeur_Variable_Tableau)this.ModelItem.GetCurrentValue()).Param1;
            ((Supprimer_Valeur_Variable_Tableau)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is saved before Clear so that a name such as "Tab1" can be selected
            // again if it is still in the rebuilt list.
            string nom = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Variable v in ((Supprimer_Valeur_Variable_Tableau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (v.Array == true) ComboBox1.Items.Add(v.Name);
            }
            ComboBox1.SelectedItem = nom;
        }
    }
}
