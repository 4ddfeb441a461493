/*
 * Binds the designer card of the project-version action to its model. On load it localizes the
 * labels, fills ComboBox1 with non-array project variable names, selects Param1 and subscribes to
 * the model's ActionChanged event, which it removes again on unload. Reopening the drop-down
 * rebuilds the list from the current project.
 */
using System;
using System.Activities.Presentation.Model;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Version_Projet_Designer
    {
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only Param1 changes reach the combo text; other property names are ignored.
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
                ComboBox1.Text = ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).Param1;
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // creation du gestionnaire
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Version_Projet", typeof(Obtenir_Version_Projet).Assembly);
            // autres
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable V in ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!V.Array)
                    ComboBox1.Items.Add(V.Name);
            }
            ComboBox1.SelectedItem = ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).Param1;
            ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// A fresh delegate still removes the one added on load, because delegates compare equal
        /// when their target and method match. Without this, the model would keep a reference to
        /// the unloaded card.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // Saved before clearing, so the typed or selected name is restored after the rebuild.
            string text = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable V in ((Obtenir_Version_Projet)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!V.Array)
                    ComboBox1.Items.Add(V.Name);
            }
            ComboBox1.SelectedItem = text;
        }
    }
}
