/*
 * Plugin action that assigns a value to a property of the form itself, of a member reached through
 * Me, or of an object held in a project variable. Main and Modify run
 * Modifier_Propriete_Contrôle_Form and, on OK, take back its five params and its custom code.
 * GetVBCode turns the params into a VB assignment or returns the custom code, and ResolveError
 * adds explanations to two compiler errors. Each entry point first resets the thread UI culture
 * and the shared Variables.RM, since other actions point it at their own resources.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using CyvoLio.Plugins4;


namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Modifier_Propriete_Contrôle_Designer))]
    public class Modifier_Propriete_Contrôle : CyvoLio.Plugins4.Action
    {
        public Modifier_Propriete_Contrôle()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Contrôle", typeof(Modifier_Propriete_Contrôle).Assembly);

            DisplayName = Variables.RM.GetString("DisplayName");
            Description = Variables.RM.GetString("Description");
            Category = Variables.RM.GetString("Category");
            ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriété_controle;
            // CompatibleClass is false and CompatibleFonctions true; GetVBCode likewise builds
            // code only when fromFunction is true.
            CompatibleClass = false;
            CompatibleFonctions = true;
            FileHelp = Variables.RM.GetString("Help_File");
            TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }

        /// <summary>
        /// Unlike Modify, the form starts without params; only Tools is passed in.
        /// </summary>
        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Contrôle", typeof(Modifier_Propriete_Contrôle).Assembly);
            using (Modifier_Propriete_Contrôle_Form frm = new Modifier_Propriete_Contrôle_Form())
            {
                frm.Tools = this.Tools;
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = frm.CodeEditor_Used;
                    // The editor text is stored even when UseCustomVBCode is false, and Modify
                    // renders it back into the editor.
                    this.CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    this.Param1 = frm.Param1;
                    this.Param2 = frm.Param2;
                    this.Param3 = frm.Param3;
                    this.Param4 = frm.Param4;
                    this.Param5 = frm.Param5;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
 
        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Contrôle", typeof(Modifier_Propriete_Contrôle).Assembly);
            using (Modifier_Propriete_Contrôle_Form frm = new Modifier_Propriete_Contrôle_Form())
            {
                frm.Tools = this.Tools;
                frm.Param1 = this.Param1;
                frm.Param2 = this.Param2;
                frm.Param3 = this.Param3;
                frm.Param4 = this.Param4;
                frm.Param5 = this.Param5;
                frm.CodeEditor_Shown = this.UseCustomVBCode;
                frm.CodeEditor_Used = this.UseCustomVBCode;
                // CustomVBCode is rendered back to VB text for the editor; when it is null the
                // editor receives an empty string.
                StringWriter str = new StringWriter();
                if (CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, str, new CodeGeneratorOptions());
                }
                str.Close();
                frm.CodeEditor_Text = str.ToString();
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    this.UseCustomVBCode = frm.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    this.Param1 = frm.Param1;
                    this.Param2 = frm.Param2;
                    this.Param3 = frm.Param3;
                    this.Param4 = frm.Param4;
                    this.Param5 = frm.Param5;
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            else
            {
                if (fromFunction)
                {
                    // Param1 and Param2 may carry a description after a space, as in "Text (type :
                    // System.String)"; Split(' ')[0] keeps only the name, while Param4 goes into
                    // the code exactly as written.
                    if (Param1 == "Me")
                    {
                        CodeAssignStatement CODE = new CodeAssignStatement(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param2.Split(' ')[0]), new CodeSnippetExpression(Param4));
                        return CODE;
                    }
                    else if (Param1.StartsWith("Me."))
                    {
                        // Example: Param1 "Me.Button1 (type : ...)" gives "Me.Button1", then
                        // Substring(3) gives "Button1"; with Param2 "Text" and Param4 "\"Hi\"" the
                        // VB is Me.Button1.Text = "Hi".
                        CodeAssignStatement CODE = new CodeAssignStatement(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Split(' ')[0].Substring(3) + "." + Param2.Split(' ')[0]), new CodeSnippetExpression(Param4));
                        return CODE;
                    }
                    else
                    {
                        // Any other Param1 is taken as a project variable reached through
                        // Variables, giving for example Variables.Obj.Text = value.
                        CodeAssignStatement CODE = new CodeAssignStatement(new CodePropertyReferenceExpression(new CodeVariableReferenceExpression("Variables." + Param1.Split(' ')[0]), Param2.Split(' ')[0]), new CodeSnippetExpression(Param4));
                        return CODE;
                    }
                }
                else
                {
                    // Outside a function no code is produced.
                    return null;
                }
            }
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {

            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Contrôle", typeof(Modifier_Propriete_Contrôle).Assembly);
            // Every branch returns false; only the compilation errors BC30311 and BC30456 get an
            // explanation, formatted with Param2 and Param1 respectively.
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30311")
                {
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param2);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));

                    return false;
                }
                else if (errorToResole.ErrorNumber == "BC30456")
                {

                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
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
