/*
 * Fills a workflow designer's label, collapse text and text box from localized resources and the
 * Supprimer_Fichier activity's Param1, then refreshes the box whenever that activity reports a
 * change.
 */
using System.Threading;
using System.Windows;
using CyvoLio.Plugins4;
using System.Resources;

namespace CyvoLio.GeneralPlugin
{
    public partial class Supprimer_Fichier_Designer
    {
        public Supprimer_Fichier_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // Only a Param1 change refreshes the box; other property names are ignored.
            if (propertyName == "Param1")
                TextBox1.Text = ((Supprimer_Fichier)this.ModelItem.GetCurrentValue()).Param1;

        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            // Set first, because ResourceManager.GetString uses the thread's current UI culture to
            // pick localized strings.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Replaces the shared Variables.RM, so later lookups read this activity's resources.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Fichier", typeof(Supprimer_Fichier).Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            TextBox1.Text = ((Supprimer_Fichier)this.ModelItem.GetCurrentValue()).Param1;
            ((Supprimer_Fichier)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }
    }
}
