/*
 * Fills the combo boxes of a workflow activity designer from the activity's current value. Project
 * variables are split by their Array flag: non-array names go into ComboBox1 and array names into
 * ComboBox4. For the type name held in Param2 and shown in Label2, ComboBox3 lists readable
 * properties whose type name ends in "[]" or contains "+" or "Collection". On Loaded the designer
 * sets the UI culture, loads label text, fills the lists, selects the stored parameters and
 * subscribes to the activity's ActionChanged event. Each drop-down rebuilds its list when opened.
 */
using System;
using System.Activities.Presentation;

using System.Windows;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using System.Resources;
using System.Threading;

using System.Reflection;
using System.Collections.Generic;
using System.Activities.Presentation.Model;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Propriete_Tableau_Variable_Designer
    {
        /// <summary>
        /// Holds the list from the latest GetPropertyList call and is replaced on each refill; it
        /// is created in the constructor, so it is never null before Loaded runs.
        /// </summary>
        private List<PropertyInfo> PropList;

        public Obtenir_Propriete_Tableau_Variable_Designer()
        {
            this.Loaded += this.ActivityDesigner_Loaded;

            PropList = new List<PropertyInfo>();

            this.InitializeComponent();

        }
        /// <summary>
        /// Runs when the activity raises ActionChanged, with the name of the changed parameter.
        /// Each branch copies that parameter into its control; names other than Param1 to Param4
        /// change nothing.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
            {


                ComboBox1.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param1;


            }

            if (propertyName == "Param2")
            {
                Label2.Content = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param2;

                // Keeps the shown text so that it can be selected again after the rebuild; only an
                // equal entry in the new list can match it.
                var Selected = ComboBox3.Text;

                ComboBox3.Items.Clear();
                PropList = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetPropertyList((string)Label2.Content);

                foreach (PropertyInfo p in PropList)

                {
                    if (p.CanRead)
                    {
                        // Keeps array, nested-type and collection-named property types. A
                        // string-array property named Items becomes the entry "Items (type :
                        // System.String[])".
                        if (p.PropertyType.FullName.EndsWith("[]") || p.PropertyType.FullName.Contains("+") || p.PropertyType.FullName.Contains("Collection"))
                        {
                            ComboBox3.Items.Add(p.Name + " (type : " + p.PropertyType.FullName + ")");
                        }

                    }

                }

                // The saved text includes the " (type : ...)" suffix, because every entry is built
                // with it.
                ComboBox3.SelectedItem = Selected;

            }

            if (propertyName == "Param3")
            {
                ComboBox3.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param3;


            }

            if (propertyName == "Param4")
            {
                ComboBox4.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param4;


            }

        }

        private void ActivityDesigner_Loaded(Object sender, RoutedEventArgs e)
        {

            // Set before the resource lookups, since GetString without a culture argument resolves
            // strings for the current UI culture.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;


            // RM is a shared static field, and it is overwritten each time a designer of this kind
            // loads.
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Tableau_Variable", typeof(Obtenir_Propriete_Tableau_Variable).Assembly);

            Label1.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text");
            Label22.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text2");
            Label3.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text3");
            Label4.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text4");
            TextBlock1.Text = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");


            // Clearing first stops a repeated Loaded event from adding duplicate entries.
            ComboBox1.Items.Clear();
            ComboBox3.Items.Clear();
            ComboBox4.Items.Clear();

            foreach (Variable p in ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetCurrentProjectVariableList())

            {
                // Each variable goes to exactly one list: ComboBox1 for scalars, ComboBox4 for
                // arrays.
                if (!p.Array)
                {
                    ComboBox1.Items.Add(p.Name);
                }
                else
                {
                    ComboBox4.Items.Add(p.Name);
                }

            }



            ComboBox1.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param1;
            ComboBox4.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param4;


            Label2.Content = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param2;
            // GetPropertyList is called only when Param2 holds a type name; with a null or empty
            // value, ComboBox3 stays empty.
            if (!string.IsNullOrEmpty((string)Label2.Content))
            {
                PropList = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetPropertyList((string)Label2.Content);

                foreach (PropertyInfo p in PropList)

                {
                    if (p.CanRead)
                    {
                        if (p.PropertyType.FullName.EndsWith("[]") || p.PropertyType.FullName.Contains("+") || p.PropertyType.FullName.Contains("Collection"))
                        {
                            ComboBox3.Items.Add(p.Name + " (type : " + p.PropertyType.FullName + ")");
                        }

                    }

                }
            }



            // Selected only after the list is filled. The stored Param3 must equal a full entry,
            // suffix included, for anything to be selected.
            ComboBox3.SelectedItem = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Param3;

            ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);



        }


        /// <summary>
        /// Rebuilds the list when it opens, so variables added to the project after loading appear,
        /// then reselects the previous text.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            var Selected = ComboBox1.Text;
            ComboBox1.Items.Clear();

            foreach (Variable p in ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetCurrentProjectVariableList())
            {
                if (!p.Array)
                {
                    ComboBox1.Items.Add(p.Name);
                }
            }

            ComboBox1.SelectedItem = Selected;


        }

        /// <summary>
        /// Uses Label2, which follows Param2, so the properties match the type currently chosen.
        /// </summary>
        private void ComboBox3_DropDownOpened(object sender, EventArgs e)
        {
            var Selected = ComboBox3.Text;

            ComboBox3.Items.Clear();
            PropList = ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetPropertyList((string)Label2.Content);

            foreach (PropertyInfo p in PropList)

            {
                if (p.CanRead)
                {
                    if (p.PropertyType.FullName.EndsWith("[]") || p.PropertyType.FullName.Contains("+") || p.PropertyType.FullName.Contains("Collection"))
                    {
                        ComboBox3.Items.Add(p.Name + " (type : " + p.PropertyType.FullName + ")");
                    }

                }

            }

            ComboBox3.SelectedItem = Selected;




        }

        /// <summary>
        /// Same refresh as ComboBox1, but it keeps only array variables.
        /// </summary>
        private void ComboBox4_DropDownOpened(object sender, EventArgs e)
        {
            var Selected = ComboBox4.Text;
            ComboBox4.Items.Clear();
            foreach (Variable p in ((Obtenir_Propriete_Tableau_Variable)(ModelItem.GetCurrentValue())).Tools.GetCurrentProjectVariableList())
            {
                if (p.Array)
                {
                    ComboBox4.Items.Add(p.Name);
                }

            }

            ComboBox4.SelectedItem = Selected;

        }
    }
}
