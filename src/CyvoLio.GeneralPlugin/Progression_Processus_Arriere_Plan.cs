/*
 * Defines the workflow action that reports progress on a chosen BackgroundWorker and turns its
 * settings into a Visual Basic ReportProgress call. The constructor fills the toolbox metadata
 * from resources. Main and Modify both open the editing form, Modify seeded with the current
 * values, and both copy Param1 to Param5 and the custom code back only on OK. GetVBCode builds the
 * call from Param1, Param3 and Param5 unless custom code is switched on, and ResolveError adds
 * explanatory text for one compile error.
 */
using System;
using System.ComponentModel;
using CyvoLio.SZVB;
using CyvoLio.SZVB.Projet;
using CyvoLio.Plugins4;
using System.Windows.Forms;
using System.IO;
using System.CodeDom;
using CyvoLio.GeneralPlugin.My.Resources;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Attaches the WPF card that represents this action in the workflow designer.
	/// </summary>
	[Designer(typeof(Progression_Processus_Arriere_Plan_Designer))]
	public class Progression_Processus_Arriere_Plan : CyvoLio.Plugins4.Action
	{
		
		public Progression_Processus_Arriere_Plan() : base()
		{
			
			// The UI culture is set before the ResourceManager is built, so GetString returns
			// strings in the culture taken from Other.CurrentCulture.
			System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Progression_Processus_Arriere_Plan", typeof(Progression_Processus_Arriere_Plan).Assembly);
			DisplayName = Variables.RM.GetString("DisplayName");
			Description = Variables.RM.GetString("Description");
			Category = Variables.RM.GetString("Category");
			ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.progression_backgroundworker;
			CompatibleClass = false;
			CompatibleFonctions = true;
			FileHelp = Variables.RM.GetString("Help_File");
			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
		}
		
		public override bool Main()
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Progression_Processus_Arriere_Plan", typeof(Progression_Processus_Arriere_Plan).Assembly);
			// The using block disposes the form whether the dialog is accepted or cancelled.
			using (Progression_Processus_Arriere_Plan_Form Form = new Progression_Processus_Arriere_Plan_Form())
			{
				Form.Tools = Tools;
				if (Form.ShowDialog() == DialogResult.OK)
				{
					// Results are copied only on OK; a cancelled dialog leaves every property
					// untouched and the method returns false.
					UseCustomVBCode = Form.CodeEditor_Used;
					// The editor text is wrapped as a snippet even when the editor is not in use,
					// so CustomVBCode is non-null after any accepted dialog.
					CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
					Param1 = Form.Param1;
					Param2 = Form.Param2;
					Param3 = Form.Param3;
					Param4 = Form.Param4;
					Param5 = Form.Param5;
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
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Progression_Processus_Arriere_Plan", typeof(Progression_Processus_Arriere_Plan).Assembly);
			using (Progression_Processus_Arriere_Plan_Form Form = new Progression_Processus_Arriere_Plan_Form())
			{
				Form.Tools = Tools;
				Form.Param1 = Param1;
				Form.Param2 = Param2;
				Form.Param3 = Param3;
				Form.Param4 = Param4;
				Form.Param5 = Param5;
				Form.CodeEditor_Shown = UseCustomVBCode;
				Form.CodeEditor_Used = UseCustomVBCode;
				// Stored custom code is printed back to text so the editor reopens with it; with
				// no stored code, the editor gets an empty string.
				StringWriter sw = new StringWriter();
				if (CustomVBCode != null)
				{
					System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement) CustomVBCode, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
				}
				sw.Close();
				Form.CodeEditor_Text = sw.ToString();
				if (Form.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = Form.CodeEditor_Used;
					CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
					Param1 = Form.Param1;
					Param2 = Form.Param2;
					Param3 = Form.Param3;
					Param4 = Form.Param4;
					Param5 = Form.Param5;
					return true;
				}
				else
				{
					return false;
				}
			}
		}
		
		/// <summary>
		/// When custom code is on, its snippet is returned as it stands. Otherwise a call is built
		/// only when fromFunction is true, and null is returned outside a function.
		/// </summary>
		public override CodeObject GetVBCode(System.Boolean fromFunction)
		{
			if (UseCustomVBCode)
			{
				return CustomVBCode;
			}
			else if (fromFunction)
			{
				if (Param1 != null)
				{
					// Param5 passes through Tools.TransformKeyVariables and becomes the first
					// ReportProgress argument, while Param3 is inserted as raw code for the
					// second. For "Me.Worker1", the call target is the field Worker1 on this.
					if (Param1.StartsWith("Me."))
					{
						return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3)), "ReportProgress"),
							new CodeSnippetExpression(Tools.TransformKeyVariables(Param5, false, false)), new CodeSnippetExpression(Param3));
					}
					else
					{
						// A name without the "Me." prefix is reached through Variables, so
						// "Worker1" gives a ReportProgress call on Variables.Worker1.
						return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1), "ReportProgress"),
							new CodeSnippetExpression(Tools.TransformKeyVariables(Param5, false, false)), new CodeSnippetExpression(Param3));
					}
				}
				else
				{
					return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1), "ReportProgress"),
						new CodeSnippetExpression(Tools.TransformKeyVariables(Param5, false, false)), new CodeSnippetExpression(Param3));
				}
			}
			else
			{
				return null;
			}
		}

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Progression_Processus_Arriere_Plan", typeof(Progression_Processus_Arriere_Plan).Assembly);
			// Every path returns false. Only compile error BC30456 gets extra text: its
			// explanation is formatted with Param1, and its solution is read from resources.
			if (errorToResole.Type == Erreur.ErrorType.Compilation)
			{
				if (errorToResole.ErrorNumber == "BC30456")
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
