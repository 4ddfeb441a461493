/*
 * Implements the dialog where the user picks a MonthCalendar or KryptonMonthCalendar control and
 * the date value to remove; the action copies Param1 to Param4 in and out of it. Load restores the
 * selection and the value editor from those params. OK validates the input and writes the params
 * back: Param1 holds the control name, Param2 the strict value, Param3 the generated code, and
 * Param4 the editor type as an integer string. Refresh Code builds the same RemoveBoldedDate call
 * as the action's GetVBCode and puts it in the code editor. Parse Code reads a parsed compile unit
 * and reselects the control it finds.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    public class Remove_Date_MonthCalendar_Form : CyvoLio.Plugins4.ActionForm
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label Label2;
        internal CyvoLio.Plugins4.ValueEdit ValueEdit1;
        internal CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1;

        /// <summary>
        /// Handlers for the base form's button events are attached before InitializeComponent
        /// builds the controls.
        /// </summary>
        public Remove_Date_MonthCalendar_Form()
        {
            OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Tools is left null on both editors here and assigned in Load. The Title set here is
        /// replaced in Load by the localized DisplayName.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(Remove_Date_MonthCalendar_Form));
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.ValueEdit1 = new CyvoLio.Plugins4.ValueEdit();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            //
            // Center_Panel
            //
            this.Center_Panel.Controls.Add(this.ControlsComboBox1);
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            this.Center_Panel.Controls.SetChildIndex(this.Controls_Panel, 0);
            this.Center_Panel.Controls.SetChildIndex(this.ControlsComboBox1, 0);
            //
            // Controls_Panel
            //
            this.Controls_Panel.Controls.Add(this.ValueEdit1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            //
            // Label2
            //
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            //
            // Label1
            //
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            //
            // ValueEdit1
            //
            this.ValueEdit1.BackColor = System.Drawing.Color.Transparent;
            this.ValueEdit1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ValueEdit1.ColorButtonVisible = false;
            this.ValueEdit1.Editor = CyvoLio.Plugins4.ValueEdit.ValueType.Other;
            resources.ApplyResources(this.ValueEdit1, "ValueEdit1");
            this.ValueEdit1.Name = "ValueEdit1";
            this.ValueEdit1.NumberButtonVisible = false;
            this.ValueEdit1.OtherButtonVisible = true;
            this.ValueEdit1.ResourcesButtonVisible = false;
            this.ValueEdit1.TextButtonVisible = false;
            this.ValueEdit1.Tools = null;
            this.ValueEdit1.TrueFalseButtonVisible = false;
            this.ValueEdit1.VariablesButtonVisible = true;
            this.ValueEdit1.VBNetButtonVisible = true;
            //
            // ControlsComboBox1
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
            // Remove_Date_MonthCalendar_Form
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = My.Resources.Resources.supprimer_date_monthcalendar;
            this.Name = "Remove_Date_MonthCalendar_Form";
            this.Title = "Ajouter une date à un Calendrier";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Tools must be assigned and the two calendar types added before ReloadControlsList, and
        /// Param1 can only be selected after the list is reloaded.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ParseCode_Button_Visible = true;
            ValueEdit1.Tools = Tools;
            ControlsComboBox1.Tools = Tools;
            ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.MonthCalendar");
            ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonMonthCalendar");
            ControlsComboBox1.ReloadControlsList();
            ControlsComboBox1.SetSelectedControl(Param1);

            if (!string.IsNullOrEmpty(Param3))
            {
                ValueEdit1.SetGeneratedCode(Param3);
            }

            // Param4 is read only when Param2 is set; for example "2" is converted back into
            // ValueType value 2.
            if (!string.IsNullOrEmpty(Param2))
            {
                ValueEdit1.SetStrictValue(Param2, (CyvoLio.Plugins4.ValueEdit.ValueType)Conversions.ToInteger(Param4));
            }
        }

        /// <summary>
        /// When no control is selected, a warning is shown and the dialog stays open without
        /// setting DialogResult.
        /// </summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }

            Param1 = ControlsComboBox1.GetSelectedControl();
            Param2 = ValueEdit1.GetStrictValue();
            // The enum is stored as its integer text so that Load can rebuild it with
            // Conversions.ToInteger.
            Param4 = ((int)ValueEdit1.Editor).ToString();
            Param3 = ValueEdit1.GetGeneratedCode();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Mirrors the branches in the action's GetVBCode, so the preview matches the code that is
        /// generated when the custom editor is not used.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }

            CodeMethodInvokeExpression M1;
            var Sw = new System.IO.StringWriter();
            var Prov = CodeDomProvider.CreateProvider("VB");

            if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                var M2 = new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3)), "RemoveBoldedDate");
                M1 = new CodeMethodInvokeExpression(M2, new CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
            }
            else
            {
                var M2 = new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl()), "RemoveBoldedDate");
                M1 = new CodeMethodInvokeExpression(M2, new CodeSnippetExpression(ValueEdit1.GetGeneratedCode()));
            }

            Prov.GenerateCodeFromExpression(M1, Sw, new CodeGeneratorOptions());
            Sw.Close();
            CodeEditor_Text = Sw.ToString();
        }

        /// <summary>
        /// Assumes the compile unit's first namespace, first type and first member form a method.
        /// Each expression statement that calls RemoveBoldedDate on a property reference reselects
        /// the control, so the last match wins.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement sttm in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (sttm is CodeExpressionStatement && ((CodeExpressionStatement)sttm).Expression is CodeMethodInvokeExpression)
                    {
                        var M1 = (CodeMethodInvokeExpression)((CodeExpressionStatement)sttm).Expression;
                        if (M1.Method.MethodName == "RemoveBoldedDate" && M1.Method.TargetObject is CodePropertyReferenceExpression)
                        {
                            // The "Me."-prefixed name is tried first; when SetSelectedControl
                            // returns false, the bare name is tried.
                            if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)M1.Method.TargetObject).PropertyName))
                            {
                                ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)M1.Method.TargetObject).PropertyName);
                            }
                        }
                    }
                }
            }
        }
    }
}
