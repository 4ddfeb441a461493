/*
 * Supplies the project-variable variant of Obtenir_Propriete_Form: the source is chosen from a
 * combo box of variables and handled as a variable name.
 */
using System.CodeDom;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>Dialog of Obtenir_Propriete_Variable: the property is read from a variable of the project.</summary>
	public class Obtenir_Propriete_Variable_Form : Obtenir_Propriete_Form
	{
		internal VariablesComboBox ComboBox1 = new VariablesComboBox { Name = "ComboBox1", VariablesToShow = VariablesComboBox.VariableType.Variables };

		public Obtenir_Propriete_Variable_Form()
		{
			this.Icon_Windows = My.Resources.Resources.obtenir_propriete_valeur;
		}

		protected override Control SourceControl
		{
			get { return this.ComboBox1; }
		}

		protected override string Source
		{
			get { return this.ComboBox1.GetSelectedVariableName(); }
			set
			{
				// The combo box is handed Tools each time, just before the name is set.
				this.ComboBox1.Tools = this.Tools;
				this.ComboBox1.SetSelectedVariableName(value);
			}
		}

		protected override CyvoLio.Plugins4.Action NewAction()
		{
			return new Obtenir_Propriete_Variable();
		}

		protected override string SourceOf(CodeExpression source)
		{
			// Any variable reference is accepted; a reference to Compteur gives "Compteur", and
			// every other expression gives null. The function-parameter form accepts exactly the
			// same shapes of code.
			return source is CodeVariableReferenceExpression ? ((CodeVariableReferenceExpression)source).VariableName : null;
		}
	}
}
