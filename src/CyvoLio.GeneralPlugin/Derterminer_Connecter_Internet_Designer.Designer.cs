using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated]
    public class Derterminer_Connecter_Internet_Designer : global::System.Activities.Presentation.ActivityDesigner, global::System.Windows.Markup.IComponentConnector
    {
        [AccessedThroughProperty("TextBlock1")]
        private TextBlock _TextBlock1;
        [AccessedThroughProperty("Label2")]
        private System.Windows.Controls.Label _Label2;
        [AccessedThroughProperty("ComboBox1")]
        private ComboBox _ComboBox1;

        public Derterminer_Connecter_Internet_Designer()
        {
            Loaded += new RoutedEventHandler(ActivityDesigner_Loaded);
            InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, EventArgs e)
        {
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                ComboBox1.Text = ((CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet)ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet", typeof(CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            foreach (CyvoLio.SZVB.Projet.Variable item in ((CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!item.Array)
                {
                    ComboBox1.Items.Add(item.Name);
                }
            }
            ComboBox1.SelectedItem = ((CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet)ModelItem.GetCurrentValue()).Param1;
            ((CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet)ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, EventArgs e)
        {
            var UserSelection = ComboBox1.Text;
            ComboBox1.Items.Clear();
            foreach (var variable in ((CyvoLio.GeneralPlugin.Derterminer_Connecter_Internet)ModelItem.GetCurrentValue()).Tools.GetCurrentProjectVariableList())
            {
                if (!variable.Array)
                {
                    ComboBox1.Items.Add(variable.Name);
                }
            }
            ComboBox1.SelectedItem = UserSelection;
        }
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
        internal virtual System.Windows.Controls.Label Label2
        {
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }
        internal virtual ComboBox ComboBox1
        {
            get
            {
                return _ComboBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                var eventHandler = new EventHandler(ComboBox1_DropDownOpened);
                if (_ComboBox1 != null)
                {
                    _ComboBox1.DropDownOpened -= eventHandler;
                }

                _ComboBox1 = value;
                if (_ComboBox1 != null)
                {
                    _ComboBox1.DropDownOpened += eventHandler;
                }
            }
        }
        private bool _contentLoaded;

        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        [DebuggerNonUserCode]
        public void InitializeComponent()
        {
            if (_contentLoaded)
            {
                return;
            }

            _contentLoaded = true;
            var resourceLocater = new Uri("/CyvoLio.GeneralPlugin;component/internet/d%c3%a9terminer%20si%20l'ordinateur%20est%20connect%c3%a9%20%c3%a0%20internet/derterminer_connecter_internet_designer.xaml", UriKind.Relative);
            Application.LoadComponent(this, resourceLocater);
        }


        [GeneratedCode("PresentationBuildTasks", "4.0.0.0"), DebuggerNonUserCode, EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
        public void Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    TextBlock1 = (TextBlock)target;
                    break;
                case 2:
                    Label2 = (global::System.Windows.Controls.Label)target;
                    break;
                case 3:
                    ComboBox1 = (ComboBox)target;
                    break;
                default:
                    _contentLoaded = true;
                    break;
            }
        }
    }
}
