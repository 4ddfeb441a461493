/*
 * A workflow activity designer that lets the user choose a context menu from the current project
 * for the Afficher_Menu_Contextuel activity. On load it sets the UI culture, loads localized label
 * text, fills ComboBox1 with the full names of project fields declared as a WinForms
 * ContextMenuStrip or a Krypton KryptonContextMenu, and selects the stored Param1. It then listens
 * to the activity's ActionChanged so later Param1 changes show up in the combo text. Opening the
 * drop-down rebuilds the list and keeps the current choice.
 */
using System;
using System.Text;
using CyvoLio.Plugins4;
using System.Activities.Presentation;

namespace CyvoLio.GeneralPlugin
{
    partial class Afficher_Menu_Contextuel_Designer
    {
        public Afficher_Menu_Contextuel_Designer()
        {
            // The list is filled in the Loaded handler, which reads ModelItem and the named
            // controls.
            Loaded += ActivityDesigner_Loaded;

            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Notifications for other property names are ignored.
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Afficher_Menu_Contextuel)ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // The shared Variables.RM is replaced on every load, so later lookups use this
            // activity's resources.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Afficher_Menu_Contextuel", typeof(Afficher_Menu_Contextuel).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();

            foreach (CyvoLio.Plugins4.Windows.Core.Object item in ((Afficher_Menu_Contextuel)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                // Only field declarations are kept, matched by the exact type name string.
                if (item.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)(item.Object)).Type.BaseType == "System.Windows.Forms.ContextMenuStrip" || ((System.CodeDom.CodeMemberField)(item.Object)).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonContextMenu")
                    {
                        ComboBox1.Items.Add(item.FullName);
                    }
                }
            }

            ComboBox1.SelectedItem = ((Afficher_Menu_Contextuel)ModelItem.GetCurrentValue()).Param1;

            ((Afficher_Menu_Contextuel)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is saved before Clear, because clearing the items resets the selection.
            string select = ComboBox1.Text;

            ComboBox1.Items.Clear();

            foreach (CyvoLio.Plugins4.Windows.Core.Object item in ((Afficher_Menu_Contextuel)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (item.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)(item.Object)).Type.BaseType == "System.Windows.Forms.ContextMenuStrip" || ((System.CodeDom.CodeMemberField)(item.Object)).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonContextMenu")
                    {
                        ComboBox1.Items.Add(item.FullName);
                    }
                }
            }

            // If the saved name is no longer listed, no item is selected.
            ComboBox1.SelectedItem = select;
        }
    }
}
