/*
 * Defines a workflow action that assigns a value to a property reached through another property,
 * and turns that choice into generated VB code. The constructor loads localized toolbox metadata.
 * Main starts an empty dialog, while Modify pre-fills the dialog with the current parameters and
 * the custom statement rendered back to VB text. On OK, both copy the six parameters and the
 * custom code settings back and return true; on cancel they leave the action as it was and return
 * false. GetVBCode then builds the assignment from those stored parameters.
 */
using CyvoLio.Plugins4;
using System.Reflection;
using System.CodeDom;
using System.ComponentModel;
using System.Windows.Forms;
using System.Activities.Presentation;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{
    [Designer(typeof(Modifier_Propriete_Propriete_Designer))]
    public class Modifier_Propriete_Propriete : Action
    {
        public Modifier_Propriete_Propriete()
        {
            // The UI culture is set before the ResourceManager is built, so the following
            // GetString calls resolve against Other.CurrentCulture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Propriete", typeof(Modifier_Propriete_Propriete).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.modifier_propriete_propriété;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = Compatibility.All;
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            // Variables.RM is shared, so every entry point reassigns it; lookups made after this
            // point then use this action's resource set rather than the last one loaded.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Propriete", typeof(Modifier_Propriete_Propriete).Assembly);

            // The using block disposes the form only after its values have been copied out.
            using (Modifier_Propriete_Propriete_Form Form = new Modifier_Propriete_Propriete_Form())
            {
                Form.Tools = this.Tools;
                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = Form.CodeEditor_Used;
                    // CustomVBCode is replaced even when the editor is unused, but GetVBCode
                    // returns it only while UseCustomVBCode is true.
                    this.CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
                    this.Param1 = Form.Param1;
                    this.Param2 = Form.Param2;
                    this.Param3 = Form.Param3;
                    this.Param4 = Form.Param4;
                    this.Param5 = Form.Param5;
                    this.Param6 = Form.Param6;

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
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Modifier_Propriete_Propriete", typeof(Modifier_Propriete_Propriete).Assembly);

            using (Modifier_Propriete_Propriete_Form Form = new Modifier_Propriete_Propriete_Form())
            {
                Form.Tools = this.Tools;
                Form.Param1 = this.Param1;
                Form.Param2 = this.Param2;
                Form.Param3 = this.Param3;
                Form.Param4 = this.Param4;
                Form.Param5 = this.Param5;
                Form.Param6 = this.Param6;
                // Both flags come from UseCustomVBCode, so the editor opens visible exactly when
                // custom code is active.
                Form.CodeEditor_Shown = this.UseCustomVBCode;
                Form.CodeEditor_Used = this.UseCustomVBCode;
                //get the VB Code
                System.IO.StringWriter TW = new System.IO.StringWriter();
                // Renders the stored statement back to VB source so the editor shows it again; a
                // new action with no custom code gets empty text.
                if (CustomVBCode != null)
                {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, TW, new CodeGeneratorOptions());
                }
                TW.Close();
                // StringWriter keeps its buffer after Close, so ToString still returns the
                // generated text.
                Form.CodeEditor_Text = TW.ToString();
                if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = Form.CodeEditor_Used;
                    this.CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
                    this.Param1 = Form.Param1;
                    this.Param2 = Form.Param2;
                    this.Param3 = Form.Param3;
                    this.Param4 = Form.Param4;
                    this.Param5 = Form.Param5;
                    this.Param6 = Form.Param6;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Custom code, when enabled, wins over the generated statement regardless of fromFunction.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {
            if (this.UseCustomVBCode)
            {
                //the programmer has overrriden the default action
                return this.CustomVBCode;
            }

            if (fromFunction)
            {
                // Casts this.<Param1> to the type named by Param2; for example, Param1 "Settings"
                // and Param2 "MyNs.Config" give CType(Me.Settings, MyNs.Config).
                CodeCastExpression CX = new CodeCastExpression(new CodeTypeReference(Param2), new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), Param1));

                // Param3 holds the designer's "Name (type : X)" text, so it is cut at the first
                // '(' and trimmed: "Width (type : System.Int32)" becomes "Width". Param5 is
                // inserted verbatim as the right-hand expression.
                return new CodeAssignStatement(new CodePropertyReferenceExpression(CX, Param3.Split('(')[0].Trim(' ')), new CodeSnippetExpression(Param5));
            }

            // Outside a function, no statement is produced unless custom code is enabled.
            return null;
        }
    }
}
