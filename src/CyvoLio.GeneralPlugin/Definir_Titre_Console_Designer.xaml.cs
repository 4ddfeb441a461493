/*
 * Code-behind for a WPF activity designer that mirrors the activity's Param1 in a text box. When
 * the designer loads, it sets the UI culture, points the shared Variables.RM at this activity's
 * resources, fills the labels and copies Param1. It then subscribes to the activity's
 * ActionChanged so later edits reach the text box. Unloaded removes that subscription.
 */
using System;
using System.Resources;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Definir_Titre_Console_Designer
    {
        public Definir_Titre_Console_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is shared and replaced each time a designer loads, so it holds the
            // resources of whichever designer loaded last.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Definir_Titre_Console", typeof(Definir_Titre_Console).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            this.TextBox1.Text = ((Definir_Titre_Console)this.ModelItem.GetCurrentValue()).Param1;
            ((Definir_Titre_Console)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaching here stops the activity from calling back into a designer that is no longer
        /// shown.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Definir_Titre_Console)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only changes to Param1 update the text box; other property names are ignored.
            if (propertyName == "Param1")
                this.TextBox1.Text = ((Definir_Titre_Console)this.ModelItem.GetCurrentValue()).Param1;
        }
    }
}
