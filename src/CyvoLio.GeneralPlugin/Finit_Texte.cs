/*
 * Defines a plugin action that produces a VB statement assigning to the variable in Param1 whether
 * the text in Param3 ends with the text in Param2. Main creates the action through a dialog, and
 * Modify reopens the same dialog filled with the stored values and any custom VB code. GetVBCode
 * then outputs either the custom snippet or the generated assignment. ResolveError fills in
 * explanations for certain compilation errors and, for two of them, rewrites Param2 and Param3 so
 * the next build can succeed. Each entry point reloads the shared Variables.RM because other
 * classes replace it.
 */
using CyvoLio.SZVB;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin {
    /// <summary>
    /// Links the action to the designer that edits it in the workflow surface.
    /// </summary>
    [Designer(typeof(Finit_Texte_Designer))]
    public class Finit_Texte : Plugins4.Action {

        public Finit_Texte() {
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Finit_Texte", typeof(Finit_Texte).Assembly);
            DisplayName = Variables.RM.GetString("DisplayName");
            Description = Variables.RM.GetString("Description");
            Category = Variables.RM.GetString("Category");
            ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.text_search;
            // Because only function contexts are allowed, GetVBCode returns null whenever
            // fromFunction is false.
            CompatibleClass = false;
            CompatibleFonctions = true;
            FileHelp = Variables.RM.GetString("Help_File");
            TargetCompatibility = Compatibility.All;
            // Adds two localized phrases and two localized expressions to the voice recognition
            // dictionaries.
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        public override bool Main() {
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Finit_Texte", typeof(Finit_Texte).Assembly);
            // The using block disposes the form on both the OK path and the cancel path.
            using (Finit_Texte_Form MyForm = new Finit_Texte_Form()) {
                MyForm.Tools = Tools;
                if (MyForm.ShowDialog() == DialogResult.OK) {
                    UseCustomVBCode = MyForm.CodeEditor_Used;
                    // The editor text is stored even when the custom code is not used, but
                    // GetVBCode only outputs it when UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(MyForm.CodeEditor_Text);
                    Param1 = MyForm.Param1;
                    Param2 = MyForm.Param2;
                    Param3 = MyForm.Param3;
                    return true;
                } else {
                    return false;
                }
            }
        }

        public override bool Modify() {
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Finit_Texte", typeof(Finit_Texte).Assembly);
            using (Finit_Texte_Form MyForm = new Finit_Texte_Form()) {
                MyForm.Tools = Tools;
                MyForm.Param1 = Param1;
                MyForm.Param2 = Param2;
                MyForm.Param3 = Param3;
                MyForm.CodeEditor_Shown = UseCustomVBCode;
                MyForm.CodeEditor_Used = UseCustomVBCode;
                // Turns the stored CustomVBCode back into VB source text so the editor can show
                // it; if there is none, the editor text is empty.
                StringWriter Writer = new StringWriter();
                if (CustomVBCode != null) {
                    global::System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, Writer, new global::System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                Writer.Close();
                MyForm.CodeEditor_Text = Writer.ToString();
                // A cancelled dialog returns false and leaves every stored value unchanged.
                if (MyForm.ShowDialog() == DialogResult.OK) {
                    UseCustomVBCode = MyForm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(MyForm.CodeEditor_Text);
                    Param1 = MyForm.Param1;
                    Param2 = MyForm.Param2;
                    Param3 = MyForm.Param3;
                    return true;
                } else {
                    return false;
                }
            }
        }

        /// <summary>
        /// When custom code is off and the call is from a function, the result has the form Param1
        /// = CStr(&lt;Param3&gt;).EndsWith(&lt;Param2&gt;), where both parameters first pass
        /// through TransformKeyVariables.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction) {
            if (UseCustomVBCode == true) {
                return CustomVBCode;
            } else {
                if (fromFunction == true) {
                    CodeVariableReferenceExpression Variable = new CodeVariableReferenceExpression(Param1);
                    CodeSnippetExpression Snippet = new CodeSnippetExpression("CStr(" + Tools.TransformKeyVariables(Param3, true, true) + ").EndsWith(" + Tools.TransformKeyVariables(Param2, true, true) + ")");
                    return new CodeAssignStatement(Variable, Snippet);
                } else {
                    return null;
                }
            }
        }

        /// <summary>
        /// Returns true only when the parameters were changed to remove the cause of the error;
        /// false means an explanation was given, or the error was not handled.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e) {
            global::System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Finit_Texte", typeof(Finit_Texte).Assembly);
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation) {
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30518", false) == 0) {
                    // Operators.CompareString treats null as an empty string, so both null and ""
                    // are replaced here with a single space.
                    if (Operators.CompareString(Param2, null, false) == 0) {
                        Param2 = " ";
                    }
                    if (Operators.CompareString(Param3, null, false) == 0) {
                        Param3 = " ";
                    }
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30518"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30518"));
                    return true;
                } else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30452", false) == 0) {
                    // Removes every %(VARIABLE=name)% token that refers to an array variable; for
                    // example, "ab%(VARIABLE=T)%" with T an array becomes "ab".
                    foreach (CyvoLio.SZVB.Projet.Variable Item in Tools.GetCurrentProjectVariableList()) {
                        if (Item.Array == true) {
                            if (Operators.CompareString(Param2, null, false) != 0) {
                                Param2 = Param2.Replace("%(VARIABLE=" + Item.Name + ")%", null);
                            }
                            if (Operators.CompareString(Param3, null, false) != 0) {
                                Param3 = Param3.Replace("%(VARIABLE=" + Item.Name + ")%", null);
                            }
                        }
                    }
                    // If removing tokens left a parameter empty, it is set to a single space, the
                    // same as in the branch above.
                    if (Operators.CompareString(Param3, null, false) == 0) {
                        Param3 = " ";
                    }
                    if (Operators.CompareString(Param2, null, false) == 0) {
                        Param2 = " ";
                    }
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));
                    return true;
                } else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0) {
                    // The explanation is formatted with the Param1 variable name, and false is
                    // returned because nothing is changed automatically here.
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                } else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0) {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture
                        , Variables.RM.GetString("Error_Explain_BC30451"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"));
                    return false;
                }
                // Compilation errors with any other number are not handled.
                return false;
            } else {
                return false;
            }
        }

    }

}
