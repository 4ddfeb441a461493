/*
 * Edits the settings of an action that reads one list box item into a variable: Param1 holds the
 * chosen list box control, Param2 the index text and Param3 the target variable name. On load the
 * three pickers are filled from those values. OK checks the selections, writes them back and sets
 * DialogResult for the caller. The refresh handler turns the current selections into one Visual
 * Basic assignment in the code editor. The parse handler does the reverse, reading an edited code
 * tree back into the pickers.
 */
namespace CyvoLio.GeneralPlugin {
    using System;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System.CodeDom;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    [DesignerGenerated()]
    public class Obtenir_Element_ListBox_Form : CyvoLio.Plugins4.ActionForm {

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing) {
            // components is null until InitializeComponent runs, hence the check; the finally
            // block still disposes the base form if that call throws.
            try {
                if (disposing && components != null) {
                    components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Handlers are attached here but act only once the form loads or a button is clicked, so a
        /// caller can set Tools and Param1 to Param3 between construction and showing the form.
        /// </summary>
        public Obtenir_Element_ListBox_Form() : base() {

            this.Load += new System.EventHandler(this.FonctionForm_Load);
            this.OnOKButtonClicked += new CyvoLio.Plugins4.ActionForm.OnOKButtonClickedEventHandler(this.FonctionForm_OnOKButtonClicked);
            this.OnCancelButtonClicked += new CyvoLio.Plugins4.ActionForm.OnCancelButtonClickedEventHandler(this.FonctionForm_OnCancelButtonClicked);
            this.OnParseCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnParseCodeButtonClickEventHandler(this.FonctionForm_OnParseCodeButtonClick);
            this.OnRefreshCodeButtonClick += new CyvoLio.Plugins4.ActionForm.OnRefreshCodeButtonClickEventHandler(this.FonctionForm_OnRefreshCodeButtonClick);

            //Cet appel est requis par le Concepteur Windows Form.
            this.InitializeComponent();
        }

        //Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Obtenir_Element_ListBox_Form));
            this.Label1 = new System.Windows.Forms.Label();
            this.ComboBox1 = new CyvoLio.Plugins4.VariablesComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ActionTextBox1 = new CyvoLio.Plugins4.ActionTextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.ControlsComboBox1 = new CyvoLio.Plugins4.ControlsComboBox();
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
            this.Controls_Panel.Controls.Add(this.ControlsComboBox1);
            this.Controls_Panel.Controls.Add(this.Label3);
            this.Controls_Panel.Controls.Add(this.ActionTextBox1);
            this.Controls_Panel.Controls.Add(this.ComboBox1);
            this.Controls_Panel.Controls.Add(this.Label2);
            this.Controls_Panel.Controls.Add(this.Label1);
            resources.ApplyResources(this.Controls_Panel, "Controls_Panel");
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // ComboBox1
            // 
            this.ComboBox1.AllowResizeDropDown = true;
            this.ComboBox1.CanSelectNoVariable = false;
            this.ComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ComboBox1, "ComboBox1");
            this.ComboBox1.FormattingEnabled = true;
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Tools = null;
            this.ComboBox1.VariablesToShow = CyvoLio.Plugins4.VariablesComboBox.VariableType.Variables;
            // 
            // Label2
            // 
            resources.ApplyResources(this.Label2, "Label2");
            this.Label2.Name = "Label2";
            // 
            // ActionTextBox1
            // 
            resources.ApplyResources(this.ActionTextBox1, "ActionTextBox1");
            this.ActionTextBox1.IsReadOnly = false;
            this.ActionTextBox1.Multiline = false;
            this.ActionTextBox1.Name = "ActionTextBox1";
            this.ActionTextBox1.SpellCheck = false;
            this.ActionTextBox1.Tools = null;
            this.ActionTextBox1.WordWrap = true;
            // 
            // Label3
            // 
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            // 
            // ControlsComboBox1
            // 
            this.ControlsComboBox1.AllowResizeDropDown = true;
            this.ControlsComboBox1.CanSelectNoControl = false;
            this.ControlsComboBox1.ControlSize = new System.Drawing.Size(501, 144);
            this.ControlsComboBox1.ControlsTypesToShow = ((System.Collections.Specialized.StringCollection)(resources.GetObject("ControlsComboBox1.ControlsTypesToShow")));
            this.ControlsComboBox1.DropSize = new System.Drawing.Size(121, 150);
            resources.ApplyResources(this.ControlsComboBox1, "ControlsComboBox1");
            this.ControlsComboBox1.Name = "ControlsComboBox1";
            this.ControlsComboBox1.Tools = null;
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Icon_Windows = global::CyvoLio.GeneralPlugin.My.Resources.Resources.listbox;
            this.Name = "Obtenir_Element_ListBox_Form";
            this.Title = "Obtenir un élément d\'une Liste d\'éléments";
            this.Center_Panel.ResumeLayout(false);
            this.Controls_Panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;

        /// <summary>
        /// Each designer control is reached through an internal virtual property over its backing
        /// field; the Synchronized attribute makes the setter lock on the form instance, while the
        /// getter takes no lock.
        /// </summary>
        internal virtual System.Windows.Forms.Label Label1 {
            get {
                return this._Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._Label1 = value;
            }
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("ComboBox1")]
        private CyvoLio.Plugins4.VariablesComboBox _ComboBox1;

        internal virtual CyvoLio.Plugins4.VariablesComboBox ComboBox1 {
            get {
                return this._ComboBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._ComboBox1 = value;
            }
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("Label2")]
        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.Label Label2 {
            get {
                return this._Label2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._Label2 = value;
            }
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("Label3")]
        private System.Windows.Forms.Label _Label3;

        internal virtual System.Windows.Forms.Label Label3 {
            get {
                return this._Label3;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._Label3 = value;
            }
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("ActionTextBox1")]
        private CyvoLio.Plugins4.ActionTextBox _ActionTextBox1;

        internal virtual CyvoLio.Plugins4.ActionTextBox ActionTextBox1 {
            get {
                return this._ActionTextBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._ActionTextBox1 = value;
            }
        }

        //REMARQUE : la déclaration suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [AccessedThroughProperty("ControlsComboBox1")]
        private CyvoLio.Plugins4.ControlsComboBox _ControlsComboBox1;

        internal virtual CyvoLio.Plugins4.ControlsComboBox ControlsComboBox1 {
            get {
                return this._ControlsComboBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                this._ControlsComboBox1 = value;
            }
        }

        /// <summary>
        /// Copies Tools and the Param values, set by the caller before the form is shown, into the
        /// controls; the resource strings replace the Title given in InitializeComponent.
        /// </summary>
        private void FonctionForm_Load(object sender, EventArgs e) {
            this.CancelButtonText = Variables.RM.GetString("CancelButtonText");

            this.Title = Variables.RM.GetString("DisplayName");
            this.Help_File = Variables.RM.GetString("Help_File");

            this.ParseCode_Button_Visible = true;

            this.ActionTextBox1.Tools = this.Tools;
            // The index box starts at "0" and keeps it unless Param2 is non-empty, so a new action
            // defaults to the first item.
            ActionTextBox1.Text = "0";

            this.ControlsComboBox1.Tools = this.Tools;
            // Both list box type names are added to the filter before ReloadControlsList runs, and
            // Param1 is selected only after that reload.
            this.ControlsComboBox1.ControlsTypesToShow.Add("System.Windows.Forms.ListBox");
            this.ControlsComboBox1.ControlsTypesToShow.Add("ComponentFactory.Krypton.Toolkit.KryptonListBox");
            this.ControlsComboBox1.ReloadControlsList();
            this.ControlsComboBox1.SetSelectedControl(this.Param1);

            if (!string.IsNullOrEmpty(this.Param2)) {
                this.ActionTextBox1.Text = this.Param2;
            }

            this.ComboBox1.Tools = this.Tools;
            this.ComboBox1.SetSelectedVariableName(this.Param3);
        }

        /// <summary>
        /// Accepts only when both a list box control and a target variable are selected; otherwise
        /// a warning is shown and the form stays open.
        /// </summary>
        private void FonctionForm_OnOKButtonClicked(object sender, EventArgs e) {
            if (!string.IsNullOrEmpty(this.ControlsComboBox1.GetSelectedControl()) && !string.IsNullOrEmpty(this.ComboBox1.GetSelectedVariableName())) {
                this.Param1 = this.ControlsComboBox1.GetSelectedControl();
                // An empty index box falls back to "0", e.g. clearing the text and pressing OK
                // stores Param2 = "0", the same default set on load.
                if (string.IsNullOrEmpty(ActionTextBox1.Text)) {
                    this.Param2 = "0";
                }
                else {
                    this.Param2 = ActionTextBox1.Text;
                }
                this.Param3 = this.ComboBox1.GetSelectedVariableName();
                // DialogResult is set before Close so a ShowDialog caller sees OK and can read
                // Param1 to Param3.
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
            }
            else {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
        }

        private void FonctionForm_OnCancelButtonClicked(object sender, EventArgs e) {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Rebuilds the code editor text from the current selections, using the same completeness
        /// check as OK.
        /// </summary>
        private void FonctionForm_OnRefreshCodeButtonClick(object sender, EventArgs e) {
            if (!string.IsNullOrEmpty(ControlsComboBox1.GetSelectedControl()) && !string.IsNullOrEmpty(ComboBox1.GetSelectedVariableName())) {
                StringWriter tW = new StringWriter();

                CodeSnippetExpression tCodeSnippetExpression;
                // A name starting with "Me." is a control of the form and keeps that prefix; any
                // other name gets "Variables.". For "Me.ListBox1", Substring(3) gives "ListBox1"
                // and the result is Me.ListBox1.Items(index); for "ListBox1" it is
                // Variables.ListBox1.Items(index), with index being the box text passed through
                // Tools.TransformKeyVariables.
                if (ControlsComboBox1.GetSelectedControl().StartsWith("Me.")) {
                    tCodeSnippetExpression = new CodeSnippetExpression("Me." + ControlsComboBox1.GetSelectedControl().Substring(3) + ".Items(" + Tools.TransformKeyVariables(ActionTextBox1.Text, false, false) + ")");
                }
                else {
                    tCodeSnippetExpression = new CodeSnippetExpression("Variables." + ControlsComboBox1.GetSelectedControl() + ".Items(" + Tools.TransformKeyVariables(ActionTextBox1.Text, false, false) + ")");
                }

                // The VB CodeDom provider writes the assignment to the selected variable, e.g. a
                // variable named result gives a statement of the form result =
                // Me.ListBox1.Items(index).
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(new CodeAssignStatement(new CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), tCodeSnippetExpression), tW, new CodeGeneratorOptions());
                tW.Close();

                // StringWriter.ToString still returns the written text after Close.
                CodeEditor_Text = tW.ToString();
            }
            else {
                Interaction.MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation);
            }
        }

        /// <summary>
        /// Reads statements from the first member of the first type in the first namespace of the
        /// compile unit, treated as a method, and loads each matching assignment into the pickers.
        /// </summary>
        private void FonctionForm_OnParseCodeButtonClick(CodeCompileUnit sender, EventArgs e) {
            if (sender != null && sender.Namespaces.Count > 0) {
                foreach (CodeStatement tCodeStatement in ((CodeMemberMethod)sender.Namespaces[0].Types[0].Members[0]).Statements) {
                    if (tCodeStatement is CodeAssignStatement && ((CodeAssignStatement)tCodeStatement).Left is CodeVariableReferenceExpression && ((CodeAssignStatement)tCodeStatement).Right is CodeMethodInvokeExpression) { // on vérifie que ce soit bien "toto = Variables.toto.Items(0)" ou bien "toto = Me.myListBox.Items(0)"
                        // The variable picker is set as soon as the assignment shape matches, even
                        // if the right side is not an Items call; when several statements match,
                        // the last one's values remain.
                        ComboBox1.SetSelectedVariableName(((CodeVariableReferenceExpression)((CodeAssignStatement)tCodeStatement).Left).VariableName);
                        CodeMethodInvokeExpression tCodeMethodInvokeExpression = (CodeMethodInvokeExpression)((CodeAssignStatement)tCodeStatement).Right;
                        // Both Me.ListBox1.Items(0) and Variables.ListBox1.Items(0) end in a
                        // property reference named ListBox1, so "Me.ListBox1" is tried first and
                        // the bare name only when SetSelectedControl returns false.
                        if (tCodeMethodInvokeExpression.Method.MethodName == "Items" && tCodeMethodInvokeExpression.Method.TargetObject is CodePropertyReferenceExpression) {
                            if (!ControlsComboBox1.SetSelectedControl("Me." + ((CodePropertyReferenceExpression)tCodeMethodInvokeExpression.Method.TargetObject).PropertyName)) {
                                ControlsComboBox1.SetSelectedControl(((CodePropertyReferenceExpression)tCodeMethodInvokeExpression.Method.TargetObject).PropertyName);
                            }
                            // Only a literal index is copied back: Items(2) sets the box to "2",
                            // while an index given as a variable or expression leaves the box text
                            // as it was.
                            if (tCodeMethodInvokeExpression.Parameters.Count > 0 && tCodeMethodInvokeExpression.Parameters[0] is CodePrimitiveExpression) {
                                ActionTextBox1.Text = Conversions.ToString(((CodePrimitiveExpression)tCodeMethodInvokeExpression.Parameters[0]).Value);
                            }
                        }
                    }
                }
            }
        }
    }
}
