/*
 * Supplies the project-setting variant of Obtenir_Propriete_Form: the source is picked from a
 * combo box of settings and written back as a setting name.
 */
using System.CodeDom;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>Dialog of Obtenir_Propriete_Paramètre: the property is read from a setting of the project (My.Settings).</summary>
	public class Obtenir_Propriete_Paramètre_Form : Obtenir_Propriete_Form
	{
		internal SettingsComboBox ComboBox1 = new SettingsComboBox { Name = "ComboBox1", SettingsToShow = SettingsComboBox.SettingType.STRING };

		public Obtenir_Propriete_Paramètre_Form()
		{
			this.Icon_Windows = My.Resources.Resources.obtenir_propriete_valeur;
		}

		protected override Control SourceControl
		{
			get { return this.ComboBox1; }
		}

		protected override string Source
		{
			// Gives the setting's name as the combo box reports it, not the raw text.
			get { return this.ComboBox1.GetSelectedSettingName(); }
			set
			{
				// The combo box is handed Tools each time, just before the name is set.
				this.ComboBox1.Tools = this.Tools;
				this.ComboBox1.SetSelectedSettingName(value);
			}
		}

		protected override CyvoLio.Plugins4.Action NewAction()
		{
			return new Obtenir_Propriete_Paramètre();
		}

		/// <summary>My.Settings.Name is read as the property Name of the type My.Settings.</summary>
		protected override string SourceOf(CodeExpression source)
		{
			CodePropertyReferenceExpression setting = source as CodePropertyReferenceExpression;
			// For My.Settings.Port this gives "Port". Me.Port or a plain variable give null, since
			// the target must be a type reference whose base type is exactly My.Settings.
			return setting != null && setting.TargetObject is CodeTypeReferenceExpression && ((CodeTypeReferenceExpression)setting.TargetObject).Type.BaseType == "My.Settings" ? setting.PropertyName : null;
		}
	}
}
