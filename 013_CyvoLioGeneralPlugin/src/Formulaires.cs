using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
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
        /// actions keep the text before the '('. No type, no property.
        /// </summary>
        internal static IEnumerable<string> Proprietes(Tools tools, string typeName)
        {
            if (string.IsNullOrEmpty(typeName))
                return Enumerable.Empty<string>();
            return tools.GetPropertyList(typeName).Where(p => p.CanRead).Select(p => p.Name + " (type : " + p.PropertyType.FullName + ")");
        }

        /// <summary>Lists the properties of that type in the box and chooses the one of that name, if listed.</summary>
        internal static void ListerProprietes(ComboBox box, Tools tools, string typeName, string property)
        {
            box.Items.Clear();
            box.Items.AddRange(Proprietes(tools, typeName).ToArray());
            box.SelectedItem = box.Items.Cast<string>().FirstOrDefault(p => p.Split('(')[0].Trim() == (property ?? "").Split('(')[0].Trim());
        }

        /// <summary>
        /// The cast of "variable = CType(source, Type).Property", the statement the Obtenir_Propriete_*
        /// actions generate, with its variable and property; null for another statement.
        /// </summary>
        internal static CodeCastExpression Lecture(CodeStatement statement, out string variable, out string property)
        {
            variable = null;
            property = null;
            CodeAssignStatement assign = statement as CodeAssignStatement;
            if (assign == null || !(assign.Left is CodeVariableReferenceExpression) || !(assign.Right is CodePropertyReferenceExpression))
                return null;
            variable = ((CodeVariableReferenceExpression)assign.Left).VariableName;
            property = ((CodePropertyReferenceExpression)assign.Right).PropertyName;
            return ((CodePropertyReferenceExpression)assign.Right).TargetObject as CodeCastExpression;
        }
    }
}
