/*
 * Defines a workflow action that adds a control to a page of a TabControl and emits the matching
 * Visual Basic statement. Main and Modify open Ajouter_Controle_Onglet_Panel_Form. They pass in
 * Tools, the five Param values and the custom-code state, and read them back only when the dialog
 * closes with OK. GetVBCode turns those values into a CodeDom call, or returns the user's own
 * snippet when the custom code editor is in use. Each entry point first resets the UI culture and
 * the shared Variables.RM resource manager, because other designers reassign that static field to
 * their own resource set.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Text;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel_Designer))]
    public class Ajouter_Controle_Onglet_Panel : CyvoLio.Plugins4.Action
    {
        /// <summary>
        /// The toolbox name, help file and speech-recognition phrases are read from the resource
        /// set loaded into Variables.RM just before. The culture is set first so the matching
        /// localized strings are picked.
        /// </summary>
        public Ajouter_Controle_Onglet_Panel() : base()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel", typeof(Ajouter_Controle_Onglet_Panel).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.ajouter_onglet_tabcontrol;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }

        /// <summary>
        /// Builds a new action: the form starts empty apart from Tools. On OK the editor text is
        /// stored as a CodeSnippetStatement even when the editor is unused, so Modify can show it
        /// again later. Cancel returns false and leaves every property as it was.
        /// </summary>
        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel", typeof(Ajouter_Controle_Onglet_Panel).Assembly);
            using (var Ajouter_Controle_Onglet_Panel_Form = new Ajouter_Controle_Onglet_Panel_Form())
            {
                Ajouter_Controle_Onglet_Panel_Form.Tools = this.Tools;
                if (Ajouter_Controle_Onglet_Panel_Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Text);
                    this.Param1 = Ajouter_Controle_Onglet_Panel_Form.Param1;
                    this.Param2 = Ajouter_Controle_Onglet_Panel_Form.Param2;
                    this.Param3 = Ajouter_Controle_Onglet_Panel_Form.Param3;
                    this.Param4 = Ajouter_Controle_Onglet_Panel_Form.Param4;
                    this.Param5 = Ajouter_Controle_Onglet_Panel_Form.Param5;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Round-trips the current settings through the same form. The stored snippet is
        /// regenerated as VB text into a StringWriter to seed the editor, and the editor gets an
        /// empty string when no snippet has been stored yet.
        /// </summary>
        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel", typeof(Ajouter_Controle_Onglet_Panel).Assembly);
            using (var Ajouter_Controle_Onglet_Panel_Form = new Ajouter_Controle_Onglet_Panel_Form())
            {
                Ajouter_Controle_Onglet_Panel_Form.Tools = this.Tools;
                Ajouter_Controle_Onglet_Panel_Form.Param1 = this.Param1;
                Ajouter_Controle_Onglet_Panel_Form.Param2 = this.Param2;
                Ajouter_Controle_Onglet_Panel_Form.Param3 = this.Param3;
                Ajouter_Controle_Onglet_Panel_Form.Param4 = this.Param4;
                Ajouter_Controle_Onglet_Panel_Form.Param5 = this.Param5;
                // The editor is shown and marked used only when custom code was chosen before, so
                // the dialog reopens in the mode it was saved in.
                Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Shown = this.UseCustomVBCode;
                Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Used = this.UseCustomVBCode;
                var sw = new System.IO.StringWriter();
                if (this.CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, sw, new CodeGeneratorOptions());
                }
                sw.Close();
                Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Text = sw.ToString();
                if (Ajouter_Controle_Onglet_Panel_Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(Ajouter_Controle_Onglet_Panel_Form.CodeEditor_Text);
                    this.Param1 = Ajouter_Controle_Onglet_Panel_Form.Param1;
                    this.Param2 = Ajouter_Controle_Onglet_Panel_Form.Param2;
                    this.Param3 = Ajouter_Controle_Onglet_Panel_Form.Param3;
                    this.Param4 = Ajouter_Controle_Onglet_Panel_Form.Param4;
                    this.Param5 = Ajouter_Controle_Onglet_Panel_Form.Param5;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Custom code wins over the parameters. Otherwise the target is built as one member-name
        /// string, so the tab page index and the .Controls suffix pass through as raw text, and
        /// Param3 is the verbatim argument of Add. Example: Param1 "Me.TabControl1" and Param3
        /// "Panel1" give Me.TabControl1.TabPages(k).Controls.Add(Panel1), where k is what
        /// TransformKeyVariables returns for Param5. Param1 "Form2.TabControl1" gives
        /// Variables.Form2.TabControl1.TabPages(k).Controls.Add(Panel1).
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            if (this.UseCustomVBCode)
            {
                return this.CustomVBCode;
            }
            if (FromFunction)
            {
                if ((this.Param1 ?? "") != "")
                {
                    // A Me. prefix is stripped by Substring(3) and put back by
                    // CodeThisReferenceExpression. Any other name is prefixed with Variables.
                    if (this.Param1.StartsWith("Me."))
                    {
                        return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), this.Param1.Substring(3) + ".TabPages(" + this.Tools.TransformKeyVariables(this.Param5, true, true) + ").Controls"), "Add"), new CodeSnippetExpression(this.Param3));
                    }
                    else
                    {
                        return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + this.Param1 + ".TabPages(" + this.Tools.TransformKeyVariables(this.Param5, true, true) + ").Controls"), "Add"), new CodeSnippetExpression(this.Param3));
                    }
                }
                else
                {
                    return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + this.Param1 + ".TabPages(" + this.Tools.TransformKeyVariables(this.Param5, true, true) + ").Controls"), "Add"), new CodeSnippetExpression(this.Param3));
                }
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Only compilation error BC30456 gets text: the explanation is formatted with Param1, the
        /// chosen control, and the solution text is used as is. The method returns false in every
        /// branch, whether or not it added text.
        /// </summary>
        public override bool ResolveError(SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel", typeof(Ajouter_Controle_Onglet_Panel).Assembly);

            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if ((errorToResole.ErrorNumber ?? "") == "BC30456")
                {
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, CyvoLio.GeneralPlugin.Variables.RM.GetString("Error_Explain_BC30456"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, CyvoLio.GeneralPlugin.Variables.RM.GetString("Error_Solution_Explain_BC30456"));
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
