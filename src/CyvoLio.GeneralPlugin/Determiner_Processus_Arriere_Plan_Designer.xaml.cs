/*
 * WPF designer surface for the busy-check action, showing the worker name and the target variable
 * in two combo boxes. On load it fills ComboBox1 with project fields typed BackgroundWorker and
 * ComboBox2 with non-array project variables. It then selects the action's Param1 and Param2 and
 * subscribes to the action's ActionChanged, so later changes to either parameter update the box
 * text. Unload removes that subscription. Each drop-down rebuilds its list when opened, so it
 * shows the project's current controls or variables.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin;

public partial class Determiner_Processus_Arriere_Plan_Designer : System.Activities.Presentation.ActivityDesigner
{

    public Determiner_Processus_Arriere_Plan_Designer()
    {
        // Loaded does the filling and the subscription, and Unloaded undoes the subscription.
        this.Loaded += ActivityDesigner_Loaded;
        this.Unloaded += ActivityDesigner_Unloaded;
        InitializeComponent();
    }

    /// <summary>
    /// Called with the name of the changed property; only Param1 and Param2 are mirrored, each into
    /// its own box, and any other name is ignored.
    /// </summary>
    private void ActionChanged(object sender, string propertyName, EventArgs e)
    {
        if (StringType.StrCmp(propertyName, "Param1", false) == 0)
        {
            ComboBox1.Text = ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Param1;
        }

        if (StringType.StrCmp(propertyName, "Param2", false) == 0)
        {
            ComboBox2.Text = ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Param2;
        }
    }

    private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
    {
        // Resets the shared resource manager, because the labels below read their text from it.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
        Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Processus_Arriere_Plan", System.Reflection.Assembly.GetExecutingAssembly());
        Label2.Content = Variables.RM.GetString("Designer_Text");
        Label3.Content = Variables.RM.GetString("Designer_Text2");
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
        ComboBox1.Items.Clear();
        foreach (CyvoLio.Plugins4.Windows.Core.Object tmpLoopVar0 in ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
        {
            var aControl = tmpLoopVar0;
            // Lists only controls held as CodeMemberField whose declared base type is exactly
            // "System.ComponentModel.BackgroundWorker", each under its full name.
            if (aControl.ObjectType == typeof(System.CodeDom.CodeMemberField) && StringType.StrCmp(((System.CodeDom.CodeMemberField)aControl.Object).Type.BaseType, "System.ComponentModel.BackgroundWorker", false) == 0)
            {
                ComboBox1.Items.Add(aControl.FullName);
            }
        }

        ComboBox2.Items.Clear();
        foreach (Variable tmpLoopVar1 in ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
        {
            var aVar = tmpLoopVar1;
            // Array variables are left out of the list.
            if (!aVar.Array)
            {
                ComboBox2.Items.Add(aVar.Name);
            }
        }

        // The stored names are selected only after both lists are filled, and the subscription
        // keeps the boxes in step from then until Unloaded removes it.
        ComboBox1.SelectedItem = ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Param1;
        ComboBox2.SelectedItem = ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Param2;
        ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
    }

    /// <summary>
    /// Removes the subscription added on load, so the action stops calling this designer's
    /// ActionChanged.
    /// </summary>
    private void ActivityDesigner_Unloaded(object sender, RoutedEventArgs e)
    {
        ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
    }

    private void ComboBox1_DropDownOpened(object sender, EventArgs e)
    {
        // The current text is saved before Clear and set back as the selected item once the list
        // has been rebuilt from the project's BackgroundWorker fields.
        var tmp = ComboBox1.Text;
        ComboBox1.Items.Clear();
        foreach (CyvoLio.Plugins4.Windows.Core.Object tmpLoopVar0 in ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
        {
            var aControl = tmpLoopVar0;
            if (aControl.ObjectType == typeof(System.CodeDom.CodeMemberField) && StringType.StrCmp(((System.CodeDom.CodeMemberField)aControl.Object).Type.BaseType, "System.ComponentModel.BackgroundWorker", false) == 0)
            {
                ComboBox1.Items.Add(aControl.FullName);
            }
        }

        ComboBox1.SelectedItem = tmp;
    }

    private void ComboBox2_DropDownOpened(object sender, EventArgs e)
    {
        // Same refresh for variables: the current text is kept, the non-array variables are
        // reloaded and the text is reselected.
        var tmp = ComboBox2.Text;
        ComboBox2.Items.Clear();
        foreach (Variable tmpLoopVar0 in ((Determiner_Processus_Arriere_Plan)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
        {
            var aVar = tmpLoopVar0;
            if (!aVar.Array)
            {
                ComboBox2.Items.Add(aVar.Name);
            }
        }

        ComboBox2.SelectedItem = tmp;
    }
}
