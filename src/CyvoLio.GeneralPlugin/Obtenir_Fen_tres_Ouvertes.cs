/*
 * Action that assigns the result of CyvoLio_GeneralPlugin.GetOpenForms to the array variable named
 * in Param1. The constructor fills in the toolbox metadata from resources. Main opens the dialog
 * for a new action, and Modify reopens it with the current values and any custom code. GetVBCode
 * emits either the custom code or the assignment. ResolveError answers an undeclared-name compile
 * error by declaring Param1. Each entry point resets the UI culture and re-points the shared
 * Variables.RM at this action's resources before any form reads its strings.
 */
using System.Windows.Forms;
using CyvoLio.Plugins4;
using System.Resources;
using System.CodeDom;
using System.ComponentModel;
using System.Threading;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Links the action to the WPF designer that edits Param1 inline.
    /// </summary>
    [Designer(typeof(Obtenir_Fenêtres_Ouvertes_Designer))]
    public class Obtenir_Fenêtres_Ouvertes : Action
    {
        public Obtenir_Fenêtres_Ouvertes()
        {
            // The culture is set before the ResourceManager is created, so the GetString calls
            // below return the texts of the current plugin culture.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes", typeof(Obtenir_Fenêtres_Ouvertes).Assembly);
            DisplayName = Variables.RM.GetString("DisplayName");
            Description = Variables.RM.GetString("Description");
            Category = Variables.RM.GetString("Category");
            ToolBoxImage = My.Resources.Resources.Obtenir_Fenêtres_Ouvertes;
            CompatibleClass = false;
            CompatibleFonctions = true;
            FileHelp = Variables.RM.GetString("Help_File");
            ClassCode = "CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes.vb";
            // Four recognition phrases come from the resources Dictionary1 to Dictionary4.
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary4"));
        }

        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes", typeof(Obtenir_Fenêtres_Ouvertes).Assembly);
            using (Obtenir_Fenêtres_Ouvertes_Form Frm = new Obtenir_Fenêtres_Ouvertes_Form())
            {
                Frm.Tools = Tools;
                // On Cancel the method returns false and leaves every field of the action
                // untouched.
                if (Frm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = Frm.CodeEditor_Used;
                    // The editor text is kept as a snippet even when the custom code is not in
                    // use. UseCustomVBCode alone decides whether GetVBCode returns it.
                    CustomVBCode = new CodeSnippetStatement(Frm.CodeEditor_Text);
                    Param1 = Frm.Param1;
                    return true;
                }
                return false;
            }
        }

        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes", typeof(Obtenir_Fenêtres_Ouvertes).Assembly);
            using (Obtenir_Fenêtres_Ouvertes_Form Frm = new Obtenir_Fenêtres_Ouvertes_Form())
            {
                Frm.Tools = Tools;
                Frm.Param1 = Param1;
                // The editor is shown, and marked as used, exactly when the action already relies
                // on custom code.
                Frm.CodeEditor_Shown = UseCustomVBCode;
                Frm.CodeEditor_Used = UseCustomVBCode;
                System.IO.StringWriter StrWrt = new System.IO.StringWriter();
                // Without stored custom code the editor opens empty. Otherwise the stored
                // statement is regenerated as VB text.
                if ((CustomVBCode != null))
                {
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, StrWrt, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                StrWrt.Close();
                Frm.CodeEditor_Text = StrWrt.ToString();
                if (Frm.ShowDialog() == DialogResult.OK)
                {
                    UseCustomVBCode = Frm.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(Frm.CodeEditor_Text);
                    Param1 = Frm.Param1;
                    return true;
                }
                return false;
            }
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code takes priority over fromFunction, so it is returned even outside a
            // function.
            if ((UseCustomVBCode == true))
            {
                return CustomVBCode;
            }
            if (fromFunction)
            {
                // The right side is a method reference, not a call, so the VB text reads "Param1 =
                // CyvoLio_GeneralPlugin.GetOpenForms". Outside a function no code is produced, and
                // null is returned.
                return new CodeAssignStatement(new CodeVariableReferenceExpression(Param1), new CodeMethodReferenceExpression(new CodeTypeReferenceExpression("CyvoLio_GeneralPlugin"), "GetOpenForms"));
            }
            return null;
        }

        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Fenêtres_Ouvertes", typeof(Obtenir_Fenêtres_Ouvertes).Assembly);
            if ((errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation))
            {
                // BC30451 is the VB compiler's "name is not declared" error. Every other compile
                // error, and every other error type, is left unresolved.
                if ((errorToResole.ErrorNumber == "BC30451"))
                {
                    bool EstPresent = false;
                    // The whole project list is scanned for a variable named Param1. A new one is
                    // added only when none matches, so repeated resolutions never declare it
                    // twice.
                    foreach (CyvoLio.SZVB.Projet.Variable Var in Tools.GetCurrentProjectVariableList())
                    {
                        if ((Var.Name == Param1))
                        {
                            EstPresent = true;
                        }
                    }
                    if ((EstPresent == false))
                    {
                        Tools.GetCurrentProjectVariableList().Add(new CyvoLio.SZVB.Projet.Variable(Param1, true, null, null, false));
                    }
                    // Both texts are resource formats that receive Param1 as their {0} argument.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1);
                    return true;
                }
                return false;
            }
            return false;
        }
    }
}
