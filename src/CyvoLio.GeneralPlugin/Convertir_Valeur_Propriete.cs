/*
 * Defines an action that assigns a property of the current object, cast to a chosen type, to a
 * variable, or that runs hand-written VB code in its place. Main and Modify both show
 * Convertir_Valeur_Propriete_Form and, on OK, copy its parameters and code-editor state back into
 * the action; Modify first fills the form from the stored values. GetVBCode later turns those
 * values into a CodeDom statement. The constructor, Main and Modify each reset the UI culture and
 * the shared Variables.RM first, because resource strings are read through that field.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using CyvoLio.Plugins4;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
	[Designer(typeof(Convertir_Valeur_Propriete_Designer))]
	public class Convertir_Valeur_Propriete : CyvoLio.Plugins4.Action
	{

		public Convertir_Valeur_Propriete()
		{
            // The culture is set before any GetString call so the strings below come back in the
            // application's chosen language.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Propriete", Assembly.GetExecutingAssembly());
			this.DisplayName = Variables.RM.GetString("DisplayName");
			this.Description = Variables.RM.GetString("Description");
			this.Category = Variables.RM.GetString("Category");
			this.ToolBoxImage = My.Resources.Resources.convertir_valeur;
			this.CompatibleClass = false;
			this.CompatibleFonctions = true;
			this.FileHelp = Variables.RM.GetString("Help_File");
			this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.All;


            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
        }
		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Propriete", Assembly.GetExecutingAssembly());

			using (Convertir_Valeur_Propriete_Form f = new Convertir_Valeur_Propriete_Form())
			{
				f.Tools = this.Tools;
				if (f.ShowDialog() == DialogResult.OK)
				{
					 UseCustomVBCode = f.CodeEditor_Used;
					 // The editor text is stored as a snippet even when custom code is off, so
					 // Modify can show it again later.
					 CustomVBCode = (CodeObject)(new CodeSnippetStatement(f.CodeEditor_Text));
					 Param1 = f.Param1;
					 Param2 = f.Param2;
					 Param3 = f.Param3;
					 Param4 = f.Param4;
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
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Convertir_Valeur_Propriete", Assembly.GetExecutingAssembly());

			using (Convertir_Valeur_Propriete_Form f = new Convertir_Valeur_Propriete_Form())
			{
				f.Tools = this.Tools;
				f.Param1 = Param1;
				f.Param2 = Param2;
				f.Param3 = Param3;
				f.Param4 = Param4;
				f.CodeEditor_Shown = (bool)(UseCustomVBCode);
				f.CodeEditor_Used = UseCustomVBCode;
				StringWriter sw = new StringWriter();
				// A CodeSnippetStatement is written out as its literal text, so this recovers what
				// the user last typed; with no stored code the editor starts empty.
				if (CustomVBCode != null)
					CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(((CodeStatement)(CustomVBCode)), sw, new CodeGeneratorOptions());

				sw.Close();

				f.CodeEditor_Text = sw.ToString();

				if (f.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = f.CodeEditor_Used;
					CustomVBCode = (CodeObject)(new CodeSnippetStatement(f.CodeEditor_Text));
					Param1 = f.Param1;
					Param2 = f.Param2;
					Param3 = f.Param3;
					Param4 = f.Param4;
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
			if ((Boolean)UseCustomVBCode)
			{
				return CustomVBCode;
			}
			else if (fromFunction)
			{
                // Param1 names a property of Me, Param2 the target type and Param3 the receiving
                // variable; for example Text, Integer and x give x = CType(Me.Text, Integer).
                return new CodeAssignStatement(new CodeVariableReferenceExpression(Param3), new CodeCastExpression(new CodeTypeReference(Param2), new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), Param1)));
            }
			// Outside a function, and with no custom code, no statement is produced.
			return null;
		}

	}

}
