/*
 * Drives the dialog that edits the panel action's two parameters: a panel chosen from the
 * project's controls and an array variable that receives a List(Of Object) of that panel's child
 * controls. The action's Main and Modify set Tools and, in Modify, Param1 and Param2 before
 * ShowDialog; Load then copies them into the two combo boxes. OK and Cancel set the DialogResult
 * those methods test. The refresh button writes the generated VB assignment into the code editor,
 * and the parse button reads such an assignment back into the combo boxes.
 */
using System;
using System.CodeDom;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{

    public partial class Obtenir_Tous_Element_Panneau_Form
    {

        //Initialise le formulaire
        //======================================================================

        #region   Initialise le formulaire

        public Obtenir_Tous_Element_Panneau_Form() : base()
        {

            //Ajoute des gestionnaires d'event
            this.OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            this.OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            this.OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            this.OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            // Load runs when the dialog is first shown, after the caller has assigned Tools and
            // the parameters, so those values can be used there and not in the constructor.
            this.Load += FonctionForm_Load;

            //Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();

        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {

            //Ajuste les paramètres de base de l'action
            //======================================================================
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");
            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");
            this.ParseCode_Button_Visible = true;

            //Prépare les ComboBox
            //======================================================================
            this.ControlsComboBox1.Tools = this.Tools;
            // The two panel types are added before ReloadControlsList so the reload applies them,
            // and the selection is made after the reload so Param1 can be found in the rebuilt
            // list.
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.Panel");
            this.ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonPanel");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);
            // Tools is assigned here because InitializeComponent leaves it null on both combo
            // boxes.
            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param2);
        }

        #endregion
        //Fonction interne du formulaire 
        //======================================================================

        #region Clique sur le bouton OK

        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // An empty panel or variable blocks closing with a message. Param1 and Param2 are
            // written only when both are chosen.
            //Vérifie si la formension est correct
            if (Operators.CompareString(this.ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(this.ComboBox1.GetSelectedVariableName(), "", false) == 0)
            {
                // Returning without setting DialogResult keeps the dialog open and leaves Param1
                // and Param2 unchanged.
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            //Enregistre les paramètres
            this.Param1 = this.ControlsComboBox1.GetSelectedControl();
            this.Param2 = this.ComboBox1.GetSelectedVariableName();

            //Ferme le formulaire à la validation
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            // The OK result is what Main and Modify check before copying Param1, Param2 and the
            // editor state back into the action.
            this.Close();
        }

        #endregion

        #region Clique sur le bouton Annuler

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            // With Cancel, Main and Modify return false and leave the action's parameters as they
            // were.
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        #endregion
        //Editeur de code
        //======================================================================

        #region Génération du code


        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            //Vérifie si la formension est correct
            if (Operators.CompareString(ControlsComboBox1.GetSelectedControl(), "", false) == 0 || Operators.CompareString(ComboBox1.GetSelectedVariableName(), "", false) == 0)
            {
                // Runs the same completeness check as OK; with either choice empty, nothing is
                // generated and the editor text is left alone.
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation, null);
                return;
            }

            //Prépare le code genéré pour l'editeur de code

            CodeSnippetExpression expr1;
            // Uses the same prefix rule as the action's GetVBCode for functions: "Me.Panel1" is
            // used as is, while "Panel1" becomes "Variables.Panel1", giving "...Cast(Of
            // Object)(Variables.Panel1.Controls))".
            if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
            {
                expr1 = new CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(" + ControlsComboBox1.GetSelectedControl() + ".Controls))");
            }
            else
            {
                expr1 = new CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(Variables." + ControlsComboBox1.GetSelectedControl() + ".Controls))");
            }

            var provider5 = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
            var stringWriter = new StringWriter();
            var tempCollection1 = new System.CodeDom.Compiler.CodeGeneratorOptions();
            // The VB provider writes the whole assignment, the chosen variable on the left, as
            // text, which then replaces the editor's content.
            provider5.GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), expr1), stringWriter, tempCollection1);

            stringWriter.Close();


            CodeEditor_Text = stringWriter.ToString();
        }

        #endregion
        //Parse code

        #region Read code

        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            // A null unit or one without namespaces is ignored; otherwise the statements come from
            // the first member of the first type of the first namespace, read as a method.
            if (sender != null && sender.Namespaces.Count > 0)
            {
                CodeMethodInvokeExpression tempStatementInvoke;
                foreach (CodeStatement temp_state in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements)
                {

                    // Only assignments of a new object to a plain variable are used. The variable
                    // name is selected even if the rest of the pattern fails. Each match
                    // overwrites the previous one, so the last matching statement wins.
                    if (temp_state is CodeAssignStatement && ((CodeAssignStatement)temp_state).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)temp_state).Right is CodeObjectCreateExpression)
                    {
                        ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)temp_state).Left).VariableName);

                        // The constructor call must take exactly one argument that is a method
                        // call, the shape List(Of Object)(Enumerable.Cast(Of Object)(...)) that
                        // the refresh button produces.
                        if (((CodeObjectCreateExpression)((CodeAssignStatement)temp_state).Right).Parameters.Count == 1 && ((CodeObjectCreateExpression)((CodeAssignStatement)temp_state).Right).Parameters[0] is CodeMethodInvokeExpression)
                        {
                            // For an argument like Me.Panel1.Controls, the Cast argument is the
                            // property reference "Controls", and its target is a property
                            // reference named "Panel1"; that name is tried first as "Me.Panel1"
                            // and then as "Panel1".
                            tempStatementInvoke = (CodeMethodInvokeExpression)((CodeObjectCreateExpression)((CodeAssignStatement)temp_state).Right).Parameters[0];

                            // The panel name is taken from the property two levels down the Cast
                            // argument. "Me." is tried first for form members, and the bare name
                            // after that for members of Variables.
                            if (Operators.CompareString(tempStatementInvoke.Method.MethodName, "Cast", false) == 0 && tempStatementInvoke.Parameters.Count == 1 && tempStatementInvoke.Parameters[0] is CodePropertyReferenceExpression && Operators.CompareString(((CodePropertyReferenceExpression)tempStatementInvoke.Parameters[0]).PropertyName, "Controls", false) == 0)
                            {
                                //Si c'est un panel à partir de la classse
                                if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)tempStatementInvoke.Parameters[0]).TargetObject).PropertyName))
                                {

                                    //Si c'est un panel à partir d'une fonction
                                    ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)((CodePropertyReferenceExpression)tempStatementInvoke.Parameters[0]).TargetObject).PropertyName);
                                }
                            }

                        }
                    }
                }

            }
        }

        #endregion

    }

}
