/*
 * Shows the message of the wait-for-key console action in a workflow designer and keeps it
 * current. On load it sets the UI culture, points the shared Variables.RM at this action's
 * resources, fills the labels and copies Param1 into TextBox1. It then listens to the action's
 * ActionChanged event until unload, so later Param1 changes appear.
 */
namespace CyvoLio.GeneralPlugin
{
    public partial class Attendre_Appui_Touche_Continuer_Console_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Attendre_Appui_Touche_Continuer_Console_Designer()
        {
            this.Loaded += this.ActivityDesigner_Loaded;
            this.Unloaded += this.ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // Only Param1 is mirrored; other property names are ignored.
            if (propertyName == "Param1")
            {
                this.TextBox1.Text = ((Attendre_Appui_Touche_Continuer_Console)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Attendre_Appui_Touche_Continuer_Console", typeof(Attendre_Appui_Touche_Continuer_Console).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            // TextBox1 is filled before subscribing, so the first value comes from here and later
            // ones from ActionChanged.
            this.TextBox1.Text = ((Attendre_Appui_Touche_Continuer_Console)this.ModelItem.GetCurrentValue()).Param1;
            ((Attendre_Appui_Touche_Continuer_Console)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Attendre_Appui_Touche_Continuer_Console)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }
    }
}
