/*
 * Defines a workflow action that generates a VB call to CreateSubKey on a registry hive, where
 * Param1 is the key path and Param2 is the hive member name. Main and Modify both show the same
 * dialog, and on OK they copy its values back into the action. Modify first fills the dialog with
 * the current values and any custom code, written back out as VB text. GetVBCode then returns
 * either the custom snippet or the generated call. ResolveError can clear an undeclared-variable
 * compile error by adding that variable to the project. The constructor, Main, Modify and
 * ResolveError each reset the UI culture and the shared Variables.RM first, so resource lookups
 * use the current plugin culture.
 */
using System;
using System.Linq;
using System.Text;
using CyvoLio.SZVB.Projet;
using System.Globalization;
using System.Resources;
using CyvoLio.GeneralPlugin.My.Resources;
using System.Windows.Controls;
using System.CodeDom;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(CyvoLio.GeneralPlugin.Creer_Cle_Registrer_Designer))]
    public class Creer_Cle_Registrer : CyvoLio.Plugins4.Action
    {
        public Creer_Cle_Registrer()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // The resource set is named after this class, and the culture set just above picks
            // which localized strings GetString returns.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Creer_Cle_Registrer", typeof(CyvoLio.GeneralPlugin.Creer_Cle_Registrer).Assembly);
            {

                this.DisplayName = Variables.RM.GetString("DisplayName");

                this.Description = Variables.RM.GetString("Description");

                this.Category = Variables.RM.GetString("Category");

                this.ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.creer_cle_registre;

                this.CompatibleClass = false;

                this.CompatibleFonctions = true;

                this.FileHelp = Variables.RM.GetString("Help_File");

                this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));

                this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            }
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Creer_Cle_Registrer", typeof(CyvoLio.GeneralPlugin.Creer_Cle_Registrer).Assembly);
            // The form is disposed when the dialog closes; on Cancel the action's properties stay
            // as they were and false is returned.
            using (CyvoLio.GeneralPlugin.Creer_Cle_Registrer_Form Form = new CyvoLio.GeneralPlugin.Creer_Cle_Registrer_Form())
            {
                Form.Tools = Tools;

                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = Form.CodeEditor_Used;
                    // The editor text is always stored as a snippet, even when the editor was not
                    // used, so a later Modify can show it again; it is only emitted while
                    // UseCustomVBCode is true.
                    CustomVBCode = new System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);
                    Param1 = Form.Param1;
                    Param2 = Form.Param2;
                    return true;
                }
                else return false;
            }
        }

        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Creer_Cle_Registrer", typeof(CyvoLio.GeneralPlugin.Creer_Cle_Registrer).Assembly);
            using (CyvoLio.GeneralPlugin.Creer_Cle_Registrer_Form Form = new CyvoLio.GeneralPlugin.Creer_Cle_Registrer_Form())
            {
                Form.Tools = Tools;
                Form.Param1 = Param1;
                Form.Param2 = Param2;
                Form.CodeEditor_Shown = UseCustomVBCode;
                Form.CodeEditor_Used = UseCustomVBCode;
                // The stored snippet is turned back into text with the VB CodeDom provider so the
                // editor can show it; a snippet statement is written as its literal text.
                System.IO.StringWriter SW = new System.IO.StringWriter();
                if (CustomVBCode != null)
                {
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, SW, (new System.CodeDom.Compiler.CodeGeneratorOptions()));
                }
                // When CustomVBCode is null nothing was written, so the editor receives an empty
                // string.
                SW.Close();
                Form.CodeEditor_Text = SW.ToString();
                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = Form.CodeEditor_Used;
                    CustomVBCode = new System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);
                    Param1 = Form.Param1;
                    Param2 = Form.Param2;
                    return true;
                }
                else return false;
            }
        }

        public override System.CodeDom.CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code takes priority over generated code, whatever the value of fromFunction.
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            // Code is generated only in function context; otherwise null is returned and nothing
            // is emitted.
            if (fromFunction)
            {
                // Class projects reach the registry through the _computer field rather than
                // My.Computer, so the receiver text depends on the project type; Param2 is joined
                // in as the hive member name.
                if (Tools.GetCurrentProjectType() == CyvoLio.SZVB.Projet.Projet.Types.Class)
                {
                    // The dotted receiver is passed as a type reference so its text is emitted
                    // verbatim; for example, Param2 "CurrentUser" yields
                    // _computer.Registry.CurrentUser.CreateSubKey(...) with the transformed Param1
                    // as the argument.
                    return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("_computer.Registry." + Param2), "CreateSubKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param1, true, true)));
                }
                else
                {
                    return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("My.Computer.Registry." + Param2), "CreateSubKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param1, true, true)));
                }
            }
            else return null;
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Creer_Cle_Registrer", typeof(CyvoLio.GeneralPlugin.Creer_Cle_Registrer).Assembly);

            // Only compilation error BC30451 is handled; every other error returns false.
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30451")
                {
                    {
                        string UndeclaredVarName;
                        // The variable name is the second segment when the compiler message is
                        // split on single quotes, i.e. the text inside the first quoted pair.
                        UndeclaredVarName = errorToResole.ErrorText.Split('\'')[1];
                        errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), UndeclaredVarName);
                        bool alreadyExist = false;
                        bool createdVariable = false;
                        // A variable is created only if Param1 references it through the
                        // %(VARIABLE=name)% marker; for example, %(VARIABLE=Path)% together with
                        // an error naming Path qualifies.
                        if (Param1.Contains("%(VARIABLE=" + UndeclaredVarName + ")%"))
                        {
                            // The whole list is scanned, so any existing variable with the same
                            // name prevents a duplicate from being added.
                            foreach (Variable item in this.Tools.GetCurrentProjectVariableList())
                            {
                                if (item.Name == UndeclaredVarName)
                                {
                                    alreadyExist = true;
                                }
                            }
                            if (!alreadyExist)
                            {
                                this.Tools.GetCurrentProjectVariableList().Add(new Variable(UndeclaredVarName, false));
                                createdVariable = true;
                            }
                        }
                        // True is returned only when a variable was actually added; a missing
                        // marker or an existing variable leaves the error unresolved.
                        if (createdVariable)
                        {
                            errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), UndeclaredVarName);
                            return true;
                        }
                        else return false;
                    }
                }
            }
            return false;
        }
    }
}
