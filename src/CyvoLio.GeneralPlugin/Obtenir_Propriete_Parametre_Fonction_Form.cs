/*
 * Supplies the function-parameter variant of Obtenir_Propriete_Form, where the source name is
 * typed freely in a text box.
 */
using System.CodeDom;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>Dialog of Obtenir_Propriete_Parametre_Fonction: the property is read from a parameter of the function, such as sender.</summary>
	public class Obtenir_Propriete_Parametre_Fonction_Form : Obtenir_Propriete_Form
	{
		internal TextBox TextBox1 = new TextBox { Name = "TextBox1" };

		public Obtenir_Propriete_Parametre_Fonction_Form()
		{
			this.Icon_Windows = My.Resources.Resources.obtenir_propriete_parametre_fonction;
		}

		protected override Control SourceControl
		{
			get { return this.TextBox1; }
		}

		protected override string Source
		{
			get { return this.TextBox1.Text; }
			set { this.TextBox1.Text = value; }
		}

		protected override CyvoLio.Plugins4.Action NewAction()
		{
			return new Obtenir_Propriete_Parametre_Fonction();
		}

		protected override string SourceOf(CodeExpression source)
		{
			// Any variable reference counts, so sender gives "sender". Property references, casts
			// and other expressions give null.
			return source is CodeVariableReferenceExpression ? ((CodeVariableReferenceExpression)source).VariableName : null;
		}
	}
}
