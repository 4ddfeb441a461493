/*
 * Sets up the editing surface for a Telecharger_Fichier activity. Once loaded, it switches the UI
 * culture, fills the labels from localized resources and copies Param1 and Param2 into two text
 * boxes. It then subscribes to the activity's ActionChanged event so that later changes refresh
 * those boxes.
 */
using System;
using System.Text;

using System.Activities.Presentation;
using System.Activities;
using System.ComponentModel.Design;

using System.Windows;
using System.Windows.Controls;
using System.Resources;

using System.Xml.Serialization;

using Microsoft.VisualBasic.CompilerServices;

using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Telecharger_Fichier_Designer
    {
        public Telecharger_Fichier_Designer()

        {
            // Setup waits for Loaded because it reads ModelItem.
            this.Loaded += new RoutedEventHandler(this.ActivityDesigner_Loaded);

            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // With false, the comparison is case-sensitive, and 0 means equal; any other property
            // name is ignored.
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                this.TextBox1.Text = ((Telecharger_Fichier)this.ModelItem.GetCurrentValue()).Param1;
            }

            if (Operators.CompareString(propertyName, "Param2", false) == 0)
            {
                this.TextBox2.Text = ((Telecharger_Fichier)this.ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {

            // Set before the GetString calls so the strings come from the matching culture's
            // resources.
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // Variables.RM is shared state and is replaced on every load.
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Telecharger_Fichier", typeof(CyvoLio.GeneralPlugin.Telecharger_Fichier).Assembly);

            //Initialisation


            this.Label1.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text");
            this.Label2.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text2");


            this.TextBlock1.Text = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");

            this.TextBox1.Text = ((Telecharger_Fichier)this.ModelItem.GetCurrentValue()).Param1;
            this.TextBox2.Text = ((Telecharger_Fichier)this.ModelItem.GetCurrentValue()).Param2;
            ((Telecharger_Fichier)this.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);

            ////End initialisation

        }
    }
}
