/*
 * Provides the WPF workflow designer for the action: a combo box listing the project's
 * MonthCalendar and KryptonMonthCalendar fields, with the action's Param1 selected. On Loaded it
 * localizes its labels, fills the list and subscribes to the action's ActionChanged event, so that
 * later Param1 changes update the combo box. Unloaded removes that subscription. Opening the
 * drop-down rebuilds the list from the current project controls.
 */
using System;
using System.CodeDom;
using System.Resources;
using System.Threading;

namespace CyvoLio.GeneralPlugin
{
    public partial class Remove_Date_MonthCalendar_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Remove_Date_MonthCalendar_Designer()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.Unloaded += ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        /// <summary>
        /// Only Param1 changes are reflected; changes to any other property are ignored.
        /// </summary>
        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (propertyName == "Param1") ComboBox1.Text = ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).Param1;
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Remove_Date_MonthCalendar", typeof(Remove_Date_MonthCalendar).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            ComboBox1.Items.Clear();
            // Only CodeMemberField entries whose declared type's BaseType exactly matches one of
            // the two calendar type names are listed, by FullName.
            foreach (CyvoLio.Plugins4.Windows.Core.Object TO1 in ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (TO1.ObjectType == typeof(CodeMemberField))
                {
                    if (((CodeMemberField)TO1.Object).Type.BaseType == "System.Windows.Forms.MonthCalendar" || ((CodeMemberField)TO1.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonMonthCalendar")
                    {
                        ComboBox1.Items.Add(TO1.FullName);
                    }
                }
            }

            ComboBox1.SelectedItem = ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).Param1;

            ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        /// <summary>
        /// Removal with a new delegate works because delegates compare equal by target and method.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            // The text is captured before Items.Clear so that the current choice can be reselected
            // once the list is rebuilt.
            var CB1Value = ComboBox1.Text;
            ComboBox1.Items.Clear();

            foreach (CyvoLio.Plugins4.Windows.Core.Object TO1 in ((Remove_Date_MonthCalendar)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (TO1.ObjectType == typeof(CodeMemberField))
                {
                    if (((CodeMemberField)TO1.Object).Type.BaseType == "System.Windows.Forms.MonthCalendar" || ((CodeMemberField)TO1.Object).Type.BaseType == "ComponentFactory.Krypton.Toolkit.KryptonMonthCalendar")
                    {
                        ComboBox1.Items.Add(TO1.FullName);
                    }
                }
            }

            ComboBox1.SelectedItem = CB1Value;
        }
    }
}
