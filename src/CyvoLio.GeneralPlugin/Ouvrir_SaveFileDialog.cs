/*
 * Defines a workflow action that shows a project SaveFileDialog and can store its result as text
 * in a variable. Main and Modify open Ouvrir_SaveFileDialog_Form, copy the chosen dialog (Param1),
 * the target variable (Param2) and any hand-written VB snippet back onto the action, and return
 * whether the user confirmed. GetVBCode later turns those values into a CodeDom statement or
 * expression. ResolveError attaches localized explanations to compiler errors and may clear
 * Param2. Each entry point first resets the UI culture and the shared Variables.RM resource
 * manager.
 */
using System;
using System.Data;
using System.Activities;
using System.Activities.Presentation.Metadata;
using CyvoLio.Plugins4;
using System.CodeDom;
using CyvoLio.SZVB;
using Microsoft.VisualBasic;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Ouvrir_SaveFileDialog_Designer))]
    public class Ouvrir_SaveFileDialog : CyvoLio.Plugins4.Action 
    {

        /// <summary>
        /// Reads the display name, description, category, help file and voice-recognition phrases
        /// from the action's resource set, so the culture is set first to get the right localized
        /// strings.
        /// </summary>
        public Ouvrir_SaveFileDialog() : base()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is shared, so it is pointed at this action's resource set before any
            // GetString call; the other entry points below repeat the same two steps.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_SaveFileDialog", typeof(Ouvrir_SaveFileDialog).Assembly);
            DisplayName = Variables.RM.GetString("DisplayName");
            Description = Variables.RM.GetString("Description");
            Category = Variables.RM.GetString("Category");
            ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.SaveFileDialog;
            CompatibleClass = false;
            CompatibleFonctions = true;
            FileHelp = Variables.RM.GetString("Help_File");
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }

        /// <summary>
        /// On OK the form's values replace the action's settings and true is returned; on any other
        /// result nothing changes and false is returned.
        /// </summary>
        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_SaveFileDialog", typeof(Ouvrir_SaveFileDialog).Assembly);
            using (var Form_Instance = new Ouvrir_SaveFileDialog_Form())
            {
                Form_Instance.Tools = Tools;
                if (Form_Instance.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // The snippet is stored even when CodeEditor_Used is false, but GetVBCode only
                    // returns it when that flag is set.
                    UseCustomVBCode = Form_Instance.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(Form_Instance.CodeEditor_Text);
                    Param1 = Form_Instance.Param1;
                    Param2 = Form_Instance.Param2;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Preloads the form with the current settings; results are applied only on OK, as in Main.
        /// </summary>
        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_SaveFileDialog", typeof(Ouvrir_SaveFileDialog).Assembly);
            using (var Form_Instance = new Ouvrir_SaveFileDialog_Form())
            {
                Form_Instance.Tools = Tools;
                Form_Instance.Param1 = Param1;
                Form_Instance.Param2 = Param2;
                Form_Instance.CodeEditor_Shown = UseCustomVBCode;
                Form_Instance.CodeEditor_Used = UseCustomVBCode;
                // Turns the stored snippet back into VB source text so the editor shows what was
                // saved; with no snippet the editor gets an empty string.
                System.IO.StringWriter tw = new System.IO.StringWriter();
                if (!(CustomVBCode == null))
                {
                    System.CodeDom.Compiler.CodeDomProvider provider;
                    provider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
                    provider.GenerateCodeFromStatement((CodeStatement)CustomVBCode, tw, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                tw.Close();
                Form_Instance.CodeEditor_Text = tw.ToString();
                if (Form_Instance.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = Form_Instance.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(Form_Instance.CodeEditor_Text);
                    Param1 = Form_Instance.Param1;
                    Param2 = Form_Instance.Param2;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// With custom code on, the saved snippet is returned as-is; otherwise null is returned
        /// outside a function. Inside a function, an empty Param2 gives just the ShowDialog call,
        /// and a non-empty one assigns its text result to that variable.
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            if (FromFunction)
            {
                if (!string.IsNullOrEmpty(Param2))
                {
                    // Example: "Me.SaveFileDialog1" drops its three-character prefix and refers to
                    // field SaveFileDialog1 on the current instance, while "SaveFileDialog1" is
                    // referenced as "Variables.SaveFileDialog1".
                    if (Param1.StartsWith("Me."))
                    {
                        // The method name also carries the ToString call, so the value assigned is
                        // the dialog result as text.
                        return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodeMethodInvokeExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3)), "ShowDialog().ToString()"));
                    }
                    else
                    {
                        return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("Variables." + Param1), "ShowDialog().ToString()"));
                    }
                }
                else
                {
                    if (Param1.StartsWith("Me."))
                    {
                        return new CodeMethodInvokeExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3)), "ShowDialog().ToString()");
                    }
                    else
                    {
                        return new CodeMethodInvokeExpression(new CodeTypeReferenceExpression("Variables." + Param1), "ShowDialog().ToString()");
                    }
                }
            }
            else
            {
                return null;
            }
        }

        #region Resolve Error

        /// <summary>
        /// Only compilation errors are handled; every other error type returns false.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ouvrir_SaveFileDialog", typeof(Ouvrir_SaveFileDialog).Assembly);

            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30456")
                {
                    // The message is formatted with Param1, the dialog name.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    return false;
                }
                else if (errorToResole.ErrorNumber == "BC30311")
                {
                    // Param2 is cleared after the message is filled, so the next GetVBCode call
                    // emits the bare ShowDialog call with no assignment; this is the only branch
                    // that returns true.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param2);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    Param2 = "";
                    return true;
                }
                else
                {
                    return false;
                }
            }
            return false;
        }
        #endregion

    }
}
