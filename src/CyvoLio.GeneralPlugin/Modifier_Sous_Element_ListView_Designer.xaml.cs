/*
 * Provides the workflow-surface designer for the sub-item action, with a combo box that lists the
 * current project's non-array variables and reflects the action's Param1. Loading fills the list,
 * selects Param1 and subscribes to the action's ActionChanged. Unloading removes that
 * subscription, and opening the drop-down rebuilds the list from the project's current variables.
 */
namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Windows;
    using System.Windows.Controls;
    using System.Resources;
    using CyvoLio.Plugins4;
    using CyvoLio.SZVB.Projet;

    [DesignerGenerated]
    public partial class Modifier_Sous_Element_ListView_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Modifier_Sous_Element_ListView_Designer()
        {
            this.Loaded += new RoutedEventHandler(this.ActivityDesigner_Loaded);
            this.Unloaded += new RoutedEventHandler(this.ActivityDesigner_Unloaded);
            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only changes to Param1 are mirrored; other properties leave the combo box alone.
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                this.ComboBox1.Text = ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Sous_Element_ListView", typeof(Modifier_Sous_Element_ListView).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            this.ComboBox1.Items.Clear();
            foreach (Variable variable in ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Array variables are skipped, so only non-array names can be picked.
                if (!variable.Array)
                {
                    this.ComboBox1.Items.Add(variable.Name);
                }
            }
            // The subscription made next is removed in Unloaded so the action stops calling this
            // designer once it leaves the surface. A new delegate to the same method compares
            // equal, so that removal matches.
            this.ComboBox1.SelectedItem = ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).Param1;
            ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is saved before Clear because clearing the items drops the current
            // selection. Restoring it reselects the name only if it is still among the project's
            // variables.
            string selection = this.ComboBox1.Text;
            this.ComboBox1.Items.Clear();
            foreach (Variable variable in ((Modifier_Sous_Element_ListView) base.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                {
                    this.ComboBox1.Items.Add(variable.Name);
                }
            }
            this.ComboBox1.SelectedItem = selection;
        }
    }
}
