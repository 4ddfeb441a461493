/*
 * Defines a designer action that builds one Visual Basic statement: it stores the full type name
 * of the `My.Settings` entry named by `Param1` in the variable named by `Param2`. `Main` collects
 * both names, or hand-written VB, from a fresh dialog. `Modify` first fills the dialog with the
 * current values. `GetVBCode` turns the stored choices into a CodeDOM object. Every entry point
 * resets the thread UI culture and the shared `Variables.RM` before reading localized strings.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Threading;
using Microsoft.VisualBasic;
using System.Drawing.Design;
using System.Windows.Forms.Design;

using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
	[DesignerAttribute(typeof(Obtenir_Type_Paramètre_Designer))]
	public class Obtenir_Type_Paramètre : CyvoLio.Plugins4.Action
	{
		public Obtenir_Type_Paramètre() : base()
		{
			// The culture is set before the resource manager is created so the strings read below
			// come from the plugin's current culture.
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre", typeof (Obtenir_Type_Paramètre).Assembly);
			
			{
				this.DisplayName = Variables.RM.GetString("DisplayName");
				this.Description = Variables.RM.GetString("Description");
				this.Category = Variables.RM.GetString("Category");
				this.ToolBoxImage = GeneralPlugin.My.Resources.Resources.obtenir_type_variable;
				this.CompatibleClass = false;
				// The action works only inside functions; this matches `GetVBCode`, which returns
				// null outside one.
				this.CompatibleFonctions = true;
				this.FileHelp = Variables.RM.GetString("Help_File");
				this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
				this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
			}
		}
		
		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre", typeof (Obtenir_Type_Paramètre).Assembly);
			
			using (Obtenir_Type_Paramètre_Form form = new Obtenir_Type_Paramètre_Form())
			{
				form.Tools = this.Tools;
				if (form.ShowDialog() == DialogResult.OK)
				{
					this.UseCustomVBCode = form.CodeEditor_Used;
					// The snippet is stored even when the editor was unused; `GetVBCode` ignores
					// it unless `UseCustomVBCode` is set.
					this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
					this.Param1 = form.Param1;
					this.Param2 = form.Param2;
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
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre", typeof (Obtenir_Type_Paramètre).Assembly);
			
			using (Obtenir_Type_Paramètre_Form form = new Obtenir_Type_Paramètre_Form())
			{
				form.Tools = this.Tools;
				form.Param1 = this.Param1;
				form.Param2 = this.Param2;
				form.CodeEditor_Shown = this.UseCustomVBCode;
				form.CodeEditor_Used = this.UseCustomVBCode;
				// The stored statement is turned back into VB text for the editor; with no
				// statement the text stays empty.
				StringWriter WriterD = new StringWriter();
				if (this.CustomVBCode != null)
				{
					CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, WriterD, new CodeGeneratorOptions());
				}
				WriterD.Close();
				form.CodeEditor_Text = WriterD.ToString();
				
				if (form.ShowDialog() == DialogResult.OK)
				{
					this.UseCustomVBCode = form.CodeEditor_Used;
					this.CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
					this.Param1 = form.Param1;
					this.Param2 = form.Param2;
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
			if (this.UseCustomVBCode)
			{
				return this.CustomVBCode;
			}
			else
			{
				if (fromFunction)
				{
					// For example, `Param1` "Theme" and `Param2` "t" produce `t =
					// My.Settings.Theme.GetType().FullName`.
					CodeVariableReferenceExpression Left = new CodeVariableReferenceExpression(this.Param2);
					CodeVariableReferenceExpression Right = new CodeVariableReferenceExpression("My.Settings." + this.Param1);
					return new CodeAssignStatement(Left, new CodePropertyReferenceExpression(new CodeMethodInvokeExpression(Right, "GetType"), "FullName"));
				}
				else
				{
					return null;
				}
			}
		}
	}
}
