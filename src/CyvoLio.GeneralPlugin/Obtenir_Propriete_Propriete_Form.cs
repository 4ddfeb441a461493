using System.CodeDom;
using System.Windows.Forms;

namespace CyvoLio.GeneralPlugin
{
	/// <summary>
	/// Dialog of Obtenir_Propriete_Propriete: the property is read from a property of the window
	/// (Me.Name). The list holds the properties the Declarer_Propriete actions of the document
	/// declare; another name may be typed.
	/// </summary>
	public class Obtenir_Propriete_Propriete_Form : Obtenir_Propriete_Form
	{
		internal ComboBox ComboBox1 = new ComboBox { Name = "ComboBox1" };

		public Obtenir_Propriete_Propriete_Form()
		{
			this.Icon_Windows = My.Resources.Resources.obtenir_propriété_propriete;
		}

		protected override Control SourceControl
		{
			get { return this.ComboBox1; }
		}

		protected override string Source
		{
			get { return this.ComboBox1.Text; }
			set
			{
				this.ComboBox1.Items.Clear();
				foreach (CyvoLio.Plugins4.Action declaration in this.Tools.GetActionsOfFuntion(this.Tools.GetCurrentDocumentName()))
				{
					if (declaration is Declarer_Propriete)
					{
						this.ComboBox1.Items.Add(declaration.Param1);
					}
				}
				this.ComboBox1.Text = value;
			}
		}

		protected override CyvoLio.Plugins4.Action NewAction()
		{
			return new Obtenir_Propriete_Propriete();
		}

		protected override string SourceOf(CodeExpression source)
		{
			CodePropertyReferenceExpression property = source as CodePropertyReferenceExpression;
			return property != null && property.TargetObject is CodeThisReferenceExpression ? property.PropertyName : null;
		}
	}
}
