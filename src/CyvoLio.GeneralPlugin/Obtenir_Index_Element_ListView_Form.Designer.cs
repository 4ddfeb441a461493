using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]public partial class Obtenir_Index_Element_ListView_Form : global::CyvoLio.Plugins4.ActionForm
	{
		#region Métodes du Formulaire

		[DebuggerNonUserCode()]protected override void Dispose(bool disposing)
		{
			try {
				if (disposing && components != null) {
					components.Dispose();
				}
			} finally {
				base.Dispose(disposing);
			}
		}

        private void FonctionForm_Load(object sender, System.EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;
            this.ActionTextBox1.Tools = this.Tools;
            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.ListView");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            if (!string.IsNullOrEmpty(this.Param2)) {
                this.ActionTextBox1.Text = this.Param2;
            }
            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param3);

        }
        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {

            if (string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName())) {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = ActionTextBox1.Text;
            this.Param3 = this.ComboBox1.GetSelectedVariableName();
            this.DialogResult = DialogResult.OK;
            this.Close();

        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();

        }
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) || string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName())) {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }
            System.CodeDom.CodeSnippetExpression TempExpression = default(System.CodeDom.CodeSnippetExpression);
            System.IO.StringWriter DestinationTextWriter = new System.IO.StringWriter();

            if (ControlsComboBox1.GetSelectedControl().StartsWith("Me.")) {
                TempExpression = new System.CodeDom.CodeSnippetExpression("Me." + ControlsComboBox1.GetSelectedControl().Substring(3) + ".Items.IndexOfKey(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
            } else {
                TempExpression = new System.CodeDom.CodeSnippetExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Items.IndexOfKey(" + Tools.TransformKeyVariables(ActionTextBox1.Text, true, true) + ")");
            }

            System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new System.CodeDom.CodeAssignStatement(new System.CodeDom.CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), TempExpression), DestinationTextWriter, new System.CodeDom.Compiler.CodeGeneratorOptions());

            DestinationTextWriter.Close();

            CodeEditor_Text = DestinationTextWriter.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
        {
            if ((sender != null) && sender.Namespaces.Count > 0) {
                foreach (System.CodeDom.CodeStatement CurrentStatement in ((System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements) {
                    if (( (CurrentStatement != null) && (CurrentStatement is System.CodeDom.CodeAssignStatement) && (( (System.CodeDom.CodeAssignStatement)CurrentStatement ).Right is System.CodeDom.CodeMethodInvokeExpression) )) {
                        if (( ( System.CodeDom.CodeAssignStatement )CurrentStatement ).Left is System.CodeDom.CodeVariableReferenceExpression) {
                            ComboBox1.SetSelectedVariableName(((System.CodeDom.CodeVariableReferenceExpression)( ( System.CodeDom.CodeAssignStatement )CurrentStatement ).Left).VariableName);
                        }

                        System.CodeDom.CodeMethodInvokeExpression MethodInvoke = ( (System.CodeDom.CodeMethodInvokeExpression)( ( System.CodeDom.CodeAssignStatement )CurrentStatement ).Right);
                        if ((MethodInvoke.Method.MethodName == "IndexOfKey") && (( MethodInvoke.Method.TargetObject is System.CodeDom.CodePropertyReferenceExpression ) && ( (( System.CodeDom.CodePropertyReferenceExpression )MethodInvoke.Method.TargetObject).TargetObject is System.CodeDom.CodePropertyReferenceExpression ) && !ControlsComboBox1.SetSelectedControl( "Me." + ((System.CodeDom.CodePropertyReferenceExpression)((System.CodeDom.CodePropertyReferenceExpression)MethodInvoke.Method.TargetObject).TargetObject).PropertyName))) {
                            ControlsComboBox1.SetSelectedControl(((System.CodeDom.CodePropertyReferenceExpression)((System.CodeDom.CodePropertyReferenceExpression)MethodInvoke.Method.TargetObject).TargetObject).PropertyName);
                        }
                    }
                }
            }
        }

        #endregion

		private IContainer components;
		 

        [System.Diagnostics.DebuggerStepThrough()]private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Index_Element_ListView_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ComboBox1 = new Plugins4.VariablesComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new Plugins4.ActionTextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new Plugins4.ControlsComboBox();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            //
            //Center_Panel
            //
            this.Center_Panel.Controls.Add(this.ControlsComboBox1);
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            this.Center_Panel.Controls.SetChildIndex(this.Controls_Panel, 0);
            this.Center_Panel.Controls.SetChildIndex(this.ControlsComboBox1, 0);
            //
            //Controls_Panel
            //
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.ComboBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            //
            //Label1
            //
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            //
            //ComboBox1
            //
            this.ComboBox1.AllowResizeDropDown = true;
            this.ComboBox1.CanSelectNoVariable = false;
            this.ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = null;
            this.ComboBox1.VariablesToShow = Plugins4.VariablesComboBox.VariableType.Variables;
            //
            //Label2
            //
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            //
            //ActionTextBox1
            //
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.IsReadOnly = false;
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.SpellCheck = true;
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            //
            //Label3
            //
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            //
            //ControlsComboBox1
            //
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            //
            //Obtenir_Index_Element_ListView_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.listview;
            this.Name = "Obtenir_Index_Element_ListView_Form";
            this.Title = "Obtenir un élément d\'une Liste d\'éléments";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

		internal virtual Label Label1 {
			get { return _Label1; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_Label1 = value;
			}
		}

		private Label _Label1;
		
		internal virtual Plugins4.VariablesComboBox ComboBox1 {
			get { return _ComboBox1; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_ComboBox1 = value;
			}
		}

		private Plugins4.VariablesComboBox _ComboBox1;
		
		internal virtual Label Label2 {
			get { return _Label2; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_Label2 = value;
			}
		}

		private Label _Label2;
		
		internal virtual Label Label3 {
			get { return _Label3; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_Label3 = value;
			}
		}

		private Label _Label3;
		
		internal virtual Plugins4.ActionTextBox ActionTextBox1 {
			get { return _ActionTextBox1; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_ActionTextBox1 = value;
			}
		}

		private Plugins4.ActionTextBox _ActionTextBox1;
		
		internal virtual Plugins4.ControlsComboBox ControlsComboBox1 {
			get { return _ControlsComboBox1; }
			[MethodImpl(MethodImplOptions.Synchronized)] set {
				_ControlsComboBox1 = value;
			}
		}

		private Plugins4.ControlsComboBox _ControlsComboBox1;

        public Obtenir_Index_Element_ListView_Form() : base()
        {

            base.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            base.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            base.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            base.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;

            //This call is required by the designer.
            InitializeComponent();

        }

    }
}
