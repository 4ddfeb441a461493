/*
 * Defines a toolbox action that pauses a generated console program until a key is pressed,
 * optionally printing a message first. The constructor, Main, Modify and ResolveError each set the
 * UI culture and put a fresh ResourceManager into the shared Variables.RM before reading localized
 * strings. Main and Modify show the same dialog and copy its message, custom-code flag and code
 * text back into the action. GetVBCode turns that state into a CodeDom expression, and
 * ResolveError adjusts Param1 for some compiler error numbers and fills in localized explanations.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Threading;
using CyvoLio.GeneralPlugin.My.Resources;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using System.Windows.Forms;
namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// The action is offered only inside functions, not at class level, because CompatibleFonctions
    /// is true and CompatibleClass is false; GetVBCode matches this by producing nothing outside a
    /// function.
    /// </summary>
    [Designer(typeof(Attendre_Appui_Touche_Continuer_Console_Designer))]
    public class Attendre_Appui_Touche_Continuer_Console : CyvoLio.Plugins4.Action
    {


        public Attendre_Appui_Touche_Continuer_Console()
        {
            // Culture is set before the ResourceManager is read, so the GetString calls below look
            // up resources for Other.CurrentCulture.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Attendre_Appui_Touche_Continuer_Console", typeof(Attendre_Appui_Touche_Continuer_Console).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = Resources.Pause_Console;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            // Two single words and two expressions are added to the voice-recognition lists, all
            // taken from the same resource set.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        public override bool Main()
        {
            
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Attendre_Appui_Touche_Continuer_Console", typeof(Attendre_Appui_Touche_Continuer_Console).Assembly);
            // The using block disposes the form whether or not the dialog ends with OK.
            using (var attendreAppuiToucheContinuerConsoleForm = new Attendre_Appui_Touche_Continuer_Console_Form())
            {
                attendreAppuiToucheContinuerConsoleForm.Tools = Tools;
                // A new action starts with this fixed French message rather than a resource
                // string, so the default text stays the same in every UI culture.
                attendreAppuiToucheContinuerConsoleForm.Param1 = "Appuyez sur une touche pour continuer.";
                // Any result other than OK leaves the action's fields unchanged and falls through
                // to return false.
                if (attendreAppuiToucheContinuerConsoleForm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = attendreAppuiToucheContinuerConsoleForm.CodeEditor_Used;
                    // The editor text is always wrapped in a snippet, even when the editor was not
                    // used; GetVBCode looks at it only when UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(attendreAppuiToucheContinuerConsoleForm.CodeEditor_Text);
                    Param1 = attendreAppuiToucheContinuerConsoleForm.Param1;
                    return true;
                }
            }
            return false;
        }

        public override bool Modify()
        {
            
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Attendre_Appui_Touche_Continuer_Console", typeof(Attendre_Appui_Touche_Continuer_Console).Assembly);
            using (var attendreAppuiToucheContinuerConsoleForm = new Attendre_Appui_Touche_Continuer_Console_Form())
            {
                attendreAppuiToucheContinuerConsoleForm.Param1 = Param1;
                attendreAppuiToucheContinuerConsoleForm.CodeEditor_Shown = UseCustomVBCode;
                attendreAppuiToucheContinuerConsoleForm.CodeEditor_Used = UseCustomVBCode;
                attendreAppuiToucheContinuerConsoleForm.Tools = Tools;
                // The stored snippet is turned back into VB source so the editor shows the current
                // custom code; when CustomVBCode is null nothing is written and the editor gets an
                // empty string.
                var stringWriter = new StringWriter();
                if (CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, stringWriter, new CodeGeneratorOptions());
                }
                // Closing the writer before ToString is harmless, since StringWriter keeps its
                // buffer readable after Close.
                stringWriter.Close();
                attendreAppuiToucheContinuerConsoleForm.CodeEditor_Text = stringWriter.ToString();
                if (attendreAppuiToucheContinuerConsoleForm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = attendreAppuiToucheContinuerConsoleForm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(attendreAppuiToucheContinuerConsoleForm.CodeEditor_Text);
                    Param1 = attendreAppuiToucheContinuerConsoleForm.Param1;
                    return true;
                }
            }
            return false;
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code replaces the generated code as a whole, without checking fromFunction.
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            if (fromFunction)
            {
                // Operators.CompareString treats null as an empty string, so this branch handles
                // both null and "" and emits a bare Console.ReadKey(False) with no message.
                if (Operators.CompareString(Param1, null, false) == 0)
                {
                    var codeTypeReferenceExpression = new CodeTypeReferenceExpression("System.Console");
                    var method = "ReadKey";
                    var parameters = new CodeExpression[1];
                    parameters[0] = new CodeSnippetExpression("False");
                    return new CodeMethodInvokeExpression(codeTypeReferenceExpression, method, parameters);
                }
                // The VB colon joins two statements on one line; for example, a Param1 of "Done"
                // gives System.Console.WriteLine(<transformed "Done">) :
                // System.Console.ReadKey(False), with key-variable markers first expanded by
                // TransformKeyVariables.
                return new CodeSnippetExpression("System.Console.WriteLine(" + Tools.TransformKeyVariables(Param1, true, true) + ") : System.Console.ReadKey(False)");
            }
            // Outside a function there is no code to produce, so null is returned.
            return null;
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Attendre_Appui_Touche_Continuer_Console", typeof(Attendre_Appui_Touche_Continuer_Console).Assembly);
            // Only compilation errors are handled; any other error type falls through to return
            // false.
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30518", false) == 0)
                {
                    // An empty message is replaced by a single space, which is non-empty, so
                    // GetVBCode takes the WriteLine branch the next time it runs.
                    if (Operators.CompareString(Param1, null, false) == 0)
                    {
                        Param1 = " ";
                    }
                    // With no format arguments, string.Format returns the resource text as
                    // written.
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30518"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30518"));
                    // Returning true reports that the error was handled for this action.
                    return true;
                }
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30452", false) == 0)
                {
                    foreach (var variable in Tools.GetCurrentProjectVariableList())
                    {
                        // Each placeholder of the form %(VARIABLE=name)% that names an array
                        // variable is removed from the message; Replace with a null value deletes
                        // every occurrence.
                        if (variable.Array && Operators.CompareString(Param1, null, false) != 0)
                        {
                            Param1 = Param1.Replace("%(VARIABLE=" + variable.Name + ")%", null);
                        }
                    }
                    // If removing placeholders left the message empty, it becomes a single space,
                    // just as in the BC30518 case.
                    if (Operators.CompareString(Param1, null, false) == 0)
                    {
                        Param1 = " ";
                    }
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));
                    return true;
                }
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC32017", false) == 0)
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));
                    // For this error number only explanations are filled in; Param1 is left
                    // unchanged and false is returned.
                    return false;
                }
            }
            return false;
        }
    }
}
