#nullable disable
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin;

[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
public class Vider_ListView_Form : global::CyvoLio.Plugins4.ActionForm
{
    // Methods
    public Vider_ListView_Form()
    {
        this.OnOKButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(this.FonctionForm_OnOKButtonClicked);
        this.OnCancelButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(this.FonctionForm_OnCancelButtonClicked);
        this.OnRefreshCodeButtonClick += new global::CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(this.FonctionForm_OnRefreshCodeButtonClick);
        this.OnParseCodeButtonClick += new global::CyvoLio.Plugins4.ActionForm.OnParseCodeButtonClickEventHandler(this.FonctionForm_OnParseCodeButtonClick);
        this.Load += new global::System.EventHandler(this.FonctionForm_Load);
        this.InitializeComponent();
    }

    [global::System.Diagnostics.DebuggerNonUserCode]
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

    [global::System.Diagnostics.DebuggerStepThrough]
    private void InitializeComponent()
    {
        global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(global::CyvoLio.GeneralPlugin.Vider_ListView_Form));
        this.Label1 = new global::System.Windows.Forms.Label();
        this.ControlsComboBox1 = new global::CyvoLio.Plugins4.ControlsComboBox();
        this.Center_Panel.SuspendLayout();
        this.Controls_Panel.SuspendLayout();
        this.SuspendLayout();
        resources.ApplyResources(this.Center_Panel, "Center_Panel");
        this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
        this.Controls_Panel.Controls.Add(this.Label1);
        resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
        resources.ApplyResources(this.Label1, "Label1");
        this.Label1.Name = "Label1";
        this.ControlsComboBox1.AllowResizeDropDown = true;
        this.ControlsComboBox1.CanSelectNoControl = false;
        this.ControlsComboBox1.ControlSize = new global::System.Drawing.Size(0x1f5, 0x90);
        this.ControlsComboBox1.ControlsTypesToShow = ((global::System.Collections.Specialized.StringCollection)resources.GetObject("ControlsComboBox1.ControlsTypesToShow"));
        this.ControlsComboBox1.DropSize = new global::System.Drawing.Size(0x79, 150);
        resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
        this.ControlsComboBox1.Name = "ControlsComboBox1";
        this.ControlsComboBox1.Tools = null;
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
        this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.supprimer_item_listview;
        this.Name = "Vider_ListView_Form";
        this.Title = "Démarrer un Minuteur";
        this.Center_Panel.ResumeLayout(false);
        this.Controls_Panel.ResumeLayout(false);
        this.ResumeLayout(false);

    }

    private void FonctionForm_Load(object sender, global::System.EventArgs e)
    {
        this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
        this.Title = Variables.RM.GetString("DisplayName");
        this.Help_File = Variables.RM.GetString("Help_File");
        this.ParseCode_Button_Visible = true;
        this.ControlsComboBox1.Tools = this.Tools;
        this.ControlsComboBox1.ControlsTypesToShow.Add(Conversions.ToString("System.Windows.Forms.ListView"));
        this.ControlsComboBox1.ReloadControlsList();
        this.ControlsComboBox1.SetSelectedControl(this.Param1);
    }

    private void FonctionForm_OnOKButtonClicked(object sender, global::System.EventArgs e)
    {
        if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0)
        {
            global::Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), global::Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
        }
        else
        {
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.DialogResult = global::System.Windows.Forms.DialogResult.OK;
            this.Close();
        }
    }

    private void FonctionForm_OnCancelButtonClicked(object sender, global::System.EventArgs e)
    {
        this.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
        this.Close();
    }

    private void FonctionForm_OnRefreshCodeButtonClick(object sender, global::System.EventArgs e)
    {
        if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0)
        {
            global::Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), global::Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
        }
        else
        {
            global::System.CodeDom.CodeMethodInvokeExpression statement;
            global::System.IO.StringWriter writer = new global::System.IO.StringWriter();
            if (this.ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                statement = new global::System.CodeDom.CodeMethodInvokeExpression(new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeFieldReferenceExpression(new global::System.CodeDom.CodeThisReferenceExpression(), this.ControlsComboBox1.GetSelectedControl().Substring(3) + ".Items"), "Clear", new global::System.CodeDom.CodeTypeReference[0]), new global::System.CodeDom.CodeExpression[0]);
            }
            else
            {
                statement = new global::System.CodeDom.CodeMethodInvokeExpression(new global::System.CodeDom.CodeMethodReferenceExpression(new global::System.CodeDom.CodeTypeReferenceExpression(("Variables." + this.ControlsComboBox1.GetSelectedControl()) + ".Items"), "Clear", new global::System.CodeDom.CodeTypeReference[0]), new global::System.CodeDom.CodeExpression[0]);
            }
            global::System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(statement, writer, new global::System.CodeDom.Compiler.CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }
    }

    private void FonctionForm_OnParseCodeButtonClick(global::System.CodeDom.CodeCompileUnit sender, global::System.EventArgs e)
    {
        global::System.CodeDom.CodeMethodInvokeExpression expression;
        global::System.CodeDom.CodeStatement statement;
        global::System.Collections.IEnumerator enumerator = default(global::System.Collections.IEnumerator);
        if ((sender != null) && (sender.Namespaces.Count > 0))
        {
            try
            {
                enumerator = ((global::System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    statement = (global::System.CodeDom.CodeStatement)enumerator.Current;
                    if ((statement is global::System.CodeDom.CodeExpressionStatement) && (((global::System.CodeDom.CodeExpressionStatement)statement).Expression is global::System.CodeDom.CodeMethodInvokeExpression))
                    {
                        expression = (global::System.CodeDom.CodeMethodInvokeExpression)((global::System.CodeDom.CodeExpressionStatement)statement).Expression;
                        if (Operators.CompareString(expression.Method.MethodName, "Clear", false) == 0)
                        {
                            if (expression.Method.TargetObject is global::System.CodeDom.CodePropertyReferenceExpression)
                            {
                                if ((((global::System.CodeDom.CodePropertyReferenceExpression)expression.Method.TargetObject).TargetObject is global::System.CodeDom.CodePropertyReferenceExpression) && !this.ControlsComboBox1.SetSelectedControl("Me." + ((global::System.CodeDom.CodePropertyReferenceExpression)((global::System.CodeDom.CodePropertyReferenceExpression)expression.Method.TargetObject).TargetObject).PropertyName))
                                {
                                    this.ControlsComboBox1.SetSelectedControl(((global::System.CodeDom.CodePropertyReferenceExpression)((global::System.CodeDom.CodePropertyReferenceExpression)expression.Method.TargetObject).TargetObject).PropertyName);
                                }
                            }
                        }
                    }
                }
            }
            finally
            {
                if (enumerator is global::System.IDisposable)
                {
                    ((global::System.IDisposable)enumerator).Dispose();
                }
            }
        }
    }


    // Properties
    internal virtual global::System.Windows.Forms.Label Label1
    {
        get
        {
            return this._Label1;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            this._Label1 = value;
        }
    }

    internal virtual global::CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1
    {
        get
        {
            return this._ControlsComboBox1;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            this._ControlsComboBox1 = value;
        }
    }


    // Fields
    private global::System.Windows.Forms.Label _Label1;
    private global::CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;
    private global::System.ComponentModel.IContainer components;
}
