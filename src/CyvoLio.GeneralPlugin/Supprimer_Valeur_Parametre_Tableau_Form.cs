/*
 * Lets the user pick an array setting and remove from it either a given value or the value at a
 * position, chosen by two radio buttons. Load restores Param1, Param3, Param5 and Param6. OK
 * checks only the field the checked button needs, but stores all four, so the other entry is kept
 * for a later edit. Refresh builds "My.Settings.<setting>.Remove(value)" or ".RemoveAt(position)"
 * into the code editor. Parse reads such a call back and switches the radio button to match.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Settings dialog for removing a value from an array setting: Param1 is the setting, Param5
    /// "True" to remove a value (Param3, VB code written as it stands) or "False" to remove the
    /// value at a position (Param6).
    /// </summary>
    public class Supprimer_Valeur_Parametre_Tableau_Form : ActionForm
    {
        internal virtual Label Label1 { get; set; }
        /// <summary>
        /// Offers the settings selected by SettingType.Some_Array. The chosen name is stored as
        /// Param1 and follows "My.Settings." in the built call.
        /// </summary>
        internal virtual SettingsComboBox Boutons_ComboBox { get; set; }
        internal virtual RadioButton RadioButton1 { get; set; }
        /// <summary>
        /// A plain TextBox with no Tools. Its text goes into Remove as VB code exactly as typed,
        /// with no key variables converted.
        /// </summary>
        internal virtual TextBox TextBox1 { get; set; }
        internal virtual RadioButton RadioButton2 { get; set; }
        internal virtual ActionTextBox ActionTextBox1 { get; set; }

        public Supprimer_Valeur_Parametre_Tableau_Form()
        {
            this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            this.Load += FonctionForm_Load;

            this.InitializeComponent();
        }

        /// <summary>
        /// RadioButton1 is checked here, so a new action, or one with no Param5, removes by value.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Supprimer_Valeur_Parametre_Tableau_Form));
            this.Label1 = new Label();
            this.Boutons_ComboBox = new SettingsComboBox();
            this.RadioButton1 = new RadioButton();
            this.TextBox1 = new TextBox();
            this.RadioButton2 = new RadioButton();
            this.ActionTextBox1 = new ActionTextBox();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.RadioButton2);
            this.Controls_Panel.Controls.Add(this.TextBox1);
            this.Controls_Panel.Controls.Add(this.RadioButton1);
            this.Controls_Panel.Controls.Add(this.Boutons_ComboBox);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            resources.ApplyResources(this.Boutons_ComboBox, "Boutons_ComboBox");
            this.Boutons_ComboBox.Name = "Boutons_ComboBox";
            this.Boutons_ComboBox.SettingsToShow = SettingsComboBox.SettingType.Some_Array;
            resources.ApplyResources(this.RadioButton1, "RadioButton1");
            this.RadioButton1.Checked = true;
            this.RadioButton1.Name = "RadioButton1";
            resources.ApplyResources(this.TextBox1, "TextBox1");
            this.TextBox1.Name = "TextBox1";
            resources.ApplyResources(this.RadioButton2, "RadioButton2");
            this.RadioButton2.Name = "RadioButton2";
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Name = "ActionTextBox1";
            resources.ApplyResources(this, "$this");
            this.Icon_Windows = My.Resources.Resources.vider_variable_tableau;
            this.Name = "Supprimer_Valeur_Parametre_Tableau_Form";
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedSettingName(this.Param1);
            this.ActionTextBox1.Tools = this.Tools;

            // A new action removes by value, or else the first value.
            this.ActionTextBox1.Text = "0";
            if (this.Param3 != null) this.TextBox1.Text = this.Param3;
            if (this.Param6 != null) this.ActionTextBox1.Text = this.Param6;
            // Param5 holds the text written by Conversions.ToString(bool), such as "True", which
            // ToBoolean turns back into the button choice. A null Param5 keeps the default button.
            if (this.Param5 != null)
            {
                if (Conversions.ToBoolean(this.Param5))
                    this.RadioButton1.Checked = true;
                else
                    this.RadioButton2.Checked = true;
            }
        }

        /// <summary>The setting is required, and the value or the position that is chosen.</summary>
        private bool FormulaireComplet()
        {
            // Only the field of the checked button must be non-empty. For example, with
            // RadioButton2 checked and a position of "0", an empty TextBox1 still passes.
            if (string.IsNullOrEmpty(this.Boutons_ComboBox.GetSelectedSettingName()) || string.IsNullOrEmpty(this.RadioButton1.Checked ? this.TextBox1.Text : this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return false;
            }
            return true;
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            this.Param1 = this.Boutons_ComboBox.GetSelectedSettingName();
            this.Param3 = this.TextBox1.Text;
            // Conversions.ToString(true) gives "True", which is the form Load reads back.
            this.Param5 = Conversions.ToString(this.RadioButton1.Checked);
            this.Param6 = this.ActionTextBox1.Text;

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>The call Supprimer_Valeur_Parametre_Tableau.GetVBCode builds: Remove(value) or RemoveAt(position).</summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (!FormulaireComplet()) return;

            // The setting name is prefixed with "My.Settings." inside a variable reference. For
            // example, setting Liste with TextBox1 holding "x" gives
            // "My.Settings.Liste.Remove(x)".
            CodeVariableReferenceExpression f_Setting = new CodeVariableReferenceExpression("My.Settings." + this.Boutons_ComboBox.GetSelectedSettingName());
            CodeMethodInvokeExpression f_Call;
            // The value snippet is written as typed, while the position passes through
            // TransformKeyVariables(…, false, false).
            if (this.RadioButton1.Checked)
                f_Call = new CodeMethodInvokeExpression(f_Setting, "Remove", new CodeSnippetExpression(this.TextBox1.Text));
            else
                f_Call = new CodeMethodInvokeExpression(f_Setting, "RemoveAt", new CodeSnippetExpression(Tools.TransformKeyVariables(this.ActionTextBox1.Text, false, false)));

            StringWriter f_Writer = new StringWriter();
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Call, f_Writer, new CodeGeneratorOptions());
            f_Writer.Close();
            this.CodeEditor_Text = f_Writer.ToString();
        }

        /// <summary>
        /// Reads back "My.Settings.Setting.Remove(value)" (the value as VB code) or
        /// "My.Settings.Setting.RemoveAt(position)" (a literal position).
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null && sender.Namespaces.Count > 0)
            {
                foreach (CodeStatement f_statement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {
                    if (f_statement is CodeExpressionStatement && ((CodeExpressionStatement)f_statement).Expression is CodeMethodInvokeExpression)
                    {
                        CodeMethodInvokeExpression f_Call = (CodeMethodInvokeExpression)((CodeExpressionStatement)f_statement).Expression;
                        CodeTypeReferenceExpression f_Setting = f_Call.Method.TargetObject as CodeTypeReferenceExpression;
                        // The target must be a type reference whose name starts with
                        // "My.Settings.", and the call must be Remove or RemoveAt with one
                        // argument.
                        if ((f_Call.Method.MethodName == "Remove" || f_Call.Method.MethodName == "RemoveAt") && f_Call.Parameters.Count == 1 && f_Setting != null && f_Setting.Type.BaseType.StartsWith("My.Settings."))
                        {
                            // Substring(12) drops the twelve characters of "My.Settings.", so
                            // "My.Settings.Liste" gives "Liste".
                            this.Boutons_ComboBox.SetSelectedSettingName(f_Setting.Type.BaseType.Substring(12));
                            if (f_Call.Method.MethodName == "Remove")
                            {
                                this.RadioButton1.Checked = true;
                                StringWriter f_Writer = new StringWriter();
                                // The value is regenerated as VB code from its expression, so any
                                // kind of argument comes back as text for TextBox1.
                                CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(f_Call.Parameters[0], f_Writer, new CodeGeneratorOptions());
                                this.TextBox1.Text = f_Writer.ToString();
                            }
                            else
                            {
                                this.RadioButton2.Checked = true;
                                // Only a literal position is read back. Any other argument leaves
                                // the position box with the text set by Load.
                                if (f_Call.Parameters[0] is CodePrimitiveExpression)
                                {
                                    this.ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)f_Call.Parameters[0]).Value);
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
