/*
 * A workflow designer surface for the date-information action. It shows a localized caption and a
 * combo box of the project's non-array variable names bound to the action's Param8. On load it
 * fills the list and subscribes to the action's ActionChanged event; on unload it unsubscribes.
 * The list is rebuilt each time the drop-down opens.
 */
namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic;
    using System;
    using System.Activities.Presentation;
    using System.Windows;
    using CyvoLio.Plugins4;
    using System.Threading;
    using System.Resources;

    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Information_Dates_Designer : ActivityDesigner
    {
        public Obtenir_Information_Dates_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            //This call is required by the designer.
            InitializeComponent();
        }

        /// <summary>
        /// Keeps the combo box in step when Param8 is changed elsewhere, for example through the
        /// action's dialog. Other property changes are ignored.
        /// </summary>
        void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param8")
            {
                ComboBox1.Text = ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).Param8;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Information_Dates", typeof(Obtenir_Information_Dates).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // Array variables are left out, so only scalar names can be chosen.
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable v in ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (v.Array == false)
                    ComboBox1.Items.Add(v.Name);
            }

            ComboBox1.SelectedItem = ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).Param8;

            ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaches the handler added on load, so the action does not keep calling into an unloaded
        /// designer.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        /// <summary>
        /// Rebuilds the list so variables added since loading appear.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            string BoiteVraibleSelectionnee = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable v in ((Obtenir_Information_Dates)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (v.Array == false)
                    ComboBox1.Items.Add(v.Name);
            }
            // The text saved before clearing is reselected, so opening the list does not lose the
            // current choice.
            ComboBox1.SelectedItem = BoiteVraibleSelectionnee;
        }
    }
}
