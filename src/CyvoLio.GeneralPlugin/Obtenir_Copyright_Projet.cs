using System.CodeDom;
using System.CodeDom.Compiler;
using System.Threading;

namespace CyvoLio.GeneralPlugin {

    /// <summary>
    /// The Designer attribute binds this action to Obtenir_Copyright_Projet_Designer, the
    /// ActivityDesigner that shows it on the workflow surface.
    /// </summary>
    [System.ComponentModel.Designer(typeof(Obtenir_Copyright_Projet_Designer))]
    public class Obtenir_Copyright_Projet : CyvoLio.Plugins4.Action {

        #region OnCreate
        public Obtenir_Copyright_Projet() {
            // The UI culture is set before any GetString call because ResourceManager.GetString
            // without a culture argument looks up the thread's CurrentUICulture.
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // Variables.RM is shared, so it is reassigned here and in each entry point to point at
            // this action's resources before any string is read.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet", typeof(Obtenir_Copyright_Projet).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.copyright_application;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");

            // Three localized words and one localized expression are registered for voice
            // recognition, all taken from the resource file.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));

            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }
        #endregion

        #region OnMain
        public override bool Main() {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet", typeof(Obtenir_Copyright_Projet).Assembly);

            // The using block disposes the form whether the user confirms or cancels. Only OK
            // copies values back and returns true, while any other result returns false and leaves
            // the action unchanged.
            using (Obtenir_Copyright_Projet_Form form = new Obtenir_Copyright_Projet_Form()) {
                form.Tools = this.Tools;
                if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK) {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    // The editor text is wrapped in a CodeSnippetStatement even when the editor
                    // was not used, so CustomVBCode is non-null after any confirmed dialog.
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region OnModify
        public override bool Modify() {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet", typeof(Obtenir_Copyright_Projet).Assembly);

            using (Obtenir_Copyright_Projet_Form form = new Obtenir_Copyright_Projet_Form()) {
                form.Tools = this.Tools;
                // The form is seeded with the saved variable and editor state so the dialog
                // reopens as last confirmed; both CodeEditor_Shown and CodeEditor_Used follow
                // UseCustomVBCode.
                form.Param1 = this.Param1;
                form.CodeEditor_Shown = this.UseCustomVBCode;
                form.CodeEditor_Used = this.UseCustomVBCode;
                System.IO.StringWriter sw = new System.IO.StringWriter();
                // The stored statement is rendered back to VB text only when one exists; otherwise
                // the editor receives the empty string of the unused writer.
                if (this.CustomVBCode != null) {
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, sw, new CodeGeneratorOptions());
                }
                sw.Close();
                form.CodeEditor_Text = sw.ToString();
                if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK) {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region OnGetVBCode
        public override CodeObject GetVBCode(bool fromFunction) {
            if (UseCustomVBCode) {
                return CustomVBCode;
            }
            else {
                if (fromFunction) {
                    // Class projects read from _manager instead of My.Application.
                    if (Tools.GetCurrentProjectType() == CyvoLio.SZVB.Projet.Projet.Types.Class) {
                        return new System.CodeDom.CodeAssignStatement(new System.CodeDom.CodeVariableReferenceExpression(Param1), new System.CodeDom.CodeSnippetExpression("_manager.Info.Copyright"));
                    }
                    return new System.CodeDom.CodeAssignStatement(new System.CodeDom.CodeVariableReferenceExpression(Param1), new System.CodeDom.CodeSnippetExpression("My.Application.Info.Copyright"));
                }
            }
            // Reached when custom code is not used and fromFunction is false, so no code is
            // produced in that case.
            return null;
        }
        #endregion

        #region OnResolveError
        /// <summary>
        /// Only compilation errors are handled; any other error type returns false at once.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e) {
            Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Copyright_Projet", typeof(Obtenir_Copyright_Projet).Assembly);

            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation) {
                // For this error number, only the explanation texts are filled, with Param1
                // inserted into the first, and the method returns false.
                if (errorToResole.ErrorNumber == "BC30311") {
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return false;
                }
                else if (errorToResole.ErrorNumber == "BC30451") {
                    // The project variable list is scanned for a name equal to Param1, and the
                    // variable is added only if absent, so repeated calls create no duplicates;
                    // this is the only branch that returns true.
                    bool flagone = false;
                    foreach (CyvoLio.SZVB.Projet.Variable tmpVar in this.Tools.GetCurrentProjectVariableList()) {
                        if (tmpVar.Name == this.Param1) {
                            flagone = true;
                        }
                    }
                    if (!flagone) {
                        this.Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(this.Param1, false, null, null, false));
                    }
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), this.Param1);
                    return true;
                }
            }
            else {
                return false;
            }
            // Reached for compilation errors with any other number.
            return false;
        }
        #endregion
    }
}
