using CyvoLio.Plugins4;
using CyvoLio.Plugins4.Windows.Core;
using CyvoLio.SZVB.Projet;
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(CyvoLio.GeneralPlugin.Supprimer_Element_ListView_Designer))]
    public class Supprimer_Element_ListView : CyvoLio.Plugins4.Action
    {
        // Action créée par l'utilisateur

        // Nouvelle action custom
        public Supprimer_Element_ListView() : base()
        {
            // The UI culture is set before the ResourceManager is built, so every resource lookup
            // below follows the user's chosen language.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Chargement de la langue de l'interface de l'action
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListView", typeof(CyvoLio.GeneralPlugin.Supprimer_Element_ListView).Assembly);
            // Nom de la fonction
            DisplayName = Variables.RM.GetString("DisplayName");
            // Description de l'action
            Description = Variables.RM.GetString("Description");
            // Catégorie de l'action
            Category = Variables.RM.GetString("Category");
            // Image de la ToolBox
            ToolBoxImage = global::CyvoLio.GeneralPlugin.My.Resources.Resources.supprimer_item_listview;
            // Peut créer un objet à l'aide de cette action ?
            CompatibleClass = false;
            // Peut utiliser cette action dans une fonction ?
            CompatibleFonctions = true;
            // Fichier d'aide à afficher si l'utilisateur appuie sur aide
            FileHelp = Variables.RM.GetString("Help_File");
            // Dictionnaire de reconneissance vocale
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            // Each entry adds a phrase that voice recognition can match to this action.
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            // Dictionnaire de reconneissance vocale d'expressions
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }

        // Evénement d'utilisation de l'action ?
        public override bool Main()
        {
            // Variables.RM is shared and may have been replaced by another action, so it is
            // reloaded here before the dialog reads strings.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Rechargement de la variable de langue pour l'utilisateur
            CyvoLio.GeneralPlugin.Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListView", typeof(CyvoLio.GeneralPlugin.Supprimer_Element_ListView).Assembly);

            using (Supprimer_Element_ListView_Form form = new Supprimer_Element_ListView_Form())
            {
                // Réceptionner les outils
                form.Tools = this.Tools;
                if (form.ShowDialog() == DialogResult.OK)
                {
                    // Sauvergarder le code
                    UseCustomVBCode = form.CodeEditor_Used;
                    // The editor text is stored even when it is unused. This lets Modify show it
                    // again later.
                    CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    // Faire la suite des opérations
                    Param1 = form.Param1;
                    Param2 = form.Param2;
                    Param3 = form.Param3;

                    return true;
                } // Dans le cas où le bouton annuler ou X est préssé, il est possible de l'utiliser
                return false;
            } // Dans tous les cas, fermer le formulaire
        }

        // Fonction appelé lors de la modification de l'action
        public override bool Modify()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Rechargement de la variable de langue pour l'utilisateur
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListView", typeof(Supprimer_Element_ListView).Assembly);


            using (Supprimer_Element_ListView_Form form = new Supprimer_Element_ListView_Form())
            {
                // Réceptionner les outils
                form.Tools = this.Tools;
                // Si l'utilisateur modifie, ré-afficher les dernières informations saisies
                form.Param1 = Param1;
                form.Param2 = Param2;
                form.Param3 = Param3;

                form.CodeEditor_Shown = UseCustomVBCode;
                form.CodeEditor_Used = UseCustomVBCode;
                // Réafficher le dernier code custom saisi
                StringWriter strWrite = new StringWriter();
                // Check if there is custom code
                if (CustomVBCode != null)
                {
                    // CustomVBCode is created as a CodeSnippetStatement, so regenerating it gives
                    // back the saved text.
                    CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((CodeStatement)CustomVBCode, strWrite, new CodeGeneratorOptions());
                }
                strWrite.Close();
                form.CodeEditor_Text = strWrite.ToString();

                // On cancel, none of the action's fields are changed.
                if (form.ShowDialog() == DialogResult.OK)
                {
                    // Sauvergarder le code
                    UseCustomVBCode = form.CodeEditor_Used;
                    CustomVBCode = new CodeSnippetStatement(form.CodeEditor_Text);
                    // Faire la suite des opérations
                    Param1 = form.Param1;
                    Param2 = form.Param2;
                    Param3 = form.Param3;

                    return true;
                } // Dans le cas où le bouton annuler ou X est préssé, il est possible de l'utiliser
                return false;
            } // Dans tous les cas, fermer le formulaire
        }

        // Fonction appelé pour récuperer le code d'action
        public override CodeObject GetVBCode(bool fromFunction)
        {
            // Check if it use custom code
            if (UseCustomVBCode)
            {
                // Return custom code
                return CustomVBCode;
            }
            // Créer le code de l'action
            else if (fromFunction) // Si en utilisation dans une fonction retourne CodeSnippetExpression
            {
                // The "Me." prefix means a form control and any other name is resolved through
                // Variables. For example, "Me.ListView1" with index 3 gives
                // "Me.ListView1.Items.RemoveAt(3)".
                if (Param1.StartsWith("Me."))
                    return new CodeSnippetExpression("Me." + Param1.Substring(3) + ".Items.RemoveAt(" + Tools.TransformKeyVariables(Param2, false, false) + ")");
                else
                    return new CodeSnippetExpression("Variables." + Param1 + ".Items.RemoveAt(" + Tools.TransformKeyVariables(Param2, false, false) + ")");
            }
            else // Si en utilisation dans des boucles et autres elements retourne CodeSnippetStatement
                return null;
        }

        // Résolution des erreurs sur l'action (retourne false pour erreur non résolue)
        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager("CyvoLio.GeneralPlugin.Supprimer_Element_ListView", typeof(Supprimer_Element_ListView).Assembly);

            // Check if is an error and not a warning
            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                // BC30456 is the VB "member not found" error. Here it most likely means the
                // ListView named in Param1 no longer exists, so the message is built with Param1.
                if (string.Compare(errorToResole.ErrorNumber, "BC30456", false) == 0) // Error catched
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    // Only an explanation is attached. The error stays unresolved, so false is
                    // returned.
                    return false;
                } // Automatic analysis not possible     
            }
            return false;
        }
    }
}
