using System.Collections.Generic;

namespace CyvoLio.Design.Workspace
{
    /// <summary>
    /// Provides an ordered list of KryptonWorkspaceCell instances.
    /// </summary>
    public class KryptonWorkspaceCellList : List<KryptonWorkspaceCell>
    {
        #region Identity
        /// <summary>
        /// Initialize a new KryptonWorkspaceCellList instance.
        /// </summary>
        public KryptonWorkspaceCellList()
        {
        }
        #endregion
    }
}
