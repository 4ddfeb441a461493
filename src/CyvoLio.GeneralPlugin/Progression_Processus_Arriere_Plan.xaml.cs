using System.Threading;
using System.Windows;
using System.Windows.Controls;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    [DesignerGenerated()]
    public class Demarrer_Processus_Arriere_Plan_Designer : System.Activities.Presentation.ActivityDesigner, System.Windows.Markup.IComponentConnector
    {
        internal virtual TextBlock TextBlock1 { get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set; }
        internal virtual System.Windows.Controls.Label Label2 { get; [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] set; }

        internal virtual System.Windows.Controls.ComboBox ComboBox1
        {
            get
            {
                return _ComboBox1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler _ComboBox1DropDownOpenedEventHandler = ComboBox1_DropDownOpened;
                if (_ComboBox1 != null)
                {
                    _ComboBox1.DropDownOpened -= _ComboBox1DropDownOpenedEventHandler;
                }

                _ComboBox1 = value;
                if (_ComboBox1 != null)
                {
                    _ComboBox1.DropDownOpened += _ComboBox1DropDownOpenedEventHandler;
                }
            }
        }

        private System.Windows.Controls.ComboBox _ComboBox1;

        public Demarrer_Processus_Arriere_Plan_Designer()
        {
            base.Loaded += ActivityDesigner_Loaded;
            this.InitializeComponent();
        }

        private void ActionChanged(object sender, string propertyName, System.EventArgs e)
        {
            if (Operators.CompareString(propertyName, "Param1", false) == 0)
            {
                ComboBox1.Text = ((Demarrer_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
            }
        }

        private void ActivityDesigner_Loaded(object sender, RoutedEventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Demarrer_Processus_Arriere_Plan", typeof(Demarrer_Processus_Arriere_Plan).Assembly);
            Label2.Content = Variables.RM.GetString("Designer_Text");
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            ComboBox1.Items.Clear();
            foreach (var _CyvoLio_Plugins4_Windows_Core_Object in ((Demarrer_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
            {
                if (_CyvoLio_Plugins4_Windows_Core_Object.ObjectType == typeof(System.CodeDom.CodeMemberField)
                    && Operators.CompareString(((System.CodeDom.CodeMemberField) _CyvoLio_Plugins4_Windows_Core_Object.Object).Type.BaseType, "System.ComponentModel.BackgroundWorker", false) == 0)
                {
                    ComboBox1.Items.Add(_CyvoLio_Plugins4_Windows_Core_Object.FullName);
                }
            }

            ComboBox1.SelectedItem = ((Demarrer_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Param1;
            ((Demarrer_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).ActionChanged += ActionChanged;
        }

        private void ComboBox1_DropDownOpened(object sender, System.EventArgs e)
        {
            var _Text = ComboBox1.Text;
            {
                ComboBox1.Items.Clear();
                foreach (var _CyvoLio_Plugins4_Windows_Core_Object in ((Demarrer_Processus_Arriere_Plan) ModelItem.GetCurrentValue()).Tools.GetCurrentProjectWindowsControls())
                {
                    if (_CyvoLio_Plugins4_Windows_Core_Object.ObjectType == typeof(System.CodeDom.CodeMemberField)
                        && Operators.CompareString(((System.CodeDom.CodeMemberField) _CyvoLio_Plugins4_Windows_Core_Object.Object).Type.BaseType, "System.ComponentModel.BackgroundWorker", false) == 0)
                    {
                        ComboBox1.Items.Add(_CyvoLio_Plugins4_Windows_Core_Object.FullName);
                    }
                }

                ComboBox1.SelectedItem = _Text;
            }
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"), System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void InitializeComponent()
        {
            if (_contentLoaded)
            {
                return;
            }

            _contentLoaded = true;
            System.Uri resourceLocater = new System.Uri("/CyvoLio.GeneralPlugin;component/processus%20d\'arri%c3%a8re-plan/demarrer%" + 
                    "20un%20processus%20d\'arri%c3%a8re-plan/demarrer_processus_arriere_plan_design" + 
                    "er.xaml", System.UriKind.Relative);

            System.Windows.Application.LoadComponent(this, resourceLocater);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void Connect(int connectionId, object target)
        {
            if (connectionId == 1)
            {
                TextBlock1 = (TextBlock) target;
                return;
            }

            if (connectionId == 2)
            {
                Label2 = (System.Windows.Controls.Label) target;
                return;
            }

            if (connectionId == 3)
            {
                ComboBox1 = (System.Windows.Controls.ComboBox) target;
                return;
            }

            _contentLoaded = true;
        }

        private bool _contentLoaded;
    }
}
