/*
 * Provides the canvas view of the action: a combo box listing the project's non-array variables,
 * kept in step with the action's Param1. Loading fills the list, selects Param1 and subscribes to
 * the action's ActionChanged event. Unloading removes that handler, so the designer stops
 * following the action once it leaves the view.
 */
#region Custom_Imports
using System;
using System.Resources;
using System.Threading;
using System.Windows;
using CyvoLio.SZVB.Projet;
#endregion

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Propriete_Donnee_Serialisable_Designer
    {
        public Obtenir_Propriete_Donnee_Serialisable_Designer()
        {
            this.Loaded += this.ActivityDesigner_Loaded;
            this.Unloaded += this.ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        /// <summary>
        /// Reacts only to Param1 changes, reselecting the stored variable name so the combo box
        /// follows edits made elsewhere.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
            {
                this.ComboBox1.SelectedItem = ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            // Obtention des paramètres régionaux du DLL pour le choix de la langue de l'interface en conséquence
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Donnee_Serialisable", typeof(Obtenir_Propriete_Donnee_Serialisable).Assembly);
            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            // Only non-array variables are listed, so Param1 can be picked here only among them.
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                {
                    this.ComboBox1.Items.Add(variable.Name);
                }
            }
            // The handler is attached after the initial selection, and each load adds one that
            // Unloaded removes. Removal works because the new delegate has the same target
            // instance and method.
            this.ComboBox1.SelectedItem = ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).Param1;
            ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        /// <summary>
        /// Rebuilds the list on each opening, so variables added to the project since loading
        /// appear. The current text is saved first because clearing Items drops the selection.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            object selectedItem = this.ComboBox1.Text;
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Obtenir_Propriete_Donnee_Serialisable)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                {
                    this.ComboBox1.Items.Add(variable.Name);
                }
            }
            this.ComboBox1.SelectedItem = selectedItem;
        }
    }
}
