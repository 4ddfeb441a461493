/*
 * Keeps the designer view of an Obtenir_Propriete_Propriete action in step with it. On load it
 * fills the window-property, property and variable lists, selects the stored Param1, Param3 and
 * Param4, and shows Param2 in Label2. It then follows the action's ActionChanged event until
 * unload. Each drop-down rebuilds its items when opened and reselects the text it had.
 */
using System;
using System.Linq;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Shows the property of the window (Param1), the type it is read as (Param2), the property read (Param3)
    /// and the variable that receives it (Param4).
    /// </summary>
    public partial class Obtenir_Propriete_Propriete_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Obtenir_Propriete_Propriete_Designer()
        {
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        /// <summary>
        /// Fetched from ModelItem at each use; another type in the model makes the cast throw.
        /// </summary>
        private Obtenir_Propriete_Propriete Current
        {
            get { return (Obtenir_Propriete_Propriete)this.ModelItem.GetCurrentValue(); }
        }

        /// <summary>
        /// Copies one changed parameter into its control; other property names are ignored.
        /// </summary>
        void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
            {
                ComboBox1.SelectedItem = Current.Param1;
            }
            if (propertyName == "Param2")
            {
                Label2.Content = Current.Param2;
                // Rebuilt because the property list depends on the type now in Label2.
                ComboBox3_DropDownOpened(this, EventArgs.Empty);
            }
            if (propertyName == "Param3")
            {
                ComboBox3.SelectedItem = Current.Param3;
            }
            if (propertyName == "Param4")
            {
                ComboBox4.SelectedItem = Current.Param4;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // The shared static is replaced by the other actions too, so it is reset here before
            // the labels read it.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Propriete", typeof(Obtenir_Propriete_Propriete).Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label22.Content = Variables.RM.GetString("Designer_Text2");
            Label3.Content = Variables.RM.GetString("Designer_Text3");
            Label4.Content = Variables.RM.GetString("Designer_Text4");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            // Lists are filled before their stored value is selected, and Label2 before the
            // property list, which reads it.
            ComboBox1_DropDownOpened(this, EventArgs.Empty);
            ComboBox1.SelectedItem = Current.Param1;
            Label2.Content = Current.Param2;
            ComboBox3_DropDownOpened(this, EventArgs.Empty);
            ComboBox3.SelectedItem = Current.Param3;
            ComboBox4_DropDownOpened(this, EventArgs.Empty);
            ComboBox4.SelectedItem = Current.Param4;
            // Subscribed only after the controls show the stored values.
            Current.ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // Equal delegates for the same method and instance, so this removes the handler added
            // on load.
            Current.ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// The properties the Declarer_Propriete actions of the document declare, listed again at
        /// each opening.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is saved and selected again after the refill, so the current choice is
            // kept.
            string selected = ComboBox1.Text;
            // Looks only at the actions of the current document's function; each
            // Declarer_Propriete adds its Param1, and every other action is skipped.
            Formulaires.Lister(ComboBox1.Items, Current.Tools.GetActionsOfFuntion(Current.Tools.GetCurrentDocumentName()).Where(declaration => declaration is Declarer_Propriete).Select(declaration => declaration.Param1));
            ComboBox1.SelectedItem = selected;
        }

        /// <summary>The readable properties of the type shown in Label2, listed again at each opening.</summary>
        private void ComboBox3_DropDownOpened(object sender, EventArgs e)
        {
            string selected = ComboBox3.Text;
            Formulaires.Lister(ComboBox3.Items, Formulaires.Proprietes(Current.Tools, Label2.Content as string));
            ComboBox3.SelectedItem = selected;
        }

        /// <summary>The variables that are not arrays, listed again at each opening.</summary>
        private void ComboBox4_DropDownOpened(object sender, EventArgs e)
        {
            string selected = ComboBox4.Text;
            Formulaires.Lister(ComboBox4.Items, Formulaires.NomsVariables(Current.Tools, false));
            ComboBox4.SelectedItem = selected;
        }
    }
}
