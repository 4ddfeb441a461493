/*
 * Provides the dialog that edits a Copier_Dossier action's three parameters: the source folder,
 * the destination folder, and a true/false flag that becomes the third CopyDirectory argument. On
 * Load, it shows default paths and then replaces them with any stored parameter. OK checks that
 * both paths are filled in before writing them back. Refresh code turns the fields into a VB
 * CopyDirectory call in the code editor, and Parse code reads literal arguments from a parsed
 * CopyDirectory call back into the fields. Text comes from the shared Variables.RM resource
 * manager, which must already exist when Load and the button handlers run.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using CyvoLio.Plugins4;
using System.CodeDom;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// ActionForm supplies Param1 to Param3, Tools, CodeEditor_Text, Title, the panels and the OK,
    /// Cancel, Refresh and Parse button events used below.
    /// </summary>
    public class Copier_Dossier_Form : ActionForm
    {
        private System.ComponentModel.IContainer components;

        public Copier_Dossier_Form() : base()
        {
            // The button handlers are attached before InitializeComponent builds the controls, but
            // they touch the controls only when the events are raised.
            OnOKButtonClicked += new ActionForm.OnOKButtonClickedEventHandler(FonctionForm_OnOKButtonClicked);
            OnCancelButtonClicked += new ActionForm.OnCancelButtonClickedEventHandler(FonctionForm_OnCancelButtonClicked);
            OnRefreshCodeButtonClick += new ActionForm.OnRefreshCodeButtonClickEventHandler(FonctionForm_OnRefreshCodeButtonClick);
            OnParseCodeButtonClick += new ActionForm.OnParseCodeButtonClickEventHandler(FonctionForm_OnParseCodeButtonClick);

            this.Load += new System.EventHandler(FonctionForm_Load);

            this.InitializeComponent();
        }
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block ensures base.Dispose runs even if disposing the component
            // container throws.
            try
            {
                if (disposing && components != null)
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
        /// Each control property below wraps a private field. Its setter is marked Synchronized, so
        /// every assignment, including those made in InitializeComponent, takes a lock on the form
        /// instance.
        /// </summary>
        internal virtual System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }
        private System.Windows.Forms.Label _Label1;

        /// <summary>
        /// Despite its name, this box holds the source folder path, which is stored in Param1 and
        /// becomes the first CopyDirectory argument.
        /// </summary>
        internal virtual CyvoLio.Plugins4.ActionTextBox Texte_Message_ActionTextBox
        {
            get
            {
                return _Texte_Message_ActionTextBox;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Texte_Message_ActionTextBox = value;
            }
        }
        private CyvoLio.Plugins4.ActionTextBox _Texte_Message_ActionTextBox;


        internal virtual System.Windows.Forms.Label Label2
        {
            get
            {
                return _Label2;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }
        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.RadioButton RadioButton2
        {
            get
            {
                return _RadioButton2;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _RadioButton2 = value;
            }
        }
        private System.Windows.Forms.RadioButton _RadioButton2;

        /// <summary>
        /// When checked, this button stands for Param3 = "True", and RadioButton2 stands for
        /// "False". For My.Computer.FileSystem.CopyDirectory the third Boolean is the overwrite
        /// flag.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton1
        {
            get
            {
                return _RadioButton1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _RadioButton1 = value;
            }
        }
        private System.Windows.Forms.RadioButton _RadioButton1;

        internal virtual System.Windows.Forms.Label Label5
        {
            get
            {
                return _Label5;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }
        private System.Windows.Forms.Label _Label5;

        internal virtual System.Windows.Forms.Label Label3
        {
            get
            {
                return _Label3;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }
        private System.Windows.Forms.Label _Label3;

        internal virtual System.Windows.Forms.Label Label4
        {
            get
            {
                return _Label4;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label4 = value;
            }
        }
        private System.Windows.Forms.Label _Label4;

        /// <summary>
        /// This box holds the destination folder path, which is stored in Param2 and becomes the
        /// second CopyDirectory argument.
        /// </summary>
        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1
        {
            get
            {
                return _ActionTextBox1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ActionTextBox1 = value;
            }
        }
        private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;

        /// <summary>
        /// Defaults are written first and each non-empty parameter then overrides them, so a new
        /// action shows the sample paths and an existing one shows its saved values.
        /// </summary>
        void FonctionForm_Load(object sender, System.EventArgs e)
        {
            // This replaces the fixed title set in InitializeComponent with the localized
            // DisplayName resource.
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");  // Définit le texte de CancelButton
            this.Title = Variables.RM.GetString("DisplayName");                  // Définit le titre
            this.Help_File = Variables.RM.GetString("Help_File");                // Définit l'adresse de l'aide

            // Déclare l'objet 'Tools' pour le ActionTextBox
            this.Texte_Message_ActionTextBox.Tools = this.Tools;
            // The text boxes receive the form's Tools object here, because InitializeComponent set
            // it to null.
            this.ActionTextBox1.Tools = this.Tools;

            // The defaults use the %(...)% key-variable form, which TransformKeyVariables later
            // converts when the code is generated.
            this.Texte_Message_ActionTextBox.Text = @"%(APPLICATION=APPLICATION_PATH)%\Un dossier\Dossier à copier";     // Texte par défaut
            this.ActionTextBox1.Text = @"%(APPLICATION=APPLICATION_PATH)%\Dossier une fois collé";     // Texte par défaut

            // Because CompareString treats null as "", an empty Param1 keeps the default text as
            // well.
            if (Operators.CompareString(this.Param1, null, false) != 0)
            {
                this.Texte_Message_ActionTextBox.Text = this.Param1; // On retransforme le paramètre
            }
            if (Operators.CompareString(this.Param2, null, false) != 0)
            {
                this.ActionTextBox1.Text = this.Param2; // On retransforme le paramètre
            }
            // With no Param3, RadioButton1 stays checked as InitializeComponent left it, so the
            // flag defaults to true.
            if (Operators.CompareString(this.Param3, null, false) != 0)
            {
                if (Conversions.ToBoolean(this.Param3))
                {
                    this.RadioButton1.Checked = true;
                }
                else
                {
                    this.RadioButton2.Checked = true;
                }
            }


        }

        void FonctionForm_OnOKButtonClicked(object sender, System.EventArgs e)
        {

            // If either path is empty, a message is shown and the form stays open with the
            // parameters unchanged.
            if (Operators.CompareString(this.Texte_Message_ActionTextBox.Text, "", false) == 0 || Operators.CompareString(this.ActionTextBox1.Text, "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
            }
            else
            {
                this.Param1 = this.Texte_Message_ActionTextBox.Text;
                this.Param2 = this.ActionTextBox1.Text;
                // Conversions.ToString gives "True" or "False", which ToBoolean in Load and in the
                // designer reads back.
                this.Param3 = Conversions.ToString(this.RadioButton1.Checked);
                DialogResult = DialogResult.OK;
                this.Close();
            }

        }

        /// <summary>
        /// Cancel closes the form without touching Param1 to Param3.
        /// </summary>
        void FonctionForm_OnCancelButtonClicked(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        void FonctionForm_OnRefreshCodeButtonClick(object sender, System.EventArgs e)
        {
            // This uses the same empty-path check as OK, so no code is generated from an
            // incomplete form.
            if (Operators.CompareString(Texte_Message_ActionTextBox.Text, "", false) == 0 || Operators.CompareString(ActionTextBox1.Text, "", false) == 0)
            {
                Interaction.MsgBox(Variables.RM.GetString("Aucun_Nom"), MsgBoxStyle.Exclamation);
            }
            else
            {
                System.IO.StringWriter swCode = new System.IO.StringWriter();

                // For a Class project the call targets _computer.FileSystem, and for any other
                // project it targets My.Computer.FileSystem. The two branches differ only in that
                // target.
                if (Tools.GetCurrentProjectType() == CyvoLio.SZVB.Projet.Projet.Types.Class)
                {
                    CodeMethodInvokeExpression miCode = new CodeMethodInvokeExpression();
                    miCode.Method.TargetObject = new CodeTypeReferenceExpression("_computer.FileSystem");
                    miCode.Method.MethodName = "CopyDirectory";
                    // CodeSnippetExpression inserts the converted text verbatim without adding
                    // quotes, so TransformKeyVariables must already return a valid VB expression.
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, true, true)));            // Dossier à copier
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, true, true)));                             // Dossier de destination
                    // true becomes "True", a VB literal, so the generated line looks like
                    // My.Computer.FileSystem.CopyDirectory(<source>, <destination>, True).
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Conversions.ToString(RadioButton1.Checked)));                       // La valeur de l'action

                    // GenerateCodeFromExpression writes only the call expression, not a full
                    // statement or method, into swCode.
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(miCode, swCode, new System.CodeDom.Compiler.CodeGeneratorOptions());       // On convertit le code directement en Visual Basic
                }
                else
                {
                    CodeMethodInvokeExpression miCode = new CodeMethodInvokeExpression();
                    miCode.Method.TargetObject = new CodeTypeReferenceExpression("My.Computer.FileSystem");
                    miCode.Method.MethodName = "CopyDirectory";
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Texte_Message_ActionTextBox.Text, true, true)));            // Dossier à copier
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(ActionTextBox1.Text, true, true)));                             // Dossier de destination
                    miCode.Parameters.Add(new System.CodeDom.CodeSnippetExpression(Conversions.ToString(RadioButton1.Checked)));                       // La valeur de l'action

                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromExpression(miCode, swCode, new System.CodeDom.Compiler.CodeGeneratorOptions());       // On convertit le code directement en Visual Basic
                }


                swCode.Close();
                // StringWriter.ToString still returns the written text after Close.
                CodeEditor_Text = swCode.ToString(); // On le montre dans l'éditeur de code
            }
        }

        /// <summary>
        /// sender is the compilation unit parsed from the editor's code, so a null value means
        /// there is nothing to read.
        /// </summary>
        void FonctionForm_OnParseCodeButtonClick(System.CodeDom.CodeCompileUnit sender, System.EventArgs e)
        {
            // On passe dans ce cas là si on a appuyé sur le bouton Code2Form!
            if (sender != null)
            {
                if (sender.Namespaces.Count > 0)
                {
                    // Only the first member of the first type in the first namespace is read, and
                    // it is cast to a method whose statements are scanned.
                    CodeMemberMethod x = (CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0];
                    foreach (CodeStatement value1 in x.Statements)
                    {
                        // Only bare call statements are considered. If several CopyDirectory calls
                        // are present, each one overwrites the fields, so the last one wins.
                        if (value1 is CodeExpressionStatement && ((CodeExpressionStatement)value1).Expression is CodeMethodInvokeExpression)
                        {
                            // Le code
                            CodeMethodInvokeExpression value = (CodeMethodInvokeExpression)((CodeExpressionStatement)value1).Expression;

                            // Si c'est une méthode de My
                            if (Operators.CompareString(value.Method.MethodName, "CopyDirectory", false) == 0 && value.Method.TargetObject is CodeTypeReferenceExpression)
                            {
                                // Only literal arguments are taken back; a variable or a
                                // concatenation leaves the current text as it is. At least two
                                // arguments are assumed; the overwrite flag is optional.
                                if (value.Parameters[0] is CodePrimitiveExpression)
                                {
                                    // Any type-reference target matches, so calls on either
                                    // _computer.FileSystem or My.Computer.FileSystem fill the same
                                    // fields.
                                    Texte_Message_ActionTextBox.Text = Conversions.ToString(((CodePrimitiveExpression)value.Parameters[0]).Value); // Dossier à copier
                                }
                                if (value.Parameters[1] is CodePrimitiveExpression)
                                {
                                    ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)value.Parameters[1]).Value); // Dossier de destination
                                }
                                if (value.Parameters.Count > 2 && value.Parameters[2] is CodePrimitiveExpression)
                                {
                                    // A literal True checks RadioButton1 and a literal False
                                    // checks RadioButton2, mirroring how the flag was written out.
                                    if (Conversions.ToBoolean(((CodePrimitiveExpression)value.Parameters[2]).Value))
                                    {
                                        RadioButton1.Checked = true;
                                    }
                                    else
                                    {
                                        RadioButton2.Checked = true;
                                    }
                                }
                            }
                        }
                    }
                }

            }
        }

        /// <summary>
        /// ApplyResources pulls the layout and text of each control from this form's resources.
        /// RadioButton1 starts checked, and the Title set here is replaced in Load.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Copier_Dossier_Form));
            this.Texte_Message_ActionTextBox = new CyvoLio.Plugins4.ActionTextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.RadioButton1 = new System.Windows.Forms.RadioButton();
            this.RadioButton2 = new System.Windows.Forms.RadioButton();
            this.Center_Panel.SuspendLayout();
            this.Controls_Panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // Center_Panel
            // 
            resources.ApplyResources(this.Center_Panel, "Center_Panel");
            // 
            // Controls_Panel
            // 
            this.Controls_Panel.Controls.Add(this.RadioButton2);
            this.Controls_Panel.Controls.Add(this.RadioButton1);
            this.Controls_Panel.Controls.Add(this.Label5);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.Label4);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            this.Controls_Panel.Controls.Add(this.Texte_Message_ActionTextBox);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Texte_Message_ActionTextBox
            // 
            this.Texte_Message_ActionTextBox.IsReadOnly = false;
            resources.ApplyResources(this.Texte_Message_ActionTextBox, "Texte_Message_ActionTextBox");
            this.Texte_Message_ActionTextBox.Multiline = false;
            this.Texte_Message_ActionTextBox.Name = "Texte_Message_ActionTextBox";
            this.Texte_Message_ActionTextBox.Tools = null;
            this.Texte_Message_ActionTextBox.WordWrap = true;
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // Label2
            // 
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            // 
            // Label3
            // 
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            // 
            // Label4
            // 
            resources.ApplyResources(this.Label4, "Label4");
            this.Label4.Name = "Label4";
            // 
            // ActionTextBox1
            // 
            this.ActionTextBox1.IsReadOnly = false;
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            // 
            // Label5
            // 
            resources.ApplyResources(this.Label5, "Label5");
            this.Label5.Name = "Label5";
            // 
            // RadioButton1
            // 
            resources.ApplyResources(this.RadioButton1, "RadioButton1");
            this.RadioButton1.AutoEllipsis = true;
            this.RadioButton1.Checked = true;
            this.RadioButton1.Name = "RadioButton1";
            this.RadioButton1.TabStop = true;
            this.RadioButton1.UseVisualStyleBackColor = true;
            // 
            // RadioButton2
            // 
            resources.ApplyResources(this.RadioButton2, "RadioButton2");
            this.RadioButton2.AutoEllipsis = true;
            this.RadioButton2.Name = "RadioButton2";
            this.RadioButton2.UseVisualStyleBackColor = true;
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.copier_dossier;
            this.Name = "Copier_Dossier_Form";
            this.Title = "Copier un dossier";
            this.Center_Panel.ResumeLayout(false);
            this.Center_Panel.PerformLayout();
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
