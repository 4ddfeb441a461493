/*
 * Toolbox action that produces a VB statement storing whether a chosen BackgroundWorker is busy
 * into a chosen variable. Main shows its form with empty fields, and Modify shows it with the
 * current Param1, Param2 and custom code. On OK both copy back the worker name, the variable name
 * and the editor text. GetVBCode builds the assignment from Param1 and Param2 unless custom code
 * is in use. Each entry point first sets the UI culture and points the shared Variables.RM at this
 * action's resources, so strings read afterwards come from this action's resource set.
 */
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace CyvoLio.GeneralPlugin;

[Designer(typeof(Determiner_Processus_Arriere_Plan_Designer))]
public class Determiner_Processus_Arriere_Plan : CyvoLio.Plugins4.Action
{

    /// <summary>
    /// Returns true only when the dialog closes with OK. The editor text is always wrapped as a
    /// snippet even when unused, and UseCustomVBCode alone decides whether GetVBCode returns it.
    /// </summary>
    public override bool Main()
    {
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
        Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Processus_Arriere_Plan", Assembly.GetExecutingAssembly());
        using (Determiner_Processus_Arriere_Plan_Form f = new Determiner_Processus_Arriere_Plan_Form())
        {
            f.Tools = this.Tools;
            if (f.ShowDialog() == DialogResult.OK)
            {
                this.UseCustomVBCode = f.CodeEditor_Used;
                this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);
                this.Param1 = f.Param1;
                this.Param2 = f.Param2;
                return true;
            }

            return false;
        }
    }

    public override bool Modify()
    {
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
        Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Processus_Arriere_Plan", Assembly.GetExecutingAssembly());
        using (Determiner_Processus_Arriere_Plan_Form f = new Determiner_Processus_Arriere_Plan_Form())
        {
            f.Tools = this.Tools;
            f.Param1 = this.Param1;
            f.Param2 = this.Param2;
            f.CodeEditor_Shown = this.UseCustomVBCode;
            f.CodeEditor_Used = this.UseCustomVBCode;
            // Turns the stored statement back into VB text for the editor; with no stored code the
            // editor gets an empty string.
            var sw = new StringWriter();
            if (this.CustomVBCode is not null)
            {
                var cdp = CodeDomProvider.CreateProvider("VB");
                cdp.GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, sw, new CodeGeneratorOptions());
            }

            sw.Close();
            f.CodeEditor_Text = sw.ToString();
            if (f.ShowDialog() == DialogResult.OK)
            {
                this.UseCustomVBCode = f.CodeEditor_Used;
                this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text);
                this.Param1 = f.Param1;
                this.Param2 = f.Param2;
                return true;
            }

            return false;
        }
    }

    /// <summary>
    /// Custom code takes precedence whenever it is in use. Otherwise a statement is built only in a
    /// function context, and null is returned in any other context.
    /// </summary>
    public override CodeObject GetVBCode(bool fromFunction)
    {
        if (this.UseCustomVBCode)
        {
            return this.CustomVBCode;
        }
        else if (fromFunction) 
        {
            if (StringType.StrCmp(Param1, null, false) != 0)
            {
                // With Param1 "Me.Worker1" and Param2 "busy" this yields busy = Me.Worker1.IsBusy;
                // with Param1 "Worker1" it yields busy = Variables.Worker1.IsBusy.
                if (Param1.StartsWith("Me."))
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodePropertyReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3)), "IsBusy"));
                else
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodePropertyReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1), "IsBusy"));
            }
            else
            {
                return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodePropertyReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1), "IsBusy"));
            }
        }
        return null;
    }

    /// <summary>
    /// Only compilation error BC30456 gets explanation texts, with Param1 inserted into the first.
    /// Every path returns false, because default for bool is false.
    /// </summary>
    public override bool ResolveError(Erreur errorToResole, EventArgs e)
    {
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
        Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Processus_Arriere_Plan", Assembly.GetExecutingAssembly());
        if (errorToResole.Type == Erreur.ErrorType.Compilation)
        {
            if (StringType.StrCmp(errorToResole.ErrorNumber, "BC30456", false) == 0)
            {
                errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                return false;
            }
            else
            {
                return false;
            }
        }

        return default;
    }

    /// <summary>
    /// Sets the toolbox metadata. The action is offered inside functions but not classes, and the
    /// voice recognition lists get two words and one expression from the resources.
    /// </summary>
    public Determiner_Processus_Arriere_Plan() : base()
    {
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
        Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Processus_Arriere_Plan", Assembly.GetExecutingAssembly());
        this.DisplayName = Variables.RM.GetString("DisplayName");
        this.Description = Variables.RM.GetString("Description");
        this.Category = Variables.RM.GetString("Category");
        this.ToolBoxImage = My.Resources.Resources.determiner_backgroundworker_execution;
        this.CompatibleClass = false;
        this.CompatibleFonctions = true;
        this.FileHelp = Variables.RM.GetString("Help_File");
        this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
        this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
    }
}
