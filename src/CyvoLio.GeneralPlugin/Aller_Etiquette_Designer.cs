/*
 * Provides the designer surface for an Aller_Etiquette activity. When loaded, it fills its labels
 * with localized strings, shows the activity's Param1 in TextBox1, and subscribes to the
 * activity's ActionChanged event so later Param1 changes refresh the box. Leaving TextBox1 empty
 * shows a localized warning and undoes the edit.
 */
using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using CyvoLio.Plugins4;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Threading;
using System.Resources;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public partial class Aller_Etiquette_Designer : System.Activities.Presentation.ActivityDesigner
    {

        public Aller_Etiquette_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            // Only a change to Param1 refreshes the box; other property names are ignored.
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                TextBox1.Text = ((Aller_Etiquette)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(System.Object sender, System.Windows.RoutedEventArgs e)
        {
            // The UI culture is set before the resource manager is built, so GetString returns
            // strings for Other.CurrentCulture.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Aller_Etiquette", typeof(Aller_Etiquette).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            TextBox1.Text = ((Aller_Etiquette)this.ModelItem.GetCurrentValue()).Param1;
            ((Aller_Etiquette)this.ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void TextBox1_LostFocus(object sender, System.Windows.RoutedEventArgs e)
        {
            // CompareString treats null as an empty string, so this branch runs when the box is
            // empty.
            if (Operators.CompareString(TextBox1.Text, null, false) == 0)
            {
                Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
                Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Aller_Etiquette", typeof(Aller_Etiquette).Assembly);
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation, null);
                // Undo, when available, restores the text from before the edit that emptied the
                // box.
                if (TextBox1.CanUndo)
                    TextBox1.Undo();
            }
        }
    }
}
