/*
 * A plugin action that stores a DatePart result in a project variable. The constructor and every
 * entry point set the UI culture and reload the shared Variables.RM resources before showing text.
 * Main opens the dialog for a new action; Modify first pre-fills it with the saved Param1 to
 * Param8 and custom code. On OK both copy all eight parameters and the code-editor state back into
 * the action. GetVBCode then returns either the custom VB statement or an assignment built from
 * Param4, Param7 and Param8.
 */
namespace CyvoLio.GeneralPlugin
{
    using System.ComponentModel;
    using System.Threading;
    using System.Resources;
    using CyvoLio.Plugins4;
    using System.CodeDom;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
	using System.Windows.Forms;

	[Designer(typeof(Obtenir_Information_Dates_Designer))]
	public class Obtenir_Information_Dates : Action
	{
		public Obtenir_Information_Dates()
		{
			// Variables.RM is shared and reassigned here, in Main, in Modify and in the designer.
			// Each entry point therefore reloads it before any string is read.
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Information_Dates", typeof(Obtenir_Information_Dates).Assembly);

			this.DisplayName = Variables.RM.GetString("DisplayName");
			this.Description = Variables.RM.GetString("Description");
			this.Category = Variables.RM.GetString("Category");
			this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_information_dates;
			// Flags the action as usable inside functions but not inside classes.
			this.CompatibleClass = false;
			this.CompatibleFonctions = true;
			this.FileHelp = Variables.RM.GetString("Help_File");
			this.TargetCompatibility = Compatibility.All;
			// Three localized phrases are registered for voice recognition to match this action.
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
		}

		/// <summary>
		/// Returns true only when the dialog closes with OK. On cancel the action's parameters and
		/// custom code are left untouched.
		/// </summary>
		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Information_Dates", typeof(Obtenir_Information_Dates).Assembly);

			using (Obtenir_Information_Dates_Form objFonctionForm = new Obtenir_Information_Dates_Form())
			{
				objFonctionForm.Tools = this.Tools;

				if (objFonctionForm.ShowDialog() == DialogResult.OK)
				{
					this.UseCustomVBCode = objFonctionForm.CodeEditor_Used;
					// The editor text is wrapped as a snippet on every OK, even when
					// UseCustomVBCode is false, so Modify can show it again later.
					this.CustomVBCode = new CodeSnippetStatement(objFonctionForm.CodeEditor_Text);

					this.Param1 = objFonctionForm.Param1;
					this.Param2 = objFonctionForm.Param2;
					this.Param3 = objFonctionForm.Param3;
					this.Param4 = objFonctionForm.Param4;
					this.Param5 = objFonctionForm.Param5;
					this.Param6 = objFonctionForm.Param6;
					this.Param7 = objFonctionForm.Param7;
					this.Param8 = objFonctionForm.Param8;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		/// <summary>
		/// Same flow as Main, except the form is loaded with the current values first, so
		/// cancelling keeps the action exactly as it was.
		/// </summary>
		public override bool Modify()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Information_Dates", typeof(Obtenir_Information_Dates).Assembly);

			using (Obtenir_Information_Dates_Form objFonctionForm = new Obtenir_Information_Dates_Form())
			{
				objFonctionForm.Tools = this.Tools;
				objFonctionForm.Param1 = this.Param1;
				objFonctionForm.Param2 = this.Param2;
				objFonctionForm.Param3 = this.Param3;
				objFonctionForm.Param4 = this.Param4;
				objFonctionForm.Param5 = this.Param5;
				objFonctionForm.Param6 = this.Param6;
				objFonctionForm.Param7 = this.Param7;
				objFonctionForm.Param8 = this.Param8;
				// The editor opens visible exactly when custom code was in use for this action.
				objFonctionForm.CodeEditor_Shown = this.UseCustomVBCode;
				objFonctionForm.CodeEditor_Used = this.UseCustomVBCode;

				System.IO.StringWriter sw = new System.IO.StringWriter();
                System.CodeDom.Compiler.CodeDomProvider objCodeProvider;
                objCodeProvider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
                // With no stored statement, the writer stays empty and the editor starts blank.
                if (this.CustomVBCode != null)
				{
					// The stored statement is turned back into VB text for the editor.
					objCodeProvider.GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
				}
                sw.Close();
                objFonctionForm.CodeEditor_Text = sw.ToString();

				if (objFonctionForm.ShowDialog() == DialogResult.OK)
				{
					this.UseCustomVBCode = objFonctionForm.CodeEditor_Used;
					this.CustomVBCode = new CodeSnippetStatement(objFonctionForm.CodeEditor_Text);

					this.Param1 = objFonctionForm.Param1;
					this.Param2 = objFonctionForm.Param2;
					this.Param3 = objFonctionForm.Param3;
					this.Param4 = objFonctionForm.Param4;
					this.Param5 = objFonctionForm.Param5;
					this.Param6 = objFonctionForm.Param6;
					this.Param7 = objFonctionForm.Param7;
					this.Param8 = objFonctionForm.Param8;
					return true;
				}
				else
				{
					return false;
				}
			}
		}


        /// <summary>
        /// Builds the statement emitted for this action. Custom code wins; the generated form is
        /// produced only when fromFunction is true, and null is returned otherwise.
        /// </summary>
        public override CodeObject GetVBCode(bool fromFunction)
        {
			if (this.UseCustomVBCode)
				return this.CustomVBCode;
            else if (fromFunction)
            {
                string Intervalle = null;
                // Param7 holds a number that selects a DateInterval member. For example, "5" gives
                // Month and "9" gives WeekOfYear.
                switch (Conversions.ToInteger(this.Param7))
                {
                    case 0:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Year";
                        break;
                    case 1:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.DayOfYear";
                        break;
                    case 2:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Day";
                        break;
                    case 3:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Hour";
                        break;
                    case 4:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Minute";
                        break;
                    case 5:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Month";
                        break;
                    case 6:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Quarter";
                        break;
                    case 7:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Second";
                        break;
                    case 8:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.Weekday";
                        break;
                    case 9:
                        Intervalle = "Microsoft.VisualBasic.DateInterval.WeekOfYear";
                        break;
                }


                // Param8 names the target variable. Param4 is inserted unquoted as the date
                // expression. For Param8 "X", Param4 "Now" and Param7 "2" the result reads "X =
                // Microsoft.VisualBasic.DatePart(Microsoft.VisualBasic.DateInterval.Day, Now)".
                CodeVariableReferenceExpression objVariable = new CodeVariableReferenceExpression(this.Param8);
                CodeMethodReferenceExpression objMethod = new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Microsoft.VisualBasic"), "DatePart");

                CodeExpression[] objParameters = new CodeExpression[2];
                objParameters[0] = new CodeSnippetExpression(Intervalle);
                objParameters[1] = new CodeSnippetExpression(this.Param4);
                return new CodeAssignStatement(objVariable, new CodeMethodInvokeExpression(objMethod, objParameters));
            }
            return null;
        }
		
	}
}
