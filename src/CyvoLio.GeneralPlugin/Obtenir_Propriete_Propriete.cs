/*
 * Defines the action that reads one property from a property of the window and stores it in a
 * variable. Main and Modify both open Obtenir_Propriete_Propriete_Form. Modify first fills the
 * form from the stored parameters and custom code, and on OK both copy the dialog's values back.
 * GetVBCode turns Param1 (window property), Param2 (cast type), Param3 (property read) and Param4
 * (receiving variable) into one VB assignment, or returns the custom snippet when that is turned
 * on.
 */
using System;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;
using System.IO;
using System.CodeDom;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using System.ComponentModel;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{
    [Designer(typeof(GeneralPlugin.Obtenir_Propriete_Propriete_Designer))]
    public class Obtenir_Propriete_Propriete : CyvoLio.Plugins4.Action
    {
        public Obtenir_Propriete_Propriete()
        {
            // The culture is set before the resources are opened, so the names, help file and
            // voice words come in the current language.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Propriete", typeof(Obtenir_Propriete_Propriete).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_propriété_propriete;
            // Offered only inside functions; GetVBCode produces nothing outside them.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Propriete", typeof(Obtenir_Propriete_Propriete).Assembly);

            // The using block disposes the dialog whichever way it is closed.
            using (Obtenir_Propriete_Propriete_Form frm = new Obtenir_Propriete_Propriete_Form())
            {

                frm.Tools = Tools;

                if (frm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = frm.CodeEditor_Used;
                    // The snippet is stored from the editor text even when custom code is off, so
                    // it is still there if custom code is turned back on.
                    CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    Param1 = frm.Param1;
                    Param2 = frm.Param2;
                    Param3 = frm.Param3;
                    Param4 = frm.Param4;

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
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Propriete", typeof(Obtenir_Propriete_Propriete).Assembly);

            using (Obtenir_Propriete_Propriete_Form frm = new Obtenir_Propriete_Propriete_Form())
            {
                frm.Tools = Tools;
                frm.Param1 = Param1;
                frm.Param2 = Param2;
                frm.Param3 = Param3;
                frm.Param4 = Param4;
                frm.CodeEditor_Shown = UseCustomVBCode;
                frm.CodeEditor_Used = UseCustomVBCode;
                // The stored statement is written back as VB text for the editor; with none
                // stored, the editor gets an empty string.
                var writer = new StringWriter();
                if ((CustomVBCode != null))
                {
                    var provider = CodeDomProvider.CreateProvider("VB");
                    provider.GenerateCodeFromStatement((CodeStatement)CustomVBCode, writer, new CodeGeneratorOptions());
                }
                writer.Close();
                frm.CodeEditor_Text = writer.ToString();

                if (frm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = frm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(frm.CodeEditor_Text);
                    Param1 = frm.Param1;
                    Param2 = frm.Param2;
                    Param3 = frm.Param3;
                    Param4 = frm.Param4;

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
            else if (fromFunction)
            {
                // Me.<Param1>, the window property that holds the object being read.
                System.CodeDom.CodePropertyReferenceExpression p = new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), Param1);

                CodeVariableReferenceExpression v1 = new CodeVariableReferenceExpression(Param4);
                // Param3 may carry a part in brackets, and only the name before "(" is kept, with
                // spaces trimmed. For Param1 "Grid", Param2 "DataGridView" and Param3 "RowCount
                // (Integer)", this builds Param4 = CType(Me.Grid, DataGridView).RowCount.
                return new CodeAssignStatement(v1, new CodePropertyReferenceExpression(new CodeCastExpression(new CodeTypeReference(Param2), p), Param3.Split('(')[0].Trim(' ')));

            }
            else
            {
                // Outside a function no code is produced.
                return null;
            }
        }
    }

}
