/*
 * Implements the project-version action. Main and Modify open the configuration form and, on OK,
 * copy its variable, editor flag and editor text back onto the action. GetVBCode turns that state
 * into a VB assignment of the application version to Param1, or returns the custom code instead.
 * ResolveError explains compiler errors for the generated line and adds Param1 to the project
 * variables when it is missing. Each entry point resets the UI culture and the shared Variables.RM
 * manager, because other actions also overwrite that static field.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using static CyvoLio.SZVB.Projet.Projet;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Version_Projet
    {
        /// <summary>
        /// Returns true only when the user confirms with OK. On cancel, the action's properties are
        /// left unchanged.
        /// </summary>
        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // creation du gestionnaire
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Version_Projet", typeof(Obtenir_Version_Projet).Assembly);
            // affichage du formulaire
            using (var F = new Obtenir_Version_Projet_Form())
            {
                F.Tools = this.Tools;
                // changement des proprietes
                if (F.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = F.CodeEditor_Used;
                    // The editor text is stored as a raw snippet, so whatever the user typed is
                    // emitted verbatim whenever custom code is in use.
                    this.CustomVBCode = new CodeSnippetStatement(F.CodeEditor_Text);
                    this.Param1 = F.Param1;
                    // mise a jour du code
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Unlike Main, this preloads the form with the current variable, editor state and custom
        /// code before it is shown.
        /// </summary>
        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // creation du gestionnaire
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Version_Projet", typeof(Obtenir_Version_Projet).Assembly);
            // affichage du formulaire
            using (var F = new Obtenir_Version_Projet_Form())
            {
                // initialisation du formulaire
                F.Tools = this.Tools;
                F.Param1 = this.Param1;
                F.CodeEditor_Shown = this.UseCustomVBCode;
                F.CodeEditor_Used = this.UseCustomVBCode;
                // Génération du code à partir du CodeObject
                var SW = new StringWriter();
                // With no custom code stored, the editor starts empty. A stored snippet is written
                // back out as its own text by the VB provider.
                if (this.CustomVBCode != null)
                { CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, SW, new CodeGeneratorOptions()); }
                SW.Close();
                F.CodeEditor_Text = SW.ToString();
                // changement des proprietes
                if (F.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = F.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(F.CodeEditor_Text);
                    this.Param1 = F.Param1;
                    // mise a jour du code
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Génération de code Vb
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            // si code personnalisé, on ne génère pas le code original
            if (this.UseCustomVBCode)
            { return this.CustomVBCode; }
            // Génération du code à partir du CodeObject
            if (FromFunction)
            {
                // Class projects reach the version through _manager, and other project types
                // through My.Application. For example, with Param1 = V in a non-class project, the
                // result is V = My.Application.Info.Version.ToString().
                if (Tools.GetCurrentProjectType() == Projet.Types.Class)
                {
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param1), new CodeSnippetExpression("_manager.Info.Version.ToString()"));
                }
                else
                {
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param1), new CodeSnippetExpression("My.Application.Info.Version.ToString()"));
                }
            }
            else
            {
                // When the call does not come from a function body, no code is produced and null
                // is returned.
                return null;
            }
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            // creation du gestionnaire
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Version_Projet", typeof(Obtenir_Version_Projet).Assembly);
            // résoutions des erreurs
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                // Error numbers are matched case-sensitively. This error is only explained and is
                // reported as unresolved.
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30311", false) == 0)
                {
                    // explication de l'erreur
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    // erreur non résolue
                    return false;
                    // variable non déclarée
                }
                else if (Operators.CompareString(errorToResole.ErrorNumber, "BC30451", false) == 0)
                {
                    // on regarde si la variable existe
                    var Exist = false;
                    // The loop runs to the end even after a match. Names are compared
                    // case-sensitively, so a name that differs only in case does not count as
                    // existing.
                    foreach (CyvoLio.SZVB.Projet.Variable Variable in Tools.GetCurrentProjectVariableList())
                    {
                        if (Operators.CompareString(Variable.Name, Param1, false) == 0)
                        {
                            Exist = true;
                        }
                    }
                    // on la crée si elle n'existe pas
                    if (!Exist)
                    {
                        // The new Variable is added to the list Tools returns, which is how the
                        // missing name becomes known to the project before true is returned.
                        Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(Param1, false, null, null, false));
                    }
                    // explication de l'erreur
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1);
                    // erreur résolue
                    return true;
                }
                else
                {
                    // Any other compilation error, and every non-compilation error below, is left
                    // unresolved.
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
