/*
 * Keeps the designer's text box in step with the activity's Param1: loading localizes the labels,
 * fills the box and subscribes to the activity's change event, whose handler refreshes the box
 * when Param1 changes, and unloading removes that subscription.
 */
namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Interaction logic for Declarer_Propriete_Designer.xaml
    /// </summary>
    public partial class Declarer_Propriete_Designer
    {
        public Declarer_Propriete_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // Only Param1 changes refresh the text box; any other property name is ignored.
            switch (propertyName)
            {
                case "Param1":
                    TextBox1.Text = ((Declarer_Propriete)ModelItem.GetCurrentValue()).Param1;
                    break;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // Set before the resource lookups below so GetString resolves strings for the plugin's
            // current culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Declarer_Propriete", typeof(Declarer_Propriete).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            TextBox1.Text = ((Declarer_Propriete)ModelItem.GetCurrentValue()).Param1;
            ((Declarer_Propriete)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaching here stops the activity from calling into a designer that is no longer loaded.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Declarer_Propriete)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }
    }
}
