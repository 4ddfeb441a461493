/*
 * Builds a plugin action that reads a property from one variable, cast to a chosen type, and
 * assigns it to another variable, emitting VB CodeDOM. The constructor fills toolbox metadata from
 * localized resources. Main edits a new action and Modify loads the stored parameters and custom
 * code into the same form first; both copy values back only on OK. GetVBCode turns the four
 * parameters, or the custom snippet, into a statement, and ResolveError explains two VB compile
 * errors, declaring a missing variable for BC30451. Each entry point resets the UI culture and the
 * shared static ResourceManager in Variables before reading strings.
 */
using Microsoft.VisualBasic;
using System;
using System.CodeDom;
using CyvoLio.SZVB.Projet;
namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Obtenir_Propriete_Variable_Designer))]
    public class Obtenir_Propriete_Variable : CyvoLio.Plugins4.Action
    {
        public Obtenir_Propriete_Variable()
        {
            // The culture is set before the resource manager is built so the GetString calls below
            // return text in the application's current culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable", typeof(CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriete_valeur;
            // Matches GetVBCode, which yields a statement only when called from a function and
            // otherwise returns null.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;
            // Two resource phrases are added, so voice recognition can pick this action by either
            // one.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }


        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable", typeof(CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable).Assembly);

            using (Obtenir_Propriete_Variable_Form Form = new Obtenir_Propriete_Variable_Form { Tools = Tools })
            {
                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // CustomVBCode is replaced with the editor text even when the editor is
                    // unused; GetVBCode ignores it unless UseCustomVBCode is true.
                    this.UseCustomVBCode = Form.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);

                    // Per GetVBCode, Param1 is the source variable, Param2 the type it is cast to,
                    // Param3 the property and Param4 the variable receiving the value.
                    this.Param1 = Form.Param1;
                    this.Param2 = Form.Param2;
                    this.Param3 = Form.Param3;
                    this.Param4 = Form.Param4;

                    return true;
                }
                else
                    return false;
            }
        }

        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable", typeof(CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable).Assembly);

            using (Obtenir_Propriete_Variable_Form Form = new Obtenir_Propriete_Variable_Form { Tools = Tools })
            {
                Form.Param1 = this.Param1;
                Form.Param2 = this.Param2;
                Form.Param3 = this.Param3;
                Form.Param4 = this.Param4;
                Form.CodeEditor_Shown = UseCustomVBCode;
                Form.CodeEditor_Used = UseCustomVBCode;
                // The stored statement is turned back into VB text so the editor shows the earlier
                // custom code; with no stored code the editor gets an empty string.
                System.IO.StringWriter Writer = new System.IO.StringWriter();
                if (CustomVBCode != null)
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((System.CodeDom.CodeStatement)CustomVBCode, Writer, new System.CodeDom.Compiler.CodeGeneratorOptions());
                Writer.Close();
                Form.CodeEditor_Text = Writer.ToString();

                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = Form.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);

                    this.Param1 = Form.Param1;
                    this.Param2 = Form.Param2;
                    this.Param3 = Form.Param3;
                    this.Param4 = Form.Param4;

                    return true;
                }
                // On cancel the action's parameters and custom code stay as they were.
                return false;
            }
        }


        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code takes precedence over the generated assignment.
            if (this.UseCustomVBCode == true)
                return this.CustomVBCode;
            else if(fromFunction == true)
            {
                CodeVariableReferenceExpression sprite = new CodeVariableReferenceExpression(this.Param1);
                CodeVariableReferenceExpression valeur = new CodeVariableReferenceExpression(this.Param4);
                CodeVariableReferenceExpression left = valeur;
                CodeCastExpression cce = new CodeCastExpression(new CodeTypeReference(this.Param2), sprite);
                // Only the text before the first '(' of Param3, trimmed of spaces, is used as the
                // property name; with Param1 "obj", Param2 "MyType", Param3 "Width (Integer)" and
                // Param4 "res" this yields roughly res = CType(obj, MyType).Width.
                return new CodeAssignStatement(left, new CodePropertyReferenceExpression(cce, this.Param3.Split('(')[0].Trim(' ')));
            }
            else
                return null;
        }


        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable", typeof(CyvoLio.GeneralPlugin.Obtenir_Propriete_Variable).Assembly);

            // Only compilation errors are handled; any other error type returns false and leaves
            // the error text untouched.
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30451")
                {
                    // The variable name is the text between the first two single quotes, so
                    // "'total' is not declared" gives "total"; the text must contain at least one
                    // quote.
                    string Variable_name = errorToResole.ErrorText.Split('\'')[1];
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Variable_name);


                    bool Already_Exist = false;
                    bool Added = false;
                    // The whole project list is scanned with an exact, case-sensitive name match,
                    // so an existing variable is never added twice.
                    foreach (Variable v in Tools.GetCurrentProjectVariableList())
                    {
                        if (v.Name == Variable_name)
                            Already_Exist = true;
                    }
                    if (Already_Exist == false)
                    {
                        // The new variable is declared with only its name; the remaining arguments
                        // are false or null.
                        Tools.GetCurrentProjectVariableList().Add(new Variable(Variable_name, false, null, null, false));
                        Added = true;
                    }
                    if (Added == true)
                    {
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Variable_name);
                        // Returning true reports that the error was resolved by declaring the
                        // variable.
                        return true;
                    }
                    else
                    {
                        // When the variable already existed nothing was added, so the explanation
                        // falls back to the BC30311 solution text and false is returned.
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                        return false;
                    }
                }
                else if (errorToResole.ErrorNumber == "BC30311")
                {
                    // BC30311 is explained with Param1, the source variable name, and no automatic
                    // fix is attempted, so false is returned.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                }
                else
                    return false;
            }
            else
                return false;
        }
    }
}
