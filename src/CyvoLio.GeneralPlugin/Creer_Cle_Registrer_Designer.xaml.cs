/*
 * Code-behind for the XAML activity designer named by the action's Designer attribute; it only
 * loads its XAML layout.
 */
using System.Windows;
using System.Windows.Controls;
using CyvoLio.SZVB.Projet;
using CyvoLio.GeneralPlugin.My.Resources;

namespace CyvoLio.GeneralPlugin
{
    public partial class Creer_Cle_Registrer_Designer : System.Activities.Presentation.ActivityDesigner
    {
        public Creer_Cle_Registrer_Designer()
        {

            this.InitializeComponent();

        }
    }
}
