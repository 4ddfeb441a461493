/*
 * Defines what a navigator button host exposes: drag offset and rectangle events, checked and
 * focus state, its page, navigator and view, a settable repaint callback, and click and
 * orientation operations.
 */
using System;
using CyvoLio.Design.Toolkit;
using CyvoLio.Design.Navigator;

namespace NavigatorButtonContracts
{
    internal interface IButtonHost
    {
        // Events
        event EventHandler<ButtonDragOffsetEventArgs> ButtonDragOffset;
        event EventHandler<ButtonDragRectangleEventArgs> ButtonDragRectangle;

        // Properties
        bool Checked { get; set; }
        bool HasFocus { get; set; }
        KryptonPage Page { get; }
        KryptonNavigator Navigator { get; }
        ViewBase View { get; }
        NeedPaintHandler NeedPaint { get; set; }

        // Methods
        ButtonSpec ButtonSpecFromView(ViewBase view);
        void PerformClick();
        /// <summary>
        /// Passing both the previous and the new orientation lets an implementation compare them.
        /// </summary>
        void SetOrientation(VisualOrientation oldOrientation, VisualOrientation newOrientation);
    }
}
