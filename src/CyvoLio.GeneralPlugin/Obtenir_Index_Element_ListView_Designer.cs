/*
 * Keeps a workflow designer's controls in step with the activity's three parameters. On load it
 * localizes the labels and fills ComboBox1 with project fields declared as
 * System.Windows.Forms.ListView and ComboBox2 with non-array project variables. It then copies
 * Param1, Param2 and Param3 into ComboBox1, TextBox1 and ComboBox2, and subscribes to the
 * activity's ActionChanged event. From then on ActionChanged updates the matching control, and
 * each DropDownOpened handler rebuilds its list from the current project.
 */
using System;
using System.Activities.Presentation;
using System.Threading;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Index_Element_ListView_Designer : ActivityDesigner
    {

        public Obtenir_Index_Element_ListView_Designer()
        {
            // Filling the controls waits for Loaded, which reads the activity through ModelItem.
            this.Loaded += ActivityDesigner_Loaded;
            InitializeComponent();
        }

        /// <summary>
        /// Maps each parameter name to the control that shows it; any other name is ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1") {
                this.ComboBox1.Text = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param1;
            } else if (propertyName == "Param2") {
                this.TextBox1.Text = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param2;
            } else if (propertyName == "Param3") {
                this.ComboBox2.Text = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param3;
            }

        }


        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            //-------------------
            Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            // Variables.RM is shared: the form's handlers also read their strings from it.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Index_Element_ListView", typeof(Obtenir_Index_Element_ListView).Assembly);

            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.Label3.Content = Variables.RM.GetString("Designer_Text2");
            this.Label4.Content = Variables.RM.GetString("Designer_Text3");

            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            //-------------------

            this.ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object Item in ((Obtenir_Index_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls()) {
                // The ObjectType test runs first, so the cast to CodeMemberField is applied only
                // to field entries.
                if (Item.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField)Item.Object).Type.BaseType == "System.Windows.Forms.ListView") {
                    this.ComboBox1.Items.Add(Item.FullName);
                }
            }
            // SelectedItem can only pick an entry present in the list just built.
            this.ComboBox1.SelectedItem = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param1;

            this.ComboBox2.Items.Clear();
            foreach (object Item in ((Obtenir_Index_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
                // The cast assumes every entry is a Variable; any other type throws
                // InvalidCastException.
                CyvoLio.SZVB.Projet.Variable Element = (CyvoLio.SZVB.Projet.Variable)Item;
                // Array variables are left out, so only scalar variables can receive the index.
                if (!Element.Array) {
                    this.ComboBox2.Items.Add(Element.Name);
                }
            }
            this.ComboBox2.SelectedItem = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param3;

            this.TextBox1.Text = ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).Param2;

            ((Obtenir_Index_Element_ListView)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is saved before Clear, which drops the selection. It is reselected only if
            // the name is still in the refreshed list.
            string text = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object Item in ((Obtenir_Index_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls()) {
                if (Item.ObjectType == typeof(System.CodeDom.CodeMemberField) && ((System.CodeDom.CodeMemberField)Item.Object).Type.BaseType == "System.Windows.Forms.ListView") {
                    this.ComboBox1.Items.Add(Item.FullName);
                }
            }
            ComboBox1.SelectedItem = text;
        }

        private void ComboBox2_DropDownOpened(object sender, EventArgs e)
        {
            // Same save, rebuild and reselect steps as ComboBox1, applied to non-array variables.
            string text = ComboBox2.Text;
            ComboBox2.Items.Clear();
            foreach (object Item in ((Obtenir_Index_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
                CyvoLio.SZVB.Projet.Variable Element = (CyvoLio.SZVB.Projet.Variable)Item;
                if (!Element.Array) {
                    this.ComboBox2.Items.Add(Element.Name);
                }
            }
            this.ComboBox2.SelectedItem = text;
        }


    }
}
