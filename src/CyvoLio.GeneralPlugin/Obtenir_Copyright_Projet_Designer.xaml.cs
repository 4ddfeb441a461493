using System;

namespace CyvoLio.GeneralPlugin {

    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Obtenir_Copyright_Projet_Designer : System.Activities.Presentation.ActivityDesigner {

        public Obtenir_Copyright_Projet_Designer() {
            this.Loaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(this.ActivityDesigner_Unloaded);
            // Cet appel est requis par le concepteur.
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e) {
            // Only changes to Param1 are reflected; other property names are ignored.
            if (propertyName == "Param1") {
                this.ComboBox1.Text = ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e) {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet", typeof(Obtenir_Copyright_Projet).Assembly);

            this.Label2.Content = Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            this.ComboBox1.Items.Clear();
            // Array variables are left out, so only scalar variables can be picked here.
            foreach (CyvoLio.SZVB.Projet.Variable var in ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
                if (!var.Array) {
                    this.ComboBox1.Items.Add(var.Name);
                }
            }
            this.ComboBox1.SelectedItem = ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).Param1;
            ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        /// <summary>
        /// A new delegate over the same method and target compares equal to the one added in
        /// Loaded, so this removes that subscription.
        /// </summary>
        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e) {
            ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(this.ActionChanged);
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e) {
            // The current text is saved before the list is cleared and restored afterwards, so the
            // selection survives the rebuild when that name is still in the list.
            string currentSelectionIndex = this.ComboBox1.Text;
            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable var in ((Obtenir_Copyright_Projet)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList()) {
                if (!var.Array) {
                    this.ComboBox1.Items.Add(var.Name);
                }
            }
            this.ComboBox1.SelectedItem = currentSelectionIndex;
        }

    }
}
