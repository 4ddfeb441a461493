/*
 * A WPF activity designer lets the user pick a non-array project parameter and a writable property
 * of a named type, and keeps its controls in step with the activity's Param1, Param2 and Param3.
 * On load it sets localized labels, fills both lists, restores the stored selections and then
 * subscribes to the activity's ActionChanged event. From then on, changes to the parameters
 * refresh the matching control. Each dropdown rebuilds its list whenever it opens and keeps the
 * current text selected if it is still present.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows;
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Activities;
using CyvoLio.SZVB;

namespace CyvoLio.GeneralPlugin
{
    public partial class Modifier_Propriete_Paramètre_Designer
    {
        /// <summary>
        /// Holds the properties last fetched for the type name shown in Label2. It is replaced on
        /// every refresh, and only its writable entries reach ComboBox3.
        /// </summary>
        List<PropertyInfo> PropList;

        public Modifier_Propriete_Paramètre_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            PropList = new List<PropertyInfo>();
            InitializeComponent();
        }

        #region " Behavior"

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // A Param1 change only reselects the item; the parameter list is not rebuilt here.
            if (propertyName == "Param1")
            {
                ComboBox1.SelectedItem = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param1;
            }
            if (propertyName == "Param2")
            {
                Label2.Content = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param2;
                // The text is saved before Clear because clearing the items drops the current
                // selection.
                string currentselection = ComboBox3.Text;
                ComboBox3.Items.Clear();
                PropList = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
                foreach (PropertyInfo prop in PropList)
                {
                    if (prop.CanWrite)
                    {
                        // Items are built as "Name (type : FullTypeName)". For example, an int
                        // property Count gives "Count (type : System.Int32)". Setting SelectedItem
                        // selects something only when the value equals one of these strings.
                        ComboBox3.Items.Add(prop.Name + " (type : " + prop.PropertyType.FullName + ")");
                    }
                }
                ComboBox3.SelectedItem = currentselection;
            }
            if (propertyName == "Param3")
            {
                ComboBox3.SelectedItem = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param3;
            }
        }

        #endregion

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            // The UI culture is set before any GetString call so the label texts come from the
            // matching localized resources.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Paramètre", typeof(Modifier_Propriete_Paramètre).Assembly);
            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label22.Content = Variables.RM.GetString("Designer_Text2");
            Label3.Content = Variables.RM.GetString("Designer_Text3");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            ComboBox3.Items.Clear();
            foreach (Projet.Parametre element in ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings())
            {
                // Array parameters are left out, so only single-value parameters can be chosen.
                if (element.Array == false)
                {
                    ComboBox1.Items.Add(element.Name);
                }
            }
            ComboBox1.SelectedItem = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param1;
            Label2.Content = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param2;
            // With no type name stored, the property list is skipped and ComboBox3 stays empty.
            if (Label2.Content != null)
            {
                PropList = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
                foreach (PropertyInfo prop in PropList)
                {
                    if (prop.CanWrite)
                    {
                        ComboBox3.Items.Add(prop.Name + " (type : " + prop.PropertyType.FullName + ")");
                    }
                }
            }
            // Param3 is restored only after ComboBox3 is filled, so a stored value can match an
            // existing item.
            ComboBox3.SelectedItem = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Param3;
            ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            string currentselection = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Projet.Parametre element in ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings())
            {
                if (element.Array == false)
                {
                    ComboBox1.Items.Add(element.Name);
                }
            }
            ComboBox1.SelectedItem = currentselection;
        }

        private void ComboBox3_DropDownOpened(object sender, EventArgs e)
        {
            string currentselection = ComboBox3.Text;
            ComboBox3.Items.Clear();
            // The type name comes from Label2 rather than from the activity, so the list follows
            // the last Param2 shown.
            PropList = ((Modifier_Propriete_Paramètre)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
            foreach (PropertyInfo prop in PropList)
            {
                if (prop.CanWrite)
                {
                    ComboBox3.Items.Add(prop.Name + " (type : " + prop.PropertyType.FullName + ")");
                }
            }
            ComboBox3.SelectedItem = currentselection;
        }
    }
}
