/*
 * Provides the workflow designer surface for a Contient_Texte activity. When loaded, it sets the
 * UI culture, fills the labels from localized resources, lists the project's non-array variables
 * in ComboBox1, and shows the activity's Param1 and Param2. It then subscribes to the activity's
 * ActionChanged event, so later changes to those two properties are copied back into the controls.
 * The list of variables is rebuilt each time the drop-down opens.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Activities;
using System.Activities.Presentation;
using System.Activities.Presentation.Expressions;
using System.Activities.Presentation.Model;
using System.Activities.Presentation.PropertyEditing;
using System.Activities.Presentation.Services;
using System.Activities.Presentation.View;
using System.Text;
using System.Windows.Markup;

namespace CyvoLio.GeneralPlugin {
    public partial class Contient_Texte_Designer : ActivityDesigner {
        public Contient_Texte_Designer() {
            // The handler is attached before InitializeComponent, but it only runs on Loaded,
            // after the named controls exist.
            Loaded += ActivityDesigner_Loaded;
            InitializeComponent();
        }

        /// <summary>
        /// Only "Param1" and "Param2" are handled, matched by exact, case-sensitive comparison, and
        /// every other property name is ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, global::System.EventArgs e) {
            if (Operators.CompareString(propertyName, "Param2", false) == 0) {
                TextBox1.Text = ((Contient_Texte)(ModelItem.GetCurrentValue())).Param2;
            }

            if (Operators.CompareString(propertyName, "Param1", false) == 0) {
                ComboBox1.Text = ((Contient_Texte)(ModelItem.GetCurrentValue())).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, global::System.Windows.RoutedEventArgs e) {
            // The culture must be set before the resource lookups below, so that GetString returns
            // the localized strings.
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            // Variables.RM is shared, so it is reloaded here because other classes point it at
            // their own resource sets.
            Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Contient_Texte", typeof(Contient_Texte).Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label2.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            // Array variables are left out, so only names of single-value variables can be chosen.
            foreach (CyvoLio.SZVB.Projet.Variable Item in ((Contient_Texte)(ModelItem.GetCurrentValue())).Tools.GetCurrentProjectVariableList()) {
                if (!Item.Array) {
                    ComboBox1.Items.Add(Item.Name);
                }
            }

            TextBox1.Text = ((Contient_Texte)(ModelItem.GetCurrentValue())).Param2;
            // The selection takes effect only when Param1 matches one of the names just listed.
            ComboBox1.SelectedItem = ((Contient_Texte)(ModelItem.GetCurrentValue())).Param1;
            ((Contient_Texte)(ModelItem.GetCurrentValue())).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, global::System.EventArgs e) {
            // Items.Clear drops the selection, so the current text is saved first and selected
            // again after the list is rebuilt.
            string CurrentText = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable Item in ((Contient_Texte)(ModelItem.GetCurrentValue())).Tools.GetCurrentProjectVariableList()) {
                if (!Item.Array) {
                    ComboBox1.Items.Add(Item.Name);
                }
            }

            ComboBox1.SelectedItem = CurrentText;
        }
    }
}
