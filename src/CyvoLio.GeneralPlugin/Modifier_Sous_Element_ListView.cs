/*
 * Defines a workflow action that sets the text of one sub-item of a ListView. The constructor
 * fills the toolbox metadata. Main and Modify show Modifier_Sous_Element_ListView_Form, and on OK
 * they copy its three parameters and code-editor state back into the action. GetVBCode later turns
 * those parameters, or the edited code, into VB source. Each entry point first sets the UI culture
 * and rebuilds the shared static Variables.RM, which forms in this plugin also read.
 */
namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic.CompilerServices;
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

    [Designer(typeof(Modifier_Sous_Element_ListView_Designer))]
    public class Modifier_Sous_Element_ListView : CyvoLio.Plugins4.Action
    {
        public Modifier_Sous_Element_ListView()
        {
            // The culture is set before the lookups below so that GetString returns text for
            // Other.CurrentCulture.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Sous_Element_ListView", typeof(Modifier_Sous_Element_ListView).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.modifier_item_listview;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Sous_Element_ListView", typeof(Modifier_Sous_Element_ListView).Assembly);
            Modifier_Sous_Element_ListView_Form form = new Modifier_Sous_Element_ListView_Form();
            try
            {
                form.Tools = base.Tools;
                // On any result other than OK nothing is copied, the previous parameters stay, and
                // false is returned.
                if (form.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    // The editor text is stored as a snippet even when the editor was not used, so
                    // Modify can show it again.
                    this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    return true;
                }
            }
            finally
            {
                form.Dispose();
            }
            return false;
        }

        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Sous_Element_ListView", typeof(Modifier_Sous_Element_ListView).Assembly);
            Modifier_Sous_Element_ListView_Form form = new Modifier_Sous_Element_ListView_Form();
            try
            {
                form.Tools = base.Tools;
                form.Param1 = this.Param1;
                form.Param2 = this.Param2;
                form.Param3 = this.Param3;
                // Visibility and use of the editor both follow the stored flag, so an action saved
                // with custom code reopens with its editor showing.
                form.CodeEditor_Shown = this.UseCustomVBCode;
                form.CodeEditor_Used = this.UseCustomVBCode;
                StringWriter writer = new StringWriter();
                // With no stored code the writer stays empty and the editor opens blank; otherwise
                // the VB provider writes the snippet's text back out.
                if (this.CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement) this.CustomVBCode, writer, new CodeGeneratorOptions());
                }
                writer.Close();
                form.CodeEditor_Text = writer.ToString();
                if (form.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    return true;
                }
            }
            finally
            {
                form.Dispose();
            }
            return false;
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code takes precedence over the parameters whenever the editor was used.
            if (this.UseCustomVBCode)
            {
                return this.CustomVBCode;
            }
            if (fromFunction)
            {
                // Param1 holds a variable name, Param3 the sub-item index and Param2 the new text.
                // With Param1 "Item1" and Param3 "2" the statement reads Item1.SubItems(…).Text =
                // …, with each part passed through TransformKeyVariables first: both flags true
                // for the text, both false for the index.
                return new CodeSnippetExpression(this.Param1 + ".SubItems(" + this.Tools.TransformKeyVariables(this.Param3, false, false) + ").Text = " + this.Tools.TransformKeyVariables(this.Param2, true, true));
            }
            // Outside a function no code is generated.
            return null;
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Modifier_Sous_Element_ListView", typeof(Modifier_Sous_Element_ListView).Assembly);
            // Only compilation error BC30456 gets an explanation, formatted with Param1. Every
            // branch returns false, so the method only fills in text.
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if (Operators.CompareString(errorToResole.ErrorNumber, "BC30456", false) == 0)
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), new object[] { this.Param1 });
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"), new object[0]);
                    return false;
                }
                return false;
            }
            return false;
        }
    }
}
