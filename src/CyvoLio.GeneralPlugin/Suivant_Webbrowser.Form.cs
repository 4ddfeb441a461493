/*
 * Dialog for an action that calls GoForward on a WebBrowser control picked from the current
 * project. Load reads Tools and Param1, so both must be set on the form before it is shown; OK
 * validates the pick and writes it back to Param1. The refresh button turns the pick into VB code
 * for the code editor, and the parse button turns edited code back into a selection. Together the
 * two buttons form a round trip between the combo box and the editor text.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using CyvoLio.GeneralPlugin.My;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class Suivant_Webbrowser_Form : CyvoLio.Plugins4.ActionForm
    {
        private System.ComponentModel.IContainer components;

        public Suivant_Webbrowser_Form() : base()
        {
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
            Load += this.FonctionForm_Load;
            this.InitializeComponent();
        }

        /// <summary>
        /// The designer container is disposed only on an explicit dispose. base.Dispose sits in
        /// finally so the form is still released if a component throws.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing)
                {
                    this.components?.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Layout and texts come from the form's resource file. The Title and
        /// ControlsComboBox1.Tools set here are replaced in FonctionForm_Load, which takes the
        /// title from Variables.RM and passes in the form's Tools.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(
                typeof(CyvoLio.GeneralPlugin.Suivant_Webbrowser_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();

            // Center_Panel
            resources.ApplyResources(this.Center_Panel, "Center_Panel");

            // Controls_Panel
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");

            // Label1
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";

            // ControlsComboBox1
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow"));
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;

            // Suivant_Webbrowser_Form
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.suivant_webbrowser;
            this.Name = "Suivant_Webbrowser_Form";
            this.Title = "Démarrer un Minuteur";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label _Label1;

        /// <summary>
        /// The setter is marked Synchronized, so assignments lock on the form instance.
        /// </summary>
        internal virtual System.Windows.Forms.Label Label1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._Label1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                this._Label1 = value;
            }
        }

        private CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;

        internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._ControlsComboBox1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                this._ControlsComboBox1 = value;
            }
        }

        /// <summary>
        /// Order matters here. The combo box needs Tools before ReloadControlsList can read the
        /// project's controls, and Param1 can only be selected once the list is loaded with the
        /// WebBrowser type included.
        /// </summary>
        private void FonctionForm_Load(object sender, System.EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;

            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.WebBrowser");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
        }

        /// <summary>
        /// A null or empty selection shows a warning and returns without closing, so the dialog
        /// stays open and Param1 is untouched.
        /// </summary>
        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {
            if ((this.ControlsComboBox1.GetSelectedControl() ?? "") == "")
            {
                Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Builds a preview of the generated call. "Me.WebBrowser1" becomes
        /// Me.WebBrowser1.GoForward() through a field reference on Me, and "Form2.WebBrowser1"
        /// becomes a GoForward call on Variables.Form2.WebBrowser1. GenerateCodeFromExpression
        /// writes the expression alone, with no statement around it.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            if ((this.ControlsComboBox1.GetSelectedControl() ?? "") == "")
            {
                Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }

            CodeMethodInvokeExpression invoke;
            StringWriter sw = new StringWriter();

            if (this.ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                invoke = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(
                    new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), this.ControlsComboBox1.GetSelectedControl().Substring(3)),
                    "GoForward"));
            }
            else
            {
                invoke = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(
                    new CodeTypeReferenceExpression("Variables." + this.ControlsComboBox1.GetSelectedControl()), "GoForward"));
            }

            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(invoke, sw, new CodeGeneratorOptions());
            sw.Close();
            this.CodeEditor_Text = sw.ToString();
        }

        /// <summary>
        /// Reads the statements of the first member of the first type in the first namespace of the
        /// parsed editor code. Each expression statement that calls GoForward on a property
        /// reference selects that control. Me. is restored when the target is Me; otherwise only
        /// the property name is kept. When several statements match, the last one wins.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement code in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (code is CodeExpressionStatement && ((CodeExpressionStatement)code).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression invoke = (CodeMethodInvokeExpression)((CodeExpressionStatement)code).Expression;
                        if ((invoke.Method.MethodName ?? "") == "GoForward" && invoke.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            if (((CodePropertyReferenceExpression)invoke.Method.TargetObject).TargetObject is CodeThisReferenceExpression)
                            {
                                this.ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)invoke.Method.TargetObject).PropertyName);
                            }
                            else
                            {
                                this.ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)invoke.Method.TargetObject).PropertyName);
                            }
                        }
                    }
                }
            }
        }
    }
}
