/*
 * Canvas designer for the action: ComboBox1 lists properties declared by Declarer_Propriete
 * actions in the current document, Label2 shows the type name held in Param2, and ComboBox3 lists
 * that type's writable properties as "Name (type : FullName)". On Loaded it fills the controls
 * from the action behind ModelItem, then subscribes to ActionChanged so later edits to Param1,
 * Param2 or Param3 refresh the display; Unloaded removes that subscription. Both drop-downs
 * rebuild their lists each time they open. In this code, the controls only display the action's
 * values and never write them back.
 */
using CyvoLio.Plugins4;
using System.Windows.Forms;
using System.Reflection;

namespace CyvoLio.GeneralPlugin
{
    public partial class Modifier_Propriete_Propriete_Designer : System.Activities.Presentation.ActivityDesigner
    {
        /// <summary>
        /// Holds the list from the last Tools.GetPropertyList call; each refresh replaces it.
        /// </summary>
        System.Collections.Generic.List<PropertyInfo> PropList;

        public Modifier_Propriete_Propriete_Designer()
        {
            // ModelItem is only read once Loaded fires, so the handlers are wired here and the
            // work is deferred to load time.
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            PropList = new System.Collections.Generic.List<PropertyInfo>();
            InitializeComponent();
        }

        /// <summary>
        /// Each branch matches one parameter name exactly; changes to any other property are
        /// ignored.
        /// </summary>
        void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param1")
            {
                ComboBox1.SelectedItem = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param1;
            }

            if (propertyName == "Param2")
            {
                Label2.Content = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param2;
                // The current text is saved before clearing, so the earlier choice can be
                // reselected if the rebuilt list contains the same text.
                var Prop = ComboBox3.Text;
                ComboBox3.Items.Clear();
                PropList = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
                foreach (var PInfo in PropList)
                {
                    // Only writable properties are offered, because GetVBCode emits an assignment
                    // to the chosen one.
                    if (PInfo.CanWrite)
                    {
                        // This text format is what GetVBCode splits at '(' to recover the property
                        // name.
                        ComboBox3.Items.Add(PInfo.Name + " (type : " + PInfo.PropertyType.FullName + ")");
                    }
                }
                ComboBox3.SelectedItem = Prop;
            }

            if (propertyName == "Param3")
            {
                ComboBox3.SelectedItem = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param3;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // Sets the culture before building the ResourceManager, so the labels below get
            // strings in Other.CurrentCulture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Propriete", typeof(Modifier_Propriete_Propriete).Assembly);

            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label22.Content = Variables.RM.GetString("Designer_Text2");
            Label3.Content = Variables.RM.GetString("Designer_Text3");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            ComboBox3.Items.Clear();

            // Scans the actions of the document currently open and keeps only Declarer_Propriete
            // ones, using each one's Param1 as an entry.
            foreach (Action A in ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetActionsOfFuntion(((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetCurrentDocumentName()))
            {
                if (A is Declarer_Propriete)
                {
                    ComboBox1.Items.Add(A.Param1);
                }
            }

            //Load stored datas
            ComboBox1.SelectedItem = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param1;
            Label2.Content = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param2;
            // The type list is built only when Param2 is set; without a type there is nothing to
            // look up.
            if ((Label2.Content) != null)
            {
                PropList = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
                foreach (var PInfo in PropList)
                {
                    if (PInfo.CanWrite)
                    {
                        ComboBox3.Items.Add(PInfo.Name + " (type : " + PInfo.PropertyType.FullName + ")");
                    }
                }
            }
            // The stored Param3 is selected only if it equals one of the generated "Name (type :
            // ...)" entries.
            ComboBox3.SelectedItem = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Param3;

            ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).ActionChanged += new Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Delegates compare equal by target and method, so removing a new instance detaches the
        /// handler added on load, and a designer loaded again does not receive duplicate callbacks.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).ActionChanged -= new Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Rebuilds on every opening so that declarations added since load appear, then restores
        /// the typed text as the selection.
        /// </summary>
        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            var O = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (Action A in ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetActionsOfFuntion(((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetCurrentDocumentName()))
            {
                if (A is Declarer_Propriete)
                {
                    ComboBox1.Items.Add(A.Param1);
                }
            }
            ComboBox1.SelectedItem = O;
        }

        /// <summary>
        /// Re-queries the type currently shown in Label2, so the list follows Param2 changes even
        /// without an ActionChanged callback.
        /// </summary>
        private void ComboBox3_DropDownOpened(object sender, System.EventArgs e)
        {
            var O = ComboBox3.Text;
            ComboBox3.Items.Clear();
            PropList = ((Modifier_Propriete_Propriete)this.ModelItem.GetCurrentValue()).Tools.GetPropertyList(Label2.Content as string);
            foreach (var PInfo in PropList)
            {
                if (PInfo.CanWrite)
                {
                    ComboBox3.Items.Add(PInfo.Name + " (type : " + PInfo.PropertyType.FullName + ")");
                }
            }
            ComboBox3.SelectedItem = O;

        }
    }
}
