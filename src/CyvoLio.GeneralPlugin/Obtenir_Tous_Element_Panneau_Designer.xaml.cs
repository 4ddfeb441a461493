/*
 * Fills the workflow designer of the panel action with localized captions and two pick lists, the
 * project's panels and its array variables, and keeps them in step with the action it shows. When
 * loaded, it reads the action through ModelItem, rebuilds both lists from the project tools and
 * selects the action's Param1 and Param2. While it is loaded, it also listens to the action's
 * ActionChanged event. Each drop-down rebuilds its list when opened, so the choices follow later
 * changes to the project.
 */
using System;
using System.CodeDom;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{

    public partial class Obtenir_Tous_Element_Panneau_Designer
    {
        /// <summary>
        /// The Loaded and Unloaded handlers pair the ActionChanged subscription with the designer's
        /// time in the visual tree, so the subscription is added and removed each time the designer
        /// enters and leaves it.
        /// </summary>
        public Obtenir_Tous_Element_Panneau_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            Unloaded += ActivityDesigner_Unloaded;

            InitializeComponent();
        }

        /// <summary>
        /// Raised by the action while the designer is loaded; only the two named properties are
        /// mirrored into combo box text, and any other property name is ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            //Met à jour le designer lorsque l'action change
            //=================================================================
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Param1;
            }

            if (propertyName == "Param2")
            {
                ComboBox2.Text = ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            //Récupère la page de code actuel
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            //Initialise le gestionnaire de ressources
            //==================================================================================
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Tous_Element_Panneau", typeof(Obtenir_Tous_Element_Panneau).Assembly);


            //Affiche le texte de l'action
            //=====================================================================
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");

            //Affiche le texte de l'action réduit
            //=====================================================================
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            //Récupère les panneaux possibles
            //=====================================================================
            ComboBox1.Items.Clear();
            // Only project controls held as a CodeMemberField whose declared type is exactly Panel
            // or KryptonPanel are listed; the comparison is binary and case-sensitive, so the type
            // name must match character for character.
            foreach (CyvoLio.Plugins4.Windows.Core.Object @object in ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (@object.ObjectType == typeof(CodeMemberField))
                {
                    if (Operators.CompareString(((CodeMemberField)@object.Object).Type.BaseType, "System.Windows.Forms.Panel", false) == 0 || Operators.CompareString(((CodeMemberField)@object.Object).Type.BaseType, "ComponentFactory.Krypton.Toolkit.KryptonPanel", false) == 0)
                    {
                        ComboBox1.Items.Add(@object.FullName);
                    }
                }
            }
            // The selection is set from Param1 after the list is rebuilt, because Items.Clear has
            // just dropped any earlier selection.
            ComboBox1.SelectedItem = ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Param1;

            ComboBox2.Items.Clear();
            // Only variables flagged as arrays are offered, matching the Array filter of the
            // form's VariablesComboBox.
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (variable.Array) //Affiche que les variables de type tableau
                {
                    ComboBox2.Items.Add(variable.Name);
                }
            }
            ComboBox2.SelectedItem = ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Param2;


            //Ajoute un écouteur pour l'action
            ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;

        }

        /// <summary>
        /// Removes the handler added in Loaded, so the action stops holding a reference to this
        /// designer and no longer updates its combo boxes.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        /// <summary>
        /// The list is rebuilt each time it opens, so panels added to the project after loading
        /// appear; the current text is saved first and put back as the selected item.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            //Met à jour la liste des contrôles possible
            //======================================================================
            string temp_ancien_selected = ComboBox1.Text;

            //Met à jour la liste des contrôles
            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object @object in ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (@object.ObjectType == typeof(CodeMemberField))
                {
                    if (Operators.CompareString(((CodeMemberField)@object.Object).Type.BaseType, "System.Windows.Forms.Panel", false) == 0 || Operators.CompareString(((CodeMemberField)@object.Object).Type.BaseType, "ComponentFactory.Krypton.Toolkit.KryptonPanel", false) == 0)
                    {
                        ComboBox1.Items.Add(@object.FullName);
                    }
                }
            }
            ComboBox1.SelectedItem = temp_ancien_selected;
        }

        /// <summary>
        /// Same refresh as the panel list, applied to the array variables.
        /// </summary>
        private void ComboBox2_DropDownOpened(object sender, System.EventArgs e)
        {
            //Récupère la valeur actuellement sélectionné
            string ancien_selection = ComboBox2.Text;

            //Met à jour la liste des variables
            ComboBox2.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable variable in ((Obtenir_Tous_Element_Panneau)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (variable.Array) //Affiche que les variables de type tableau
                {
                    ComboBox2.Items.Add(variable.Name);
                }
            }

            //Remet la sélection actuel
            ComboBox2.SelectedItem = ancien_selection;
        }

    }

}
