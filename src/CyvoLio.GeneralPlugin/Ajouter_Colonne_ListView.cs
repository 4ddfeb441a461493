/*
 * Defines a workflow action that adds a column to a ListView the user picks, either appending it
 * or inserting it at a given index. Main collects the settings through a dialog when the action is
 * first placed, and Modify reopens the same dialog pre-filled. GetVBCode turns the stored Param1
 * to Param4 into a CodeDom call expression, or returns the user's own snippet when custom code is
 * enabled. ResolveError adds explanation text for one compiler error.
 */
using System;
using System.Text;

using System.Threading;
using System.Globalization;
using System.Resources;

using CyvoLio.SZVB.Projet;
using CyvoLio.Plugins4;

using System.Activities.Presentation;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// The attribute ties the action to the WPF designer class that shows a ListView picker on the
    /// workflow surface.
    /// </summary>
    [System.ComponentModel.Designer(typeof(Ajouter_Colonne_ListView_Designer))]
    public class Ajouter_Colonne_ListView : Plugins4.Action
    {
        public Ajouter_Colonne_ListView()
        {
            // The UI culture is set before the resource manager is created so every string read
            // below comes from the current culture's resources. The same two steps open each entry
            // point, so lookups never depend on an earlier call having set them.
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Ajouter_Colonne_ListView).FullName, typeof(Ajouter_Colonne_ListView).Assembly);
            DisplayName = Variables.RM.GetString("DisplayName");
            Description = Variables.RM.GetString("Description");
            Category = Variables.RM.GetString("Category");
            ToolBoxImage = My.Resources.Resources.ajouter_colonne_listview;
            // GetVBCode only produces generated code when fromFunction is true, which lines up
            // with these two flags.
            CompatibleClass = false;
            CompatibleFonctions = true;
            FileHelp = Variables.RM.GetString("Help_File");
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
            Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
            Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
        }

        public override bool Main()
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Ajouter_Colonne_ListView).FullName, typeof(Ajouter_Colonne_ListView).Assembly);

            // The dialog is disposed when the block ends, whichever branch returns.
            using(var form = new Ajouter_Colonne_ListView_Form() )
            {
                form.Tools = this.Tools;
                // Only OK copies the dialog's values back; on any other result the action keeps
                // its previous state and false is returned.
                if(form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    // The editor text is wrapped as a snippet even when custom code is off, so it
                    // is kept for the next Modify.
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    this.Param4 = form.Param4;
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
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Ajouter_Colonne_ListView).FullName, typeof(Ajouter_Colonne_ListView).Assembly);

           using( var form = new Ajouter_Colonne_ListView_Form() )
            {
               form.Tools = this.Tools;
               form.Param1 = this.Param1;
               form.Param2 = this.Param2;
               form.Param3 = this.Param3;
               form.Param4 = this.Param4;
                // Both editor flags mirror the stored custom-code flag.
                form.CodeEditor_Shown = this.UseCustomVBCode;
                form.CodeEditor_Used = this.UseCustomVBCode;
                // The stored statement is rendered back to Visual Basic text through the VB
                // CodeDom provider so the editor gets source text. With no stored code the writer
                // stays empty and the editor gets an empty string.
                System.IO.StringWriter writer = new System.IO.StringWriter();
                if(CustomVBCode != null)
                {
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((System.CodeDom.CodeStatement)this.CustomVBCode, writer, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                writer.Close();
                form.CodeEditor_Text = writer.ToString();
                if(form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = form.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(form.CodeEditor_Text);
                    this.Param1 = form.Param1;
                    this.Param2 = form.Param2;
                    this.Param3 = form.Param3;
                    this.Param4 = form.Param4;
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

            // Custom code takes priority over everything, including the fromFunction flag.
            if(UseCustomVBCode)
            {
                // Utilisation du code normal personnalisé par l'utilisateur.
                return CustomVBCode;
            }
            else if(fromFunction)
            {
                // Ajoute une colonne à une liste
                if(!string.IsNullOrEmpty(Param1))
                {
                    // Param3 is converted with Visual Basic boolean rules. True appends the column
                    // with Columns.Add(Param2); false inserts it with Columns.Insert(Param4,
                    // Param2).
                    if(Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(Param3))
                    {
                        // A "Me." prefix is stripped and the rest is addressed on the current
                        // instance. For example, "Me.ListView1" yields a field reference named
                        // "ListView1.Columns" on Me, and Add is called on it. Any other name is
                        // prefixed with "Variables." as a type reference.
                        if(Param1.StartsWith("Me."))
                        {
                            // Cas ou la propriété est un membre de la classe
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeFieldReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), Param1.Substring(3) + ".Columns"), "Add"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
                        }
                        else
                        {
                            // Cas ou la propriété viens d'une autre et qu'on la voit
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + Param1 + ".Columns"), "Add"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
                        }
                    }
                    else
                    {
                        // This uses the same prefix split as the Add branch. Param4 goes first as
                        // the index and is transformed with both flags false, unlike Param2.
                        if(Param1.StartsWith("Me."))
                        {
                            // Cas ou la propriété est un membre de la classe
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeFieldReferenceExpression(new System.CodeDom.CodeThisReferenceExpression(), Param1.Substring(3) + ".Columns"), "Insert"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param4, false, false)), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
                        }
                        else
                        {
                            // Cas ou la propriété viens d'une autre et qu'on la voit
                            return new System.CodeDom.CodeMethodInvokeExpression(new System.CodeDom.CodeMethodReferenceExpression(new System.CodeDom.CodeTypeReferenceExpression("Variables." + Param1 + ".Columns"), "Insert"), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param4, false, false)), new System.CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, true, true)));
                        }
                    }
                }
                else
                {
                    // Aucune liste choisie : rien à générer
                    return null;
                }
            }

            // This is reached when custom code is off and fromFunction is false, so nothing is
            // emitted outside functions.
            return null;
        }

        public override bool ResolveError(Erreur errorToResole, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = new ResourceManager(typeof(Ajouter_Colonne_ListView).FullName, typeof(Ajouter_Colonne_ListView).Assembly);

            // Only compilation error BC30456 gets explanation text, with Param1 inserted into it.
            // Every path returns false, so the error is described but never reported as resolved.
            if(errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if(errorToResole.ErrorNumber == "BC30456")
                {
                    errorToResole.ErrorExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30456"), Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    return false;
                }
            }

            return false;
        }
    }
}
