using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.IO;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// Méthode Plug-in qui permet d'obtenir un élément d'une listView
    /// </summary>
    /// <remarks></remarks>
    [Designer(typeof(Obtenir_Element_ListView_Designer))]
    public class Obtenir_Element_ListView : Plugins4.Action
    {
        /// <summary>
        /// Crée l'objet
        /// </summary>
        /// <remarks></remarks>
        public Obtenir_Element_ListView()
        {
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Element_ListView", typeof(Obtenir_Element_ListView).Assembly);
            //Initialise l'élément
            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            // Toolbox icon shown for this action in the flow designer's palette.
            this.ToolBoxImage = My.Resources.Resources.listview;
            // The action is offered inside functions but not at class level, which matches
            // GetVBCode producing a statement only when fromFunction is true.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = Variables.RM.GetString("Help_File");
            // Each dictionary phrase added here lets voice recognition insert this action.
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Element_ListView", typeof(Obtenir_Element_ListView).Assembly);
            //Créé la fenêtre
            using (Obtenir_Element_ListView_Form F = new Obtenir_Element_ListView_Form())
            {
                // The form needs Tools before ShowDialog so it can list the project's controls and
                // variables.
                F.Tools = Tools;
                //Affiche la fenêtre
                if (F.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    //Sauvegarde la propriété si la fenêtre s'est validée
                    UseCustomVBCode = F.CodeEditor_Used;
                    // The editor text is wrapped as a raw snippet even when the custom editor is
                    // unused, so CustomVBCode is not null after a validated dialog.
                    CustomVBCode = new CodeSnippetStatement(F.CodeEditor_Text);
                    Param1 = F.Param1;
                    Param2 = F.Param2;
                    Param3 = F.Param3;
                    return true;
                }
            }

            // Cancelling leaves every saved parameter untouched and tells the host nothing was
            // created.
            return false;
        }

        public override bool Modify()
        {
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Element_ListView", typeof(Obtenir_Element_ListView).Assembly);
            //Créé la fenêtre
            using (Obtenir_Element_ListView_Form F = new Obtenir_Element_ListView_Form())
            {
                F.Tools = Tools;
                F.Param1 = Param1;
                F.Param2 = Param2;
                F.Param3 = Param3;
                F.CodeEditor_Shown = UseCustomVBCode;
                F.CodeEditor_Used = UseCustomVBCode;
                // Regenerates VB text from the stored statement so the editor opens with the code
                // that will actually be emitted.
                StringWriter SW = new StringWriter();
                if (CustomVBCode != null)
                {
                    // Skipped when no custom code was ever saved, in which case the editor text is
                    // an empty string.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, SW, new CodeGeneratorOptions());
                }
                // Closing a StringWriter keeps its buffer, so ToString still returns the generated
                // text.
                SW.Close();
                F.CodeEditor_Text = SW.ToString();
                //Affiche la fenêtre
                if (F.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    //Sauvegarde la propriété si la fenêtre s'est validée
                    UseCustomVBCode = F.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(F.CodeEditor_Text);
                    Param1 = F.Param1;
                    Param2 = F.Param2;
                    Param3 = F.Param3;
                    return true;
                }
            }
            // A cancelled edit keeps the previous parameters and custom code.
            return false;
        }

        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Custom code replaces generation entirely; Param1 to Param3 are then ignored.
            if (UseCustomVBCode)
            {
                return CustomVBCode;
            }
            else
            {
                if (fromFunction)
                {
                    // Param3 is the target variable name picked in the designer or form.
                    CodeVariableReferenceExpression VarRef = new CodeVariableReferenceExpression(Param3);
                    // Form members arrive prefixed "Me."; e.g. "Me.ListView1" with index "0"
                    // yields "Me.ListView1.Items(0)". Other names are reached through the
                    // Variables module, e.g. "Variables.lv.Items(0)".
                    if (Param1.StartsWith("Me."))
                    {
                        // Param2 goes through TransformKeyVariables so an index given as a project
                        // variable becomes valid VB in the snippet.
                        return new CodeAssignStatement(VarRef, new CodeSnippetExpression("Me." + Param1.Substring(3) + ".Items(" + Tools.TransformKeyVariables(Param2, false, false) + ")"));
                    }
                    else
                    {
                        return new CodeAssignStatement(VarRef, new CodeSnippetExpression("Variables." + Param1 + ".Items(" + Tools.TransformKeyVariables(Param2, false, false) + ")"));
                    }
                }
                else
                {
                    // Outside a function no code is produced for this action.
                    return null;
                }
            }
        }

        public override bool ResolveError(SZVB.Projet.Erreur errorToResole, EventArgs e)
        {
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture;
            //Méthode à ne pas supprimer afin d'éviter les erreurs dans les traductions
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Element_ListView", typeof(Obtenir_Element_ListView).Assembly);
            //Regarde le type d'erreur
            if (errorToResole.Type == SZVB.Projet.Erreur.ErrorType.Compilation)
            {
                // BC30456 is the VB compiler's "is not a member of" error, which here points at a
                // wrong list view name in Param1.
                switch (errorToResole.ErrorNumber)
                {
                    case "BC30456":
                        //Pas de membre nommé...
                        errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                        // The solution text takes no arguments, so the format call only fetches
                        // the localized string.
                        errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                        // The error is explained but never fixed automatically, so every path
                        // returns false.
                        return false;
                    default:
                        return false;
                }
            }

            return false;
        }
    }
}
