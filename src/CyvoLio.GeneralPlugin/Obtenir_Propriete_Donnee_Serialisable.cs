/*
 * Defines a workflow action that reads one property of a variable, cast to a type in the
 * CyvoLio_GeneralPlugin_Types namespace, and assigns the value to another variable. Main and
 * Modify open a dialog that edits four parameters plus an optional hand-written VB statement. On
 * OK the values are copied back; on cancel nothing changes. GetVBCode later turns the stored
 * values into a CodeDOM assignment, or returns the custom statement instead. Each entry point
 * first sets the UI culture and reloads the shared Variables.RM resource manager, so localized
 * strings follow the plugin's current culture.
 */
#region Custom_Imports
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
#endregion

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// The attribute ties the action to the WPF designer class, which shows and keeps Param1 in
    /// step on the workflow canvas.
    /// </summary>
    [Designer(typeof(Obtenir_Propriete_Donnee_Serialisable_Designer))]
    public class Obtenir_Propriete_Donnee_Serialisable : CyvoLio.Plugins4.Action
    {
        /// <summary>
        /// Fills the toolbox metadata from localized resources. CompatibleClass is false and
        /// CompatibleFonctions is true, which matches GetVBCode producing generated code only when
        /// fromFunction is true.
        /// </summary>
        public Obtenir_Propriete_Donnee_Serialisable()
        {
            // Obtention des paramètres régionaux du DLL pour le choix de la langue de l'interface en conséquence
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Donnee_Serialisable", typeof(Obtenir_Propriete_Donnee_Serialisable).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriete_donnee_serialisable;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
        }

        /// <summary>
        /// Creates the action for the first time. The dialog starts with only Tools set, and true
        /// is returned only when the user confirms.
        /// </summary>
        public override bool Main()
        {
            // Obtention des paramètres régionaux du DLL pour le choix de la langue de l'interface en conséquence
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Donnee_Serialisable", typeof(Obtenir_Propriete_Donnee_Serialisable).Assembly);
            using (Obtenir_Propriete_Donnee_Serialisable_Form actionForm = new Obtenir_Propriete_Donnee_Serialisable_Form())
            {
                actionForm.Tools = this.Tools;
                if (actionForm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = actionForm.CodeEditor_Used;
                    // A snippet is stored even when the editor was not used, so CustomVBCode is
                    // never null after a confirmed dialog. GetVBCode still ignores it unless
                    // UseCustomVBCode is true.
                    this.CustomVBCode = new CodeSnippetStatement(actionForm.CodeEditor_Text);
                    this.Param1 = actionForm.Param1;
                    this.Param2 = actionForm.Param2;
                    this.Param3 = actionForm.Param3;
                    this.Param4 = actionForm.Param4;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Edits an existing action by preloading the dialog with the stored parameters and custom
        /// code. On OK it applies the same copy-back as Main; on cancel the stored values stay as
        /// they were.
        /// </summary>
        public override bool Modify()
        {
            // Obtention des paramètres régionaux du DLL pour le choix de la langue de l'interface en conséquence
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Donnee_Serialisable", typeof(Obtenir_Propriete_Donnee_Serialisable).Assembly);
            using (Obtenir_Propriete_Donnee_Serialisable_Form actionForm = new Obtenir_Propriete_Donnee_Serialisable_Form())
            {
                actionForm.Param1 = this.Param1;
                actionForm.Param2 = this.Param2;
                actionForm.Param3 = this.Param3;
                actionForm.Param4 = this.Param4;
                // The editor is both shown and marked as used exactly when custom code is in
                // effect, so a user who chose it sees it again.
                actionForm.CodeEditor_Shown = this.UseCustomVBCode;
                actionForm.CodeEditor_Used = this.UseCustomVBCode;
                actionForm.Tools = this.Tools;
                StringWriter stringWriter = new StringWriter();
                if (this.CustomVBCode != null)
                {
                    // Converts the stored statement back to VB text through the standard CodeDOM
                    // VB provider, so the dialog reopens with the snippet text. When nothing was
                    // stored, the editor receives an empty string.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, stringWriter, new CodeGeneratorOptions());
                }
                stringWriter.Close();
                actionForm.CodeEditor_Text = stringWriter.ToString();
                if (actionForm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = actionForm.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(actionForm.CodeEditor_Text);
                    this.Param1 = actionForm.Param1;
                    this.Param2 = actionForm.Param2;
                    this.Param3 = actionForm.Param3;
                    this.Param4 = actionForm.Param4;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Produces the statement compiled into the project. Take Param4 = "total", Param1 = "obj",
        /// Param2 = "Facture (Serializable)" and Param3 = "Montant": the VB generator emits roughly
        /// total = CType(obj, CyvoLio_GeneralPlugin_Types.Facture).Montant. Outside a function,
        /// with no custom code, null is returned.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {
            if (this.UseCustomVBCode)
            {
                return this.CustomVBCode;
            }
            else if (fromFunction)
            {
                // Only the text before the first '(' of Param2 is kept as the type name, with
                // spaces trimmed, e.g. "Client (Serializable)" gives
                // "CyvoLio_GeneralPlugin_Types.Client". Param2 must not be null.
                return new CodeAssignStatement(new CodeVariableReferenceExpression(this.Param4),
                                               new CodePropertyReferenceExpression(
                                               new CodeCastExpression("CyvoLio_GeneralPlugin_Types." + this.Param2.Split('(')[0].Trim(' '), new CodeVariableReferenceExpression(this.Param1)), this.Param3));
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Adds localized explanations for two specific compilation error numbers. Every path
        /// returns false, whatever the error.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            // Obtention des paramètres régionaux du DLL pour le choix de la langue de l'interface en conséquence
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Donnee_Serialisable", typeof(Obtenir_Propriete_Donnee_Serialisable).Assembly);
            // Errors of any other type, and compilation errors with other numbers, are left
            // untouched.
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30452")
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));
                    return false;
                }
                else if (errorToResole.ErrorNumber == "BC32017")
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));
                    return false;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
        }
    }
}
