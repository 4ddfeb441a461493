/*
 * Provides the workflow designer for the Ajouter_Colonne_DataGrid activity, where the user picks a
 * target grid from a combo box. On load it sets the UI culture and builds the resource manager
 * that supplies the labels. It then fills the combo box with fields of the current project whose
 * type is one of two grid type names, selects the stored Param1, and subscribes to the activity's
 * ActionChanged event. Opening the drop-down repeats the scan so newly added grids appear. When
 * the activity reports a Param1 change, the combo box text follows it.
 */
using System;
using System.Activities;
using System.Activities.Expressions;
using System.Activities.Presentation.Model;
using System.Activities.Presentation.View;
using System.Activities.Presentation;
using System.Activities.Statements;
using System.Threading;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Logique d'interaction pour Ajouter_Colonne_DataGrid_Designer.xaml
    /// </summary>
    public partial class Ajouter_Colonne_DataGrid_Designer : ActivityDesigner
    {
        public Ajouter_Colonne_DataGrid_Designer()
        {
            // Filling waits for Loaded because it reads the activity through ModelItem.
            Loaded += ActivityDesigner_Loaded;
            // Cet appel est requis par le concepteur.
            InitializeComponent();
            // ComboBox1 only exists once InitializeComponent has run, so this subscription must
            // come after it.
            ComboBox1.DropDownOpened += ComboBox1_DropDownOpened;
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only "Param1" is handled; any other property name is ignored.
            switch (propertyName)
            {
                case "Param1":
                    ComboBox1.Text = ((Ajouter_Colonne_DataGrid)ModelItem.GetCurrentValue()).Param1;
                    break;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // ####  Display the correct entered language  ####
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            // ##########   CREER LE SYSTEME DE GESTION DE RESSOURCE    ##########
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Colonne_DataGrid", typeof(Ajouter_Colonne_DataGrid).Assembly);

            // ####  Interface  ####
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            // ####  REMPLIR LES CONTROLES / CLASSES / BASES DE DONNEES  ####
            ComboBox1.Items.Clear();
            // Only CodeDom fields are kept. The type name is compared as an exact string, so a
            // grid subclass with another name is not listed.
            foreach (CyvoLio.Plugins4.Windows.Core.Object x in ((Ajouter_Colonne_DataGrid)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (x.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)x.Object).Type.BaseType == "System.Windows.Forms.DataGridView" || ((System.CodeDom.CodeMemberField)x.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonDataGridView")
                    {
                        ComboBox1.Items.Add(x.FullName);
                    }
                }
            }
            // Selects the grid name stored on the activity among the names just listed.
            ComboBox1.SelectedItem = ((Ajouter_Colonne_DataGrid)ModelItem.GetCurrentValue()).Param1;

            ((Ajouter_Colonne_DataGrid)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The current text is saved before Clear, since clearing the items can reset the shown
            // selection.
            string lastValue = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object x in ((Ajouter_Colonne_DataGrid)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (x.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)x.Object).Type.BaseType == "System.Windows.Forms.DataGridView" || ((System.CodeDom.CodeMemberField)x.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonDataGridView")
                    {
                        ComboBox1.Items.Add(x.FullName);
                    }
                }
            }
            // Restores the previous choice if that name is still among the rescanned items.
            ComboBox1.SelectedItem = lastValue;
        }
    }
}
