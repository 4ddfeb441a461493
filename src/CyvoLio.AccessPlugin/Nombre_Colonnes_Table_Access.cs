/*
 * Defines a toolbox action whose generated VB code stores, in the variable named by Param1, the
 * value returned by CyvoLio_AccessPlugin.GetColumnsCountTable_Access called with Param2 after
 * key-variable transformation. Main and Modify show a dialog and copy its Param1, Param2,
 * custom-code flag and code text into the action only when the dialog returns OK. GetVBCode later
 * turns those fields into a CodeDom statement, and ResolveError explains two compiler error
 * numbers in terms of the same Param1. Every entry point first resets the thread UI culture and
 * Variables.RM, so localized strings come from this action's resources whichever action set them
 * last.
 */
using Microsoft.VisualBasic;
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using System.Text;
using System.Globalization;
using System.CodeDom;
using System.Windows.Forms;
using VB = Microsoft.VisualBasic;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using System.IO;
using System.CodeDom.Compiler;
using System.Resources;
using System.Threading;

namespace CyvoLio.AccessPlugin
{
	/// <summary>
	/// Links the WPF designer class, which shows Param1 in ComboBox1 and Param2 in TextBox1 on the
	/// design surface.
	/// </summary>
	[Designer(typeof(Nombre_Colonnes_Table_Access_Designer))]
	public class Nombre_Colonnes_Table_Access : CyvoLio.Plugins4.Action
	{
		public Nombre_Colonnes_Table_Access() : base()
		{
			// The culture must be set before any GetString call so the lookups below resolve to
			// the language in Other.CurrentCulture.
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.AccessPlugin.Nombre_Colonnes_Table_Access", typeof(Nombre_Colonnes_Table_Access).Assembly);

			DisplayName = Variables.RM.GetString("DisplayName");
			Description = Variables.RM.GetString("Description");
			Category = Variables.RM.GetString("Category");
			ToolBoxImage = My.Resources.Resources.get_table_columns_list;
			// GetVBCode matches these flags: it returns null unless fromFunction is true.
			CompatibleClass = false;
			CompatibleFonctions = true;

			FileHelp = Variables.RM.GetString("Help_File");

			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));

			ClassCode = "CyvoLio.AccessPlugin.vb";
			// The two References entries are assembly names that go with the emitted call, one of
			// them the ADOX interop.
			References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089");
			References.Add("Interop.ADOX.dll");
		}

		public override bool Main()
		{
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.AccessPlugin.Nombre_Colonnes_Table_Access", typeof(Nombre_Colonnes_Table_Access).Assembly);

			using (Nombre_Colonnes_Table_Access_Form Form = new Nombre_Colonnes_Table_Access_Form())
			{
				Form.Tools = Tools;

				if (Form.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = Form.CodeEditor_Used;
					// The editor text is wrapped even when custom code is off, so Modify can show
					// it again the next time the dialog opens.
					CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
					Param1 = Form.Param1;
					Param2 = Form.Param2;

					return true;
				}
				else
				{
					// Cancel leaves every field as it was before the dialog.
					return false;
				}
			}

		}

		/// <summary>
		/// Edits an existing action: the form is prefilled from the current fields before it is
		/// shown, then OK overwrites them exactly as Main does.
		/// </summary>
		public override bool Modify()
		{
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.AccessPlugin.Nombre_Colonnes_Table_Access", typeof(Nombre_Colonnes_Table_Access).Assembly);

			using (Nombre_Colonnes_Table_Access_Form Form = new Nombre_Colonnes_Table_Access_Form())
			{
				Form.Tools = Tools;

				Form.Param1 = Param1;
				Form.Param2 = Param2;
				Form.CodeEditor_Shown = UseCustomVBCode;
				Form.CodeEditor_Used = UseCustomVBCode;

				StringWriter Output = new StringWriter();
				// A null CustomVBCode leaves Output empty, so the editor opens blank; otherwise
				// the stored snippet is rendered back to VB text.
				if (CustomVBCode != null)
				{
					CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, Output, new CodeGeneratorOptions());
				}

				Output.Close();
				Form.CodeEditor_Text = Output.ToString();

				if (Form.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = Form.CodeEditor_Used;
					CustomVBCode = new CodeSnippetStatement(Form.CodeEditor_Text);
					Param1 = Form.Param1;
					Param2 = Form.Param2;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		/// <summary>
		/// Custom code takes precedence over the parameters. Otherwise, with Param1 = "Nb", the
		/// statement reads "Nb = CyvoLio_AccessPlugin.GetColumnsCountTable_Access(&lt;Param2 after
		/// TransformKeyVariables&gt;)".
		/// </summary>
		public override CodeObject GetVBCode(bool fromFunction)
		{
			if (UseCustomVBCode)
			{
				return CustomVBCode;
			}

			if (fromFunction)
			{
				return new CodeAssignStatement(new CodeVariableReferenceExpression(this.Param1), new CodeSnippetExpression("CyvoLio_AccessPlugin.GetColumnsCountTable_Access(" + Tools.TransformKeyVariables(Param2, true, false) + ")"));
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// Only compilation errors are examined; for everything else the method returns false
		/// without filling in any text.
		/// </summary>
		public override bool ResolveError(Erreur errorToResole, EventArgs e)
		{
			Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.AccessPlugin.Nombre_Colonnes_Table_Access", typeof(Nombre_Colonnes_Table_Access).Assembly);

			if (errorToResole.Type == Erreur.ErrorType.Compilation)
			{
				if (errorToResole.ErrorNumber == "BC30311")
				{
					// Param1 is inserted into the localized explanation; nothing in the project is
					// changed, hence the false result.
					errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1);
					errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));

					return false;
				}

				//Variable non déclarée dans le code
				if (errorToResole.ErrorNumber == "BC30451")
				{
					// Scans the whole project list for a variable named Param1; a match anywhere
					// sets the flag.
					bool VariableExists = false;

					foreach (CyvoLio.SZVB.Projet.Variable Variable in this.Tools.GetCurrentProjectVariableList())
					{
						if (Variable.Name == this.Param1)
						{
							VariableExists = true;
						}
					}

					if (!VariableExists)
					{
						// Declaring Param1 in the project is the automatic repair; true is
						// returned below whether or not a variable had to be added.
						this.Tools.GetCurrentProjectVariableList().Add(new Variable(this.Param1, false, null, null, false));
					}

					errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1);
					errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1);

					return true;
				}

				return false;
			}

			return false;
		}

	}
}
