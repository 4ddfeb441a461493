/*
 * Shows the WPF designer for the delete-item action, with a ListView picker (ComboBox1) and an
 * index box (TextBox1) that mirror the action's Param1 and Param2. On load it sets the localized
 * labels, lists the project's ListView fields, shows the current values and subscribes to the
 * action's ActionChanged. The handler is removed again on unload.
 */
using System;
using System.Resources;
using System.Threading;
using System.Windows;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Supprimer_Element_ListView_Designer
    {
        public Supprimer_Element_ListView_Designer() : base()
        {
            Loaded += ActivityDesigner_Loaded;
            Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        // Quand si les propriètés sont changées depuis l'outil
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Un paramètre a été changé
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                // Only Param1 and Param2 are mirrored; changes to any other property name are
                // ignored.
                ComboBox1.Text = ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Param1;
            }
            if (Operators.CompareString(propertyName, "Param2", false) == 0)
            {
                TextBox1.Text = ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Param2;
            }
        }



        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Rechargement de la variable de langue pour l'utilisateur
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListView", typeof(CyvoLio.GeneralPlugin.Supprimer_Element_ListView).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            // Only project fields whose declared type is exactly "System.Windows.Forms.ListView"
            // are listed. The comparison is case-sensitive, so fields declared with a ListView
            // subclass are left out.
            foreach (Plugins4.Windows.Core.Object obj in ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (obj.ObjectType == typeof(System.CodeDom.CodeMemberField) && string.Compare(((System.CodeDom.CodeMemberField)obj.Object).Type.BaseType, "System.Windows.Forms.ListView") == 0)
                {
                    ComboBox1.Items.Add(obj.FullName);
                }
            }
            // Param1 is matched against the names just listed. A name that is not among them
            // leaves no item selected.
            ComboBox1.SelectedItem = ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Param1;
            TextBox1.Text = ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Param2;

            ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        // Complèter la liste des Controls sans changer la valeur
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is saved before Items.Clear, which can reset the selection. It is
            // put back after the list is rebuilt, so "Me.ListView1" stays chosen if it is still
            // listed.
            string val1 = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object obj in ((Supprimer_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (obj.ObjectType == typeof(System.CodeDom.CodeMemberField) && string.Compare(((System.CodeDom.CodeMemberField)obj.Object).Type.BaseType, "System.Windows.Forms.ListView") == 0)
                {
                    ComboBox1.Items.Add(obj.FullName);
                }
            }
            ComboBox1.SelectedItem = val1;
        }
    }
}
