/*
 * Workflow designer surface for the SaveFileDialog action, keeping two combo boxes in step with
 * the action's Param1 and Param2. On load it fills the first box with project controls declared as
 * SaveFileDialog fields and the second with non-array variables. It then selects the current
 * values and subscribes to the action's ActionChanged event, and unloading removes that
 * subscription. Each drop-down refreshes its list from the project while keeping the text already
 * shown.
 */
using System;
using System.Activities.Presentation.Model;
using Microsoft.VisualBasic;
using System.Windows;
using System.Windows.Controls;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Ouvrir_SaveFileDialog_Designer
    {
        public Ouvrir_SaveFileDialog_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            Unloaded += ActivityDesigner_Unloaded;
            this.InitializeComponent();
        }

        /// <summary>
        /// Copies a changed Param1 or Param2 from the model into the matching box's text; other
        /// property names are ignored.
        /// </summary>
        void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1")
            {
                ComboBox1.Text = ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Param1;
            }
            if (propertyName == "Param2")
            {
                ComboBox2.Text = ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_SaveFileDialog", typeof(Ouvrir_SaveFileDialog).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            // Only entries whose object is a CodeMemberField of type
            // System.Windows.Forms.SaveFileDialog are listed, by their full name.
            foreach (var Control in ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (Control.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "System.Windows.Forms.SaveFileDialog")
                    {
                        ComboBox1.Items.Add(Control.FullName);
                    }
                }
            }

            // Array variables are skipped, so only plain variables can receive the dialog result.
            ComboBox2.Items.Clear();
            foreach (var Variable in ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (Variable.Array == false)
                {
                    ComboBox2.Items.Add(Variable.Name);
                }
            }

            ComboBox1.SelectedItem = ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Param1;
            ComboBox2.SelectedItem = ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Param2;

            ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Detaches the handler so the action no longer updates this designer after it leaves the
        /// view.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        /// <summary>
        /// Rebuilds the list each time it opens so that controls added since load appear; the
        /// current text is saved before clearing and reselected afterwards.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            string SelectedItem = ComboBox1.Text;
            ComboBox1.Items.Clear();

            foreach (var Control in ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (Control.ObjectType == typeof(System.CodeDom.CodeMemberField))
                {
                    if (((System.CodeDom.CodeMemberField)Control.Object).Type.BaseType == "System.Windows.Forms.SaveFileDialog")
                    {
                        ComboBox1.Items.Add(Control.FullName);
                    }
                }
            }

            ComboBox1.SelectedItem = SelectedItem;
        }
        private void ComboBox2_DropDownOpened(object sender, EventArgs e)
        {
            string SelectedItem = ComboBox2.Text;
            ComboBox2.Items.Clear();
            // The empty first entry lets the user choose no variable, which GetVBCode turns into a
            // call without assignment.
            ComboBox2.Items.Add("");
            foreach (var Variable in ((Ouvrir_SaveFileDialog)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (Variable.Array == false)
                {
                    ComboBox2.Items.Add(Variable.Name);
                }
            }

            ComboBox2.SelectedItem = SelectedItem;
        }
    }
}
