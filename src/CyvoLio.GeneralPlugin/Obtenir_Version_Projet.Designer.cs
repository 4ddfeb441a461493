using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace CyvoLio.GeneralPlugin
{
    [System.ComponentModel.Designer(typeof(Obtenir_Version_Projet_Designer))]
    public partial class Obtenir_Version_Projet : CyvoLio.Plugins4.Action
    {

        public Obtenir_Version_Projet() : base()
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture;
            Variables.RM = new System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Obtenir_Version_Projet", typeof(Obtenir_Version_Projet).Assembly);
            {
                var withBlock = this;
                withBlock.DisplayName = Variables.RM.GetString("DisplayName");
                withBlock.Description = Variables.RM.GetString("Description");
                withBlock.Category = Variables.RM.GetString("Category");
                withBlock.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.version_application;
                withBlock.CompatibleClass = false;
                withBlock.CompatibleFonctions = true;
                withBlock.FileHelp = Variables.RM.GetString("Help_File");
                withBlock.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
                withBlock.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
                withBlock.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
                withBlock.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            }
        }
    }
}
