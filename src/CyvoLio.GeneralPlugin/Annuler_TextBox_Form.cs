/*
 * Lets the user pick a text-box-like control for an Undo action and turns that choice into code
 * and back. The choice is kept in Param1 when OK is pressed. Refresh builds a Visual Basic Undo
 * call from the selected name for the code editor. Parse reads a compiled code unit and restores
 * the selection from an Undo call it finds. Load fills the combo box's tools and allowed types,
 * reloads the list, and only then reselects Param1, so the dialog reopens with the previous
 * choice.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
namespace CyvoLio.GeneralPlugin
{
    public partial class Annuler_TextBox_Form
    {
        /// <summary>
        /// The handlers are attached before InitializeComponent runs, and Load later overrides the
        /// designer's title, cancel text and help file with resource strings.
        /// </summary>
        public Annuler_TextBox_Form()
        {
            OnOKButtonClicked += FonctionForm_OnOKButtonClicked;
            OnCancelButtonClicked += FonctionForm_OnCancelButtonClicked;
            OnRefreshCodeButtonClick += FonctionForm_OnRefreshCodeButtonClick;
            OnParseCodeButtonClick += FonctionForm_OnParseCodeButtonClick;
            Load += FonctionForm_Load;

            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
        }

        // Quand vous relâchez le bouton OK
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e)
        {
            // On teste d'abord si le formulaire est complet
            //
            if (Operators.CompareString(ControlsComboBox1.GetSelectedControl(), "", false) == 0)
            {
                // The form stays open and Param1 keeps its earlier value, so the user can finish
                // the selection and press OK again.
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
            else
            {
                // On sauvegarde les données dans les variables
                //
                Param1 = ControlsComboBox1.GetSelectedControl();

                // Enfin, on valide les données
                //
                DialogResult = System.Windows.Forms.DialogResult.OK;
                Close();
            }
        }

        // Quand vous relâchez le bouton Cancel
        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e)
        {
            // Closes the Form
            //
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        // Lorsque l'on clique sur le bouton Refresh, c'est-à-dire que l'on génère le nouveau code en fonction des paramètres 
        // et qu'on l'affiche dans le Code Editor Style
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e)
        {
            // CompareString treats a null string as empty, so both a null and an empty selection
            // count as incomplete and no code is generated.
            if (Operators.CompareString(ControlsComboBox1.GetSelectedControl(), "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
            else
            {
                CodeMethodInvokeExpression _code;
                StringWriter mystring = new StringWriter();

                // A name starting with "Me." refers to a control on the form itself; any other
                // name is reached through Variables.
                if (ControlsComboBox1.GetSelectedControl().StartsWith("Me."))
                {
                    // For "Me.TextBox1", Substring(3) drops the prefix and leaves "TextBox1",
                    // which becomes a field of the current instance, and Undo is called on it.
                    _code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), ControlsComboBox1.GetSelectedControl().Substring(3)), "Undo"));
                }
                else
                {
                    // For "TextBox1", the target becomes the type reference "Variables.TextBox1",
                    // and Undo is called on it.
                    _code = new CodeMethodInvokeExpression(new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("Variables." + ControlsComboBox1.GetSelectedControl()), "Undo"));
                }

                CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(_code, mystring, new CodeGeneratorOptions());

                // Closing the writer does not clear its buffer, so ToString still returns the
                // generated text.
                mystring.Close();

                CodeEditor_Text = mystring.ToString();
            }
        }

        // Lorsque l'on clique sur le bouton Parse, c'est-à-dire que l'on génère les paramètres en fonction du code 
        //
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e)
        {
            if (sender != null)
            {
                if (sender.Namespaces.Count > 0)
                {
                    // Only the first member of the first type in the first namespace is read, and
                    // it is cast to a method; a unit without namespaces is ignored.
                    foreach (CodeStatement _statement in ((CodeMemberMethod) sender.Namespaces[0].Types[0].Members[0]).Statements)
                    {
                        if (_statement is CodeExpressionStatement && ((CodeExpressionStatement) _statement).Expression is CodeMethodInvokeExpression)
                        {
                            CodeMethodInvokeExpression _code = ((CodeMethodInvokeExpression) ((CodeExpressionStatement) _statement).Expression);
                            // Each matching statement overwrites the selection, so the last Undo
                            // call on a property wins.
                            if (Operators.CompareString(_code.Method.MethodName, "Undo", false) == 0 && _code.Method.TargetObject is CodePropertyReferenceExpression)
                            {
                                if (((CodePropertyReferenceExpression) _code.Method.TargetObject).TargetObject is CodeThisReferenceExpression)
                                {
                                    ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression) _code.Method.TargetObject).PropertyName);
                                }
                                else
                                {
                                    // Here only the bare property name is used; no "Variables."
                                    // prefix is added back.
                                    ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression) _code.Method.TargetObject).PropertyName);
                                }
                            }

                        }
                    }
                }
            }
        }

        private void FonctionForm_Load(object sender, EventArgs e)
        {
            // Définit les textes d'autres boutons
            //
            CancelButtonText = Variables.RM.GetString("CancelButtonText");

            // Changes the title with the name of the action
            //
            Title = Variables.RM.GetString("DisplayName");

            // Set the help file
            //
            Help_File = Variables.RM.GetString("Help_File");

            // Shows the Parse Code Button
            //
            ParseCode_Button_Visible = true;

            ControlsComboBox1.Tools = Tools;
            ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.TextBox");
            ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.RichTextBox");
            ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.MaskedTextBox");
            ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonTextBox");
            ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonRichTextBox");
            ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox");
            // The list is rebuilt only after Tools and all six type names are set, and the
            // selection is restored from Param1 after that.
            ControlsComboBox1.ReloadControlsList();
            ControlsComboBox1.SetSelectedControl(Param1);
        }
    }
}
