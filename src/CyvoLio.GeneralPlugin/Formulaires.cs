using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using CyvoLio.Plugins4;

namespace CyvoLio.GeneralPlugin
{
    /// <summary>
    /// What the dialogs and designers of Obtenir_Fenêtres_Ouvertes, Obtenir_Information_Dates,
    /// the four Obtenir_Propriete_* actions and Ouvrir_SaveFileDialog share.
    /// </summary>
    internal static class Formulaires
    {
        /// <summary>The VB source of the code an action's GetVBCode builds, a statement or an expression.</summary>
        internal static string Code(CodeObject code)
        {
            StringWriter writer = new StringWriter();
            CodeDomProvider provider = CodeDomProvider.CreateProvider("VB");
            if (code is CodeStatement)
                provider.GenerateCodeFromStatement((CodeStatement)code, writer, new CodeGeneratorOptions());
            else
                provider.GenerateCodeFromExpression((CodeExpression)code, writer, new CodeGeneratorOptions());
            writer.Close();
            return writer.ToString();
        }

        /// <summary>
        /// The readable properties of the type of that name, as "Name (type : Full.Type.Name)": the
        /// actions keep the text before the '('.
        /// </summary>
        internal static IEnumerable<string> Proprietes(Tools tools, string typeName)
        {
            return tools.GetPropertyList(typeName).Where(p => p.CanRead).Select(p => p.Name + " (type : " + p.PropertyType.FullName + ")");
        }

        /// <summary>The names of the project's variables that are arrays, or of those that are not.</summary>
        internal static IEnumerable<string> NomsVariables(Tools tools, bool array)
        {
            return tools.GetCurrentProjectVariableList().Where(v => v.Array == array).Select(v => v.Name);
        }

        /// <summary>Lists the names in a designer's list, in place of what it held.</summary>
        internal static void Lister(IList items, IEnumerable<string> names)
        {
            items.Clear();
            foreach (string name in names)
                items.Add(name);
        }
    }
}
