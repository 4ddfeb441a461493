namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Vider_Variable_Tableau_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Vider_Variable_Tableau_Designer() : base()
        {
            this.Loaded += ActivityDesigner_Loaded;
            this.InitializeComponent();
        }
    }
}
