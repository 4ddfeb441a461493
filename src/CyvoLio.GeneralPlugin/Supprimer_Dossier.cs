/*
 * Defines the "delete folder" action: the constructor fills display data and voice words from
 * resources, Main collects settings for a new action and Modify edits existing ones through
 * Supprimer_Dossier_Form. Param1 holds the folder path, while Param2 and Param3 are boolean
 * strings choosing the dialog and recycle options. GetVBCode either returns the user's custom
 * snippet or builds a DeleteDirectory call, and ResolveError patches Param1 for one compiler
 * error. Each entry point resets the UI culture and the shared static Variables.RM, since
 * designers of other actions also assign Variables.RM.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [Designer(typeof(Supprimer_Dossier_Designer))]
    public class Supprimer_Dossier : CyvoLio.Plugins4.Action
    {

        public Supprimer_Dossier()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Dossier", typeof(Supprimer_Dossier).Assembly);

            // On valorise les données fixées pour le plugin.
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.Supprimer_Dossier;

            this.CompatibleClass = false;
            this.CompatibleFonctions = true;

            this.FileHelp = Variables.RM.GetString("Help_File");

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Dossier", typeof(Supprimer_Dossier).Assembly);

            // The form is disposed when the block ends, after its values have been copied out on
            // OK; on Cancel nothing is copied.
            using (Supprimer_Dossier_Form f_form = new Supprimer_Dossier_Form())
            {
                f_form.Tools = Tools;
                if (f_form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Code Personnalisé
                    UseCustomVBCode = f_form.CodeEditor_Used;
                    // The editor text is stored even when the custom code is not in use; GetVBCode
                    // only returns it while UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(f_form.CodeEditor_Text);

                    Param1 = f_form.Param1;
                    Param2 = f_form.Param2;
                    Param3 = f_form.Param3;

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
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Dossier", typeof(Supprimer_Dossier).Assembly);

            using (Supprimer_Dossier_Form f_form = new Supprimer_Dossier_Form())
            {
                // The stored params are loaded before ShowDialog so the form's Load handler can
                // show them instead of its defaults.
                f_form.Param1 = Param1;
                f_form.Param2 = Param2;
                f_form.Param3 = Param3;

                f_form.CodeEditor_Shown = UseCustomVBCode;
                f_form.CodeEditor_Used = UseCustomVBCode;

                f_form.Tools = Tools;

                StringWriter f_Writer = new StringWriter();
                // The stored snippet is rendered back to VB text to seed the editor; with no
                // snippet the editor starts empty.
                if (CustomVBCode != null) CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, f_Writer, new CodeGeneratorOptions());
                f_Writer.Close();

                f_form.CodeEditor_Text = f_Writer.ToString();

                if (f_form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Code Personnalisé
                    UseCustomVBCode = f_form.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(f_form.CodeEditor_Text);

                    Param1 = f_form.Param1;
                    Param2 = f_form.Param2;
                    Param3 = f_form.Param3;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            else
            {
                if (fromFunction)
                {
                    string f_OnlyError;
                    // Param2 true selects AllDialogs and false OnlyErrorDialogs; Param3 true sends
                    // the folder to the recycle bin and false deletes it permanently. E.g. Param2
                    // "True", Param3 "False" gives DeleteDirectory(path, UIOption.AllDialogs,
                    // RecycleOption.DeletePermanently).
                    if (Conversions.ToBoolean(Param2))
                    {
                        f_OnlyError = "Microsoft.VisualBasic.FileIO.UIOption.AllDialogs";
                    }
                    else
                    {
                        f_OnlyError = "Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs";
                    }

                    string f_Recycle;
                    if (Conversions.ToBoolean(Param3))
                    {
                        f_Recycle = "Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin";
                    }
                    else
                    {
                        f_Recycle = "Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently";
                    }

                    // As in the rename action, Class projects use "_computer.FileSystem" and all
                    // other project types "My.Computer.FileSystem".
                    if (Tools.GetCurrentProjectType() == Projet.Types.Class)
                    {
                        return new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("_computer.FileSystem"), "DeleteDirectory", new CodeSnippetExpression(Tools.TransformKeyVariables(Param1, true, true)), new CodeSnippetExpression(f_OnlyError), new CodeSnippetExpression(f_Recycle));
                    }
                    else
                    {
                        return new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("My.Computer.FileSystem"), "DeleteDirectory", new CodeSnippetExpression(Tools.TransformKeyVariables(Param1, true, true)), new CodeSnippetExpression(f_OnlyError), new CodeSnippetExpression(f_Recycle));
                    }
                }
                else
                {
                    // Outside a function no code is produced.
                    return null;
                }
            }
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            bool f_Result = false;

            int f_NbProjectVariableList = 0;
            int f_Count = 0;

            // Exemple de gestion d'erreur d'un plugin
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Dossier", typeof(Supprimer_Dossier).Assembly);

            // Only compilation errors are examined; true means the error was handled by changing
            // the action's params.
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30452")
                {
                    // BC30452: Operator '<=' is not defined for types 'Long' and 'Long()'.
                    f_NbProjectVariableList = Tools.GetCurrentProjectVariableList().Count;
                    f_Count = 0;
                    // Every "%(VARIABLE=name)%" token naming an array variable is removed from
                    // Param1. E.g. Param1 "%(VARIABLE=Liste)%" with Liste an array becomes empty
                    // and then a single space.
                    foreach (Variable f_var in Tools.GetCurrentProjectVariableList())
                    {
                        if (f_var.Array && !string.IsNullOrEmpty(Param1))
                        {
                            Param1 = Param1.Replace("%(VARIABLE=" + f_var.Name + ")%", null);
                        }
                    }
                    // Param1 is never left empty after the replacement.
                    if (string.IsNullOrEmpty(Param1)) Param1 = " ";

                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));

                    f_Result = true;
                }
                else if (errorToResole.ErrorNumber == "BC32017")
                {
                    // BC32017: Comma, ')', or a valid expression continuation expected.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
                    // BC32017 gets explanation texts but returns false, because no params are
                    // changed.
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));

                    f_Result = false;
                }
                else
                {
                    f_Result = false;
                }
            }
            else
            {
                f_Result = false;
            }

            return f_Result;
        }

    }
}
