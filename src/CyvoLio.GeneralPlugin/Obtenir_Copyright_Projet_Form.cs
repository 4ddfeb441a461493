namespace CyvoLio.GeneralPlugin {
    using System;

    public partial class Obtenir_Copyright_Projet_Form {
        public Obtenir_Copyright_Projet_Form() {
            base.OnOKButtonClicked += new CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            base.OnCancelButtonClicked += new CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            base.OnRefreshCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            base.OnParseCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);

            this.Load += new System.EventHandler(this.FonctionForm_Load);
            // Cet appel est requis par le concepteur.
            InitializeComponent();

        }

        private void FonctionForm_Load(object sender, System.EventArgs e) {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            // The combo box gets the form's Tools before Param1 is selected in it; the caller sets
            // both Tools and Param1 before showing the form.
            this.Boutons_ComboBox.Tools = this.Tools;
            this.Boutons_ComboBox.SetSelectedVariableName(this.Param1);
        }

        private void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e) {
            // An empty selection shows a warning and returns without setting DialogResult, so the
            // dialog stays open.
            if (string.IsNullOrEmpty(this.Boutons_ComboBox.GetSelectedVariableName())) {
                Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
                return;
            }
            // Param1 is written only here, just before closing with OK, which is the result after
            // which Main and Modify read it back.
            Param1 = Boutons_ComboBox.GetSelectedVariableName();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e) {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e) {
            if (string.IsNullOrEmpty(Boutons_ComboBox.GetSelectedVariableName())) {
                Microsoft.VisualBasic.Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, null);
                return;
            }

            System.CodeDom.CodeAssignStatement cas;
            System.IO.StringWriter sw = new System.IO.StringWriter();

            cas = new System.CodeDom.CodeAssignStatement(new System.CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), new System.CodeDom.CodeSnippetExpression("My.Application.Info.Copyright"));
            System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(cas, sw, new System.CodeDom.Compiler.CodeGeneratorOptions());
            sw.Close();
            CodeEditor_Text = sw.ToString();
        }

        private void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e) {
            // A null unit, or one with no namespaces, leaves the selection unchanged.
            if (sender != null) {
                if (sender.Namespaces.Count > 0) {
                    // Only the statements of the first member of the first type in the first
                    // namespace are scanned, and that member is cast to CodeMemberMethod.
                    foreach (System.CodeDom.CodeStatement st in ((System.CodeDom.CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements) {
                        if (st is System.CodeDom.CodeAssignStatement && ((System.CodeDom.CodeAssignStatement)st).Right is System.CodeDom.CodePropertyReferenceExpression) {
                            System.CodeDom.CodePropertyReferenceExpression t_assignement = (System.CodeDom.CodePropertyReferenceExpression)((System.CodeDom.CodeAssignStatement)st).Right;
                            if (t_assignement.PropertyName == "Copyright" && t_assignement.TargetObject is System.CodeDom.CodeTypeReferenceExpression && ((System.CodeDom.CodeTypeReferenceExpression)t_assignement.TargetObject).Type.BaseType == "My.Application.Info" && ((System.CodeDom.CodeAssignStatement)st).Left is System.CodeDom.CodeVariableReferenceExpression) {
                                this.Boutons_ComboBox.SetSelectedVariableName(((System.CodeDom.CodeVariableReferenceExpression)((System.CodeDom.CodeAssignStatement)st).Left).VariableName);
                            }
                        }
                    }
                }
            }
        }

    }
}
