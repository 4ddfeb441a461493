/*
 * Builds the designer view for an Ecrire_Console activity: once loaded, it shows localized label
 * texts and the activity's Param1 in TextBox1, then follows ActionChanged so the box stays in step
 * with later Param1 changes.
 */
#pragma warning disable

using System;
using System.Activities.Presentation;
using System.Resources;

namespace CyvoLio.GeneralPlugin
{

    public partial class Ecrire_Console_Designer
    {

        public Ecrire_Console_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // The culture is set before the resource lookups so that GetString returns text for
            // Plugins4.Other.CurrentCulture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;

            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Ecrire_Console", typeof(Ecrire_Console).Assembly);

            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            this.TextBox1.Text = ((Ecrire_Console)this.ModelItem.GetCurrentValue()).Param1;
            ((Ecrire_Console)this.ModelItem.GetCurrentValue()).ActionChanged += new Plugins4.Action.OnActionChangedEventHandler(ActionChanged);

        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {

            // The comparison is exact and case-sensitive, so any other property name leaves
            // TextBox1 unchanged.
            if (string.CompareOrdinal(propertyName, "Param1") == 0)
            {
                this.TextBox1.Text = ((Ecrire_Console)this.ModelItem.GetCurrentValue()).Param1;
            }

        }

    }
}
