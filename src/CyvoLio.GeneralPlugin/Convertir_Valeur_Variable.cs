/*
 * Defines a workflow action that assigns one project variable to another after converting it to a
 * chosen type. Main and Modify show a dialog, and they copy its parameters and editor text into
 * the action only when it closes with OK. GetVBCode then either returns that editor text as a raw
 * VB statement or builds the assignment from the parameters. ResolveError explains compiler errors
 * raised by the generated code and can declare a missing variable. Each entry point first
 * re-points the shared Variables.RM at this action's resources, because other classes reassign
 * that same static field.
 */
using System;
using System.Text;
using System.ComponentModel;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using System.Resources;
using System.Threading;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
namespace CyvoLio.GeneralPlugin
{
    #region Action
    [Designer(typeof(Convertir_Valeur_Variable_Designer))]
    public class Convertir_Valeur_Variable : CyvoLio.Plugins4.Action
    {
        public Convertir_Valeur_Variable()
        {
            // The UI culture is set before any GetString call so the localized toolbox texts match
            // CyvoLio's current culture.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Variable", typeof(Convertir_Valeur_Variable).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.convertir_valeur;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;
            // Three localized phrases are registered as voice-recognition entries for this action.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
        }

        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // Reassigned here as well as in the constructor because Variables.RM is a static
            // shared with other actions and designers, which may have pointed it at their own
            // resource set since then.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Variable", typeof(Convertir_Valeur_Variable).Assembly);

            using (Convertir_Valeur_Variable_Form MyFonctionForm = new Convertir_Valeur_Variable_Form())
            {
                MyFonctionForm.Tools = this.Tools;
                // Cancel leaves every stored value untouched and returns false. OK overwrites both
                // the parameters and the custom code.
                if (MyFonctionForm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = MyFonctionForm.CodeEditor_Used;
                    // The editor text is wrapped even when the editor is not in use; GetVBCode
                    // ignores it unless UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(MyFonctionForm.CodeEditor_Text);
                    Param1 = MyFonctionForm.Param1;
                    Param2 = MyFonctionForm.Param2;
                    Param3 = MyFonctionForm.Param3;
                    Param4 = MyFonctionForm.Param4;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Variable", typeof(Convertir_Valeur_Variable).Assembly);

            using (Convertir_Valeur_Variable_Form MyFonctionForm = new Convertir_Valeur_Variable_Form())
            {
                MyFonctionForm.Tools = Tools;
                MyFonctionForm.Param1 = Param1;
                MyFonctionForm.Param2 = Param2;
                MyFonctionForm.Param3 = Param3;
                MyFonctionForm.Param4 = Param4;
                // The editor is both shown and marked as used only when custom code was active
                // before.
                MyFonctionForm.CodeEditor_Shown = UseCustomVBCode;
                MyFonctionForm.CodeEditor_Used = UseCustomVBCode;
                var MyStringWriter = new StringWriter();
                if (CustomVBCode != null)
                {
                    // The stored snippet is turned back into text through the VB CodeDom
                    // generator. When nothing has been stored yet, the writer stays empty and the
                    // editor opens blank.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, MyStringWriter, new CodeGeneratorOptions());
                }

                MyStringWriter.Close();
                MyFonctionForm.CodeEditor_Text = MyStringWriter.ToString();
                if (MyFonctionForm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = MyFonctionForm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(MyFonctionForm.CodeEditor_Text);
                    Param1 = MyFonctionForm.Param1;
                    Param2 = MyFonctionForm.Param2;
                    Param3 = MyFonctionForm.Param3;
                    Param4 = MyFonctionForm.Param4;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }


        /// <summary>
        /// Custom code takes priority over the parameters, whatever FromFunction is. Otherwise, and
        /// only in a function context, it builds an assignment of Param1, cast to the type named by
        /// Param2, into Param3. For Param1 x, Param2 Integer and Param3 y, the VB generator renders
        /// a CType conversion of x to Integer assigned to y. Outside a function and without custom
        /// code, nothing is emitted.
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            if (UseCustomVBCode == true)
                return CustomVBCode;
            if (FromFunction == true)
            {
                return new CodeAssignStatement(new CodeVariableReferenceExpression(Param3), new CodeCastExpression(new CodeTypeReference(Param2), new CodeVariableReferenceExpression(Param1)));
            }

            return null;
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Variable", typeof(Convertir_Valeur_Variable).Assembly);

            // Only compilation errors are handled; any other error type falls through to false.
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                //'Variable non initialisee
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0)
                {
                    // The undeclared name is the text after the first single quote of the message.
                    // For example, a message starting with 'total' yields total.
                    string VariableName = errorToResole.ErrorText.Split('\'')[1];
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), VariableName);
                    bool VariableExist = default;
                    bool SolutionResolve = default;
                    // The name match is case-sensitive (binary comparison), so a variable that
                    // differs only in case does not count as existing.
                    foreach (var MyVariable in Tools.GetCurrentProjectVariableList())
                    {
                        if (Operators.CompareString(MyVariable.Name, VariableName, false) == 0)
                        {
                            VariableExist = true;
                        }
                    }

                    if (!VariableExist)
                    {
                        // Adding the name to the project's variable list is the repair this method
                        // applies, and returning true reports the error as resolved.
                        Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(VariableName, false));
                        SolutionResolve = true;
                    }

                    if (SolutionResolve == true)
                    {
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), VariableName);
                        return true;
                    }
                    else
                    {
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                        return false;
                    }
                }
                //Conversion impossible non gerer par le plugin
                else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0)
                {
                    // Conversion errors are only explained, naming the source variable Param1.
                    // They are not repaired, so the method returns false.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                }
                else
                {
                    return false;
                }
            }

            return false;
        }
    }
    #endregion
}
