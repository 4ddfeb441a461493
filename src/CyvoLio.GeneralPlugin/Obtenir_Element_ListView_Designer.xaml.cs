/*
 * Shows the get-item-from-ListView action inside the workflow designer and keeps its controls in
 * step with that action's Param1, Param2 and Param3. On load it sets the UI culture and resource
 * manager, fills in the label texts, lists the project's ListView fields in ComboBox1 and its
 * non-array variables in ComboBox2, copies Param2 into TextBox1, and subscribes to the action's
 * ActionChanged. On unload it unsubscribes. Each combo rebuilds its list whenever its drop-down
 * opens.
 */
using System;
using System.CodeDom;
using System.Windows;
using System.Windows.Controls;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Correspond à une fonctionnalité complexe, il ne sert qu'à l'affichage dans l'interface de création des flux.
    /// </summary>
    /// <remarks></remarks>
    public partial class Obtenir_Element_ListView_Designer : System.Activities.Presentation.ActivityDesigner
    {
        /// <summary>
        /// The handlers are attached before InitializeComponent, but they only run once the
        /// designer is loaded, and by then the named controls exist.
        /// </summary>
        public Obtenir_Element_ListView_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        /// <summary>
        /// Pushes a changed action property into its matching control, for example after Modify
        /// saves the dialog. The property name is matched as a string, so any other name is
        /// ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            switch (propertyName)
            {
                case "Param1":
                    ComboBox1.Text = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param1;
                    break;
                case "Param2":
                    TextBox1.Text = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param2;
                    break;
                case "Param3":
                    ComboBox2.Text = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param3;
                    break;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Element_ListView", typeof(Obtenir_Element_ListView).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            Label3.Content = Variables.RM.GetString("Designer_Text2");
            Label4.Content = Variables.RM.GetString("Designer_Text3");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            //Remplit le combo 1
            ComboBox1.Items.Clear();
            // Only project fields whose declared type name is exactly
            // System.Windows.Forms.ListView are listed. Because the comparison is on the name
            // string, subclasses of ListView are left out.
            foreach (Plugins4.Windows.Core.Object a in ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (a.ObjectType == typeof(CodeMemberField))
                {
                    if (((CodeMemberField)a.Object).Type.BaseType == "System.Windows.Forms.ListView")
                    {
                        ComboBox1.Items.Add(a.FullName);
                    }
                }
            }
            ComboBox1.SelectedItem = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param1;
            //Remplit le combo 2
            ComboBox2.Items.Clear();
            foreach (SZVB.Projet.Variable a in ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                // Array variables are skipped because the generated code assigns a single list
                // item to the variable named in Param3.
                if (!a.Array)
                {
                    ComboBox2.Items.Add(a.Name);
                }
            }
            ComboBox2.SelectedItem = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param3;
            //Síncronise la textbox
            TextBox1.Text = ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Param2;
            //Ajoute un événement de modification
            ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        /// <summary>
        /// Balances the subscription made in Loaded. Without it, each reload would add another
        /// handler, and the action would keep a reference to this designer.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
        {
            ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The list is rebuilt on each opening so that ListView fields added to the project
            // since loading appear. The text is saved first because clearing the items drops the
            // current selection, and the saved text is then selected again.
            string SaveText = ComboBox1.Text;
            //Remplit le combo 1
            ComboBox1.Items.Clear();
            foreach (Plugins4.Windows.Core.Object a in ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (a.ObjectType == typeof(CodeMemberField))
                {
                    if (((CodeMemberField)a.Object).Type.BaseType == "System.Windows.Forms.ListView")
                    {
                        ComboBox1.Items.Add(a.FullName);
                    }
                }
            }
            ComboBox1.SelectedItem = SaveText;
        }

        private void ComboBox2_DropDownOpened(object sender, EventArgs e)
        {
            // The same save, rebuild and reselect sequence as ComboBox1, applied here to the
            // project's non-array variables.
            string SaveText = ComboBox2.Text;
            //Remplit le combo 2
            ComboBox2.Items.Clear();
            foreach (SZVB.Projet.Variable a in ((Obtenir_Element_ListView)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!a.Array)
                {
                    ComboBox2.Items.Add(a.Name);
                }
            }
            ComboBox2.SelectedItem = SaveText;
        }
    }
}
