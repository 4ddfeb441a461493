namespace CyvoLio.GeneralPlugin
{
    public partial class Ajouter_Controle_Onglet_Panel_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Ajouter_Controle_Onglet_Panel_Designer() : base()
        {
            base.Loaded += this.ActivityDesigner_Loaded;
            base.Unloaded += this.ActivityDesigner_Unloaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, System.String propertyName, System.EventArgs e)
        {
            if ((propertyName ?? "") == "Param1")
            {
                this.ComboBox1.Text = ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager( "CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel", typeof( CyvoLio.GeneralPlugin.Ajouter_Controle_Onglet_Panel ).Assembly );
            this.Label2.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");

            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object controlInCurrentProjet in ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (controlInCurrentProjet.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)controlInCurrentProjet.Object).Type.BaseType ?? "") == "System.Windows.Forms.TabControl")
                {
                    this.ComboBox1.Items.Add(controlInCurrentProjet.FullName);
                }
            }
            this.ComboBox1.SelectedItem = ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).Param1;

            ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).ActionChanged -= this.ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            string old_text = this.ComboBox1.Text;

            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object controlInCurrentProjet in ((Ajouter_Controle_Onglet_Panel)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (controlInCurrentProjet.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)controlInCurrentProjet.Object).Type.BaseType ?? "") == "System.Windows.Forms.TabControl")
                {
                    this.ComboBox1.Items.Add(controlInCurrentProjet.FullName);
                }
            }

            this.ComboBox1.SelectedItem = old_text;
        }
    }
}
