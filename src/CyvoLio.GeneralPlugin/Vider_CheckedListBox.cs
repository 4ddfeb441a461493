/*
 * Defines a workflow action that makes generated Visual Basic code clear all items of a chosen
 * checked list box. Main and Modify show Vider_CheckedListBox_Form to fill Param1 (the control
 * name) and optional hand-written code; Modify first loads the current values into the form.
 * GetVBCode later turns those values into a CodeDom call, and ResolveError explains one compile
 * error using Param1. Each entry point sets the UI culture and refreshes the shared Variables.RM
 * first, because the form and the designer read their strings from that shared manager.
 */
using System;
using System.Text;
using System.Resources;
using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;
using System.Windows;
using System.Windows.Forms;
using System.CodeDom;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.SZVB.Projet;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Vider_CheckedListBox_Designer))]
    public class Vider_CheckedListBox : CyvoLio.Plugins4.Action
    {

        public Vider_CheckedListBox()
        {


            // The culture is set before the ResourceManager lookups so that DisplayName,
            // Description and the other strings come back in the plugin's current language.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            // Resources are looked up by this type's full name in its own assembly, and the shared
            // Variables.RM is overwritten so that later readers get this action's strings.
            Variables.RM = new ResourceManager(GetType().FullName, GetType().Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");

            this.ToolBoxImage = My.Resources.Resources.supprimer_item_checkedlistbox;

            this.CompatibleClass = false;
            this.CompatibleFonctions = true;

            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager(GetType().FullName, GetType().Assembly);

            // The form reads Variables.RM in its Load handler, so RM must be assigned above before
            // ShowDialog.
            using (var f = new Vider_CheckedListBox_Form())
            {
                f.Tools = this.Tools;
                if (f.ShowDialog() == DialogResult.OK)
                {
                    // The editor text is stored even when CodeEditor_Used is false; GetVBCode
                    // returns it only when UseCustomVBCode is set.
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text);

                    this.Param1 = f.Param1;
                    return true;
                }
                else
                {
                    // Cancel leaves Param1 and the custom code unchanged and reports false.
                    return false;
                }
            }


        }


        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager(GetType().FullName, GetType().Assembly);

            using (var f = new Vider_CheckedListBox_Form())
            {
                f.Tools = this.Tools;
                f.Param1 = this.Param1;
                f.CodeEditor_Shown = this.UseCustomVBCode;
                f.CodeEditor_Used = this.UseCustomVBCode;
                // Stored custom code is rendered back to VB text through the VB CodeDom provider
                // so the editor can show it; with no stored code the editor gets an empty string.
                StringWriter b1 = new System.IO.StringWriter();
                if (this.CustomVBCode != null)
                {
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((System.CodeDom.CodeStatement)this.CustomVBCode, b1, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }

                b1.Close();
                // StringWriter keeps its text after Close, so ToString still returns what was
                // written.
                f.CodeEditor_Text = b1.ToString();
                if (f.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text);

                    this.Param1 = f.Param1;
                    return true;
                }
                else
                {
                    return false;
                }
            }

        }

        public override System.CodeDom.CodeObject GetVBCode(bool fromFunction)
        {
            // Hand-edited code takes priority over Param1 and is returned as stored, without
            // checking fromFunction.
            if (this.UseCustomVBCode == true)
            {
                return this.CustomVBCode;
            }
            else
            {
                // Outside a function context no code is produced, hence the null below.
                if (fromFunction == true)
                {
                    if (string.Compare(this.Param1, null) != 0)
                    {
                        // Example: Param1 "Me.CheckedListBox1" drops the three-character prefix
                        // and yields a this.CheckedListBox1.Items field reference with Clear
                        // invoked, while Param1 "List1" yields Variables.List1.Items with Clear
                        // through a type reference.
                        if ((this.Param1.StartsWith("Me.")))
                        {
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeFieldReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), this.Param1.Substring(3) + ".Items"), "Clear"));
                        }
                        else
                        {
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + this.Param1 + ".Items"), "Clear"));
                        }
                    }
                    else
                    {
                        return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + this.Param1 + ".Items"), "Clear"));
                    }
                }
                else
                {
                    return null;
                }
            }
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            // Starts as false, so non-compilation errors are reported as unresolved.
            bool ResolveError = default;
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager(GetType().FullName, GetType().Assembly);

            if (errorToResole.Type == Erreur.ErrorType.Compilation == true)
            {
                // A null error number is matched as an empty string and falls through to default.
                switch (errorToResole.ErrorNumber ?? "")
                {
                    case "BC30456":
                        {
                            // The explanation is formatted with Param1 so the message names the
                            // selected control; the method still returns false, leaving the error
                            // unresolved.
                            errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                            errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                            return false;
                        }

                    default:
                        {
                            return false;
                        }
                }
            }
            else
            {
                return ResolveError;
            }
        }
    }
}
