/*
 * WPF designer for Supprimer_Texte_Fin that shows Param2 in TextBox1 and Param1 in ComboBox1,
 * whose list holds the project's non-array variable names. On load it fills the controls and
 * subscribes to the action's ActionChanged event, so later edits to those two properties refresh
 * them; unloading removes that subscription. Opening the drop-down rebuilds the list so that
 * variables added meanwhile appear.
 */
using System;
using System.Activities.Presentation.Model;
using System.Activities.Presentation.PropertyEditing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Automation;
using System.Activities.Presentation.View;
using System.CodeDom.Compiler;
using System.Threading;
using System.Resources;
using System.CodeDom;

using Microsoft.VisualBasic;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;
using System.Activities.Presentation;

namespace CyvoLio.GeneralPlugin
{
    public partial class Supprimer_Texte_Fin_Designer : ActivityDesigner
    {
        public Supprimer_Texte_Fin_Designer()
        {
            this.Loaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Unloaded);

            InitializeComponent();
        }
        /// <summary>
        /// Only Param1 and Param2 are mirrored. Changes to any other property, Param3 included,
        /// leave the designer as it is.
        /// </summary>
        void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param2")
            {
                TextBox1.Text = ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Param2;
            }
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Param1;
            }
        }


        /// <summary>
        /// Variables.RM is built from the action type's resources, the same base name the action
        /// uses, so the designer labels follow Other.CurrentCulture.
        /// </summary>
        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Supprimer_Texte_Fin).FullName, typeof(Supprimer_Texte_Fin).Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label2.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            // Array variables are left out, so only non-array variables can be chosen as the
            // assignment target.
            foreach (CyvoLio.SZVB.Projet.Variable V in ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (V.Array == false)
                {
                    ComboBox1.Items.Add(V.Name);
                }
            }

            TextBox1.Text = ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Param2;
            ComboBox1.SelectedItem = ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Param1;
            ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Removal works with a new delegate instance, because delegates compare equal when they
        /// wrap the same method on the same object.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Clearing the items drops the current selection, so the text is saved first and
        /// reselected once the list is rebuilt. If that name is no longer a non-array variable, no
        /// item matches.
        /// </summary>
        private void ComboBox1_DropDownOpened(System.Object sender, System.EventArgs e)
        {
            string oldValue = this.ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable V in ((Supprimer_Texte_Fin)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (V.Array == false)
                {
                    ComboBox1.Items.Add(V.Name);
                }
            }
            this.ComboBox1.SelectedItem = oldValue;
        }

    }
}
