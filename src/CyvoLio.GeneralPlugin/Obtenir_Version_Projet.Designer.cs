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
                this.DisplayName = Variables.RM.GetString("DisplayName");
                this.Description = Variables.RM.GetString("Description");
                this.Category = Variables.RM.GetString("Category");
                this.ToolBoxImage = CyvoLio.GeneralPlugin.My.Resources.Resources.version_application;
                this.CompatibleClass = false;
                this.CompatibleFonctions = true;
                this.FileHelp = Variables.RM.GetString("Help_File");
                this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"));
                this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"));
                this.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"));
                this.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"));
            }
        }
    }
}
