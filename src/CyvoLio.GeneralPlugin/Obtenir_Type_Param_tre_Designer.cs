/*
 * Provides the workflow designer surface for the Obtenir_Type_Paramètre action, with two combo
 * boxes. ComboBox1 lists the project settings that are not arrays, and ComboBox2 lists the project
 * variables that are not arrays. On load it fills both lists, selects the model's Param1 and
 * Param2, and subscribes to the action's ActionChanged event. It unsubscribes on unload. While the
 * designer is loaded, changes made elsewhere are reflected in the selection, and each list is
 * rebuilt whenever its drop-down opens.
 */
namespace CyvoLio.GeneralPlugin
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Type_Paramètre_Designer : global::System.Activities.Presentation.ActivityDesigner
    {
        public Obtenir_Type_Paramètre_Designer()
        {
            // Loaded and Unloaded are wired before InitializeComponent, so the handlers are in
            // place before the designer can first load.
            Loaded += new global::System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            Unloaded += new global::System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            InitializeComponent();
        }

        /// <summary>
        /// Only the Param1 and Param2 property names update a combo box. A null name is compared as
        /// an empty string, so it matches neither and changes nothing.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, global::System.EventArgs e)
        {
            if ((propertyName ?? "") == "Param1")
            {
                ComboBox1.SelectedItem = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Param1;
            }

            if ((propertyName ?? "") == "Param2")
            {
                ComboBox2.SelectedItem = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Param2;
            }
        }

        private void ActivityDesigner_Loaded(object sender, global::System.Windows.RoutedEventArgs e)
        {
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = global::CyvoLio.Plugins4.Other.CurrentCulture;
            // The shared Variables.RM is pointed at this action's resources on every load, because
            // other code reassigns the same field.
            global::CyvoLio.GeneralPlugin.Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre", typeof(global::CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre).Assembly);

            Label1.Content = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text");
            Label2.Content = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text2");
            TextBlock1.Text = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            ComboBox2.Items.Clear();
            // Array settings are left out, and so are array variables below, so only single-valued
            // items can be chosen.
            var loopTo = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings().ToArray();
            foreach (global::CyvoLio.SZVB.Projet.Parametre SZparam in loopTo)
            {
                if (!SZparam.Array)
                    ComboBox1.Items.Add(SZparam.Name);
            }

            var loopTo1 = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList().ToArray();
            foreach (global::CyvoLio.SZVB.Projet.Variable SZvar in loopTo1)
            {
                if (!SZvar.Array)
                    ComboBox2.Items.Add(SZvar.Name);
            }

            ComboBox1.SelectedItem = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Param1;
            ComboBox2.SelectedItem = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Param2;

            ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).ActionChanged += new global::CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ActivityDesigner_Unloaded(object sender, global::System.Windows.RoutedEventArgs e)
        {
            ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).ActionChanged -= new global::CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// The list is rebuilt on opening so that settings added after load appear. Clear drops the
        /// current selection, so the text is saved first and selected again by value.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, global::System.EventArgs e)
        {
            string tmp = ComboBox1.Text;
            ComboBox1.Items.Clear();
            var loopTo = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectSettings().ToArray();
            foreach (global::CyvoLio.SZVB.Projet.Parametre SZparam in loopTo)
            {
                if (!SZparam.Array)
                    ComboBox1.Items.Add(SZparam.Name);
            }

            ComboBox1.SelectedItem = tmp;
        }

        /// <summary>
        /// Same refresh as ComboBox1_DropDownOpened, applied to the project variable list and
        /// ComboBox2.
        /// </summary>
        private void ComboBox2_DropDownOpened(object sender, global::System.EventArgs e)
        {
            string tmp = ComboBox2.Text;
            ComboBox2.Items.Clear();
            var loopTo = ((Obtenir_Type_Paramètre)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList().ToArray();
            foreach (global::CyvoLio.SZVB.Projet.Variable SZvar in loopTo)
            {
                if (!SZvar.Array)
                    ComboBox2.Items.Add(SZvar.Name);
            }

            ComboBox2.SelectedItem = tmp;
        }
    }
}
