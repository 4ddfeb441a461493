/*
 * Defines a workflow action that adds an item to the Items collection of a list control, either
 * appending it or inserting it at a position, and emits the matching VB CodeDom expression. Main
 * and Modify open a settings form, copy Param1–Param4 and the custom-code state between the action
 * and the form, and report whether the user confirmed. GetVBCode turns those saved values into
 * code, and ResolveError fills in explanations for one compiler error. Every entry point except
 * GetVBCode first resets the thread UI culture and the shared Variables.RM resource manager.
 */
#nullable disable
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin;

/// <summary>
/// The designer attribute ties this action to Ajouter_Element_ListBox_Designer, which lists the
/// candidate controls and shows Param1 of this same instance.
/// </summary>
[global::System.ComponentModel.Designer(typeof(global::CyvoLio.GeneralPlugin.Ajouter_Element_ListBox_Designer))]
public class Ajouter_Element_ListBox : global::CyvoLio.Plugins4.Action
{
    // Methods
    public Ajouter_Element_ListBox()
    {
        // The culture is set before the resource manager is used, so GetString returns strings for
        // the host's current culture.
        global::System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
        // Variables.RM is shared state that the designer also assigns, so it is reset here and the
        // lookups below read this action's resource set.
        Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_ListBox", typeof(CyvoLio.GeneralPlugin.Ajouter_Element_ListBox).Assembly);
        this.DisplayName = Variables.RM.GetString("DisplayName");
        this.Description = Variables.RM.GetString("Description");
        this.Category = Variables.RM.GetString("Category");
        this.ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.ajouter_element_listbox;
        this.CompatibleClass = false;
        this.CompatibleFonctions = true;
        this.FileHelp = Variables.RM.GetString("Help_File");
        // Two phrases and two expressions are registered for voice recognition, all taken from the
        // resources.
        this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
        this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
    }

    /// <summary>
    /// Creates the action's settings interactively. It returns true and stores the form's values
    /// only when the dialog closes with OK. A cancelled dialog leaves every property untouched and
    /// returns false.
    /// </summary>
    public override bool Main()
    {
        global::System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
        Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_ListBox", typeof(CyvoLio.GeneralPlugin.Ajouter_Element_ListBox).Assembly);
        using (CyvoLio.GeneralPlugin.Ajouter_Element_ListBox_Form dialog = new CyvoLio.GeneralPlugin.Ajouter_Element_ListBox_Form())
        {
            dialog.Tools = this.Tools;
            if (dialog.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
            {
                this.UseCustomVBCode = dialog.CodeEditor_Used;
                // CustomVBCode is replaced on every OK, even when the custom editor is not in use.
                // GetVBCode returns it only while UseCustomVBCode is true.
                this.CustomVBCode = new global::System.CodeDom.CodeSnippetStatement(dialog.CodeEditor_Text);
                this.Param1 = dialog.Param1;
                this.Param2 = dialog.Param2;
                this.Param3 = dialog.Param3;
                this.Param4 = dialog.Param4;
                return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Runs the same flow as Main, but first loads the form with the current settings, so the user
    /// edits them rather than starting over.
    /// </summary>
    public override bool Modify()
    {
        global::System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
        Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_ListBox", typeof(CyvoLio.GeneralPlugin.Ajouter_Element_ListBox).Assembly);
        using (CyvoLio.GeneralPlugin.Ajouter_Element_ListBox_Form dialog = new CyvoLio.GeneralPlugin.Ajouter_Element_ListBox_Form())
        {
            dialog.Tools = this.Tools;
            dialog.Param1 = this.Param1;
            dialog.Param2 = this.Param2;
            dialog.Param3 = this.Param3;
            dialog.Param4 = this.Param4;
            // The editor is shown open exactly when custom code was in use.
            dialog.CodeEditor_Shown = this.UseCustomVBCode;
            dialog.CodeEditor_Used = this.UseCustomVBCode;
            global::System.IO.StringWriter writer = new global::System.IO.StringWriter();
            if (this.CustomVBCode != null)
            {
                // The stored snippet is written back out as VB text for the editor. With no stored
                // code the writer stays empty, and the editor text becomes an empty string.
                global::System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((global::System.CodeDom.CodeStatement)this.CustomVBCode, writer, new global::System.CodeDom.Compiler.CodeGeneratorOptions());
            }
            writer.Close();
            // StringWriter.ToString still returns the buffered text after Close.
            dialog.CodeEditor_Text = writer.ToString();
            if (dialog.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
            {
                this.UseCustomVBCode = dialog.CodeEditor_Used;
                this.CustomVBCode = new global::System.CodeDom.CodeSnippetStatement(dialog.CodeEditor_Text);
                this.Param1 = dialog.Param1;
                this.Param2 = dialog.Param2;
                this.Param3 = dialog.Param3;
                this.Param4 = dialog.Param4;
                return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Builds the VB code for this action. Custom code wins over everything else. Otherwise code is
    /// produced only when fromFunction is true, and the result is a method call on the Items
    /// collection of the control named by Param1.
    /// </summary>
    public override global::System.CodeDom.CodeObject GetVBCode(bool fromFunction)
    {
        if (this.UseCustomVBCode)
        {
            return this.CustomVBCode;
        }
        // Outside a function context no code is produced and null is returned.
        if (fromFunction)
        {
            global::System.CodeDom.CodeExpression[] parameters;
            // CompareString treats null as an empty string, so this branch runs only when Param1
            // is a non-empty name.
            if (Operators.CompareString(this.Param1, null, false) != 0)
            {
                // Param3 chooses between appending the item (true) and inserting it at the
                // position given by Param4 (false).
                if (Conversions.ToBoolean(this.Param3))
                {
                    // A name such as "Me.ListBox1" becomes this.ListBox1.Items.Add(...). The
                    // three-character "Me." prefix is cut off and the rest is referenced as a
                    // field of the current instance.
                    if (this.Param1.StartsWith("Me."))
                    {
                        global::System.CodeDom.CodeMethodReferenceExpression method = new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeFieldReferenceExpression(new global::System.CodeDom.CodeThisReferenceExpression(), this.Param1.Substring(3) + ".Items"), "Add");
                        parameters = new global::System.CodeDom.CodeExpression[] { new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param2, true, true)) };
                        return new global::System.CodeDom.CodeMethodInvokeExpression(method, parameters);
                    }
                    // Any other name, e.g. "Liste", is emitted as the type path
                    // Variables.Liste.Items, so the control is reached through Variables.
                    global::System.CodeDom.CodeMethodReferenceExpression expression2 = new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeTypeReferenceExpression(("Variables." + this.Param1) + ".Items"), "Add");
                    parameters = new global::System.CodeDom.CodeExpression[] { new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param2, true, true)) };
                    return new global::System.CodeDom.CodeMethodInvokeExpression(expression2, parameters);
                }
                if (this.Param1.StartsWith("Me."))
                {
                    global::System.CodeDom.CodeMethodReferenceExpression expression3 = new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeFieldReferenceExpression(new global::System.CodeDom.CodeThisReferenceExpression(), this.Param1.Substring(3) + ".Items"), "Insert");
                    // Insert takes the position first and the item second. Param4 goes through
                    // TransformKeyVariables with both flags false, while Param2 gets both flags
                    // true, as in the Add branches.
                    parameters = new global::System.CodeDom.CodeExpression[] { new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param4, false, false)), new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param2, true, true)) };
                    return new global::System.CodeDom.CodeMethodInvokeExpression(expression3, parameters);
                }
                global::System.CodeDom.CodeMethodReferenceExpression expression4 = new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeTypeReferenceExpression(("Variables." + this.Param1) + ".Items"), "Insert");
                parameters = new global::System.CodeDom.CodeExpression[] { new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param4, false, false)), new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param2, true, true)) };
                return new global::System.CodeDom.CodeMethodInvokeExpression(expression4, parameters);
            }
            // With Param1 null or empty, the Add form with the Variables prefix is built whatever
            // Param3 says.
            global::System.CodeDom.CodeMethodReferenceExpression expression = new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeTypeReferenceExpression(("Variables." + this.Param1) + ".Items"), "Add");
            parameters = new global::System.CodeDom.CodeExpression[] { new global::System.CodeDom.CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Param2, true, true)) };
            return new global::System.CodeDom.CodeMethodInvokeExpression(expression, parameters);
        }
        return null;
    }

    /// <summary>
    /// Adds explanations to compile errors raised by this action's code. It returns false on every
    /// path, including after filling in explanations.
    /// </summary>
    public override bool ResolveError(global::CyvoLio.SZVB.Projet.Erreur errorToResole, global::System.EventArgs e)
    {
        global::System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
        Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_ListBox", typeof(CyvoLio.GeneralPlugin.Ajouter_Element_ListBox).Assembly);
        if (errorToResole.Type == global::CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
        {
            // Only error BC30456 is handled. Its explanation receives Param1 as the sole format
            // argument, and the solution text is formatted with no arguments.
            if (Operators.CompareString(errorToResole.ErrorNumber, "BC30456", false) == 0)
            {
                errorToResole.ErrorExplain = string.Format(global::System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), new object[] { this.Param1 });
                errorToResole.ErrorSolutionExplain = string.Format(global::System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"), new object[0]);
                return false;
            }
            return false;
        }
        return false;
    }
}
