/*
 * Assigns to a chosen variable (Param1) the text of Param2 with trailing characters given by
 * Param3 trimmed off. Main and Modify run Supprimer_Texte_Fin_Form, moving the three parameters
 * and an optional hand-written VB snippet into and out of it. GetVBCode turns either the snippet
 * or the parameters into a CodeDom statement. ResolveError handles VB compilation errors raised
 * against that code: for two error numbers it patches the parameters, and it fills in explanation
 * texts. Each entry point first sets the UI culture and rebuilds the shared Variables.RM, so
 * localized strings come from this type's resources.
 */
using Microsoft.VisualBasic;
using System;
using System.ComponentModel.Design;
using System.Windows.Markup;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Threading;
using System.Resources;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Activities.Presentation.Model;
using System.Activities.Presentation.PropertyEditing;
using System.ComponentModel;
using System.Windows.Automation;
using System.Activities.Presentation.View;
using System.IO;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using CyvoLio.SZVB;
using System.Activities.Presentation;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Supprimer_Texte_Fin_Designer))]
    public class Supprimer_Texte_Fin : CyvoLio.Plugins4.Action
    {
        /// <summary>
        /// The culture is set before any resource lookup, so GetString returns the toolbox texts
        /// and voice-recognition keywords for Other.CurrentCulture.
        /// </summary>
        public Supprimer_Texte_Fin()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // The resource base name is the runtime type's full name, looked up in the assembly
            // that holds this class.
            Variables.RM = new System.Resources.ResourceManager(GetType().FullName, this.GetType().Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.textremoveSmall;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));

            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        /// <summary>
        /// Creates a new action. The dialog starts from its own defaults, and values are copied
        /// into the action only on OK; Cancel changes nothing and returns false.
        /// </summary>
        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager(GetType().FullName, this.GetType().Assembly);

            using (Supprimer_Texte_Fin_Form f = new Supprimer_Texte_Fin_Form())
            {
                f.Tools = Tools;
                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    // CustomVBCode is stored even when the editor was not used. GetVBCode returns
                    // it only while UseCustomVBCode is true, and Modify turns it back into editor
                    // text.
                    this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);
                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;

                    this.Param3 = f.Param3;

                    return true;
                }
                else
                {
                    return false;
                }
            }

        }

        /// <summary>
        /// Edits an existing action. The current parameters and the editor state are pushed into
        /// the form before it is shown, and on OK they are read back the same way as in Main.
        /// </summary>
        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager(GetType().FullName, this.GetType().Assembly);

            using (Supprimer_Texte_Fin_Form f = new Supprimer_Texte_Fin_Form())
            {
                f.Tools = Tools;
                f.Param1 = this.Param1;
                f.Param2 = this.Param2;

                f.Param3 = this.Param3;

                // Shown and Used both follow UseCustomVBCode, so the editor opens already in use
                // whenever the action relies on custom code.
                f.CodeEditor_Shown = this.UseCustomVBCode;
                f.CodeEditor_Used = this.UseCustomVBCode;
                // The stored CodeDom statement is turned back into VB source through the VB
                // provider. With no stored code, nothing is written and the editor gets an empty
                // string.
                System.IO.StringWriter sw = new System.IO.StringWriter();
                if (this.CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((System.CodeDom.CodeStatement)this.CustomVBCode, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                sw.Close();
                f.CodeEditor_Text = sw.ToString();


                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);
                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;

                    this.Param3 = f.Param3;

                    return true;
                }
                else
                {
                    return false;
                }
            }

        }



        /// <summary>
        /// Custom code takes priority whatever FromFunction is. Otherwise a statement is built only
        /// when FromFunction is true, and null is returned in the other case.
        /// </summary>
        public override System.CodeDom.CodeObject GetVBCode(bool FromFunction)
        {
            if (this.UseCustomVBCode)
            {
                return this.CustomVBCode;
            }
            else
            {
                if (FromFunction)
                {
                    CodeVariableReferenceExpression Line_Reference = new CodeVariableReferenceExpression(this.Param1);
                    // With Param1 "Result", this yields Result = CStr(P2).TrimEnd(P3), where P2
                    // and P3 are Param2 and Param3 after Tools.TransformKeyVariables. CStr
                    // converts whatever P2 evaluates to into a String before trimming.
                    CodeSnippetExpression E = new CodeSnippetExpression("CStr(" + Tools.TransformKeyVariables(this.Param2, true, true) + ").TrimEnd(" + Tools.TransformKeyVariables(this.Param3, true, true) + ")");
                    
                    return new CodeAssignStatement(Line_Reference, E);
                }
                else
                {

                    return null;
                }
            }


        }

        /// <summary>
        /// Returns true only for BC30518 and BC30452, the two cases that change the parameters.
        /// BC30311 and BC30451 only fill in explanation texts and return false, as do other
        /// numbers.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            bool a = default(bool);
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager(GetType().FullName, this.GetType().Assembly);
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation) //Error
            {
                if (errorToResole.ErrorNumber == "BC30518")
                {
                    // Only null or empty values are replaced by a single space; any text already
                    // present, even spaces, is kept.
                    if (string.IsNullOrEmpty(this.Param2))
                    {
                        this.Param2 = " ";
                    }
                    if (string.IsNullOrEmpty(this.Param3))
                    {
                        this.Param3 = " ";
                    }

                    // No format arguments are passed, so the resource text is used as it stands.
                    errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30518"));
                    errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30518"));
                    return true;
                }
                //Erreur BC30452 : Variable Reference
                else if (errorToResole.ErrorNumber == "BC30452")
                {
                    // Deletes each "%(VARIABLE=name)%" marker that names an array variable,
                    // because Replace with a null value removes the matches. Example: with array
                    // variable T, Param2 "%(VARIABLE=T)%x" becomes "x", while "%(VARIABLE=T)%"
                    // becomes empty and is set to a space below.
                    foreach (CyvoLio.SZVB.Projet.Variable V in Tools.GetCurrentProjectVariableList())
                    {
                        if (V.Array)
                        {
                            // The guard keeps Replace from being called on a null parameter, which
                            // would throw.
                            if (!string.IsNullOrEmpty(this.Param2))
                            {
                                this.Param2 = (this.Param2).Replace("%(VARIABLE=" + V.Name + ")%", null);
                            }
                            if (!string.IsNullOrEmpty(this.Param3))
                            {
                                this.Param3 = (this.Param3).Replace("%(VARIABLE=" + V.Name + ")%", null);
                            }
                        }
                    }
                    // The filling runs after the loop, because removing markers can empty a
                    // parameter that was not empty before.
                    if (string.IsNullOrEmpty(this.Param3))
                    {
                        this.Param3 = " ";
                    }
                    if (string.IsNullOrEmpty(this.Param2))
                    {
                        this.Param2 = " ";
                    }


                    errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));
                    return true;
                }
                //Erreur BC30311 : Object Conversion
                else if (errorToResole.ErrorNumber == "BC30311")
                {
                    // The explanation text gets Param1, the target variable name, as its format
                    // argument. The parameters stay unchanged, so false is returned.
                    errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), this.Param1);
                    errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                }
                //Erreur BC30451
                else if (errorToResole.ErrorNumber == "BC30451")
                {
                    errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), this.Param1);
                    errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"));
                    return false;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // Errors of any type other than Compilation return a, which holds default(bool),
                // that is false.
                return a;
            }



        }





    }
}
