/*
 * A WPF activity designer that lets the user pick, from the current project, a field of type
 * System.Windows.Forms.OpenFileDialog (first combo box) and a non-array variable (second combo
 * box). On Loaded it switches the UI culture, loads the localized labels through the shared
 * Variables.RM, fills both lists, selects the activity's Param1 and Param2, and subscribes to the
 * activity's ActionChanged so later edits of those properties reach the combo boxes. Each
 * drop-down rebuilds its list when it opens.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Windows;
using System.Windows.Controls;
using CyvoLio.Plugins4.Action;

namespace CyvoLio.GeneralPlugin
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Ouvrir_OpenFileDialog_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Ouvrir_OpenFileDialog_Designer() : base()
        {
            this.Loaded += ActivityDesigner_Loaded;

            // Cet appel est requis par le concepteur.
            InitializeComponent();
        }

        /// <summary>
        /// Runs when the activity raises ActionChanged. Only "Param1" and "Param2" update a combo
        /// box; any other property name is ignored. It sets Text rather than SelectedItem, so the
        /// value shows even when it is not in the list.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            switch (propertyName)
            {
                case "Param1":
                    ComboBox1.Text = ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Param1;
                    break;

                case "Param2":
                    ComboBox2.Text = ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Param2;
                    break;
            }
        }


        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            // The culture must be set before the GetString calls below, because GetString without
            // a culture argument uses the thread's CurrentUICulture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_OpenFileDialog", typeof(Ouvrir_OpenFileDialog).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object item in ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                // The ObjectType test runs before the cast, so the cast to CodeMemberField is only
                // reached for fields.
                if (item.ObjectType == typeof(CodeMemberField) && ((CodeMemberField)item.Object).Type.BaseType == "System.Windows.Forms.OpenFileDialog")
                {
                    ComboBox1.Items.Add(item.FullName);
                }
            }

            ComboBox2.Items.Clear();
            foreach (SZVB.Projet.Variable item in ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Array variables are left out of the list.
                if (item.Array == false)
                {
                    ComboBox2.Items.Add(item.Name);
                }

            }

            // SelectedItem only matches an entry already in the list, so a Param value that
            // matches no current field or variable selects nothing.
            ComboBox1.SelectedItem = ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Param1;
            ComboBox2.SelectedItem = ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Param2;
            ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Rebuilds the list so fields added since load appear. The text is saved first because
        /// Items.Clear drops the current selection.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            string ComboSelection = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object item in ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (item.ObjectType == typeof(CodeMemberField) && ((CodeMemberField)item.Object).Type.BaseType == "System.Windows.Forms.OpenFileDialog")
                {
                    ComboBox1.Items.Add(item.FullName);
                }
            }

            ComboBox1.SelectedItem = ComboSelection;
        }

        private void ComboBox2_DropDownOpened(object sender, EventArgs e)
        {
            string ComboSelection = ComboBox2.Text;
            ComboBox2.Items.Clear();
            // The empty first entry lets the user choose no variable. The load path adds no such
            // entry, so an empty Param2 matches nothing until the list has been opened once.
            ComboBox2.Items.Add("");
            foreach (SZVB.Projet.Variable item in ((Ouvrir_OpenFileDialog)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (item.Array == false)
                {
                    ComboBox2.Items.Add(item.Name);
                }

            }

            ComboBox2.SelectedItem = ComboSelection;
        }
    }
}
