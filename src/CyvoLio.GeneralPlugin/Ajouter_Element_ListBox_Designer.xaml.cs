/*
 * Drives the workflow-designer view of the add-to-list action. On load it localizes two labels and
 * fills ComboBox1 with the project controls declared as ListBox or KryptonListBox fields. It then
 * selects the action's Param1 and subscribes to the action's ActionChanged event, which Unloaded
 * removes again. Opening the drop-down rebuilds the list while keeping the current text.
 */
#nullable disable
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin;

[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
public partial class Ajouter_Element_ListBox_Designer : global::System.Activities.Presentation.ActivityDesigner
{
    // Methods
    public Ajouter_Element_ListBox_Designer()
    {
        // Loaded and Unloaded work as a pair: one subscribes to the action's ActionChanged event
        // and the other releases it.
        this.Loaded += new global::System.Windows.RoutedEventHandler(this.ActivityDesigner_Loaded);
        this.Unloaded += new global::System.Windows.RoutedEventHandler(this.ActivityDesigner_Unloaded);
        this.InitializeComponent();
    }

    /// <summary>
    /// Keeps the combo box in step with the model. Only a change to Param1 is mirrored, by
    /// rewriting the box's text from the action's current value.
    /// </summary>
    private void ActionChanged(object sender, string propertyName, global::System.EventArgs e)
    {
        if (Operators.CompareString(propertyName, "Param1", false) == 0)
        {
            this.ComboBox1.Text = Conversions.ToString(((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).Param1);
        }
    }

    private void ActivityDesigner_Loaded(object sender, global::System.Windows.RoutedEventArgs e)
    {
        global::System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
        // The shared Variables.RM is reset to this action's resources before the label strings are
        // read.
        Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_ListBox", typeof(CyvoLio.GeneralPlugin.Ajouter_Element_ListBox).Assembly);
        this.Label2.Content = Variables.RM.GetString("Designer_Text");
        this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
        // The list is cleared first, so a repeated load does not add the controls twice.
        this.ComboBox1.Items.Clear();
        global::System.Collections.Generic.List<CyvoLio.Plugins4.Windows.Core.Object>.Enumerator enumerator = default(global::System.Collections.Generic.List<CyvoLio.Plugins4.Windows.Core.Object>.Enumerator);
        try
        {
            enumerator = ((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls().GetEnumerator();
            while (enumerator.MoveNext())
            {
                global::CyvoLio.Plugins4.Windows.Core.Object current = enumerator.Current;
                // Only entries backed by a CodeMemberField are considered. Their declared type
                // name is compared exactly and case-sensitively against the two list box type
                // names.
                if (current.ObjectType == typeof(global::System.CodeDom.CodeMemberField))
                {
                    if (Operators.CompareString(((global::System.CodeDom.CodeMemberField)current.Object).Type.BaseType, "System.Windows.Forms.ListBox", false) == 0)
                    {
                        this.ComboBox1.Items.Add(current.FullName);
                        continue;
                    }
                    if (Operators.CompareString(((global::System.CodeDom.CodeMemberField)current.Object).Type.BaseType, "ComponentFactory.Krypton.Toolkit.KryptonListBox", false) == 0)
                    {
                        this.ComboBox1.Items.Add(current.FullName);
                    }
                }
            }
        }
        finally
        {
            ((global::System.IDisposable)enumerator).Dispose();
        }
        // Param1 is matched by value against the FullName strings added above.
        this.ComboBox1.SelectedItem = ((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).Param1;
        ((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).ActionChanged += new global::CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
    }

    /// <summary>
    /// Removing a new delegate with the same target and method detaches the handler that was added
    /// on load.
    /// </summary>
    private void ActivityDesigner_Unloaded(object sender, global::System.Windows.RoutedEventArgs e)
    {
        ((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).ActionChanged -= new global::CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
    }

    /// <summary>
    /// Rebuilds the list each time the drop-down opens, using the same filter as on load, so
    /// controls added to the project since loading appear.
    /// </summary>
    private void ComboBox1_DropDownOpened(object sender, global::System.EventArgs e)
    {
        // The current text is saved because clearing Items drops the selection; it is reapplied
        // once the list is rebuilt.
        string text = this.ComboBox1.Text;
        this.ComboBox1.Items.Clear();
        global::System.Collections.Generic.List<CyvoLio.Plugins4.Windows.Core.Object>.Enumerator enumerator = default(global::System.Collections.Generic.List<CyvoLio.Plugins4.Windows.Core.Object>.Enumerator);
        try
        {
            enumerator = ((Ajouter_Element_ListBox)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls().GetEnumerator();
            while (enumerator.MoveNext())
            {
                global::CyvoLio.Plugins4.Windows.Core.Object current = enumerator.Current;
                if (current.ObjectType == typeof(global::System.CodeDom.CodeMemberField))
                {
                    if (Operators.CompareString(((global::System.CodeDom.CodeMemberField)current.Object).Type.BaseType, "System.Windows.Forms.ListBox", false) == 0)
                    {
                        this.ComboBox1.Items.Add(current.FullName);
                        continue;
                    }
                    if (Operators.CompareString(((global::System.CodeDom.CodeMemberField)current.Object).Type.BaseType, "ComponentFactory.Krypton.Toolkit.KryptonListBox", false) == 0)
                    {
                        this.ComboBox1.Items.Add(current.FullName);
                    }
                }
            }
        }
        finally
        {
            ((global::System.IDisposable)enumerator).Dispose();
        }
        // The saved text is restored as SelectedItem by value, which matches when it equals one of
        // the rebuilt FullName entries.
        this.ComboBox1.SelectedItem = text;
    }
}
