/*
 * Builds the VB statement that removes one child control, by key, from a FlowLayoutPanel in the
 * generated program. The constructor fills the display metadata from localized resources. Main and
 * Modify open the form and, on OK, copy back the panel name (Param1), the key text (Param2) and
 * the custom-code editor state. GetVBCode turns those values into a CodeDom call to
 * Controls.RemoveByKey, or returns the custom code. Each entry point first resets the UI culture
 * and the shared Variables.RM, which the form and the designer also read.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Attaches the WPF activity designer below, which shows the chosen panel in a combo box on the
    /// design surface.
    /// </summary>
    [Designer(typeof(Supprimer_Controle_FlowLayoutPanel_Designer))]

    public class Supprimer_Controle_FlowLayoutPanel : CyvoLio.Plugins4.Action
    {
        [SuppressMessage("Globalization", "CA1303")]
        public Supprimer_Controle_FlowLayoutPanel()
        {

            // Set before any GetString call, because ResourceManager.GetString with no culture
            // argument looks strings up for the current UI culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // The base name must match this class's embedded resource; the manager goes into
            // Variables.RM, which the form reads again when it loads.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel", typeof(Supprimer_Controle_FlowLayoutPanel).Assembly);


            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");

            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.supprimer_controle_flowlayoutpanel;

            // Marks the action as usable in functions but not at class level; GetVBCode agrees by
            // returning null when fromFunction is false.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;

            this.FileHelp = Variables.RM.GetString("Help_File");

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));

            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));

        }
        /// <summary>
        /// First creation of the action: the form opens with no parameters set, and on OK its
        /// values are copied back; Cancel returns false and leaves the action unchanged.
        /// </summary>
        public override bool Main()
        {

            // Affecte la culture spécifique
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // -----------------------------

            // Affecte la culture spécifique au form
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel", typeof(Supprimer_Controle_FlowLayoutPanel).Assembly);
            // -------------------

            using (CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel_Form frm = new CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel_Form())
            {
                // Envoi les outils aux formulaires
                frm.Tools = this.Tools;
                // -------------------


                if (frm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = frm.CodeEditor_Used;
                    // The editor text is stored as a snippet even when custom code is off, so that
                    // Modify can show it again later.
                    this.CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    this.Param1 = frm.Param1;
                    this.Param2 = frm.Param2;
                    return true;
                }
                else
                {
                    return false;
                }
            }


        }
        /// <summary>
        /// Same dialog as Main, but preloaded with the stored values so the user edits the action
        /// rather than starting over.
        /// </summary>
        public override bool Modify()
        {
            // Affecte la culture spécifique
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // -----------------------------

            // Affecte la culture spécifique au form
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel", typeof(Supprimer_Controle_FlowLayoutPanel).Assembly);
            // -------------------

            using (CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel_Form frm = new CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel_Form())
            {
                // Envoi les outils aux formulaires
                frm.Tools = this.Tools;
                // -------------------

                frm.Param1 = this.Param1;
                frm.Param2 = this.Param2;

                frm.CodeEditor_Shown = this.UseCustomVBCode;
                frm.CodeEditor_Used = this.UseCustomVBCode;

                // Turns the stored statement back into VB source for the editor; with no stored
                // code the writer stays empty and the editor gets an empty string.
                System.IO.StringWriter stringWriter = new System.IO.StringWriter();
                if (CustomVBCode != null)
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, stringWriter, new System.CodeDom.Compiler.CodeGeneratorOptions());

                stringWriter.Close();

                frm.CodeEditor_Text = stringWriter.ToString();

                if (frm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = frm.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    this.Param1 = frm.Param1;
                    this.Param2 = frm.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
        /// <summary>
        /// Custom code takes priority; otherwise a call is built only in a function context with a
        /// panel chosen. For Param1 "Me.FlowLayoutPanel1" the prefix is cut and the call becomes
        /// this.FlowLayoutPanel1.Controls.RemoveByKey(key), a field reference; for "Panel1" it
        /// targets a type reference named Variables.Panel1.Controls. Param2 passes through
        /// Tools.TransformKeyVariables and is inserted as raw snippet text, not as a quoted
        /// literal.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {

            if (this.UseCustomVBCode)
                return this.CustomVBCode;
            else
            {
                if (fromFunction)
                {
                    if (!string.IsNullOrEmpty(Param1))
                    {

                        if (Param1.StartsWith("Me."))
                            return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3) + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
                        else
                            return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1 + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));

                    }
                    else
                        // Aucun panneau choisi : rien à générer
                        return null;

                }
                else
                    return null;
            }
        }
        /// <summary>
        /// Only compilation error BC30456, where a name is not a member of its type, gets an
        /// explanation naming the panel in Param1; every path returns false.
        /// </summary>
        [SuppressMessage("Globalization", "CA1303")]
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            // Affecte la culture spécifique
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // -----------------------------

            // Affecte la culture spécifique au form
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_FlowLayoutPanel", typeof(Supprimer_Controle_FlowLayoutPanel).Assembly);
            // -------------------


            if ((errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation))
            {
                if ((errorToResole.ErrorNumber) == (("BC30456")))
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), new object[] { Param1 });
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"), new object[0]);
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
