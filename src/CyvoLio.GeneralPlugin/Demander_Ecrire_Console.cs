/*
 * Defines a toolbox action that, in generated VB code, reads a line from the console into a
 * project variable. Main and Modify run Demander_Ecrire_Console_Form and copy back Param1, which
 * is a bare variable name, along with the code-editor state. GetVBCode turns this into an
 * assignment of System.Console.ReadLine() to that variable, unless the hand-edited snippet is in
 * use. ResolveError explains two compiler errors and, for an undeclared variable, adds Param1 to
 * the project's variables. Each entry point resets the UI culture and the shared Variables.RM
 * first.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Globalization;
using System.Threading;
using System.Resources;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;
using CyvoLio.GeneralPlugin.My.Resources;

namespace CyvoLio.GeneralPlugin
{
[Designer(typeof(Demander_Ecrire_Console_Designer))]
public class Demander_Ecrire_Console : CyvoLio.Plugins4.Action
{
    /// <summary>
    /// Loads the toolbox metadata from this action's resources and registers three words and one
    /// expression for voice recognition; the action is usable only inside functions.
    /// </summary>
    public Demander_Ecrire_Console() : base()
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    // Variables.RM is overwritten by other actions and read by the form, so it is pointed at this
    // action's resource set again in every entry point.
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Demander_Ecrire_Console", typeof(Demander_Ecrire_Console).Assembly);
    this.DisplayName = Variables.RM.GetString("DisplayName");
    this.Description = Variables.RM.GetString("Description");
    this.Category = Variables.RM.GetString("Category");
    this.ToolBoxImage = Resources.Demander_Utilisateur_Ecrire_Console;
    this.CompatibleClass = false;
    this.CompatibleFonctions = true;
    this.FileHelp = Variables.RM.GetString("Help_File");
    this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
    this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
    this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
    this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
    }

    /// <summary>
    /// On OK, the editor flag, the editor text and the chosen variable name are copied back and
    /// true is returned; on Cancel nothing changes and false is returned.
    /// </summary>
    public override bool Main()
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Demander_Ecrire_Console", typeof(Demander_Ecrire_Console).Assembly);
    using (var PropertiesForm = new Demander_Ecrire_Console_Form())
        {
        PropertiesForm.Tools = this.Tools;
        if (PropertiesForm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
            this.UseCustomVBCode = PropertiesForm.CodeEditor_Used;
            // Stored even when the editor is off; GetVBCode reads it only while UseCustomVBCode is
            // true.
            this.CustomVBCode = new CodeSnippetStatement(PropertiesForm.CodeEditor_Text);
            this.Param1 = PropertiesForm.Param1;
            return true;
            }
        else
            {
            return false;
            }
        }
    }

    /// <summary>
    /// Like Main, but the form starts with the current variable name and editor state, so Cancel
    /// keeps the previous configuration.
    /// </summary>
    public override bool Modify()
    {
    // Traitement traditionnel du module
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Demander_Ecrire_Console", typeof(Demander_Ecrire_Console).Assembly);
    using (var PropertiesForm = new Demander_Ecrire_Console_Form())
        {
        PropertiesForm.Tools = this.Tools;
        PropertiesForm.Param1 = this.Param1;
        PropertiesForm.CodeEditor_Shown = this.UseCustomVBCode;
        PropertiesForm.CodeEditor_Used = this.UseCustomVBCode;

        // Généré le code du bouton
        var provider = CodeDomProvider.CreateProvider("VB");
        // Regenerates VB text from the stored snippet; when none is stored, the editor receives an
        // empty string.
        var sw = new System.IO.StringWriter();
        if (this.CustomVBCode != null)
            provider.GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, sw, new CodeGeneratorOptions());
        sw.Close();
        PropertiesForm.CodeEditor_Text = sw.ToString();
        if (PropertiesForm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
            this.UseCustomVBCode = PropertiesForm.CodeEditor_Used;
            this.CustomVBCode = new CodeSnippetStatement(PropertiesForm.CodeEditor_Text);
            this.Param1 = PropertiesForm.Param1;
            return true;
            }
        else
            {
            return false;
            }
        }
    }

    /// <summary>
    /// Uses Param1 directly as the name of the assigned variable: with Param1 "Reponse" the
    /// statement assigns the result of System.Console.ReadLine() to Reponse. Outside a function it
    /// returns null.
    /// </summary>
    public override CodeObject GetVBCode(bool fromFunction)
    {
    // Si on a modifié le bouton avec l'éditeur Code source alors on retourne le code edité
    if (this.UseCustomVBCode)
        return this.CustomVBCode;
    if (fromFunction)
        return new CodeAssignStatement(new CodeVariableReferenceExpression(this.Param1), new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("System.Console"), "ReadLine")));
    else
        return null;
    }

    /// <summary>
    /// Returns true only for BC30451, once the variable has been added if it was missing. BC30311
    /// only gets its texts and returns false, and other errors return false untouched.
    /// </summary>
    public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Demander_Ecrire_Console", typeof(Demander_Ecrire_Console).Assembly);
    
    if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
        {
        if (errorToResole.ErrorNumber == "BC30311") // // Type incompatible                 
            {
            // Param1 is passed as the format argument, so the resource text can name the variable
            // in {0}.
            errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), this.Param1);
            errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
            return false;
            }
        else if (errorToResole.ErrorNumber == "BC30451") // La variable n'est pas déclarée
            {
            bool VariableFound = false;
            // CompareString with false compares in binary, case-sensitive mode, so "Nom" does not
            // match "nom" and a variable named "nom" would still be added.
            foreach (var item in Tools.GetCurrentProjectVariableList()) // On parcourt la liste des variables pour voir si il y a une variable inconnue dans les variables
                {
                if (Operators.CompareString(item.Name, this.Param1, false) == 0)
                    VariableFound = true;
                }
            if (VariableFound == false) // Si on n'a pas trouvé la variable on l'ajoute au projet
                Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(this.Param1, false, null, null, false));
            errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), this.Param1);
            errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), this.Param1);
            return true;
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
