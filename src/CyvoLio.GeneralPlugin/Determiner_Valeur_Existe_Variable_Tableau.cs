/*
 * Configures an action that tests whether an array variable contains a value, and turns that
 * setting into a VB CodeDom statement. The constructor loads localized toolbox metadata and voice
 * keywords. Main and Modify show a dialog, copy five parameters and an optional custom VB snippet
 * between the action and the form, and store them only when the dialog returns OK. GetVBCode
 * builds the statement from Param1, Param3 and Param5, or returns the stored snippet instead.
 * ResolveError explains two VB compiler errors and can declare a missing variable in the current
 * project.
 */
using System;
using System.Windows;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;

using System.Threading;
using System.CodeDom;
using System.IO;
using System.CodeDom.Compiler;
using CyvoLio.SZVB.Projet;
using Microsoft.VisualBasic.CompilerServices;
using System.Globalization;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace CyvoLio.GeneralPlugin
{
    [DesignerAttribute(typeof(Determiner_Valeur_Existe_Variable_Tableau_Designer))]
    public class Determiner_Valeur_Existe_Variable_Tableau : CyvoLio.Plugins4.Action
    {

        public Determiner_Valeur_Existe_Variable_Tableau()
        {

            // The UI culture is set before any GetString call, because
            // ResourceManager.GetString(name) looks strings up for the current thread's UI
            // culture.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;

            // Variables.RM is a field reached through the type name, so every entry point here
            // reassigns it to point at this action's resource set before reading strings.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Valeur_Existe_Variable_Tableau", System.Reflection.Assembly.GetExecutingAssembly());

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.determiner_valeur_existe_variable_tableau;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;
            // Three localized phrases are registered for voice recognition, one per Dictionary
            // resource key.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));

        }

        /// <summary>
        /// First-time setup: on OK the form's values replace the action's and true is returned; on
        /// cancel no field is touched and false is returned.
        /// </summary>
        public override bool Main()
        {

            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;

            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Valeur_Existe_Variable_Tableau", System.Reflection.Assembly.GetExecutingAssembly());

            using (Determiner_Valeur_Existe_Variable_Tableau_Form f = new Determiner_Valeur_Existe_Variable_Tableau_Form())
            {

                f.Tools = this.Tools;

                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {

                    this.UseCustomVBCode = f.CodeEditor_Used;

                    // The snippet is stored even when the editor is not used; GetVBCode reads it
                    // only while UseCustomVBCode is true.
                    this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);

                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;
                    this.Param3 = f.Param3;
                    this.Param4 = f.Param4;
                    this.Param5 = f.Param5;

                    return true;

                }
                else
                {
                    return false;
                }

            }


        }


        /// <summary>
        /// Same flow as Main, but the form is first filled with the current parameters and code so
        /// the user edits existing settings.
        /// </summary>
        public override bool Modify()
        {

            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;

            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Valeur_Existe_Variable_Tableau", System.Reflection.Assembly.GetExecutingAssembly());

            using (Determiner_Valeur_Existe_Variable_Tableau_Form f = new Determiner_Valeur_Existe_Variable_Tableau_Form())
            {

                f.Tools = this.Tools;
                f.Param1 = this.Param1;
                f.Param2 = this.Param2;
                f.Param3 = this.Param3;
                f.Param4 = this.Param4;
                f.Param5 = this.Param5;

                // Both flags come from the same value, so the code editor is shown whenever custom
                // code was in use.
                f.CodeEditor_Shown = this.UseCustomVBCode;
                f.CodeEditor_Used = this.UseCustomVBCode;

                StringWriter s = new StringWriter();

                // The stored statement is turned back into text through the VB provider; when
                // CustomVBCode is null the writer stays empty and the editor opens blank.
                if (this.CustomVBCode != null)
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, s, new CodeGeneratorOptions());


                s.Close();

                // StringWriter keeps its buffer after Close, so ToString still returns the
                // generated text.
                f.CodeEditor_Text = s.ToString();

                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;

                    this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);

                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;
                    this.Param3 = f.Param3;
                    this.Param4 = f.Param4;
                    this.Param5 = f.Param5;

                    return true;

                }
                else
                {
                    return false;
                }

            }


        }



        /// <summary>
        /// Example: Param1 "tab", Param3 "\"abc\"", Param5 "res" yields res = tab.Contains("abc");
        /// Param3 goes in as raw expression text, so a string literal must carry its own quotes.
        /// Param2 and Param4 are not read here.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {


            if (this.UseCustomVBCode == true)
            {

                return this.CustomVBCode;

            }
            else
            {
                if (fromFunction == true)
                {

                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param5), new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeVariableReferenceExpression(Param1), "Contains"), new CodeSnippetExpression(Param3)));

                }
                else
                {
                    // Outside a function no statement is produced.
                    return null;
                }
            }


        }

        /// <summary>
        /// Returns true only when it declared a missing variable; every other path fills in
        /// explanations at most and returns false.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;

            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Valeur_Existe_Variable_Tableau", System.Reflection.Assembly.GetExecutingAssembly());

            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {

                // CompareString with textCompare false is a case-sensitive binary comparison.
                if ((Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0))
                {

                    // Takes the text between the first two single quotes, e.g. "'x' is not
                    // declared." gives "x"; a message with no quote would make index 1 out of
                    // range.
                    string variable = errorToResole.ErrorText.Split('\'')[1];

                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), variable);

                    bool isVariableExist = false;

                    // Case-sensitive linear scan of the project's variables; the flag stays true
                    // once any name matches.
                    foreach (CyvoLio.SZVB.Projet.Variable Variable in Tools.GetCurrentProjectVariableList())
                    {

                        if (Operators.CompareString(Variable.Name, variable, false) == 0)
                        {

                            isVariableExist = true;

                        }

                    }

                    if (isVariableExist == false)
                    {


                        // The unknown name is added to the project's variable list.
                        Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(variable, false, null, null, false));

                        errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), variable);
                        return true;

                    }
                    else
                    {

                        errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));

                        return false;

                    }



                }
                else if ((Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0))
                {

                    // The explanation is formatted with Param1, the array variable; no automatic
                    // correction exists for this error.
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);

                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));

                    return false;
                }
                else
                {
                    return false;
                }

            }
            else
            {
                // Errors other than compilation errors are not handled.
                bool b = false;
                return b;
            }
        }



    }
}
