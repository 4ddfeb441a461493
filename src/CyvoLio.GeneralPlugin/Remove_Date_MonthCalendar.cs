/*
 * Defines a plugin action that targets a month-calendar control and removes one date from its
 * bolded dates. The action keeps its settings in Param1 to Param4, or in a custom VB statement,
 * and emits a CodeDOM call to RemoveBoldedDate on the chosen control. Main collects new settings
 * from a fresh Remove_Date_MonthCalendar_Form, while Modify first loads the current settings into
 * the form. GetVBCode turns the stored settings into code. Each entry point sets the UI culture
 * and then recreates the shared Variables.RM, because the form reads its localized strings from
 * that static field.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Resources;
using System.Threading;

namespace CyvoLio.GeneralPlugin
{
		[System.ComponentModel.Designer(typeof(Remove_Date_MonthCalendar_Designer))]
		public class Remove_Date_MonthCalendar : CyvoLio.Plugins4.Action
		{
        /// <summary>
        /// Sets the culture before building the ResourceManager so that every GetString below
        /// returns text for the plugin's current culture, including the display metadata and the
        /// voice-recognition word lists.
        /// </summary>
        public Remove_Date_MonthCalendar()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Remove_Date_MonthCalendar", typeof(Remove_Date_MonthCalendar).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = My.Resources.Resources.supprimer_date_monthcalendar;
            // These flags match GetVBCode, which emits code only when fromFunction is true.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression2"));
        }

        /// <summary>
        /// Shows an empty dialog and copies its values only on OK; on cancel it returns false and
        /// leaves the existing settings untouched. CustomVBCode is replaced with a snippet even
        /// when the code editor was not used.
        /// </summary>
        public override bool Main()
        {
            // The form's Load handler reads Variables.RM, so it must be set before ShowDialog.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Remove_Date_MonthCalendar", typeof(Remove_Date_MonthCalendar).Assembly);

            using(var frm = new Remove_Date_MonthCalendar_Form())
            {
                frm.Tools = Tools;

                if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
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
                    return false;
            }
        }

        /// <summary>
        /// Does the same as Main, except the form is first filled with the current Param1 to Param4
        /// and custom-code state, so cancelling keeps everything as it was.
        /// </summary>
        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Remove_Date_MonthCalendar", typeof(Remove_Date_MonthCalendar).Assembly);

            using (var frm = new Remove_Date_MonthCalendar_Form())
            {
                frm.Tools = Tools;
                frm.Param1 = Param1;
                frm.Param2 = Param2;
                frm.Param3 = Param3;
                frm.Param4 = Param4;
                frm.CodeEditor_Shown = UseCustomVBCode;
                frm.CodeEditor_Used = UseCustomVBCode;

                // Renders the stored CodeStatement back to VB text for the editor; when
                // CustomVBCode is null the editor receives an empty string. ToString still works
                // after Close because StringWriter keeps its buffer.
                using(var code = new System.IO.StringWriter())
                {  
                    if (CustomVBCode != null)
                        CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, code, new CodeGeneratorOptions());
                        
                    code.Close();
                    frm.CodeEditor_Text = code.ToString();
                }

                if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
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
                    return false;
            }
        }


        /// <summary>
        /// Custom code takes precedence in every context. Otherwise Param1 "Me.MonthCalendar1"
        /// yields this.MonthCalendar1.RemoveBoldedDate(&lt;Param3&gt;), and Param1 "Cal1" yields
        /// Variables.Cal1.RemoveBoldedDate(&lt;Param3&gt;), with Param3 inserted verbatim as a
        /// snippet.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {
            if (UseCustomVBCode)
                return CustomVBCode;

            // Outside a function context, no code is produced unless custom code is set.
            if (fromFunction)
            {
                // Substring(3) strips the "Me." prefix so that the field is referenced on this.
                if (Param1.StartsWith("Me."))
                {
                    var M1 = new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3)), "RemoveBoldedDate");
                    return new CodeMethodInvokeExpression(M1, new CodeSnippetExpression(Param3));
                }
                else
                {
                    var M1 = new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1), "RemoveBoldedDate");
                    return new CodeMethodInvokeExpression(M1, new CodeSnippetExpression(Param3));
                }
            }
            else
                return null;
        }
		}
}
