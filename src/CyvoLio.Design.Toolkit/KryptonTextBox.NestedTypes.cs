using System.Windows.Forms;
using System.ComponentModel.Design;


namespace CyvoLio.Design.Toolkit
{
    public partial class KryptonTextBox : VisualControlBase, IContainedInputControl
    {
        /// <summary>
        /// Used to host the TextBox inside a KryptonTextBox control
        /// </summary>
        private partial class InternalTextBox : TextBox
        {
        }

        /// <summary>
        /// Collection of smart buttons for a KryptonTextBox.
        /// </summary>
        public class TextBoxButtonSpecCollection : ButtonSpecCollection<ButtonSpecAny>
        {
        }
    }
}
