namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.CodeDom;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using CyvoLio.Plugins4;

    [DesignerGenerated]
    public class Ajouter_Colonne_ListView_Form : ActionForm
    {
        private IContainer components;
        [AccessedThroughProperty("Label1")]
        private Label _Label1;
        [AccessedThroughProperty("Label2")]
        private Label _Label2;
        [AccessedThroughProperty("Texte_Message_ActionTextBox")]
        private ActionTextBox _Texte_Message_ActionTextBox;
        [AccessedThroughProperty("ActionTextBox1")]
        private ActionTextBox _ActionTextBox1;
        [AccessedThroughProperty("RadioButton2")]
        private RadioButton _RadioButton2;
        [AccessedThroughProperty("RadioButton1")]
        private RadioButton _RadioButton1;
        [AccessedThroughProperty("ControlsComboBox1")]
        private ControlsComboBox _ControlsComboBox1;

        public Ajouter_Colonne_ListView_Form()
        {
            this.Load += new EventHandler(this.FonctionForm_Load);
            base.OnOKButtonClicked += new OnOKButtonClickedEventHandler(this.FonctionForm_OnOKButtonClicked);
            base.OnParseCodeButtonClick += new OnParseCodeButtonClickEventHandler(this.FonctionForm_OnParseCodeButtonClick);
            base.OnCancelButtonClicked += new OnCancelButtonClickedEventHandler(this.FonctionForm_OnCancelButtonClicked);
            base.OnRefreshCodeButtonClick += new OnRefreshCodeButtonClickEventHandler(this.FonctionForm_OnRefreshCodeButtonClick);
            this.InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (this.components != null))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Ajouter_Colonne_ListView_Form));
            this.Label1 = new Label();
            this.Texte_Message_ActionTextBox = new ActionTextBox();
            this.Label2 = new Label();
            this.ActionTextBox1 = new ActionTextBox();
            this.RadioButton2 = new RadioButton();
            this.RadioButton1 = new RadioButton();
            this.ControlsComboBox1 = new ControlsComboBox();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.RadioButton2);
            this.Controls_Panel.Controls.Add(this.RadioButton1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Texte_Message_ActionTextBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            this.Texte_Message_ActionTextBox.IsReadOnly = false;
            resources.ApplyResources(this.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox");
            this.Texte_Message_ActionTextBox.Multiline = false;
            this.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox";
            this.Texte_Message_ActionTextBox.SpellCheck = true;
            this.Texte_Message_ActionTextBox.Tools = null;
            this.Texte_Message_ActionTextBox.WordWrap = true;
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.IsReadOnly = false;
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.SpellCheck = false;
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            resources.ApplyResources(this.RadioButton2, "RadioButton2");
            this.RadioButton2.Name = "RadioButton2";
            this.RadioButton2.UseVisualStyleBackColor = true;
            resources.ApplyResources(this.RadioButton1, "RadioButton1");
            this.RadioButton1.Checked = true;
            this.RadioButton1.Name = "RadioButton1";
            this.RadioButton1.TabStop = true;
            this.RadioButton1.UseVisualStyleBackColor = true;
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(0x1f5, 0x90);
            this.ControlsComboBox1.ControlsTypesToShow = (System.Collections.Specialized.StringCollection) resources.GetObject("ControlsComboBox1.ControlsTypesToShow");
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.ajouter_colonne_listview;
            this.Name = "Ajouter_Colonne_ListView_Form";
            base.Title = "Ajouter un élément à une Liste de cases à cocher";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        internal virtual Label Label1
        {
            [DebuggerNonUserCode]
            get
            {
                return this._Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                this._Label1 = value;
            }
        }

        internal virtual Label Label2
        {
            [DebuggerNonUserCode]
            get
            {
                return this._Label2;
            }
            [DebuggerNonUserCode, MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._Label2 = value;
            }
        }

        internal virtual ActionTextBox Texte_Message_ActionTextBox
        {
            [DebuggerNonUserCode]
            get
            {
                return this._Texte_Message_ActionTextBox;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                this._Texte_Message_ActionTextBox = value;
            }
        }

        internal virtual ActionTextBox ActionTextBox1
        {
            [DebuggerNonUserCode]
            get
            {
                return this._ActionTextBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                this._ActionTextBox1 = value;
            }
        }

        internal virtual RadioButton RadioButton2
        {
            [DebuggerNonUserCode]
            get
            {
                return this._RadioButton2;
            }
            [DebuggerNonUserCode, MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.RadioButton1_CheckedChanged);
                if (this._RadioButton2 != null)
                {
                    this._RadioButton2.CheckedChanged -= handler;
                }
                this._RadioButton2 = value;
                if (this._RadioButton2 != null)
                {
                    this._RadioButton2.CheckedChanged += handler;
                }
            }
        }

        internal virtual RadioButton RadioButton1
        {
            [DebuggerNonUserCode]
            get
            {
                return this._RadioButton1;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                EventHandler handler = new EventHandler(this.RadioButton1_CheckedChanged);
                if (this._RadioButton1 != null)
                {
                    this._RadioButton1.CheckedChanged -= handler;
                }
                this._RadioButton1 = value;
                if (this._RadioButton1 != null)
                {
                    this._RadioButton1.CheckedChanged += handler;
                }
            }
        }

        internal virtual ControlsComboBox ControlsComboBox1
        {
            [DebuggerNonUserCode]
            get
            {
                return this._ControlsComboBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode]
            set
            {
                this._ControlsComboBox1 = value;
            }
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;
            this.Texte_Message_ActionTextBox.Tools = this.Tools;
            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox1.Text = "0";
            this.ControlsComboBox1.Tools = this.Tools;
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.ListView");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            if (Operators.CompareString(this.Param2, null, false) != 0)
            {
                this.Texte_Message_ActionTextBox.Text = this.Param2;
            }
            if (Operators.CompareString(this.Param3, null, false) != 0)
            {
                if (Conversions.ToBoolean(this.Param3))
                {
                    this.RadioButton1.Checked = true;
                }
                else
                {
                    this.RadioButton2.Checked = true;
                }
                this.ActionTextBox1.Text = this.Param4;
            }
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.Texte_Message_ActionTextBox.Text;
            this.Param3 = Conversions.ToString(this.RadioButton1.Checked);
            if (Operators.CompareString(this.ActionTextBox1.Text, "", false) == 0)
            {
                this.Param4 = "0";
            }
            else
            {
                this.Param4 = this.ActionTextBox1.Text;
            }
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }
            CodeExpression columns;
            if (this.ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                columns = new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), this.ControlsComboBox1.GetSelectedControl().Substring(3) + ".Columns");
            }
            else
            {
                columns = new CodeTypeReferenceExpression("Variables." + this.ControlsComboBox1.GetSelectedControl() + ".Columns");
            }
            CodeMethodInvokeExpression invoke;
            if (this.RadioButton1.Checked)
            {
                invoke = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(columns, "Add"),
                    new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Texte_Message_ActionTextBox.Text, true, true)));
            }
            else
            {
                invoke = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(columns, "Insert"),
                    new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.ActionTextBox1.Text, false, false)),
                    new CodeSnippetExpression(this.Tools.TransformKeyVariables(this.Texte_Message_ActionTextBox.Text, true, true)));
            }
            StringWriter writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(invoke, writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }

        private void RadioButton1_CheckedChanged(object sender, EventArgs e)
        {
            this.ActionTextBox1.Enabled = this.RadioButton2.Checked;
        }

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement statement in ((CodeMemberMethod) sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    CodeExpressionStatement expressionStatement = statement as CodeExpressionStatement;
                    if (expressionStatement != null && expressionStatement.Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression invoke = (CodeMethodInvokeExpression) expressionStatement.Expression;
                        if (Operators.CompareString(invoke.Method.MethodName, "Add", false) == 0)
                        {
                            this.RadioButton1.Checked = true;
                            if (invoke.Parameters.Count > 0 && invoke.Parameters[0] is CodePrimitiveExpression)
                            {
                                this.Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression) invoke.Parameters[0]).Value);
                            }
                        }
                        else if (Operators.CompareString(invoke.Method.MethodName, "Insert", false) == 0)
                        {
                            this.RadioButton2.Checked = true;
                            if (invoke.Parameters[0] is CodePrimitiveExpression && Versioned.IsNumeric(((CodePrimitiveExpression) invoke.Parameters[0]).Value))
                            {
                                this.ActionTextBox1.Text = Conversions.ToString(Conversions.ToInteger(((CodePrimitiveExpression) invoke.Parameters[0]).Value));
                            }
                            if (invoke.Parameters.Count > 1 && invoke.Parameters[1] is CodePrimitiveExpression)
                            {
                                this.Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression) invoke.Parameters[1]).Value);
                            }
                        }
                        if (invoke.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            string controlName = ((CodePropertyReferenceExpression) ((CodePropertyReferenceExpression) invoke.Method.TargetObject).TargetObject).PropertyName;
                            if (!this.ControlsComboBox1.SetSelectedControl("Me." + controlName))
                            {
                                this.ControlsComboBox1.SetSelectedControl(controlName);
                            }
                        }
                    }
                }
            }
        }
    }
}
