/*
 * Defines a workflow action that assigns part of a text to a project variable. Param1 names the
 * target variable, Param2 is the source text, Param3 the start index and Param4 an optional
 * length. The constructor and each entry point reset the UI culture and the shared resource
 * manager before reading localized strings. Main and Modify show the editing form and copy its
 * values back on OK. GetVBCode turns those values into a VB assignment, and ResolveError patches
 * the parameters or explains messages after a compilation error.
 */
namespace CyvoLio.GeneralPlugin
{
    using System;
    using System.CodeDom;
    using System.CodeDom.Compiler;
    using System.Globalization;
    using System.IO;
    using System.Resources;
    using System.Threading;
    using System.Windows.Forms;
    using Microsoft.VisualBasic.CompilerServices;
    using CyvoLio.GeneralPlugin.My.Resources;
    using CyvoLio.Plugins4;
    using CyvoLio.SZVB.Projet;

    /// <summary>
    /// Links the action to its workflow designer view, which shows Param1 and Param2 and lists only
    /// non-array variables.
    /// </summary>
    [System.ComponentModel.Designer(typeof(Sous_Chaine_Texte_Designer))]
    public class Sous_Chaine_Texte : CyvoLio.Plugins4.Action
    {
        public Sous_Chaine_Texte()
        {
            // The culture is set before the resource lookups so that GetString returns strings for
            // the application's current culture.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // Variables.RM is a shared field, so it is pointed at this class's resources here and
            // again at the start of Main, Modify and ResolveError, before any lookup.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Sous_Chaine_Texte", base.GetType().Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = Resources.text_split;
            // Together with the next line, this marks the action as usable inside functions only;
            // GetVBCode returns null outside a function.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = default(CyvoLio.Plugins4.Action.Compatibility);
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        /// <summary>
        /// Example: with Param1 "res", Param3 "1" and an empty Param4, the result is the statement
        /// res = CStr(&lt;transformed Param2&gt;).SubString(&lt;transformed 1&gt;). Param2 is
        /// transformed with both flags true and the index arguments with both flags false.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {
            CodeObject obj2;
            // Custom code takes priority and is returned even when fromFunction is false.
            if (this.UseCustomVBCode)
            {
                obj2 = this.CustomVBCode;
            }
            else if (fromFunction)
            {
                CodeExpression expression;
                CodeVariableReferenceExpression left = new CodeVariableReferenceExpression(this.Param1);
                // VB CompareString treats null as equal to "", so a null or empty Param4 selects
                // the one-argument SubString form.
                if (Operators.CompareString(this.Param4, "", false) == 0)
                {
                    expression = new CodeSnippetExpression("CStr(" + this.Tools.TransformKeyVariables(this.Param2, true, true) + ").SubString(" + this.Tools.TransformKeyVariables(this.Param3, false, false) + ")");
                }
                else
                {
                    expression = new CodeSnippetExpression("CStr(" + this.Tools.TransformKeyVariables(this.Param2, true, true) + ").SubString(" + this.Tools.TransformKeyVariables(this.Param3, false, false) + ", " + this.Tools.TransformKeyVariables(this.Param4, false, false) + ")");
                }
                obj2 = new CodeAssignStatement(left, expression);
            }
            else
            {
                // Outside a function no code is produced.
                obj2 = null;
            }
            return obj2;
        }

        /// <summary>
        /// Opens a blank form for a new action. It returns true on OK so that the caller keeps the
        /// action, and false on cancel.
        /// </summary>
        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Sous_Chaine_Texte", base.GetType().Assembly);
            using (Sous_Chaine_Texte_Form form = new Sous_Chaine_Texte_Form())
            {
                form.Tools = this.Tools;
                if (form.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    // CustomVBCode is replaced even when the editor is unused; UseCustomVBCode
                    // alone decides whether GetVBCode uses it.
                    this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    this.Param4 = form.Param4;
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Same flow as Main, except that the form is first filled with the current values so the
        /// user edits them rather than starting over.
        /// </summary>
        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Sous_Chaine_Texte", base.GetType().Assembly);
            using (Sous_Chaine_Texte_Form form = new Sous_Chaine_Texte_Form())
            {
                form.Tools = this.Tools;
                form.Param1 = this.Param1;
                form.Param2 = this.Param2;
                form.Param3 = this.Param3;
                form.Param4 = this.Param4;
                form.CodeEditor_Shown = this.UseCustomVBCode;
                form.CodeEditor_Used = this.UseCustomVBCode;
                StringWriter writer = new StringWriter();
                if (this.CustomVBCode != null)
                {
                    // Writes the stored statement back out as VB text for the code editor. The
                    // cast requires CustomVBCode to be a CodeStatement, which is what Main and
                    // Modify store.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, writer, new CodeGeneratorOptions());
                }
                // A closed StringWriter keeps its buffer, so ToString still returns the generated
                // text.
                writer.Close();
                form.CodeEditor_Text = writer.ToString();
                if (form.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    this.Param4 = form.Param4;
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Returns true when it changed parameters so the action can be regenerated. It returns
        /// false when it only explains the error or does not handle it, and any non-compilation
        /// error is left untouched.
        /// </summary>
        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Sous_Chaine_Texte", base.GetType().Assembly);
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                // BC30518 skips this block and is handled by the defaults at the end of the
                // method.
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30518", false) != 0)
                {
                    if (Operators.CompareString(errorToResole.ErrorNumber, "BC30452", false) == 0)
                    {
                        // Removes every %(VARIABLE=name)% token that refers to an array variable
                        // from Param2 through Param4. For example, Param3 "%(VARIABLE=tab)%" with
                        // tab an array becomes "".
                        foreach (Variable variable in this.Tools.GetCurrentProjectVariableList())
                        {
                            if (variable.Array)
                            {
                                // Because null counts as "", empty parameters are skipped here.
                                if (Operators.CompareString(this.Param2, null, false) != 0)
                                {
                                    this.Param2 = this.Param2.Replace("%(VARIABLE=" + variable.Name + ")%", null);
                                }
                                if (Operators.CompareString(this.Param3, null, false) != 0)
                                {
                                    this.Param3 = this.Param3.Replace("%(VARIABLE=" + variable.Name + ")%", null);
                                }
                                if (Operators.CompareString(this.Param4, null, false) != 0)
                                {
                                    this.Param4 = this.Param4.Replace("%(VARIABLE=" + variable.Name + ")%", null);
                                }
                            }
                        }
                        // Parameters that are now null or empty get defaults: " " for the text and
                        // start arguments, and "" for Param4, which keeps the one-argument
                        // SubString form.
                        if (Operators.CompareString(this.Param4, null, false) == 0)
                        {
                            this.Param4 = "";
                        }
                        if (Operators.CompareString(this.Param3, null, false) == 0)
                        {
                            this.Param3 = " ";
                        }
                        if (Operators.CompareString(this.Param2, null, false) == 0)
                        {
                            this.Param2 = " ";
                        }
                        // The resource strings are formatted with no arguments, so they must
                        // contain no placeholders.
                        errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"), new object[0]);
                        errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"), new object[0]);
                        return true;
                    }
                    if (Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0)
                    {
                        // Param1, the variable that gets the result, fills the {0} placeholder of the explanation text.
                        errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), new object[] { this.Param1 });
                        errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"), new object[0]);
                        // Only an explanation is given; the parameters are unchanged, so false is
                        // returned.
                        return false;
                    }
                    if (Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0)
                    {
                        errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), new object[] { this.Param1 });
                        errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), new object[0]);
                        return false;
                    }
                    // Any other compilation error is not handled by this action.
                    return false;
                }
                // For BC30518 the same defaults are applied to empty parameters, but array
                // variable tokens are not stripped.
                if (Operators.CompareString(this.Param2, null, false) == 0)
                {
                    this.Param2 = " ";
                }
                if (Operators.CompareString(this.Param3, null, false) == 0)
                {
                    this.Param3 = " ";
                }
                if (Operators.CompareString(this.Param4, null, false) == 0)
                {
                    this.Param4 = "";
                }
                errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30518"), new object[0]);
                errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30518"), new object[0]);
                return true;
            }
            // Errors other than compilation errors are not handled.
            return false;
        }
    }
}
