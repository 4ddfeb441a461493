/*
 * Defines a toolbox action that sets the console window title in generated VB code. Main and
 * Modify open Definir_Titre_Console_Form, and on OK copy back its Param1 and code-editor state.
 * GetVBCode turns that state into an assignment to System.Console.Title, or returns the
 * hand-edited snippet instead. ResolveError adjusts Param1 or fills explanation texts for some
 * compiler errors. Every entry point first resets the UI culture and the shared Variables.RM, so
 * that strings resolve from this action's resources.
 */
using System;
using System.Globalization;
using CyvoLio.Plugins4;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Threading;
using System.Resources;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
[Designer(typeof(Definir_Titre_Console_Designer))]
public class Definir_Titre_Console : CyvoLio.Plugins4.Action
{
    /// <summary>
    /// Fills the toolbox metadata from resources. CompatibleClass false with CompatibleFonctions
    /// true matches GetVBCode, which emits nothing when it is not called from a function.
    /// </summary>
    public Definir_Titre_Console() : base()
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    // Variables.RM is shared and static. Each entry point rebuilds it because other actions assign
    // their own resource set to it, and the form's Load handler reads its texts from it.
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Definir_Titre_Console", typeof(Definir_Titre_Console).Assembly);
    this.DisplayName = Variables.RM.GetString("DisplayName");
    this.Description = Variables.RM.GetString("Description");
    this.Category = Variables.RM.GetString("Category");
    this.ToolBoxImage = My.Resources.Resources.Definir_Titre_Console;
    this.CompatibleClass = false;
    this.CompatibleFonctions = true;
    this.FileHelp = Variables.RM.GetString("Help_File");
    // Two words and two expressions are registered for voice recognition; each resource key is
    // read by name from this action's resource set.
    this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
    this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
    this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
    this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
    }

    /// <summary>
    /// On OK, copies the editor flag, the editor text and Param1 back and returns true; on Cancel,
    /// the action is left untouched and false is returned.
    /// </summary>
    public override bool Main()
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Definir_Titre_Console", typeof(Definir_Titre_Console).Assembly);
    using (var PropertiesForm = new Definir_Titre_Console_Form())
        {
        PropertiesForm.Tools = this.Tools;
        if (PropertiesForm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
            this.UseCustomVBCode = PropertiesForm.CodeEditor_Used;
            // The editor text is stored as a raw snippet even when the editor was not used, so
            // GetVBCode only reads it while UseCustomVBCode is true.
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
    /// Works like Main, but preloads the form with the current Param1 and editor state, so Cancel
    /// leaves the action exactly as it was.
    /// </summary>
    public override bool Modify()
    {
    // Traitement traditionnel du module
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Definir_Titre_Console", typeof(Definir_Titre_Console).Assembly);
    using (var PropertiesForm = new Definir_Titre_Console_Form())
        {
        PropertiesForm.Param1 = this.Param1;
        PropertiesForm.CodeEditor_Shown = this.UseCustomVBCode;
        PropertiesForm.CodeEditor_Used = this.UseCustomVBCode;
        PropertiesForm.Tools = this.Tools;

        // Généré le code du bouton
        var provider = CodeDomProvider.CreateProvider("VB");
        // Turns the stored snippet back into VB text through the CodeDom VB provider; with no
        // stored snippet the writer stays empty and the editor opens blank.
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
    /// Passes Param1 through Tools.TransformKeyVariables and inserts whatever text comes back
    /// verbatim as the right side of System.Console.Title = ... . Outside a function it returns
    /// null.
    /// </summary>
    public override CodeObject GetVBCode(bool fromFunction)
    {
    // Si on a modifié le bouton avec l'éditeur Code source alors on retourne le code edité
    if (this.UseCustomVBCode)
        return this.CustomVBCode;
    if (fromFunction)
        return new CodeAssignStatement(new CodePropertyReferenceExpression(new CodeTypeReferenceExpression("System.Console"), "Title"), new CodeSnippetExpression(Tools.TransformKeyVariables(this.Param1, true, true)));
    else
        return null;
    }

    /// <summary>
    /// Returns true only for BC30518 and BC30452, after adjusting Param1. BC32017 gets its
    /// explanation texts but returns false, and every other error, including any non-compilation
    /// error, returns false with nothing changed.
    /// </summary>
    public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
    {
    Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
    Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Definir_Titre_Console", typeof(Definir_Titre_Console).Assembly);
    
    if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
        {
        if (errorToResole.ErrorNumber == "BC30518")                              // L'expression n'a pas de valeur
            {
            // Si la variable est nulle on entre ' ' pour que sa fonctionne.
            if (Operators.CompareString(Param1, null, false) == 0)
                Param1 = " ";
            // CompareString treats null and "" as equal, so both become a single space above. No
            // format arguments are passed here, so the resource texts must hold no {0}-style
            // placeholders.
            errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30518"));
            errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30518"));
            return true;
            }
        else if (errorToResole.ErrorNumber == "BC30452")           // // Le type "%(VARIABLE=localhost)%" dans le fichier n'est pas valide
            {
            // Strips from Param1 every %(VARIABLE=name)% key that names an array variable. For
            // example, with Param1 "%(VARIABLE=T)%" and T an array, Replace with null leaves "",
            // which the check below turns into " ".
            foreach (CyvoLio.SZVB.Projet.Variable Variable in Tools.GetCurrentProjectVariableList())
                {
                if (Variable.Array == true && Operators.CompareString(Param1, null, false) != 0)
                    Param1 = Param1.Replace("%(VARIABLE=" + Variable.Name + ")%", null);
                }

            // Si la variable est nulle on entre ' ' pour que sa fonctionne.
            if (Operators.CompareString(Param1, null, false) == 0)
                Param1 = " ";

            errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
            errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));
            return true;
            }
        else if (errorToResole.ErrorNumber == "BC32017")           // Points virgule non valide
            {
            errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
            errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));
            // Fills both explanation texts, yet still returns false.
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
