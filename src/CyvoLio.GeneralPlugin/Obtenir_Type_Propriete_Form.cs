/*
 * Lets the user build an action that stores the full type name of a chosen property in a variable.
 * On load it fills the first combo box with the Param1 of each Declarer_Propriete action in the
 * current document, then restores the saved Param1 and Param2. OK validates both choices and
 * writes them back to Param1 and Param2. The refresh handler turns the same choices into a VB
 * statement through CodeDom, and the parse handler reads such a statement back into the two boxes.
 * Tools must be set before Load runs, because the load handler uses it both for the action list
 * and for the variable box.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyvoLio.Plugins4;
using System.Collections.Generic;

namespace CyvoLio.GeneralPlugin
{
    public partial class Obtenir_Type_Propriete_Form : ActionForm
    {

        public Obtenir_Type_Propriete_Form()
        {
            OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            Load += FonctionForm_Load;

            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
        }

        void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            // Clearing first keeps a repeated load from listing each property twice.
            this.Var1_ComboBox.Items.Clear();
            List<Plugins4.Action>.Enumerator enumerator = default(List<Plugins4.Action>.Enumerator);
            try
            {
                // Only actions returned for the current document are scanned, and each
                // Declarer_Propriete among them contributes its Param1 as one choice.
                enumerator = this.Tools.GetActionsOfFuntion(this.Tools.GetCurrentDocumentName()).GetEnumerator();
                while (enumerator.MoveNext())
                {
                    Plugins4.Action a = enumerator.Current;
                    if (a is Declarer_Propriete)
                    {
                        Var1_ComboBox.Items.Add(a.Param1);
                    }
                }
            }
            finally
            {
                enumerator.Dispose();
            }

            // FindStringExact ignores case, and the stored item text replaces Param1: a saved
            // "nom" with item "Nom" selects "Nom". If there is no match, the box stays empty, and
            // OK will reject the form until the user picks an item.
            if (!string.IsNullOrEmpty(this.Param1) && this.Var1_ComboBox.FindStringExact(this.Param1) != -1)
            {
                this.Var1_ComboBox.Text = Conversions.ToString(this.Var1_ComboBox.Items[this.Var1_ComboBox.FindStringExact(this.Param1)]);
            }

            this.Var2_ComboBox.Tools = this.Tools;
            this.Var2_ComboBox.SetSelectedVariableName(this.Param2);
        }

        void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // An empty property or an empty variable name keeps the form open with a warning, so
            // Param1 and Param2 are never saved half-filled.
            if (Operators.CompareString(this.Var1_ComboBox.Text, "", false) == 0 || Operators.CompareString(this.Var2_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            // The params change only on a successful OK; cancel or a rejected form leaves the
            // action's previous values untouched.
            this.Param1 = this.Var1_ComboBox.Text;
            this.Param2 = this.Var2_ComboBox.GetSelectedVariableName();

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (Operators.CompareString(Var1_ComboBox.Text, "", false) == 0 || Operators.CompareString(Var2_ComboBox.GetSelectedVariableName(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }
            System.CodeDom.CodeAssignStatement s;
            System.IO.StringWriter writer = new System.IO.StringWriter();
            // Builds the assignment variable = Me.property.GetType().FullName. For example,
            // property "Couleur" and variable "t" produce roughly t =
            // Me.Couleur.GetType().FullName in the code editor.
            System.CodeDom.CodePropertyReferenceExpression pr = new System.CodeDom.CodePropertyReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), Var1_ComboBox.Text);
            System.CodeDom.CodeVariableReferenceExpression v1 = new System.CodeDom.CodeVariableReferenceExpression(Var2_ComboBox.GetSelectedVariableName());
            s = new System.CodeDom.CodeAssignStatement(v1, new System.CodeDom.CodePropertyReferenceExpression(new System.CodeDom.CodeMethodInvokeExpression(pr, "GetType"), "FullName"));
            System.CodeDom.Compiler.CodeDomProvider provider = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
            provider.GenerateCodeFromStatement(s, writer, new System.CodeDom.Compiler.CodeGeneratorOptions());
            writer.Close();
            CodeEditor_Text = writer.ToString();
        }

        void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, EventArgs e)
        {
            System.CodeDom.CodeAssignStatement s;

            if (sender != null)
            {
                if (sender.Namespaces.Count > 0)
                {
                    System.Collections.IEnumerator enumerator = default(System.Collections.IEnumerator);
                    try
                    {
                        // Only the statements of the first member of the first type in the first
                        // namespace are read, and that member must be a CodeMemberMethod or the
                        // cast throws.
                        enumerator = ((System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements.GetEnumerator();
                        while (enumerator.MoveNext())
                        {
                            System.CodeDom.CodeStatement statement = (System.CodeDom.CodeStatement)enumerator.Current;
                            if (statement is System.CodeDom.CodeAssignStatement)
                            {
                                s = (System.CodeDom.CodeAssignStatement)statement;
                                // Accepts the shape the refresh handler emits: a variable on the
                                // left and a FullName property on the right. Each matching
                                // statement overwrites the selection, so the last one wins.
                                if (s.Left is System.CodeDom.CodeVariableReferenceExpression && s.Right is System.CodeDom.CodePropertyReferenceExpression && Operators.CompareString(((System.CodeDom.CodePropertyReferenceExpression)s.Right).PropertyName, "FullName", false) == 0)
                                {
                                    Var2_ComboBox.SetSelectedVariableName(((System.CodeDom.CodeVariableReferenceExpression)s.Left).VariableName);
                                    System.CodeDom.CodeMethodInvokeExpression invoke = ((System.CodeDom.CodePropertyReferenceExpression)s.Right).TargetObject as System.CodeDom.CodeMethodInvokeExpression;
                                    // The property name is taken only when FullName sits on a
                                    // method call whose target is a property reference. For t =
                                    // x.GetType().FullName with x a plain variable, the variable
                                    // box is updated but the property box keeps its old text.
                                    System.CodeDom.CodePropertyReferenceExpression property = invoke != null ? invoke.Method.TargetObject as System.CodeDom.CodePropertyReferenceExpression : null;
                                    if (property != null)
                                    {
                                        Var1_ComboBox.Text = property.PropertyName;
                                    }
                                }
                            }
                        }
                    }
                    finally
                    {
                        // The collection's enumerator is checked before disposal because
                        // IEnumerator itself does not require IDisposable.
                        if (enumerator is IDisposable)
                            (enumerator as IDisposable).Dispose();
                    }
                }
            }
        }
    }
}
