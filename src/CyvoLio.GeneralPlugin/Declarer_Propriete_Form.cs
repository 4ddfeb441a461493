/*
 * Edits an action that declares a public property in a class; its only parameter, Param1, is the
 * property name. Load fills the text box and hides the parse button. OK stores the name once it is
 * non-empty. Refresh shows the declaration the action produces, a public property of type Object.
 * No parse handler is subscribed, so this form never reads code back.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    public partial class Declarer_Propriete_Form : ActionForm
    {
        // Param1 : le nom de la propriété publique déclarée dans la classe

        public Declarer_Propriete_Form()
        {
            // The parse event is deliberately not wired, which matches the parse button being
            // hidden on load.
            this.OnOKButtonClicked += this.FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += this.FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += this.FonctionForm_OnRefreshCodeButtonClick;
            this.Load += this.FonctionForm_Load;
            this.InitializeComponent();
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            // Une déclaration de propriété n'est pas une instruction : l'analyse du code, qui lit
            // des instructions, ne s'applique pas ici
            this.ParseCode_Button_Visible = false;

            this.ActionTextBox1.Tools = this.Tools;
            this.ActionTextBox1.Text = this.Param1 ?? "";
        }

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // Only an empty name is rejected; any other text is accepted as the property name.
            if (string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }

            this.Param1 = this.ActionTextBox1.Text;

            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.ActionTextBox1.Text))
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
                return;
            }

            // Le même code que l'action : Public Property Nom As Object
            StringWriter writer = new StringWriter();
            // A snippet member is written out as its text, so the name "Total" gives `Public
            // Property Total As Object`. The same empty-name check as OK runs first.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromMember(new CodeSnippetTypeMember("Public Property " + this.ActionTextBox1.Text + " As Object"), writer, new CodeGeneratorOptions());
            writer.Close();
            this.CodeEditor_Text = writer.ToString();
        }
    }
}
