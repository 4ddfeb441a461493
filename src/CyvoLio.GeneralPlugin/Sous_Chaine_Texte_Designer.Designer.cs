namespace CyvoLio.GeneralPlugin {
    using System;
    using System.Resources;
    using System.Threading;
    using System.Windows;
    using System.Windows.Controls;
    using CyvoLio.Plugins4;
    using CyvoLio.SZVB.Projet;


    public partial class Sous_Chaine_Texte_Designer : System.Activities.Presentation.ActivityDesigner
    {

        public Sous_Chaine_Texte_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if ((propertyName == "Param2"))
            {
                TextBox1.Text = ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Param2;
            }
            if ((propertyName == "Param1"))
            {
                ComboBox1.Text = ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Sous_Chaine_Texte", GetType().Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label2.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            foreach (Variable use in ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!use.Array)
                {
                    ComboBox1.Items.Add(use.Name);
                }
            }
            TextBox1.Text = ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Param2;
            ComboBox1.SelectedItem = ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Param1;
            ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            string text = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Variable use in ((Sous_Chaine_Texte)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!use.Array)
                {
                    ComboBox1.Items.Add(use.Name);
                }
            }
            ComboBox1.SelectedItem = text;
        }
    }
}
