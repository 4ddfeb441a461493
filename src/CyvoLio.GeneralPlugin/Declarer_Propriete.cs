/*
 * Implements a designer action that declares a public Visual Basic property named by Param1, or
 * emits custom code the user typed instead. The constructor, Main, Modify and ResolveError each
 * reset the UI culture and reload the shared Variables.RM resource manager before reading
 * localized strings. Main collects settings from a fresh dialog, Modify reopens the dialog
 * preloaded with the stored values, and both write back Param1, UseCustomVBCode and CustomVBCode
 * only when the dialog returns OK. GetVBCode turns those values into a CodeDOM member, and
 * ResolveError annotates two specific compiler errors.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Plugin permettant de déclarer une nouvelle propriété publique.
	/// </summary>
	[Designer(typeof(Declarer_Propriete_Designer))]
	public class Declarer_Propriete : CyvoLio.Plugins4.Action
	{
		#region "Méthodes publiques"
		public Declarer_Propriete()
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Declarer_Propriete", typeof(Declarer_Propriete).Assembly);

			this.DisplayName = Variables.RM.GetString("DisplayName");
			this.Description = Variables.RM.GetString("Description");
			this.Category = Variables.RM.GetString("Category");
			this.ToolBoxImage = (Image)My.Resources.Resources.declarer_propriete;
			// Offered at class level only, not inside functions, matching GetVBCode which yields
			// no default declaration from a function.
			this.CompatibleClass = true;
			this.CompatibleFonctions = false;
			this.FileHelp = Variables.RM.GetString("Help_File");
			this.TargetCompatibility = CyvoLio.Plugins4.Action.Compatibility.Visual_Basic_Only;
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
			this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
		}

		/// <summary>
		/// Returns true only when the dialog is confirmed; on cancel the stored settings are left
		/// untouched.
		/// </summary>
		public override bool Main()
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Declarer_Propriete", typeof(Declarer_Propriete).Assembly);
			using (Declarer_Propriete_Form frm = new Declarer_Propriete_Form())
			{
				frm.Tools = Tools;

				if (frm.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = frm.CodeEditor_Used;
					// The snippet is rebuilt from the editor text even when the editor is not
					// used, so that text is kept for a later Modify.
					CustomVBCode = new CodeSnippetTypeMember(frm.CodeEditor_Text);
					Param1 = frm.Param1;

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
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Declarer_Propriete", typeof(Declarer_Propriete).Assembly);
			using (Declarer_Propriete_Form frm = new Declarer_Propriete_Form())
			{
				frm.Param1 = Param1;
				frm.Tools = Tools;
				frm.CodeEditor_Shown = UseCustomVBCode;
				frm.CodeEditor_Used = UseCustomVBCode;
				// The cast relies on CustomVBCode having been set by Main or Modify, which always
				// store a CodeSnippetTypeMember.
				if (CustomVBCode != null) frm.CodeEditor_Text = ((CodeSnippetTypeMember)CustomVBCode).Text;
				if (frm.ShowDialog() == DialogResult.OK)
				{
					UseCustomVBCode = frm.CodeEditor_Used;
					CustomVBCode = new CodeSnippetTypeMember(frm.CodeEditor_Text);
					Param1 = frm.Param1;
					return true;
				}
				else
				{
					return false;
				}
			}
		}

		/// <summary>
		/// Custom code wins whatever fromFunction is; otherwise, with Param1 "Total" outside a
		/// function, the result is "Public Property Total As Object", and inside a function the
		/// result is null.
		/// </summary>
		public override CodeObject GetVBCode(bool fromFunction)
		{
			if (UseCustomVBCode) return CustomVBCode;
			if (!fromFunction) return new CodeSnippetTypeMember("Public Property " + Param1 + " As Object");
			return null;
		}

		public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, EventArgs e)
		{
			int somme = 0;
			int quantite = 0;
			System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
			Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Declarer_Propriete", typeof(Declarer_Propriete).Assembly);

			if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
			{
				if (errorToResole.ErrorNumber == "BC30452") //cannot redeclare 'Public' Property
				{

					quantite = Tools.GetCurrentProjectVariableList().Count;
					somme = 0;

					//Suppression du tableau sur le nom si il y a
					foreach (CyvoLio.SZVB.Projet.Variable enumerationVariable in Tools.GetCurrentProjectVariableList())
					{
						if (enumerationVariable.Array)
						{
							// Replacing with null removes every "%(VARIABLE=name)%" placeholder
							// for array variables; if Param1 held only such a placeholder it
							// becomes empty and is then set to a single space below.
							if (!string.IsNullOrEmpty(Param1)) Param1 = Param1.Replace("%(VARIABLE=" + enumerationVariable.Name + ")%", null);
						}
					}

					//Correction du nom si il n'y en a pas
					if (string.IsNullOrEmpty(Param1)) Param1 = " ";

					// Returning true tells the caller this error was handled after Param1 was
					// adjusted and the explanations filled.
					errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
					errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));

					return true;
				}
				else if (errorToResole.ErrorNumber == "BC32017") //unrecognized option '-platform:x64';
				{

					// The explanations are filled so the user sees them, but false is returned
					// because nothing in the action can correct this error.
					errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
					errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));
					//Ne resoud pas l'erreur, c'est une erreur généré par .NET Framework
					return false;
				}
			}

			// Other error types and numbers are left unexplained and reported as not resolved.
			return false;
		}
		#endregion
	}
}
