/*
 * Workflow action that removes an item from a project setting, either by value through Remove or
 * by position through RemoveAt, and emits the matching VB call. Main and Modify open the removal
 * form and copy its six parameters and code-editor state back on OK. GetVBCode turns those values
 * into the call, unless custom code replaces it. ResolveError handles compiler errors for that
 * code by adding a missing setting to the project. Every entry point reloads Variables.RM, a
 * shared static that actions and designers each point at their own resources.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Supprimer_Valeur_Parametre_Tableau_Designer))]
    public class Supprimer_Valeur_Parametre_Tableau : CyvoLio.Plugins4.Action
    {
        public Supprimer_Valeur_Parametre_Tableau()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // The UI culture is set before the ResourceManager is built, because GetString looks
            // up strings for the current UI culture.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Parametre_Tableau", typeof(Supprimer_Valeur_Parametre_Tableau).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.vider_variable_tableau;
            // Marked for use in functions only. GetVBCode likewise returns null when it is not
            // called from a function.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
        }

        public override bool Main()
        {
            // Variables.RM is rebuilt because it is static and shared: a designer or another
            // action may have pointed it at other resources since construction, and the form reads
            // its strings from it.
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Parametre_Tableau", typeof(Supprimer_Valeur_Parametre_Tableau).Assembly);

            using (var form = new Supprimer_Valeur_Parametre_Tableau_Form())
            {
                form.Tools = Tools;
                if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // CustomVBCode is replaced on every OK, even when the editor was not used. In
                    // that case GetVBCode ignores it, because UseCustomVBCode is false.
                    UseCustomVBCode = form.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    Param1 = form.Param1;
                    Param2 = form.Param2;
                    Param3 = form.Param3;
                    Param4 = form.Param4;
                    Param5 = form.Param5;
                    Param6 = form.Param6;
                    return true;
                }
            }

            // Cancelling or closing the dialog leaves every stored value unchanged and reports
            // false.
            return false;
        }

        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Parametre_Tableau", typeof(Supprimer_Valeur_Parametre_Tableau).Assembly);

            using (var form = new Supprimer_Valeur_Parametre_Tableau_Form())
            {
                form.Tools = Tools;
                form.Param1 = Param1;
                form.Param2 = Param2;
                form.Param3 = Param3;
                form.Param4 = Param4;
                form.Param5 = Param5;
                form.Param6 = Param6;
                // The editor is opened only when custom code was in use, and its text is
                // regenerated from the stored statement.
                form.CodeEditor_Shown = UseCustomVBCode;
                form.CodeEditor_Used = UseCustomVBCode;
                var textWriter = new System.IO.StringWriter();
                if (CustomVBCode != null)
                {
                    // A CodeSnippetStatement is written back verbatim, so the editor receives the
                    // same text that the last OK stored.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, textWriter, new CodeGeneratorOptions());
                }

                // The writer is closed before ToString is read. With no stored code, the editor
                // gets an empty string.
                textWriter.Close();
                form.CodeEditor_Text = textWriter.ToString();
                if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = form.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    Param1 = form.Param1;
                    Param2 = form.Param2;
                    Param3 = form.Param3;
                    Param4 = form.Param4;
                    Param5 = form.Param5;
                    Param6 = form.Param6;
                    return true;
                }
            }

            return false;
        }

        public override System.CodeDom.CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code replaces the parameter-built call entirely.
            if (UseCustomVBCode)
                return CustomVBCode;

            if (fromFunction)
            {
                // Param5 is converted as a VB boolean string and chooses removal by value (Param3
                // as written) or by position (Param6 after Tools.TransformKeyVariables). Example:
                // Param1 Liste, Param5 True and Param3 x give My.Settings.Liste.Remove(x). With
                // Param5 False and Param6 2, the result is My.Settings.Liste.RemoveAt(T), where T
                // is the transformed 2.
                if (Conversions.ToBoolean(Param5))
                    return new CodeMethodInvokeExpression(new CodeVariableReferenceExpression("My.Settings." + Param1), "Remove", new CodeExpression[] { new CodeSnippetExpression(Param3) });
                else
                    return new CodeMethodInvokeExpression(new CodeVariableReferenceExpression("My.Settings." + Param1), "RemoveAt", new CodeExpression[] { new CodeSnippetExpression(Tools.TransformKeyVariables(Param6, false, false)) });
            }
            else
                return null;
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Valeur_Parametre_Tableau", typeof(Supprimer_Valeur_Parametre_Tableau).Assembly);

            // Only compilation errors are examined here.
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0)
                {
                    // The name is the text between the first two single quotes of ErrorText. For
                    // example, text starting 'Liste' gives Liste.
                    string name = errorToResole.ErrorText.Split('\'')[1];
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), name);
                    bool flag1 = false;
                    // Scans the current project settings for an exact, case-sensitive match of the
                    // name.
                    foreach (Parametre original_setting in Tools.GetCurrentProjectSettings())
                    {
                        if (Operators.CompareString(original_setting.Name, name, false) == 0)
                        {
                            flag1 = true;
                        }
                    }

                    bool flag2 = false;
                    if (!flag1)
                    {
                        // A name with no matching setting is added as a new project setting so the
                        // next compile can find it, and returning true reports the error as
                        // resolved.
                        Tools.GetCurrentProjectSettings().Add(new Parametre(name, false, null));
                        flag2 = true;
                    }

                    if (flag2)
                    {
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), name);
                        return true;
                    }
                    else
                    {
                        // The name already exists as a setting, so adding one would not help. The
                        // error stays unresolved and shows the BC30311 solution text.
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                        return false;
                    }
                }
                else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0)
                {
                    // The explanation names the setting in Param1, and no automatic repair is
                    // attempted.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                }
            }

            // Other error numbers and non-compilation errors are left unresolved.
            return false;
        }
    }
}
