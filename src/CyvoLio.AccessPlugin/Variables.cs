using System.Resources;
using Microsoft.VisualBasic.CompilerServices;
namespace CyvoLio.AccessPlugin
{
    [StandardModule()]
    sealed class Variables
    {
        /// <summary>
        /// The resources of the action at work: each entry point of the action, its dialog and its
        /// designer sets it before reading its strings.
        /// </summary>
        public static ResourceManager RM = null;
    }
}
