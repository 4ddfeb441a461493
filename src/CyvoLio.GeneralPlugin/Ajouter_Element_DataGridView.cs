/*
 * Defines a workflow action that adds one row to a data grid in the VB program being built. Main
 * shows the form for a new action. Modify loads the stored values into the same form and shows it
 * again. Both copy the form's values back only when it closes with OK. GetVBCode then emits either
 * the user's own VB snippet or a Rows.Add call built from Param1 (the grid) and Param2 (the cell
 * values). ResolveError explains one compilation error. Every entry point resets the UI culture
 * and the shared resource manager before reading localized strings.
 */
using CyvoLio.SZVB.Projet;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView_Designer))]
    public class Ajouter_Element_DataGridView : CyvoLio.Plugins4.Action
    {
        /// <summary>
        /// Loads the toolbox name, description, category, help file and two voice-recognition
        /// phrases from this action's resources. CompatibleFonctions is true and CompatibleClass
        /// false; GetVBCode likewise only produces code when FromFunction is set.
        /// </summary>
        public Ajouter_Element_DataGridView()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            // RM is a shared static that the designer also assigns, so each entry point points it
            // back at this action's resource set before any GetString call.
            GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView", System.Reflection.Assembly.GetExecutingAssembly());

            this.DisplayName = GeneralPlugin.Variables.RM.GetString("DisplayName");
            this.Description = GeneralPlugin.Variables.RM.GetString("Description");
            this.Category = GeneralPlugin.Variables.RM.GetString("Category");
            this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.ajouter_ligne_datagridview;
            this.CompatibleClass = false;
            this.CompatibleFonctions = true;
            this.FileHelp = GeneralPlugin.Variables.RM.GetString("Help_File");
            this.Voice_Recognition_Dictionary.Add(GeneralPlugin.Variables.RM.GetString("Dictionary1"));
            this.Voice_Recognition_Dictionary.Add(GeneralPlugin.Variables.RM.GetString("Dictionary2"));
        }

        public override bool Main()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView", System.Reflection.Assembly.GetExecutingAssembly());

            // The using block disposes the dialog on both the OK and cancel paths.
            using (GeneralPlugin.Ajouter_Element_DataGridView_Form F = new GeneralPlugin.Ajouter_Element_DataGridView_Form())
            {
                F.Tools = this.Tools;

                // Only OK copies values back; any other result leaves the action untouched and
                // returns false.
                if (F.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = F.CodeEditor_Used;
                    // The snippet is rebuilt from the editor text even when the editor is not
                    // used; GetVBCode only returns it while UseCustomVBCode is true.
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(F.CodeEditor_Text);

                    this.Param1 = F.Param1;
                    this.Param2 = F.Param2;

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
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView", System.Reflection.Assembly.GetExecutingAssembly());

            using (GeneralPlugin.Ajouter_Element_DataGridView_Form F = new GeneralPlugin.Ajouter_Element_DataGridView_Form())
            {
                F.Tools = this.Tools;
                // Prefills the form with the current values so that editing starts from the saved
                // state.
                F.Param1 = this.Param1;
                F.Param2 = this.Param2;
                F.CodeEditor_Shown = this.UseCustomVBCode;
                F.CodeEditor_Used = this.UseCustomVBCode;

                // Turns the stored snippet back into VB text so the code editor can show it; with
                // no snippet the editor receives an empty string.
                System.IO.StringWriter w = new System.IO.StringWriter();
                if (this.CustomVBCode != null)
                {
                    System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement((System.CodeDom.CodeStatement)this.CustomVBCode, w, new System.CodeDom.Compiler.CodeGeneratorOptions());
                }
                w.Close();
                F.CodeEditor_Text = w.ToString();

                if (F.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    this.UseCustomVBCode = F.CodeEditor_Used;
                    this.CustomVBCode = new System.CodeDom.CodeSnippetStatement(F.CodeEditor_Text);

                    this.Param1 = F.Param1;
                    this.Param2 = F.Param2;

                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        public override System.CodeDom.CodeObject GetVBCode(bool FromFunction)
        {
            if (this.UseCustomVBCode)
            {
                return this.CustomVBCode;
            }
            else
            {
                if (FromFunction)
                {
                    string param1_code = "";
                    // Param2 holds the cell values separated by '█'. Each value goes through
                    // TransformKeyVariables and is followed by a comma, so two values give
                    // "v1,v2," before the trim.
                    foreach (string param in this.Param2.Split('█'))
                    {
                        param1_code += this.Tools.TransformKeyVariables(param, true, true) + ",";
                    }
                    // Removes the trailing comma so the array initializer reads {v1,v2}.
                    if (param1_code != null) param1_code = param1_code.TrimEnd(',');

                    // Example: Param1 "Me.DataGridView1" yields "Me.DataGridView1.Rows.Add(New
                    // String() {v1,v2})".
                    if (this.Param1.StartsWith("Me."))
                    {
                        // Pour les variables générées par le designer.
                        // Si la variable concernée ne commence pas par "Me.", alors elle appartient à la classe "Variables" (variables du projet)
                        return new System.CodeDom.CodeSnippetExpression("Me." + this.Param1.Substring(3) + ".Rows.Add(New String() {" + param1_code + "})");
                    }
                    else
                    {
                        // Example: Param1 "Grille" yields "Variables.Grille.Rows.Add(New String()
                        // {v1,v2})".
                        return new System.CodeDom.CodeSnippetExpression("Variables." + this.Param1 + ".Rows.Add(New String() {" + param1_code + "})");
                    }
                }
                else
                {
                    // Outside a function no code is generated.
                    return null;
                }
            }
        }

        /// <summary>
        /// Only compilation error BC30456 gets an explanation and a suggested solution. Every
        /// branch returns false.
        /// </summary>
        public override bool ResolveError(CyvoLio.SZVB.Projet.Erreur errorToResole, System.EventArgs e)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            GeneralPlugin.Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Ajouter_Element_DataGridView", System.Reflection.Assembly.GetExecutingAssembly());

            if (errorToResole.Type == Erreur.ErrorType.Compilation)
            {
                if (errorToResole.ErrorNumber == "BC30456") // La propriété 'NomDeVariable' n'est pas déclarée. Elle peut être inaccessible en raison de son niveau de protection.
                {
                    // The resource string is formatted with the grid name in Param1, using the
                    // invariant culture.
                    errorToResole.ErrorExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, GeneralPlugin.Variables.RM.GetString("Error_Explain_BC30456"), this.Param1);
                    errorToResole.ErrorSolutionExplain = string.Format(System.Globalization.CultureInfo.InvariantCulture, GeneralPlugin.Variables.RM.GetString("Error_Solution_Explain_BC30456"));
                    return false;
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
