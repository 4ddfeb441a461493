/*
 * Backs the workflow-surface designer for the add-column action with a combo box listing the
 * project's ListView fields. On load it localizes its labels, fills the list, selects the action's
 * Param1 and subscribes to the action's change event; on unload it unsubscribes. Opening the
 * drop-down rebuilds the list against the current project.
 */
using System;
using System.Text;

using System.Activities.Presentation.Model;
using System.Activities.Presentation.PropertyEditing;
using System.Activities.Presentation.View;

using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

using System.Threading;
using System.Resources;

using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Colonne_ListView_Designer
    {
        public Ajouter_Colonne_ListView_Designer()
        {
            Loaded += new RoutedEventHandler(this.ActivityDesigner_Loaded);
            Unloaded += new RoutedEventHandler(this.ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        /// <summary>
        /// Only Param1 changes are mirrored into the combo box text; other property names are
        /// ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if(propertyName == "Param1")
            {
                this.ComboBox1.Text = ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Ajouter_Colonne_ListView).FullName, typeof(Ajouter_Colonne_ListView).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            // Remplie le combobox des éléments
            this.ComboBox1.Items.Clear();
            foreach(var oo in  ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                // A control qualifies only when it is a member field whose declared type's base
                // name is exactly System.Windows.Forms.ListView, so fields declared with a derived
                // type are left out.
                if(oo.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField)oo.Object).Type.BaseType == "System.Windows.Forms.ListView")
                {
                    ComboBox1.Items.Add(oo.FullName);
                }
            }

            this.ComboBox1.SelectedItem = ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).Param1;

            // On recoit un UpdateDisplay.
            ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).ActionChanged += new Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        /// <summary>
        /// Removing with a new delegate instance works because delegates compare equal by target
        /// and method.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).ActionChanged -= new Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // Remplie le combobox des éléments
            string lastSelectedItem = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach(var oo in  ((Ajouter_Colonne_ListView)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if(oo.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField)oo.Object).Type.BaseType == "System.Windows.Forms.ListView")
                {
                    ComboBox1.Items.Add(oo.FullName);
                }
            }
            ComboBox1.SelectedItem = lastSelectedItem;
        }
    }
}
