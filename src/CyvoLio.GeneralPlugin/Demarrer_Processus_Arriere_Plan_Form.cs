/*
 * Dialog for an action that starts a BackgroundWorker. The user picks a worker from the project's
 * controls and an argument value, and the OK handler stores them in Param1 to Param4. Load puts
 * those same four parameters back into the controls, so the OK and Load handlers must agree on
 * which parameter holds what. The refresh handler builds a VB RunWorkerAsync call from the current
 * choices for the code editor. The parse handler reads such a call out of a compiled unit and
 * reselects the worker.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Resources;
using System.Windows.Forms;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin;

public partial class Demarrer_Processus_Arriere_Plan_Form
{

    /// <summary>
    /// Runs when the form is shown, after the caller has set Tools and the parameters, so it can
    /// pass Tools to both editors and refill them from Param1 to Param4.
    /// </summary>
    private void FonctionForm_Load(object sender, EventArgs e)
    {
        this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
        this.Title = Variables.RM.GetString("DisplayName");
        this.Help_File = Variables.RM.GetString("Help_File");
        this.ParseCode_Button_Visible = true;
        this.ValueEdit1.Tools = this.Tools;
        this.ControlsComboBox1.Tools = this.Tools;
        // Adds the BackgroundWorker type to the filter that was loaded from resources, then
        // reloads the list so it reflects Tools and the filter before Param1 is looked up in it.
        this.ControlsComboBox1.ControlsTypesToShow.Add("System.ComponentModel.BackgroundWorker");
        this.ControlsComboBox1.ReloadControlsList();
        this.ControlsComboBox1.SetSelectedControl(this.Param1);
        // VB string comparison treats null as empty, so these tests pass only for non-empty
        // strings; Param4 holds the editor kind as the integer text written by the OK handler.
        if (StringType.StrCmp(this.Param3, null, false) != 0)
            this.ValueEdit1.SetGeneratedCode(this.Param3);
        if (StringType.StrCmp(this.Param2, null, false) != 0)
            this.ValueEdit1.SetStrictValue(this.Param2, (ValueEdit.ValueType)Conversions.ToInteger(this.Param4));
    }

    private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
    {
        // An empty selection means no worker was chosen, so the dialog stays open and no parameter
        // is changed.
        if (StringType.StrCmp(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0)
        {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            return;
        }

        this.Param1 = this.ControlsComboBox1.GetSelectedControl();
        this.Param2 = this.ValueEdit1.GetStrictValue();
        // The editor kind is kept as its integer value written as text, which Load turns back into
        // a ValueEdit.ValueType through ToInteger.
        this.Param4 = Conversions.ToString((int)this.ValueEdit1.Editor);
        this.Param3 = this.ValueEdit1.GetGeneratedCode();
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
        if (StringType.StrCmp(ControlsComboBox1.GetSelectedControl(), "", false) == 0)
        {
            Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            return;
        }

        CodeMethodInvokeExpression code;
        var sw = new StringWriter();
        // A "Me." prefix marks a member of the form. "Me.Worker1" loses its first three characters
        // and becomes a field on this, giving Me.Worker1.RunWorkerAsync(arg). Any other name, such
        // as "Worker1", becomes Variables.Worker1.RunWorkerAsync(arg). In both cases the argument
        // is the ValueEdit's generated code, inserted as a raw snippet.
        if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
        {
            code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3)), "RunWorkerAsync"), new CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
        }

        else
        {
            code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl()), "RunWorkerAsync"), new CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
        }

        // The VB provider writes the expression tree out as text, and the writer is closed before
        // its text is copied into the editor.
        var cdp = CodeDomProvider.CreateProvider("VB");
        cdp.GenerateCodeFromExpression(code, sw, new CodeGeneratorOptions());
        sw.Close();
        this.CodeEditor_Text = sw.ToString();
    }

    /// <summary>
    /// Reads only the first member of the first type in the first namespace, as a method. Each
    /// expression statement in it that calls RunWorkerAsync on a property reference reselects the
    /// worker, so the last such call wins. A target on this gets the "Me." prefix back, matching
    /// the names the combo box uses.
    /// </summary>
    private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
    {
        if (sender is not null && sender.Namespaces.Count > 0)
        {
            foreach (CodeStatement tmpLoopVar0 in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
            {
                var statement = tmpLoopVar0;
                if (statement is CodeExpressionStatement && ((CodeExpressionStatement)statement).Expression is CodeMethodInvokeExpression)
                {
                    CodeMethodInvokeExpression code = (CodeMethodInvokeExpression)((CodeExpressionStatement)statement).Expression;
                    if (StringType.StrCmp(code.Method.MethodName, "RunWorkerAsync", false) == 0 && code.Method.TargetObject is CodePropertyReferenceExpression)
                    {
                        if (((CodePropertyReferenceExpression)code.Method.TargetObject).TargetObject is CodeThisReferenceExpression)
                        {
                            ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)code.Method.TargetObject).PropertyName);
                        }

                        else
                        {
                            ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)code.Method.TargetObject).PropertyName);
                        }
                    }
                }
            }
        }
    }

    /// <summary>
    /// Handlers are attached before InitializeComponent; none of them runs until its event fires,
    /// Load included.
    /// </summary>
    public Demarrer_Processus_Arriere_Plan_Form() : base()
    {
        this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
        this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
        this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
        this.OnParseCodeButtonClick += this.FonctionForm_OnParseCodeButtonClick;
        this.Load += this.FonctionForm_Load;
        InitializeComponent();
    }
}
