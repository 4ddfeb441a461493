/*
 * Shows the remove-item action on the design surface as a combo box of list box controls for
 * Param1 and a text box for Param2. On load it localizes the labels and fills the combo box from
 * the project's controls. It also subscribes to the action's ActionChanged event, so later changes
 * to Param1 or Param2 refresh the view. Unloading removes that subscription. Opening the drop-down
 * rebuilds the list and keeps the current text.
 */
namespace CyvoLio.GeneralPlugin {
    using System;
    using Microsoft.VisualBasic.CompilerServices;
    using System.CodeDom;
    using System.Resources;
    using System.Threading;
    using System.Windows;

    [DesignerGenerated()]
    public partial class Supprimer_Element_ListBox_Designer : System.Activities.Presentation.ActivityDesigner {

        public Supprimer_Element_ListBox_Designer() : base() {
            this.Loaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Unloaded);

            this.InitializeComponent();
        }

        /// <summary>
        /// Only changes to Param1 and Param2 are mirrored into the view; any other property name is
        /// ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, System.EventArgs e) {
            if (propertyName == "Param1") {
                ComboBox1.Text = ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Param1;
            }
            if (propertyName == "Param2") {
                TextBox1.Text = ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e) {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListBox", typeof(Supprimer_Element_ListBox).Assembly);

            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");


            // Only project fields whose declared type is a standard or Krypton list box are
            // listed, by full name, the same filter used when the drop-down opens.
            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object tObject in ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls()) {
                if (tObject.ObjectType == typeof(CodeMemberField)) {
                    if (((CodeMemberField)tObject.Object).Type.BaseType == "System.Windows.Forms.ListBox" || ((CodeMemberField)tObject.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonListBox") {
                        ComboBox1.Items.Add(tObject.FullName);
                    }
                }
            }
            ComboBox1.SelectedItem = ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Param1;
            TextBox1.Text = ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Param2;
            ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        /// <summary>
        /// Pairs with the subscription made on load, so a designer that has been unloaded no longer
        /// receives ActionChanged calls.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e) {
            ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e) {
            // The text is saved before Items.Clear and set as the selection afterwards, so the
            // list includes controls added since loading and the chosen one stays selected if it
            // is still listed.
            string tString = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object tObject in ((Supprimer_Element_ListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls()) {
                if (tObject.ObjectType == typeof(CodeMemberField)) {
                    if (((CodeMemberField)tObject.Object).Type.BaseType == "System.Windows.Forms.ListBox" || ((CodeMemberField)tObject.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonListBox") {
                        ComboBox1.Items.Add(tObject.FullName);
                    }
                }
            }
            ComboBox1.SelectedItem = tString;
        }
    }
}
