/*
 * Provides the workflow designer surface for the add-row action. On load it localizes its labels
 * and lists the current project's grid fields in ComboBox1. It selects the grid stored in Param1
 * and subscribes to the action's ActionChanged event, which it unsubscribes from on unload.
 * ModelItem.GetCurrentValue supplies the action instance each time. Opening the drop-down rebuilds
 * the list so that newly added grids appear, and it keeps the text the user had entered.
 */
using System;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Element_DataGridView_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Ajouter_Element_DataGridView_Designer()
        {
            // The Loaded and Unloaded handlers pair the event subscription with the designer's
            // lifetime.
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView", System.Reflection.Assembly.GetExecutingAssembly());

            Label2.Content = GeneralPlugin.Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");

            // Pour remplir la liste avec toutes les tables
            ComboBox1.Items.Clear();
            // Keeps only field declarations whose type is a standard DataGridView or the toolkit's
            // grid; each entry is the control's FullName.
            foreach (CyvoLio.Plugins4.Windows.Core.Object this_object in ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (this_object.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)this_object.Object).Type.BaseType == "System.Windows.Forms.DataGridView" || ((System.CodeDom.CodeMemberField)this_object.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonDataGridView"))
                {
                    // On ajoute à la combobox les DataGridView / KryptonDataGridView seulement
                    ComboBox1.Items.Add(this_object.FullName);
                }
            }
            // Shows the grid already chosen for this action.
            ComboBox1.SelectedItem = ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).Param1;

            ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaching the handler stops the action from calling back into a designer that is no
        /// longer displayed.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only changes to Param1 are mirrored into the combo box; other properties do not
            // affect this view.
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is saved because clearing Items drops the current selection.
            string temp = ComboBox1.Text;

            // Pour remplir la liste avec toutes les tables
            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object this_object in ((GeneralPlugin.Ajouter_Element_DataGridView)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (this_object.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)this_object.Object).Type.BaseType == "System.Windows.Forms.DataGridView" || ((System.CodeDom.CodeMemberField)this_object.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonDataGridView"))
                {
                    // On ajoute à la combobox les DataGridView / KryptonDataGridView seulement
                    ComboBox1.Items.Add(this_object.FullName);
                }
            }
            // Restores the earlier choice after the list is refilled.
            ComboBox1.SelectedItem = temp;
        }
    }
}
