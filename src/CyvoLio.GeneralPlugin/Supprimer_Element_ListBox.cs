/*
 * Defines the action that removes an item from a list box, with Param1 naming the list box and
 * Param2 the index. Main opens the settings form for a new action. Modify reopens it with the
 * stored values and with the custom code turned back into text. Both copy the results only when
 * the dialog returns OK. GetVBCode turns those values, or the custom code when enabled, into a
 * Visual Basic expression. ResolveError adds explanation text to one compiler error.
 */
namespace CyvoLio.GeneralPlugin {
    using System;
    using System.CodeDom;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Globalization;
    using System.IO;
    using System.Resources;
    using System.Threading;
    using System.Windows.Forms;

    [Designer(typeof(Supprimer_Element_ListBox_Designer))]
    public class Supprimer_Element_ListBox : CyvoLio.Plugins4.Action {

        public Supprimer_Element_ListBox() : base() {
            // The culture is set before the ResourceManager is created and read, so lookups use
            // CyvoLio.Plugins4.Other.CurrentCulture; the same two lines open Main, Modify and
            // ResolveError so that Variables.RM points at this action's resources whenever they
            // run.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListBox", typeof(Supprimer_Element_ListBox).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.supprimer_item_listbox;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true; // compatible fonctions 

            this.FileHelp = Variables.RM.GetString("Help_File");

            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));

            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        public override bool Main() {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListBox", typeof(Supprimer_Element_ListBox).Assembly);

            using (Supprimer_Element_ListBox_Form tForm = new Supprimer_Element_ListBox_Form()) {
                tForm.Tools = Tools;
                if (tForm.ShowDialog() == DialogResult.OK) {
                    UseCustomVBCode = tForm.CodeEditor_Used;
                    // CustomVBCode is rebuilt from the editor text even when the editor is not
                    // used; GetVBCode returns it only while UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(tForm.CodeEditor_Text);

                    Param1 = tForm.Param1;
                    Param2 = tForm.Param2;
                    Param3 = tForm.Param3;

                    return true;
                }
                else {
                    return false;
                }
            }
        }

        public override bool Modify() {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListBox", typeof(Supprimer_Element_ListBox).Assembly);

            using (Supprimer_Element_ListBox_Form tForm = new Supprimer_Element_ListBox_Form()) {
                tForm.Tools = Tools;
                tForm.Param1 = Param1;
                tForm.Param2 = Param2;
                tForm.Param3 = Param3;

                // code editeur
                tForm.CodeEditor_Shown = UseCustomVBCode;
                tForm.CodeEditor_Used = UseCustomVBCode;
                // Stored custom code is written back to text with the VB provider; with no custom
                // code the editor receives an empty string.
                StringWriter tw = new StringWriter();
                if (CustomVBCode != null) {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, tw, new CodeGeneratorOptions());
                }
                tw.Close();
                tForm.CodeEditor_Text = tw.ToString();

                if (tForm.ShowDialog() == DialogResult.OK) {
                    UseCustomVBCode = tForm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(tForm.CodeEditor_Text);

                    Param1 = tForm.Param1;
                    Param2 = tForm.Param2;
                    Param3 = tForm.Param3;

                    return true;
                }
                else {
                    return false;
                }
            }
        }

        /// <summary>
        /// Enabled custom code is returned whatever fromFunction is; otherwise code is built only
        /// for use inside a function, matching CompatibleFonctions, and null is returned elsewhere.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction) {
            if (UseCustomVBCode) {
                return CustomVBCode;
            }
            else if (fromFunction) {
                // Example: Param1 "Me.ListBox1" with Param2 "0" gives
                // Me.ListBox1.Items.RemoveAt(...) around the index text passed through
                // Tools.TransformKeyVariables, while Param1 "ListBox1" gives
                // Variables.ListBox1.Items.RemoveAt(...).
                if (Param1.StartsWith("Me.")) {
                    return new CodeSnippetExpression("Me." + Param1.Substring(3) + ".Items.RemoveAt(" + Tools.TransformKeyVariables(Param2, false, false) + ")");
                }
                else {
                    return new CodeSnippetExpression("Variables." + Param1 + ".Items.RemoveAt(" + Tools.TransformKeyVariables(Param2, false, false) + ")");
                }
            }
            else {
                return null;
            }
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e) {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListBox", typeof(Supprimer_Element_ListBox).Assembly);

            bool tBoolean = false;
            // Only compilation errors numbered BC30456 get explanation and solution text, with
            // Param1 inserted into the explanation's format string; every path returns false.
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation) {
                if (errorToResole.ErrorNumber == "BC30456") {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    return false;
                }
                return false;
            }

            return tBoolean;
        }
    }
}
