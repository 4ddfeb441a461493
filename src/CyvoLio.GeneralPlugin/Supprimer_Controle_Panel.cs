/*
 * Workflow action that removes a control, by key, from the Controls collection of a panel. The
 * constructor and each entry point set the UI culture and recreate the shared Variables.RM for
 * this action's resources before reading any string. Main and Modify run
 * Supprimer_Controle_Panel_Form and, on OK, copy back Param1 (the panel), Param2 (the key) and the
 * custom-code state. GetVBCode turns those values, or the custom code, into the generated call,
 * and ResolveError adds wording to one compilation error.
 */
using Microsoft.VisualBasic;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
	[Designer(typeof(Supprimer_Controle_Panel_Designer))]
	public class Supprimer_Controle_Panel : CyvoLio.Plugins4.Action
	{
		public Supprimer_Controle_Panel() : base()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_Panel", System.Reflection.Assembly.GetExecutingAssembly());

			DisplayName = Variables.RM.GetString("DisplayName");
			Description = Variables.RM.GetString("Description");
			Category = Variables.RM.GetString("Category");
			ToolBoxImage = My.Resources.Resources.supprimer_controle_panel;
			CompatibleClass = false;
			CompatibleFonctions = true;
			FileHelp = Variables.RM.GetString("Help_File");
			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
			Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
		}

		//Affichage de la fenêtre de configuration
		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_Panel", System.Reflection.Assembly.GetExecutingAssembly());

			using (Supprimer_Controle_Panel_Form Fenetre = new Supprimer_Controle_Panel_Form())
			{
				Fenetre.Tools = Tools
				;
				// Cancel leaves every stored value untouched. OK stores the editor text as a
				// snippet even when custom code is not in use, so Modify can show it again later.
				if ((Fenetre.ShowDialog() == System.Windows.Forms.DialogResult.OK))
				{
					UseCustomVBCode = Fenetre.CodeEditor_Used;
					CustomVBCode = new CodeSnippetStatement(Fenetre.CodeEditor_Text);
					Param1 = Fenetre.Param1;
					Param2 = Fenetre.Param2;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		//Affichage de la fenêtre de modification
		public override bool Modify()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_Panel", System.Reflection.Assembly.GetExecutingAssembly());

			using (Supprimer_Controle_Panel_Form Fenetre = new Supprimer_Controle_Panel_Form())
			{
				Fenetre.Tools = Tools;
				Fenetre.Param1 = Param1;
				Fenetre.Param2 = Param2;
				Fenetre.CodeEditor_Shown = UseCustomVBCode;
				Fenetre.CodeEditor_Used = UseCustomVBCode;
				// The stored snippet is written back out as VB text so the editor opens with it;
				// with no stored snippet, the editor starts empty.
				StringWriter CustomVBCodeString = new StringWriter();
				if (!(CustomVBCode is null))
				{
					CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, CustomVBCodeString, new CodeGeneratorOptions());
				}
				CustomVBCodeString.Close();
				Fenetre.CodeEditor_Text = CustomVBCodeString.ToString();
				if ((Fenetre.ShowDialog() == System.Windows.Forms.DialogResult.OK))
				{
					UseCustomVBCode = Fenetre.CodeEditor_Used;
					CustomVBCode = new CodeSnippetStatement(Fenetre.CodeEditor_Text);
					Param1 = Fenetre.Param1;
					Param2 = Fenetre.Param2;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		//Fonction appeler lors de l'affichage du code
		public override CodeObject GetVBCode(bool fromFunction)
		{
			// When custom code is enabled, it replaces the generated call completely, whatever
			// fromFunction is.
			if (UseCustomVBCode)
			{
				return CustomVBCode;
			}

			if (fromFunction)
			{
				if (Param1 != null)
				{
					// For Param1 Me.Panel1, Substring(3) drops the prefix and the call becomes
					// Me.Panel1.Controls.RemoveByKey(key); for Panel2 it becomes
					// Variables.Panel2.Controls.RemoveByKey(key). The key argument is Param2 after
					// Tools.TransformKeyVariables, inserted as a raw snippet.
					if (Param1.StartsWith("Me."))
					{
						return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), Param1.Substring(3) + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
					}
					else
					{
						return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1 + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
					}
				}
				else
				{
					// A null Param1 skips the prefix test and takes the Variables. form.
					return new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + Param1 + ".Controls"), "RemoveByKey"), new CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
				}
			}

			// Outside a function, nothing is generated unless custom code is in use.
			return null;
		}

		public override bool ResolveError(SZVB.Projet.Erreur errorToResole, EventArgs e)
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Controle_Panel", System.Reflection.Assembly.GetExecutingAssembly());
			// Every path returns false. For compilation error BC30456, the explanation is first
			// filled in from resources with Param1 as its format argument, along with the solution
			// text.
			if (errorToResole.Type == SZVB.Projet.Erreur.ErrorType.Compilation)
			{
				if (errorToResole.ErrorNumber == "BC30456")
				{
					errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
					errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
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
