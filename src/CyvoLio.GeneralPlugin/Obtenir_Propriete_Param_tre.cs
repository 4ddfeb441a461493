/*
 * Defines a workflow action that reads a member of a project setting, cast to a chosen type, into
 * a variable. The constructor, Main and Modify each reset the UI culture and the shared
 * Variables.RM before they read localized strings. Main collects four parameters, or hand-written
 * VB code, from a dialog. Modify pre-fills that dialog with the stored values, and Main and Modify
 * save the edits only when the dialog returns OK. GetVBCode then turns the stored values into a
 * CodeDom statement.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using CodeDom = System.CodeDom;
using CodeDomCompiler = System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{
    [global::System.ComponentModel.Designer(typeof(global::CyvoLio.GeneralPlugin.Obtenir_Propriete_Paramètre_Designer))]
    public class Obtenir_Propriete_Paramètre : global::CyvoLio.Plugins4.Action
    {
        public Obtenir_Propriete_Paramètre()
        {
            // The UI culture is set first because ResourceManager.GetString without a culture
            // argument looks up resources for the current UI culture at call time.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is shared static state that other actions and designers also reassign,
            // so each entry point points it back at this action's resources before any lookup.
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Paramètre", typeof(Obtenir_Propriete_Paramètre).Assembly);

            DisplayName = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("DisplayName");
            Description = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Description");
            Category = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Category");
            ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriete_valeur;

            CompatibleClass = false;
            CompatibleFonctions = true;

            FileHelp = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Help_File");

            // Both localized phrases are added, so either one can be used as a voice command for
            // this action.
            Voice_Recognition_Dictionary.Add(global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Dictionary2"));
        }


        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Paramètre", typeof(Obtenir_Propriete_Paramètre).Assembly);

            using (var Form = new Obtenir_Propriete_Paramètre_Form())
            {
                Form.Tools = Tools;

                // On any result other than OK, the properties keep their previous values and false
                // is returned.
                if (Form.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = Form.CodeEditor_Used;
                    // The editor text is stored even when the editor is unused; GetVBCode emits it
                    // only when UseCustomVBCode is true.
                    CustomVBCode = new global::System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);
                    Param1 = Form.Param1;
                    Param2 = Form.Param2;
                    Param3 = Form.Param3;
                    Param4 = Form.Param4;

                    return true;
                }

                return false;
            }
        }

        public override bool Modify()
        {

            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Paramètre", typeof(Obtenir_Propriete_Paramètre).Assembly);

            using (var Form = new Obtenir_Propriete_Paramètre_Form())
            {
                Form.Tools = Tools;
                Form.Param1 = Param1;
                Form.Param2 = Param2;
                Form.Param3 = Param3;
                Form.Param4 = Param4;

                Form.CodeEditor_Shown = UseCustomVBCode;
                Form.CodeEditor_Used = UseCustomVBCode;
                // The stored statement is rendered back to VB source so the editor shows editable
                // text; with no stored code the editor receives an empty string.
                var sw = new StringWriter();
                if (CustomVBCode is object)
                    new global::Microsoft.VisualBasic.VBCodeProvider().GenerateCodeFromStatement((CodeDom.CodeStatement)CustomVBCode, sw, new CodeDomCompiler.CodeGeneratorOptions());
                sw.Close();
                Form.CodeEditor_Text = sw.ToString();

                if (Form.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = Form.CodeEditor_Used;
                    CustomVBCode = new global::System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text);
                    Param1 = Form.Param1;
                    Param2 = Form.Param2;
                    Param3 = Form.Param3;
                    Param4 = Form.Param4;

                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Custom code takes priority over the parameters; otherwise a statement is built only for
        /// function context, and null is returned for any other context.
        /// </summary>
        public override global::System.CodeDom.CodeObject GetVBCode(bool fromFunction)
        {
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            else if (fromFunction)
            {
                // Param1 names the setting, Param2 the target type, Param3 the member to read and
                // Param4 the receiving variable. With Timeout, Integer, ToString() and result, the
                // statement assigns the ToString member of My.Settings.Timeout, cast to Integer,
                // to result.
                var varExpr = new global::System.CodeDom.CodeVariableReferenceExpression("My.Settings." + Param1);
                var varExpr2 = new global::System.CodeDom.CodeVariableReferenceExpression(Param4);
                var left = varExpr2;
                var castExpr = new global::System.CodeDom.CodeCastExpression(new global::System.CodeDom.CodeTypeReference(Param2), varExpr);
                // Only the text before the first '(' is kept, and Trim removes spaces only, so
                // "Length ()" becomes "Length".
                string right = Param3.Split('(')[0];
                return new global::System.CodeDom.CodeAssignStatement(left, new global::System.CodeDom.CodePropertyReferenceExpression(castExpr, right.Trim(' ')));
            }
            else
            {
                return null;
            }
        }
    }
}
