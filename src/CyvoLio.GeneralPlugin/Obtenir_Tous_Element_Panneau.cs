using System;
using System.CodeDom;
using System.CodeDom.Compiler;

namespace CyvoLio.GeneralPlugin
{

    /// <summary>
    /// Action that fills a list variable with every control of a chosen panel. Param1 holds the
    /// panel name and Param2 the name of the list variable.
    /// </summary>
    [System.ComponentModel.Designer(typeof(Obtenir_Tous_Element_Panneau_Designer))]
    public class Obtenir_Tous_Element_Panneau : CyvoLio.Plugins4.Action
    {

        /// <summary>
        /// Culture and resource manager are set before any resource string is read, so names and
        /// help come out in the current UI language.
        /// </summary>
        public Obtenir_Tous_Element_Panneau()
        {
            //Récupère la page de code actuel
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            //Initialise le gestionnaire de ressources
            //==================================================================================
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Tous_Element_Panneau", typeof(Obtenir_Tous_Element_Panneau).Assembly);

            //Ajuste les paramètres de l'action
            //==================================================================================
            this.DisplayName = Variables.RM.GetString("DisplayName");                                             //Nom de l'action
            this.Description = Variables.RM.GetString("Description");                                             //Description de l'action
            this.Category = Variables.RM.GetString("Category");                                                    //Catégorie de l'action
            this.ToolBoxImage = My.Resources.Resources.panneau;                                                   //Image de l'action dans la boite à outil et dans l'éditeur de code
            // The action is offered in functions only, which matches GetVBCode returning null when
            // not called from a function.
            this.CompatibleClass = false;                                                                          //Indique à Xeora que cette action ne peut pas être utilisée dans une classe.
            this.CompatibleFonctions = true;                                                                       //Indique à Xeora que cette action peut être utilisée dans une fonction.

            //Définition du fichier d'aide
            //==================================================================================
            this.FileHelp = Variables.RM.GetString("Help_File");                                                 //Définie le fichier d'aide pour cette l'action lorsque vous accédez à l'aide de l'action par un clique droit dessus dans le designer

            //Ajoute les dictionnaires de reconnaissance vocale
            //==================================================================================
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        /// <summary>
        /// Opens the settings dialog for a new action. The stored values change only when the user
        /// confirms with OK.
        /// </summary>
        public override bool Main()
        {
            //Récupère la page de code actuel
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            //Initialise le gestionnaire de ressources
            //==================================================================================
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Tous_Element_Panneau", typeof(Obtenir_Tous_Element_Panneau).Assembly);

            //Création et affichage du formulaire
            //==================================================================================
            using (Obtenir_Tous_Element_Panneau_Form Fonction_form = new Obtenir_Tous_Element_Panneau_Form())
            {
                // Tools must reach the form before ShowDialog, because the form's Load handler
                // passes it on to both combo boxes.
                Fonction_form.Tools = Tools;

                //Affiche le formulaire
                if (Fonction_form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {

                    //Récupère les paramètres
                    //==================================================================================
                    UseCustomVBCode = Fonction_form.CodeEditor_Used;        //Enregistre si l'action utilise un code VB personnalisé
                    // The editor text is stored even when custom code is off, so a later Modify
                    // shows it again.
                    CustomVBCode = new CodeSnippetStatement(Fonction_form.CodeEditor_Text);        //Récupère le code VB personnalisé de l'éditeur de code

                    Param1 = Fonction_form.Param1;     //Récupère le paramètre 1
                    Param2 = Fonction_form.Param2;                // Récupère le paramètre 2

                    return true;

                }
                else
                {
                    // On cancel nothing is written back, and the action keeps whatever values it
                    // had before.
                    return false;
                }
            }

        }

        /// <summary>
        /// Same dialog as Main, but pre-filled with the current values and with the custom code
        /// turned back into text.
        /// </summary>
        public override bool Modify()
        {
            //Récupère la page de code actuel
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            //Initialise le gestionnaire de ressources
            //==================================================================================
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Tous_Element_Panneau", typeof(Obtenir_Tous_Element_Panneau).Assembly);

            //Création et affichage du formulaire
            //==================================================================================
            using (Obtenir_Tous_Element_Panneau_Form Fonction_form = new Obtenir_Tous_Element_Panneau_Form())
            {
                Fonction_form.Tools = Tools;

                //Ajuste les paramètres dans le formulaire
                Fonction_form.Param1 = Param1;
                // Param1 and Param2 are set before ShowDialog because the form's Load handler
                // reads them to select the combo box entries.
                Fonction_form.Param2 = Param2;

                //Envoi les paramètres à l'éditeur de code
                //==================================================================================
                Fonction_form.CodeEditor_Shown = UseCustomVBCode;          //Envoi l'état de l'éditeur: afficher ou non
                Fonction_form.CodeEditor_Used = UseCustomVBCode;           //Envoi l'état de l'éditeur: l'utiliser ou non
                System.IO.StringWriter stringWriter = new System.IO.StringWriter();                            //Convertie le code en
                // CustomVBCode is null until Main or Modify has been confirmed once, and the
                // editor then starts empty.
                if (CustomVBCode != null)
                {
                    CodeDomProvider provider5 = CodeDomProvider.CreateProvider("VB");                 //texte plein
                    provider5.GenerateCodeFromStatement((CodeStatement)CustomVBCode, stringWriter, new CodeGeneratorOptions());              //texte plein
                }                                                                                          //texte plein
                stringWriter.Close();                                                                            //texte plein
                Fonction_form.CodeEditor_Text = stringWriter.ToString();                                           //Envoi le code VB à l'éditeur de code

                //Affiche le formulaire
                //==================================================================================
                if (Fonction_form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {

                    //Récupère les paramètres
                    //==================================================================================
                    UseCustomVBCode = Fonction_form.CodeEditor_Used;        //Enregistre si l'action utilise un code VB personnalisé
                    CustomVBCode = new CodeSnippetStatement(Fonction_form.CodeEditor_Text);        //Récupère le code VB personnalisé de l'éditeur de code

                    Param1 = Fonction_form.Param1;     //Récupère le paramètre 1
                    Param2 = Fonction_form.Param2;                // Récupère le paramètre 2

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns the user's snippet as is when custom code is on. Otherwise it builds "Param2 =
        /// New List(Of Object)(Cast(Of Object)(panel.Controls))" for functions and returns null
        /// outside functions.
        /// </summary>
        public override CodeObject GetVBCode(bool FromFunction)
        {
            //Vérifie si l'utilisateur utilise un code vb personnaliser
            //==================================================================================
            if (UseCustomVBCode)
            {
                return CustomVBCode; //Renvoie le code VB tel que l'utilisateur l'a saisi
            }
            else
            {

                //Génération du code automatique
                //==================================================================================
                if (FromFunction) //Code pour une fonction
                {

                    // Names starting with "Me." are form members and are used as given. Any other
                    // name is read from the Variables module, e.g. "Panel1" becomes
                    // "Variables.Panel1.Controls".
                    if (Param1.StartsWith("Me."))
                    {
                        // Cast(Of Object) turns the non-generic Controls collection into
                        // IEnumerable(Of Object) so the List constructor can copy it. Only direct
                        // children are included, not controls nested in sub-panels.
                        return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(" + Param1 + ".Controls))"));
                    }
                    else
                    {
                        return new CodeAssignStatement(new CodeVariableReferenceExpression(Param2), new CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(Variables." + Param1 + ".Controls))"));
                    }

                }
                else //Code pour une classe
                {
                    return null;
                }

            }
        }

        /// <summary>
        /// Only changes the text shown for internal error BC30456, with the panel name in the
        /// explanation. It always returns false, so the error is never reported as fixed.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            //Récupère la page de code actuel
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;

            //Initialise le gestionnaire de ressources
            //======================================================================================
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Tous_Element_Panneau", typeof(Obtenir_Tous_Element_Panneau).Assembly);


            //Gestion des erreurs
            //======================================================================================
            if (errorToResole.Type == CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation)
            {

                if (errorToResole.ErrorNumber == "BC30456")
                {

                    //Modifie le descriptif de l'erreur
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1); //Modifie le message descriptif de l'erreur
                    // This format string gets no arguments, so the resource text must not contain
                    // placeholders.
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456")); //Modifie le message descriptif de la solution de l'erreur

                    //Renvoi la non correction de l'erreur
                    return false;
                }
                else
                {
                    //Renvoi la non correction de l'erreur
                    return false;
                }
            }
            return false;
        }

    }

}
