using System;
using System.Threading;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.CodeDom;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{
	[System.ComponentModel.Designer(typeof(Obtenir_Propriete_Parametre_Fonction_Designer))]
	public class Obtenir_Propriete_Parametre_Fonction : CyvoLio.Plugins4.Action
	{
		public Obtenir_Propriete_Parametre_Fonction()
		{
			// The culture must be set before any resource lookup, including those in the form.
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// Set after the UI culture so GetString returns strings for the current culture.
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Parametre_Fonction", typeof(Obtenir_Propriete_Parametre_Fonction).Assembly);
			// All are required settings 
			this.DisplayName = Variables.RM.GetString("DisplayName");
			this.Description = Variables.RM.GetString("Description");
			this.Category = Variables.RM.GetString("Category");
			this.ToolBoxImage = My.Resources.Resources.obtenir_propriete_parametre_fonction;
			this.CompatibleClass = false;
			this.CompatibleFonctions = true;
			this.FileHelp = Variables.RM.GetString("Help_File");
			this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.SevenVista;
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
		}
		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// Sets your resource manager
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Parametre_Fonction", typeof(Obtenir_Propriete_Parametre_Fonction).Assembly);
			// We open our form wich is our UI
			using (Obtenir_Propriete_Parametre_Fonction_Form f = new Obtenir_Propriete_Parametre_Fonction_Form())
			{
				// The tools for worlflow creating
				f.Tools = Tools;
				if (f.ShowDialog() == DialogResult.OK) {
					this.UseCustomVBCode = f.CodeEditor_Used; // If you use the customvbcode
					// The editor text is stored even when custom code is off, so switching it on
					// later in Modify restores it.
					this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text); // Render the customVBCode
					                                                                 // Save the selected value of the form
					                                                                 // In order to use them at the time of export to Visual Basic
					this.Param1 = f.Param1;
					this.Param2 = f.Param2;
					this.Param3 = f.Param3;
					this.Param4 = f.Param4;
					return true;
				}
			}
			return false;
		}
		public override bool Modify()
		{
			Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// Sets your resource manager
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Propriete_Parametre_Fonction", typeof(Obtenir_Propriete_Parametre_Fonction).Assembly);
			// We open our form wich is our UI
			using (Obtenir_Propriete_Parametre_Fonction_Form f = new Obtenir_Propriete_Parametre_Fonction_Form())
			{
				// The tools for worlflow creating
				f.Tools = Tools;
				// Restore the state of the form when editing the action for the same settings
				f.Param1 = this.Param1;
				f.Param2 = this.Param2;
				f.Param3 = this.Param3;
				f.Param4 = this.Param4;
				f.CodeEditor_Shown = UseCustomVBCode;
				f.CodeEditor_Used = UseCustomVBCode;
				StringWriter s = new StringWriter();
				// The saved statement is rendered back to VB text so the editor reopens with what
				// the user wrote; with no saved code the editor starts empty.
				if (!(this.CustomVBCode == null))
					CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)this.CustomVBCode, s, new CodeGeneratorOptions());
				// Closing a StringWriter keeps its buffer, so ToString still returns the rendered
				// text.
				s.Close();
				f.CodeEditor_Text = s.ToString();
				if (f.ShowDialog() == DialogResult.OK) {
					this.UseCustomVBCode = f.CodeEditor_Used; // If you use the customvbcode
					this.CustomVBCode = new CodeSnippetStatement(f.CodeEditor_Text); // Render the customVBCode
					                                                                 // Save the selected value of the form
					                                                                 // In order to use them at the time of export to Visual Basic
					this.Param1 = f.Param1;
					this.Param2 = f.Param2;
					this.Param3 = f.Param3;
					this.Param4 = f.Param4;
					return true;
				}
			}
			return false;
		}
		public override CodeObject GetVBCode(bool fromFunction)
		{
			
			// Custom code takes priority; when it is used, Param1 to Param4 are ignored for
			// generation.
			if (UseCustomVBCode == true) {
				return this.CustomVBCode;
			}
			if (fromFunction == true) {
				CodeVariableReferenceExpression a = new CodeVariableReferenceExpression(this.Param1);
				// The "a" variable
				CodeVariableReferenceExpression b = new CodeVariableReferenceExpression(this.Param4);
				// The result variable
				CodeVariableReferenceExpression c = b;
				// The parameter is cast to the type named in Param2 before the property is read,
				// so the property is resolved on that type rather than on the parameter's declared
				// type.
				CodeCastExpression d = new CodeCastExpression(new CodeTypeReference(this.Param2), a);
				// Param3 may carry a parenthesised suffix; only the text before the first '(' is
				// kept, then spaces are trimmed. Example: "Length (Integer)" gives "Length". With
				// no '(' the whole string is used.
				var e = this.Param3.Split('(')[0];
				return new CodeAssignStatement(c, new CodePropertyReferenceExpression(d, e.Trim(' ')));
			}
			
			// Outside a function no statement is produced, which matches CompatibleClass being
			// false.
			return null;
			// In other cases (for example you asked an InvokeMethod while your sentence return a text)
		}
	}
}
