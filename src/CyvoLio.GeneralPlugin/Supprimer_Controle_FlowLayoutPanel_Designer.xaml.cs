/*
 * Shows the action on the workflow design surface, with a combo box listing the project's
 * FlowLayoutPanel fields. When the designer loads, it fills the list, selects the stored Param1
 * and subscribes to the action's ActionChanged. When it unloads, it removes that subscription.
 * Opening the drop-down rebuilds the list from the current project.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Controls;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Supprimer_Controle_FlowLayoutPanel_Designer : System.Activities.Presentation.ActivityDesigner
    {

        public Supprimer_Controle_FlowLayoutPanel_Designer()
        {
            this.Loaded += new RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new RoutedEventHandler(ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        /// <summary>
        /// Mirrors only Param1, through Text rather than SelectedItem, so a name missing from the
        /// list still shows.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if ((propertyName) == (("Param1")))
                ComboBox1.Text = ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).Param1;
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {

            // Affecte la culture spécifique
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // -----------------------------

            // Affecte la culture spécifique au form
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel", typeof(Supprimer_Controle_FlowLayoutPanel).Assembly);
            // -------------------


            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // Keeps only project fields whose declared type name is exactly
            // System.Windows.Forms.FlowLayoutPanel, so panels declared with a derived type are
            // left out.
            this.ComboBox1.Items.Clear();
            CyvoLio.Plugins4.Windows.Core.Object tmpObject;
            foreach (CyvoLio.Plugins4.Windows.Core.Object tmpObject_loopVariable in ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                tmpObject = tmpObject_loopVariable;
                if (tmpObject.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if ((((System.CodeDom.CodeMemberField)tmpObject.Object).Type.BaseType) == (("System.Windows.Forms.FlowLayoutPanel")))
                        this.ComboBox1.Items.Add(tmpObject.FullName);
                }
            }

            // The selection matches by string; if Param1 is null or not in the list, no item is
            // selected.
            this.ComboBox1.SelectedItem = ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).Param1;

            ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;

        }

        /// <summary>
        /// Detaches the handler added in Loaded so the action stops calling into a designer that is
        /// no longer shown; a later Loaded adds it again.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            // The text is saved first because clearing Items can drop the selection; after
            // rebuilding, so that newly added panels appear, the saved name is selected again if
            // it is still listed.
            string selectedText = this.ComboBox1.Text;
            this.ComboBox1.Items.Clear();
            CyvoLio.Plugins4.Windows.Core.Object tmpObject;
            foreach (CyvoLio.Plugins4.Windows.Core.Object tmpObject_loopVariable in ((Supprimer_Controle_FlowLayoutPanel)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                tmpObject = tmpObject_loopVariable;
                if ((tmpObject.ObjectType) == (typeof(System.CodeDom.CodeMemberField)))
                {
                    if ((((System.CodeDom.CodeMemberField)tmpObject.Object).Type.BaseType) == (("System.Windows.Forms.FlowLayoutPanel")))
                        this.ComboBox1.Items.Add(tmpObject.FullName);
                }
            }
            this.ComboBox1.SelectedItem = (selectedText);
        }

    }
}
