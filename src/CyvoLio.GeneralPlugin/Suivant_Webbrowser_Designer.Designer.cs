namespace CyvoLio.GeneralPlugin
{
    public partial class Suivant_Webbrowser_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Suivant_Webbrowser_Designer() : base()
        {
            base.Loaded += this.ActivityDesigner_Loaded;
            InitializeComponent();
        }

        private void ActionChanged(object sender, System.String propertyName, System.EventArgs e)
        {
            if ((propertyName ?? "") == "Param1")
            {
                this.ComboBox1.Text = ((Suivant_Webbrowser)this.ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            CyvoLio.GeneralPlugin.Variables.RM = new System.Resources.ResourceManager( "CyvoLio.GeneralPlugin.Suivant_Webbrowser", typeof( CyvoLio.GeneralPlugin.Suivant_Webbrowser ).Assembly );
            this.Label2.Content = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Text");
            this.TextBlock1.Text = CyvoLio.GeneralPlugin.Variables.RM.GetString("Designer_Collaspe");

            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object controlInCurrentProjet in ((Suivant_Webbrowser)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (controlInCurrentProjet.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)controlInCurrentProjet.Object).Type.BaseType ?? "") == "System.Windows.Forms.WebBrowser")
                {
                    this.ComboBox1.Items.Add(controlInCurrentProjet.FullName);
                }
            }
            this.ComboBox1.SelectedItem = ((Suivant_Webbrowser)this.ModelItem.GetCurrentValue()).Param1;

            ((Suivant_Webbrowser)this.ModelItem.GetCurrentValue()).ActionChanged += this.ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            string old_text = this.ComboBox1.Text;

            this.ComboBox1.Items.Clear();
            foreach (CyvoLio.Plugins4.Windows.Core.Object controlInCurrentProjet in ((Suivant_Webbrowser)this.ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (controlInCurrentProjet.ObjectType == typeof(System.CodeDom.CodeMemberField) && (((System.CodeDom.CodeMemberField)controlInCurrentProjet.Object).Type.BaseType ?? "") == "System.Windows.Forms.WebBrowser")
                {
                    this.ComboBox1.Items.Add(controlInCurrentProjet.FullName);
                }
            }

            this.ComboBox1.SelectedItem = old_text;
        }
    }
}
