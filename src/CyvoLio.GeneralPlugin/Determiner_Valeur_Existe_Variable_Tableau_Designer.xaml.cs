/*
 * Lets the user choose one of the current project's array variables as the activity's Param1
 * through a combo box. On load it sets the UI culture, shows localized label text, lists the names
 * of variables flagged as Array and subscribes to the activity's ActionChanged event. That
 * subscription makes later Param1 changes show in the box, and it is removed on unload. Reopening
 * the drop-down rebuilds the list, so variables added since loading appear.
 */
namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Determiner_Valeur_Existe_Variable_Tableau_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
	{

		public Determiner_Valeur_Existe_Variable_Tableau_Designer()
		{
			Loaded += ActivityDesigner_Loaded;
			Unloaded += ActivityDesigner_Unloaded;
			InitializeComponent();
		}

		private void ActionChanged(object sender, string propertyName, System.EventArgs e)
		{
			// Only Param1 changes are mirrored into the box; every other property name is ignored.
			if (propertyName == "Param1") {
				ComboBox1.Text = ((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).Param1;
			}
		}

		private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
		{
			System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
			// The resource manager is kept in the shared Variables.RM, and it is replaced on each
			// load.
			Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Determiner_Valeur_Existe_Variable_Tableau", typeof(Determiner_Valeur_Existe_Variable_Tableau).Assembly);
			Label2.Content = Variables.RM.GetString("Designer_Text");
			TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

			ComboBox1.Items.Clear();
			foreach (CyvoLio.SZVB.Projet.Variable Variable in ((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
				if (Variable.Array) {
					ComboBox1.Items.Add(Variable.Name);
				}
			}
			// If Param1 is not one of the listed array names, nothing is selected.
			ComboBox1.SelectedItem = ((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).Param1;
			((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
		}

		private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
		{
			((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).ActionChanged -= ActionChanged;
		}
        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            // The current text is saved before the items are cleared, then set back as the
            // selection; it is reselected only if that name is still an array variable.
            string SaveID = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable Variable in ((Determiner_Valeur_Existe_Variable_Tableau)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
				if (Variable.Array) {
					ComboBox1.Items.Add(Variable.Name);
				}
			}
			ComboBox1.SelectedItem = SaveID;
		}
	}
}
