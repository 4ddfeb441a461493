/*
 * Shows, in a workflow designer, which text field of the current project the undo action targets,
 * as a combo box of field names. On load it sets the UI culture and the shared Variables.RM
 * resource set, fills the labels, lists the eligible fields and selects the action's Param1. It
 * then follows the action's ActionChanged event until unload, and opening the drop-down rebuilds
 * the list from the project's current controls.
 */
namespace CyvoLio.GeneralPlugin
{
    public partial class Annuler_TextBox_Designer : System.Activities.Presentation.ActivityDesigner
    {
        // Les zones de texte dont on peut annuler la dernière modification, comme dans le formulaire
        private static readonly string[] TextBoxTypes = { "System.Windows.Forms.TextBox", "System.Windows.Forms.RichTextBox", "System.Windows.Forms.MaskedTextBox", "ComponentFactory.Krypton.Toolkit.KryptonTextBox", "ComponentFactory.Krypton.Toolkit.KryptonRichTextBox", "ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox" };

        public Annuler_TextBox_Designer()
        {
            // ActionChanged is subscribed in Loaded and removed in Unloaded, so the action refers
            // to this designer only while it is shown.
            this.Loaded += this.ActivityDesigner_Loaded;
            this.Unloaded += this.ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // Only Param1 changes are mirrored; any other property name is ignored.
            if (propertyName == "Param1")
            {
                this.ComboBox1.Text = ((Annuler_TextBox)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Annuler_TextBox", typeof(Annuler_TextBox).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // The list is filled before SelectedItem is set, since only an entry already in Items
            // can be selected.
            this.ListTextBoxes();
            this.ComboBox1.SelectedItem = ((Annuler_TextBox)this.ModelItem.GetCurrentValue()).Param1;
            ((Annuler_TextBox)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Annuler_TextBox)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            // Clearing the items drops the selection, so the shown name is saved and picked again;
            // a field removed meanwhile leaves nothing selected.
            string text = this.ComboBox1.Text;
            this.ListTextBoxes();
            this.ComboBox1.SelectedItem = text;
        }

        private void ListTextBoxes()
        {
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object control in ((Annuler_TextBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                // Keeps only field declarations whose declared type name exactly equals an entry
                // of TextBoxTypes. For example, a field of type System.Windows.Forms.RichTextBox
                // is listed by its FullName, while a Button field or a non-field object is
                // skipped. The match is case-sensitive and does not accept derived types.
                if (control.ObjectType == typeof(System.CodeDom.CodeMemberField) && System.Array.IndexOf(TextBoxTypes, ((System.CodeDom.CodeMemberField)control.Object).Type.BaseType) >= 0)
                {
                    this.ComboBox1.Items.Add(control.FullName);
                }
            }
        }
    }
}
