/*
 * Edits two action parameters: Param1, a setting name, and Param2, the name of the variable that
 * receives that setting's type name. Load gives the form's Tools to both combo boxes and selects
 * the stored names. OK checks that both boxes have a selection, then writes them back to Param1
 * and Param2. The refresh button turns the same two selections into one Visual Basic assignment in
 * the code editor, and the parse button reads such an assignment back into the boxes, so these two
 * handlers work as a pair. Events inherited from ActionForm drive all four handlers, which the
 * constructor subscribes.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Dialog for choosing a setting and a target variable, which can also turn that choice into
    /// Visual Basic code and read it back from code.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class Obtenir_Type_Paramètre_Form : global::CyvoLio.Plugins4.ActionForm
    {
        private global::System.ComponentModel.IContainer components;

        private global::System.Windows.Forms.Label _Label1;

        /// <summary>
        /// Lists variables only, and CanSelectNoVariable is false; the name selected here becomes
        /// Param2 and the left side of the generated assignment.
        /// </summary>
        private global::CyvoLio.Plugins4.VariablesComboBox _Var2_ComboBox;

        private global::System.Windows.Forms.Label _Label5;

        /// <summary>
        /// InitializeComponent sets SettingsToShow to SettingType.STRING for this box; the name
        /// selected here becomes Param1 and is placed after "My.Settings." in generated code.
        /// </summary>
        private global::CyvoLio.Plugins4.SettingsComboBox _Var1_ComboBox;

        public Obtenir_Type_Paramètre_Form()
        {
            // The handlers are subscribed before InitializeComponent. Load only fires later, when
            // the form is shown, so the combo boxes exist by the time FonctionForm_Load uses them.
            OnOKButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new global::CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new global::CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += new global::CyvoLio.Plugins4.ActionForm.OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);
            Load += new global::System.EventHandler(FonctionForm_Load);
            InitializeComponent();
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The base Dispose runs in the finally block, so it still executes if disposing
                // the container throws.
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Creates the four controls and adds them to Controls_Panel, which comes from ActionForm.
        /// Tools is left null here and is assigned in FonctionForm_Load. The Title set here is
        /// replaced at load by the DisplayName resource string.
        /// </summary>
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(global::CyvoLio.GeneralPlugin.Obtenir_Type_Paramètre_Form));
            Var2_ComboBox = new global::CyvoLio.Plugins4.VariablesComboBox();
            Label5 = new global::System.Windows.Forms.Label();
            Label1 = new global::System.Windows.Forms.Label();
            Var1_ComboBox = new global::CyvoLio.Plugins4.SettingsComboBox();
            Center_Panel.SuspendLayout();
            Controls_Panel.SuspendLayout();
            SuspendLayout();
            resources.ApplyResources(Center_Panel, "Center_Panel");
            Controls_Panel.Controls.Add(Var1_ComboBox);
            Controls_Panel.Controls.Add(Var2_ComboBox);
            Controls_Panel.Controls.Add(Label5);
            Controls_Panel.Controls.Add(Label1);
            resources.ApplyResources(Controls_Panel, "Controls_Panel");
            Var2_ComboBox.AllowResizeDropDown = true;
            Var2_ComboBox.CanSelectNoVariable = false;
            {
                Var2_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
                Var2_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            }

            resources.ApplyResources(Var2_ComboBox, "Var2_ComboBox");
            Var2_ComboBox.FormattingEnabled = true;
            Var2_ComboBox.Name = "Var2_ComboBox";
            Var2_ComboBox.Tools = null;
            Var2_ComboBox.VariablesToShow = global::CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            resources.ApplyResources(Label5, "Label5");
            Label5.Name = "Label5";
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            Var1_ComboBox.AllowResizeDropDown = true;
            Var1_ComboBox.CanSelectNoSetting = false;
            {
                Var1_ComboBox.ControlSize = new System.Drawing.Size(501, 144);
                Var1_ComboBox.DropSize = new System.Drawing.Size(121, 150);
            }

            resources.ApplyResources(Var1_ComboBox, "Var1_ComboBox");
            Var1_ComboBox.FormattingEnabled = true;
            Var1_ComboBox.Name = "Var1_ComboBox";
            Var1_ComboBox.SettingsToShow = global::CyvoLio.Plugins4.SettingsComboBox.SettingType.STRING;
            Var1_ComboBox.Tools = null;
            resources.ApplyResources(this, "$this");
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            Icon_Windows = CyvoLio.GeneralPlugin.My.Resources.Resources.obtenir_type_variable;
            Name = "Obtenir_Type_Paramètre_Form";
            Title = "Obtenir le type d\'une variable";
            Center_Panel.ResumeLayout(false);
            Controls_Panel.ResumeLayout(false);
            ResumeLayout(false);
        }

        /// <summary>
        /// Each control property only wraps its backing field. The Synchronized setters lock on the
        /// form instance while they assign the field.
        /// </summary>
        internal virtual global::System.Windows.Forms.Label Label1
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label1;
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        internal virtual global::CyvoLio.Plugins4.VariablesComboBox Var2_ComboBox
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Var2_ComboBox;
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Var2_ComboBox = value;
            }
        }

        internal virtual global::System.Windows.Forms.Label Label5
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label5;
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }

        internal virtual global::CyvoLio.Plugins4.SettingsComboBox Var1_ComboBox
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Var1_ComboBox;
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Var1_ComboBox = value;
            }
        }

        private void FonctionForm_Load(object sender, global::System.EventArgs e)
        {
            // These strings come from the shared static Variables.RM, so they are read from
            // whichever resource file it was last pointed at.
            this.CancelButtonText = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("CancelButtonText");
            this.Title = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("DisplayName");
            this.Help_File = global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Help_File");
            // The parse button must be shown for FonctionForm_OnParseCodeButtonClick to be
            // reachable.
            this.ParseCode_Button_Visible = true;

            // Tools must be assigned before the saved names are selected, because the combo boxes
            // take their lists of settings and variables from it.
            this.Var1_ComboBox.Tools = this.Tools;
            this.Var1_ComboBox.SetSelectedSettingName(this.Param1);
            this.Var2_ComboBox.Tools = this.Tools;
            this.Var2_ComboBox.SetSelectedVariableName(this.Param2);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, global::System.EventArgs e)
        {
            // Both a setting and a variable are required; a null selection counts as empty, and
            // the dialog stays open with a warning.
            if ((this.Var1_ComboBox.GetSelectedSettingName() ?? "") == "" || (this.Var2_ComboBox.GetSelectedVariableName() ?? "") == "")
            {
                global::Microsoft.VisualBasic.Interaction.MsgBox(global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Formulaire_Incomplet"), global::Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }

            // Param1 and Param2 change only after validation passes, so Cancel or a failed check
            // leaves the stored values as they were.
            this.Param1 = this.Var1_ComboBox.GetSelectedSettingName();
            this.Param2 = this.Var2_ComboBox.GetSelectedVariableName();

            this.DialogResult = global::System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Closes without touching Param1 or Param2.
        /// </summary>
        private void FonctionForm_OnCancelButtonClicked(object sender, global::System.EventArgs e)
        {
            DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, global::System.EventArgs e)
        {
            // Uses the same completeness check as OK but writes no parameters; only the editor
            // text changes.
            if ((Var1_ComboBox.GetSelectedSettingName() ?? "") == "" || (Var2_ComboBox.GetSelectedVariableName() ?? "") == "")
            {
                global::Microsoft.VisualBasic.Interaction.MsgBox(global::CyvoLio.GeneralPlugin.Variables.RM.GetString("Formulaire_Incomplet"), global::Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
                return;
            }

            global::System.CodeDom.CodeAssignStatement assignExpr;
            var sw = new global::System.IO.StringWriter();

            // The setting is referenced as a plain variable named "My.Settings.X", so the
            // generator writes the dotted name as it is instead of building a member access.
            var varExpr = new global::System.CodeDom.CodeVariableReferenceExpression("My.Settings." + Var1_ComboBox.GetSelectedSettingName());
            // The variable name is used exactly as selected, with no qualifier.
            var varExpr2 = new global::System.CodeDom.CodeVariableReferenceExpression(Var2_ComboBox.GetSelectedVariableName());
            // The generated statement has the form var = My.Settings.X.GetType().FullName, so the
            // variable receives the type's full name as a string.
            assignExpr = new global::System.CodeDom.CodeAssignStatement(varExpr2, new global::System.CodeDom.CodePropertyReferenceExpression(new global::System.CodeDom.CodeMethodInvokeExpression(varExpr, "GetType"), "FullName"));

            // Only one statement is generated with default options; the editor text is replaced
            // with it, and any earlier manual edits are lost.
            new global::Microsoft.VisualBasic.VBCodeProvider().GenerateCodeFromStatement(assignExpr, sw, new global::System.CodeDom.Compiler.CodeGeneratorOptions());
            // The StringWriter's buffer can still be read after Close, so ToString on the next
            // line returns the generated text.
            sw.Close();
            CodeEditor_Text = sw.ToString();
        }

        /// <summary>
        /// Reverses the refresh step: it scans the statements of the first member of the first type
        /// in the first namespace of the parsed code and restores both selections from assignments
        /// whose right side reads FullName.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(global::System.CodeDom.CodeCompileUnit sender, global::System.EventArgs e)
        {
            // Holds each qualifying statement in turn while the loop runs.
            global::System.CodeDom.CodeAssignStatement assignExpr;
            // A null unit or a unit with no namespaces is ignored; a namespace that has no types
            // or members is not checked for.
            if (sender is object && sender.Namespaces.Count > 0)
            {
                // The cast requires the first member of the first type to be a CodeMemberMethod;
                // only its direct statements are scanned, not nested blocks.
                foreach (global::System.CodeDom.CodeStatement stmt in ((global::System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    // Statements that are not assignments are skipped without effect.
                    if (stmt is global::System.CodeDom.CodeAssignStatement)
                    {
                        assignExpr = (global::System.CodeDom.CodeAssignStatement)stmt;
                        // Every qualifying assignment overwrites both selections, so when several
                        // match, the last one in the method decides.
                        if (assignExpr.Left is global::System.CodeDom.CodeVariableReferenceExpression && assignExpr.Right is global::System.CodeDom.CodePropertyReferenceExpression && (((global::System.CodeDom.CodePropertyReferenceExpression)assignExpr.Right).PropertyName ?? "") == "FullName")
                        {
                            // The variable is selected before the target shape is checked. An
                            // assignment whose target has another shape still updates the variable
                            // and leaves the setting unchanged.
                            Var2_ComboBox.SetSelectedVariableName(((global::System.CodeDom.CodeVariableReferenceExpression)assignExpr.Left).VariableName);
                            // The target is expected as a type reference whose base name still
                            // holds "My.Settings.X.GetType"; removing both pieces leaves the
                            // setting name X. Another shape, such as GetType() written with its
                            // parentheses, leaves the setting as it was.
                            if (((global::System.CodeDom.CodePropertyReferenceExpression)assignExpr.Right).TargetObject is global::System.CodeDom.CodeTypeReferenceExpression target)
                            {
                                // For example, with a base name of "My.Settings.Langue.GetType",
                                // the first Replace gives "Langue.GetType" and the second gives
                                // "Langue", which is then selected. Replace removes every
                                // occurrence, so a setting name that itself contains ".GetType" is
                                // shortened as well.
                                Var1_ComboBox.SetSelectedSettingName(target.Type.BaseType.Replace("My.Settings.", "").Replace(".GetType", ""));
                            }
                        }
                    }
                }
            }
        }
    }
}
