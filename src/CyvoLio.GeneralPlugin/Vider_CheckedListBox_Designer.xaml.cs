/*
 * Runs the workflow-designer card for the clear action: a combo box lists the project's
 * CheckedListBox and KryptonCheckedListBox fields and shows the action's Param1. On load it fills
 * the list and subscribes to the action's ActionChanged, so later Param1 changes update the combo
 * text; unload removes that subscription. Opening the drop-down rebuilds the list from the current
 * project controls.
 */
using System;
using System.Activities.Presentation.Model;
using System.Text;
using System.Resources;
using CyvoLio.Plugins4.Windows.Core;
using Microsoft.VisualBasic;
using System.CodeDom;
using System.Xaml;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Logique d'interaction pour Vider_CheckedListBox_Designer.xaml
    /// </summary>
    public partial class Vider_CheckedListBox_Designer : System.Activities.Presentation.ActivityDesigner
    {
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only Param1 changes are mirrored; the comparison is case-sensitive, so any other
            // property name is ignored.
            if(string.Compare(propertyName, "Param1",false) == 0)
            {
                ComboBox1.Text = ((Vider_CheckedListBox)this.ModelItem.GetCurrentValue()).Param1;
            }
        }
        public Vider_CheckedListBox_Designer()
        {
           
            Loaded += this.ActivityDesigner_Loaded;
            Unloaded += this.ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }
        #region "Désigner Events"

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // RM is rebuilt from the action type's resources rather than this designer's, since
            // the label texts are read from the resources named after Vider_CheckedListBox.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Vider_CheckedListBox).FullName, typeof(Vider_CheckedListBox).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            this.ComboBox1.Items.Clear();

            foreach (var Control in ((Vider_CheckedListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                // Only entries backed by a CodeMemberField are checked, so the cast below holds;
                // the field's type name must match one of the two list box types exactly.
                if (Control.ObjectType == typeof(System.CodeDom.CodeMemberField) == true)
                {
                    if ((((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "System.Windows.Forms.CheckedListBox") | (((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonCheckedListBox"))
                    {
                        ComboBox1.Items.Add(Control.FullName);
                    }
                }
            }

            // The selection is set after the list is filled so that Param1 can match one of the
            // listed names.
            ComboBox1.SelectedItem = ((Vider_CheckedListBox)ModelItem.GetCurrentValue()).Param1;

            ((Vider_CheckedListBox)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Vider_CheckedListBox)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        
        #endregion

        #region "ComboBox Events"

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is kept because Items.Clear drops the selection; it is reapplied
            // once the list is refilled.
            string lastSelectedItem = ComboBox1.Text;

            this.ComboBox1.Items.Clear();

            foreach (var Control in ((Vider_CheckedListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (Control.ObjectType == typeof(System.CodeDom.CodeMemberField) == true)
                {
                    if ((((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "System.Windows.Forms.CheckedListBox") | (((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonCheckedListBox"))
                    {
                        ComboBox1.Items.Add(Control.FullName);
                    }
                }
            }

            ComboBox1.SelectedItem = lastSelectedItem;
        }
        #endregion


    }
}
