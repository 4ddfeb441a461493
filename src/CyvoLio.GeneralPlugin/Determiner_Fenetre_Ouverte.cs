/*
 * Defines a workflow action that reads whether a chosen project window is visible and stores the
 * result in a project variable. Main and Modify show a configuration form and copy its window name
 * into Param1 and its variable name into Param2. They can also keep hand-written VB text.
 * GetVBCode turns these values into one CodeDom assignment statement. ResolveError fills
 * explanatory text for three compiler error numbers tied to the two parameters.
 */
using System;
using System.IO;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Globalization;
using System.Reflection;
using System.Resources;
using CyvoLio.GeneralPlugin.My.Resources;
using CyvoLio.Plugins4;
using CyvoLio.SZVB.Projet;
using Action = CyvoLio.Plugins4.Action;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Determiner_Fenetre_Ouverte_Designer))]
    public class Determiner_Fenetre_Ouverte : Action
    {
        /// <summary>
        /// Fills the toolbox metadata and voice-recognition phrases from localized resources.
        /// CompatibleClass false with CompatibleFonctions true matches GetVBCode, which yields code
        /// only when FromFunction is true.
        /// </summary>
        public Determiner_Fenetre_Ouverte()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Fenetre_Ouverte", typeof(Determiner_Fenetre_Ouverte).Assembly);
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = Resources.ouvrir_fenetre;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is reassigned here instead of relying on the constructor. The designer
            // and the other entry points also assign this shared field, so its value at this point
            // cannot be assumed.
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Fenetre_Ouverte", typeof(Determiner_Fenetre_Ouverte).Assembly);
            using (Determiner_Fenetre_Ouverte_Form FormInstance = new Determiner_Fenetre_Ouverte_Form())
            {
                FormInstance.Tools = Tools;
                if (FormInstance.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = FormInstance.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(FormInstance.CodeEditor_Text);

                    Param1 = FormInstance.Param1;
                    Param2 = FormInstance.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Edits an existing configuration. The form is pre-filled with Param1, Param2 and the
        /// current custom code. The action's properties are overwritten only on OK; Cancel leaves
        /// them as they were.
        /// </summary>
        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Fenetre_Ouverte", typeof(Determiner_Fenetre_Ouverte).Assembly);
            using (Determiner_Fenetre_Ouverte_Form FormInstance = new Determiner_Fenetre_Ouverte_Form())
            {
                FormInstance.Tools = Tools;

                FormInstance.Param1 = Param1;
                FormInstance.Param2 = Param2;
                FormInstance.CodeEditor_Shown = UseCustomVBCode;
                FormInstance.CodeEditor_Used = UseCustomVBCode;

                // The stored statement is rendered back to VB text so the editor shows what was
                // saved. When CustomVBCode is null, the editor receives an empty string.
                StringWriter codeWriter = new StringWriter();
                if (CustomVBCode != null)
                {
                    CodeDomProvider provider = CodeDomProvider.CreateProvider("VB");
                    provider.GenerateCodeFromStatement((CodeStatement)CustomVBCode, codeWriter, new CodeGeneratorOptions());
                }
                codeWriter.Close();
                FormInstance.CodeEditor_Text = codeWriter.ToString();

                if (FormInstance.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    UseCustomVBCode = FormInstance.CodeEditor_Used;
                    // CustomVBCode is rebuilt from the editor text on every OK, even when the
                    // editor is not used. GetVBCode returns it only while UseCustomVBCode is true.
                    CustomVBCode = new CodeSnippetStatement(FormInstance.CodeEditor_Text);

                    Param1 = FormInstance.Param1;
                    Param2 = FormInstance.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Custom code wins over the generated assignment. Outside a function this returns null, so
        /// no statement is produced.
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }

            if (FromFunction)
            {
                // Param1 "Me" targets the current instance. For example, Param2 "x" gives x =
                // Me.Visible in VB.
                if (Param1 == "Me")
                {
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodePropertyReferenceExpression(new CodeThisReferenceExpression(), "Visible"));
                }
                else
                {
                    // Any other window is reached through Variables. For example, Param1 "Form2"
                    // and Param2 "x" give x = Variables.Form2.Visible.
                    return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodePropertyReferenceExpression(new CodeSnippetExpression("Variables." + Param1), "Visible"));
                }
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Handles only compilation errors with the three numbers below, formatting Param1 or
        /// Param2 into the explanation. Every other error returns false and is left unchanged.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Determiner_Fenetre_Ouverte", typeof(Determiner_Fenetre_Ouverte).Assembly);
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30456")
                {
                    // This case names the window from Param1 and returns false. The two cases
                    // below name the variable from Param2 and return true.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    return false;
                }
                else if (errorToResole.ErrorNumber == "BC30311")
                {
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), this.Param2);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"));
                    return true;
                }
                else if (errorToResole.ErrorNumber == "BC30451")
                {
                    // The variable is added only if no project variable has exactly the name in
                    // Param2, using a case-sensitive comparison. Because of this check, resolving
                    // the error again does not create a duplicate.
                    bool Find = false;
                    foreach (CyvoLio.SZVB.Projet.Variable VariableFound in Tools.GetCurrentProjectVariableList())
                    {
                        if (VariableFound.Name == Param2)
                        {
                            Find = true;
                        }
                    }
                    if (!Find)
                    {
                        Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(Param2, false, null, null, false));
                    }
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), this.Param2);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"));
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
        }
    }
}
