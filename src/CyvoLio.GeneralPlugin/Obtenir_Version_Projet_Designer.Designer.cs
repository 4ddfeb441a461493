namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic.CompilerServices;

    [DesignerGenerated()]
    public partial class Obtenir_Version_Projet_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
    {

        public Obtenir_Version_Projet_Designer() : base()
        {
            Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);
            this.InitializeComponent();
        }
    }
}
