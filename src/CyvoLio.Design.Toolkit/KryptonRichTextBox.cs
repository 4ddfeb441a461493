using System;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Security.Permissions;
using System.Windows.Forms;
using CyvoLio.Design.Toolkit.ToolboxBitmaps;

namespace CyvoLio.Design.Toolkit
{
	using Microsoft.Win32;
		
	/// <summary>Provides a Krypton Rich text box control</summary>
    public partial class KryptonRichTextBox : VisualControlBase, IContainedInputControl
	{
        #region OnToolTip
        private void OnShowToolTip(object sender, ToolTipEventArgs e)
        {
            if (!IsDisposed && !Disposing)
            {
                // Only show a tooltip while the owning form has the focus
                Form f = FindForm();
                // A control not on a form skips this check and can still show a tooltip.
                if ((f != null) && !f.ContainsFocus)
                    return;

                // No tooltips at design time
                if (!DesignMode)
                {
                    IContentValues toolTipValues = null;
                    // Replaced by the button spec's own style when a tooltip is shown.
                    LabelStyle ls = LabelStyle.ToolTip;

                    // Find the button spec the request is for
                    ButtonSpec bs = _buttonManager.ButtonSpecFromView(e.Target);
                    if (bs != null)
                    {
                        if (AllowButtonSpecToolTips)
                        {
                            ButtonSpecToContent btc = new ButtonSpecToContent(Redirector, bs);

                            // Is there anything to show for the ToolTip
                            if (btc.HasContent)
                            {
                                toolTipValues = btc;
                                ls = bs.ToolTipStyle;
                            }
                        }
                    }

                    // Nothing is shown unless the target is a button spec, tips are allowed, and
                    // it has content.
                    if (toolTipValues != null)
                    {
                        // Remove any tooltip that is still showing
                        if (_visualPopupToolTip != null)
                            _visualPopupToolTip.Dispose();

                        _visualPopupToolTip = new VisualPopupToolTip(Redirector, toolTipValues, Renderer,
                                                    PaletteBackStyle.ControlToolTip, PaletteBorderStyle.ControlToolTip,
                                                    CommonHelper.ContentStyleFromLabelStyle(ls));

                        // Want to know when the tooltip is disposed
                        _visualPopupToolTip.Disposed += new EventHandler(OnVisualPopupToolTipDisposed);

                        // Show the popup tool tip relative to the button
                        _visualPopupToolTip.ShowCalculatingSize(RectangleToScreen(e.Target.ClientRectangle));
                    }
                }
            }
        }

        /// <summary>
        /// Disposing raises the Disposed handler, which clears the field.
        /// </summary>
        private void OnCancelToolTip(object sender, EventArgs e)
        {
            // Dispose of the current tooltip
            if (_visualPopupToolTip != null)
                _visualPopupToolTip.Dispose();
        }

        private void OnVisualPopupToolTipDisposed(object sender, EventArgs e)
        {
            VisualPopupToolTip tt = (VisualPopupToolTip)sender;
            // A new delegate for the same method and target matches the one added, so this
            // detaches the handler.
            tt.Disposed -= new EventHandler(OnVisualPopupToolTipDisposed);
            // This clears the field whichever tooltip was disposed, so an old tooltip must be
            // disposed before a new one is stored in it.
            _visualPopupToolTip = null;
        }
        #endregion
    }
}
