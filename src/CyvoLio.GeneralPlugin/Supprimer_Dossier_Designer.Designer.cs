using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Media.Animation;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public class Supprimer_Dossier_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
    {

        public Supprimer_Dossier_Designer()
        {
            this.Loaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Loaded);
            this.Unloaded += new System.Windows.RoutedEventHandler(ActivityDesigner_Unloaded);

            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (propertyName == "Param1")
            {
                TextBox1.Text = ((Supprimer_Dossier)ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Dossier", typeof(Supprimer_Dossier).Assembly);

            Label1.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");

            TextBox1.Text = ((Supprimer_Dossier)ModelItem.GetCurrentValue()).Param1;


            ((Supprimer_Dossier)ModelItem.GetCurrentValue()).ActionChanged += new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ActivityDesigner_Unloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            ((Supprimer_Dossier)ModelItem.GetCurrentValue()).ActionChanged -= new CyvoLio.Plugins4.Action.OnActionChangedEventHandler(ActionChanged);
        }

        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (_contentLoaded)
            {
                return;
            }
            _contentLoaded = true;
            var resourceLocater = new System.Uri("/CyvoLio.GeneralPlugin;component/fichiers/supprimer%20un%20dossier/supprimer_doss" +
                    "ier_designer.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }

        [DebuggerNonUserCode()]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void Connect(int connectionId, object target)
        {
            if (connectionId == 1)
            {
                TextBlock1 = (TextBlock)target;
            }
            else if (connectionId == 2)
            {
                Label1 = (Label)target;
            }
            else if (connectionId == 3)
            {
                TextBox1 = (TextBox)target;
            }
            else
            {
                this._contentLoaded = true;
            }
        }

        [AccessedThroughProperty("TextBlock1")]
        private TextBlock _TextBlock1;

        internal virtual TextBlock TextBlock1
        {
            get
            {
                return _TextBlock1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TextBlock1 = value;
            }
        }

        [AccessedThroughProperty("Label1")]
        private Label _Label1;

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        [AccessedThroughProperty("TextBox1")]
        private TextBox _TextBox1;

        internal virtual TextBox TextBox1
        {
            get
            {
                return _TextBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TextBox1 = value;
            }
        }

        private bool _contentLoaded;
    }
}
