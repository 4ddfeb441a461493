/*
 * Displays a Copier_Dossier action on the workflow designer surface and keeps its controls in step
 * with the action's three parameters. When the designer loads, it sets the UI culture, creates the
 * shared Variables.RM resource manager, fills the labels, and copies Param1, Param2 and Param3
 * into the fields. It then subscribes to the action's ActionChanged event, so later changes to
 * those parameters update the text boxes and radio buttons.
 */
using System;
using System.Text;

namespace CyvoLio.GeneralPlugin
{
    public partial class Copier_Dossier_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Copier_Dossier_Designer() : base()
        {
            // ModelItem is only read once Loaded fires, so every read of the action is done in the
            // handler rather than here.
            Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.InitializeComponent();
        }

        void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            // A false third argument to CompareString means a binary, case-sensitive match. Each
            // check is independent, so one event updates at most one control.
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                TextBox1.Text = ((Copier_Dossier)(ModelItem.GetCurrentValue())).Param1;
            }

            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(propertyName, "Param2", false) == 0)
            {
                TextBox2.Text = ((Copier_Dossier)(ModelItem.GetCurrentValue())).Param2;
            }

            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(propertyName, "Param3", false) == 0)
            {
                // Param3 is stored as text such as "True" or "False". True selects RadioButton1
                // and false selects RadioButton2.
                if (Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(((Copier_Dossier)(ModelItem.GetCurrentValue())).Param3))
                {
                    RadioButton1.IsChecked = true;
                }
                else
                {
                    RadioButton2.IsChecked = true;
                }
            }
        }
    
        void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // GetString uses CurrentUICulture at call time, so the culture has to be set before
            // the lookups below.
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Copier_Dossier", typeof(Copier_Dossier).Assembly);

            Label1.Content = Variables.RM.GetString("Designer_Text");
            Label2.Content = Variables.RM.GetString("Designer_Text2");
            RadioButton1.Content = Variables.RM.GetString("Designer_Text3");
            RadioButton2.Content = Variables.RM.GetString("Designer_Text4");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            TextBox1.Text = ((Copier_Dossier)(ModelItem.GetCurrentValue())).Param1;
            TextBox2.Text = ((Copier_Dossier)(ModelItem.GetCurrentValue())).Param2;

            // CompareString treats null and "" as equal, so a missing or empty Param3 leaves both
            // radio buttons as the XAML left them. "False" selects RadioButton2.
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(((Copier_Dossier)(ModelItem.GetCurrentValue())).Param3, null, false) != 0)
            {
                if (Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(((Copier_Dossier)(ModelItem.GetCurrentValue())).Param3))
                {
                    RadioButton1.IsChecked = true;
                }
                else
                {
                    RadioButton2.IsChecked = true;
                }
            }

            ((Copier_Dossier)(ModelItem.GetCurrentValue())).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

    }
}
