/*
 * Provides a plugin action that renames a directory. The constructor loads its localized name,
 * help and voice phrases. Main and Modify show a dialog that collects two path expressions or
 * custom VB code. GetVBCode turns those into a RenameDirectory call, and ResolveError explains two
 * VB compile errors and repairs one of them. Each entry point sets the UI culture and rebuilds
 * Variables.RM before reading strings, rather than reusing the manager created earlier.
 */
using System;
using System.Text;
using CyvoLio.Plugins4;
using CyvoLio.SZVB;
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Renommer_Dossier_Designer))]
    public class Renommer_Dossier:CyvoLio.Plugins4.Action
    {
        public Renommer_Dossier()
        {
            // ResourceManager.GetString without a culture argument reads CurrentUICulture, so the
            // culture has to be set before the strings below are fetched.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Renommer_Dossier", typeof(CyvoLio.GeneralPlugin.Renommer_Dossier).Assembly);

            this.DisplayName = Variables.RM.GetString("DisplayName");
            this.Description = Variables.RM.GetString("Description");
            this.Category = Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.Renommer_Fichier;
            // These flags allow the action in functions but not in classes.
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;

            this.FileHelp = Variables.RM.GetString("Help_File");

            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            // Variables.RM is reached through a type name rather than this instance, so it is
            // recreated here instead of relying on the value set in the constructor.
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Renommer_Dossier", typeof(CyvoLio.GeneralPlugin.Renommer_Dossier).Assembly);

            using (var f = new Renommer_Dossier_Form())
            {
                f.Tools = this.Tools;
                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    // The editor text is saved as a snippet even when the editor was not used;
                    // GetVBCode returns it only when UseCustomVBCode is true.
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text);

                    // These become the two RenameDirectory arguments in GetVBCode: the directory
                    // to rename and its new name.
                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override bool Modify()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Renommer_Dossier", typeof(CyvoLio.GeneralPlugin.Renommer_Dossier).Assembly);

            using (var f = new Renommer_Dossier_Form())
            {
                // The dialog is preloaded with the stored settings, so cancelling leaves this
                // action unchanged.
                f.Param1 = this.Param1;
                f.Param2 = this.Param2;

                f.CodeEditor_Shown = this.UseCustomVBCode;
                f.CodeEditor_Used = this.UseCustomVBCode;
                f.Tools = this.Tools;

                // The VB CodeDom provider turns the stored statement back into text for the
                // editor. When CustomVBCode is null the writer stays empty, so the editor receives
                // an empty string.
                var tw = new System.IO.StringWriter();
                if (this.CustomVBCode != null)
                {
                    System.CodeDom.Compiler.CodeDomProvider prov = System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB");
                    System.CodeDom.Compiler.CodeGeneratorOptions gen_options = new System.CodeDom.Compiler.CodeGeneratorOptions();

                    prov.GenerateCodeFromStatement((System.CodeDom.CodeStatement)this.CustomVBCode, tw, gen_options);
                }

                // Closing a StringWriter keeps its buffer, so ToString still returns the generated
                // text.
                tw.Close();
                f.CodeEditor_Text = tw.ToString();

                if (f.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = f.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(f.CodeEditor_Text);

                    this.Param1 = f.Param1;
                    this.Param2 = f.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override System.CodeDom.CodeObject GetVBCode(bool fromFunction)
        {
            //If the modify method set the UseCustomVBCode boolean to True,
            //uses the custom code stored in the CustomVBCode property.
            if (this.UseCustomVBCode == true)
            {
                return this.CustomVBCode;
            }

            // Code is produced only inside a function; otherwise null is returned and nothing is
            // emitted.
            if (fromFunction == true)
            {
                // Class projects reach the file system through a _computer reference, other
                // projects through My.Computer. Both branches pass the same two parameters after
                // TransformKeyVariables.
                if (this.Tools.GetCurrentProjectType() == Projet.Types.Class)
                {
                    return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeTypeReferenceExpression("_computer.FileSystem"), "RenameDirectory", new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(this.Param1, true, true)), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(this.Param2, true, true)));
                }
                else
                {
                    return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeTypeReferenceExpression("My.Computer.FileSystem"), "RenameDirectory", new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(this.Param1, true, true)), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(this.Param2, true, true)));
                }
            }
            else
            {
                return null;
            }
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            int somme = 0;
            int restant = 0;

            System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Renommer_Dossier", typeof(CyvoLio.GeneralPlugin.Renommer_Dossier).Assembly);

            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                // For BC30452, every %(VARIABLE=name)% token naming an array variable is removed
                // from both parameters. For example, with an array variable tab,
                // "%(VARIABLE=tab)%\old" becomes "\old". String.Replace with a null new value
                // deletes each match.
                if (errorToResole.ErrorNumber == "BC30452")
                {
                    restant = Tools.GetCurrentProjectVariableList().Count;
                    somme = 0;
                    foreach (Variable var in Tools.GetCurrentProjectVariableList())
                    {
                        if (var.Array == true)
                        {
                            if (!string.IsNullOrEmpty(this.Param1))
                            {
                                this.Param1 = this.Param1.Replace("%(VARIABLE=" + var.Name + ")%", null);
                            }
                            if (!string.IsNullOrEmpty(this.Param2))
                            {
                                this.Param2 = this.Param2.Replace("%(VARIABLE=" + var.Name + ")%", null);
                            }
                        }
                    }
                    // If removing tokens empties a parameter, as "%(VARIABLE=tab)%" would, it is
                    // set to a single space instead of being left empty.
                    if (string.IsNullOrEmpty(this.Param1))
                    {
                        this.Param1 = " ";
                    }
                    if (string.IsNullOrEmpty(this.Param2))
                    {
                        this.Param2 = " ";
                    }

                    // Format is called with no arguments, so the result is the resource text.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30452"));
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30452"));

                    // True reports that the parameters were changed to deal with the error.
                    return true;
                }
                else if (errorToResole.ErrorNumber == "BC32017")
                {
                    // BC32017 is only explained; the parameters are left as they are, so false is
                    // returned.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC32017"));
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC32017"));

                    return false;
                }
                else
                {
                    // Any other compile error number is not handled.
                    return false;
                }
            }
            else
            {
                // Errors that are not compilation errors are not handled.
                return false;
            }
        }
    }
}
