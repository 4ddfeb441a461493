/*
 * Internal static helpers for the calendar that each forward one call, property read or property
 * write to the object passed as the first argument: a ViewLayoutMonths layout, a Storage, a
 * palette override, a view, a manager, a Control, a delegate or the calendar itself. They keep no
 * state and need no call order, and each returns exactly what the forwarded member returns.
 * Several call members that Control declares protected, such as OnClick, IsInputKey and
 * SetBoundsCore, which only code inside the class hierarchy may call directly. Each helper
 * dereferences its first argument, so passing null throws NullReferenceException.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace CyvoLio.Design.Toolkit
{
    [Designer("CyvoLio.Design.Toolkit.KryptonMonthCalendarDesigner, CyvoLio.Design.Design, Version=1.0.0.0, Culture=neutral, PublicKeyToken=0a7b25493f100a50")]
    [DesignerCategory("code")]
    [ToolboxItem(true)]
    [Description("Select a date using a visual monthly calendar display.")]
    [ToolboxBitmap(typeof(KryptonMonthCalendar), "ToolboxBitmaps.KryptonMonthCalendar.bmp")]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.AutoDispatch)]
    [DefaultEvent("DateChanged")]
    [DefaultProperty("SelectionRange")]
    [DefaultBindingProperty("SelectionRange")]
    public partial class KryptonMonthCalendar : VisualSimpleBase, IKryptonMonthCalendar
    {
        internal static void SetLayoutShowTodayCircle(ViewLayoutMonths layout, bool value)
        {
            layout.ShowTodayCircle = value;
        }

        internal static bool GetLayoutShowWeekNumbers(ViewLayoutMonths layout)
        {
            return layout.ShowWeekNumbers;
        }

        internal static void SetLayoutShowWeekNumbers(ViewLayoutMonths layout, bool value)
        {
            layout.ShowWeekNumbers = value;
        }

        internal static bool IsStorageDefault(Storage storage)
        {
            return storage.IsDefault;
        }

        internal static object GetLayoutButtonSpecs(ViewLayoutMonths layout)
        {
            return layout.ButtonSpecs;
        }

        internal static bool GetLayoutAllowButtonSpecToolTips(ViewLayoutMonths layout)
        {
            return layout.AllowButtonSpecToolTips;
        }

        internal static void SetLayoutAllowButtonSpecToolTips(ViewLayoutMonths layout, bool value)
        {
            layout.AllowButtonSpecToolTips = value;
        }

        /// <summary>
        /// DesignMode is protected on Component, so it is read here through the calendar instance.
        /// </summary>
        internal static bool IsInDesignMode(KryptonMonthCalendar calendar)
        {
            return calendar.DesignMode;
        }

        internal static void SetTripleApply(PaletteTripleOverride triple, bool value)
        {
            triple.Apply = value;
        }

        /// <summary>
        /// IsDisposed becomes true once disposal has finished, while IsControlDisposing reports
        /// true only while Dispose is still running, so the two can differ for the same control.
        /// </summary>
        internal static bool IsControlDisposed(Control control)
        {
            return control.IsDisposed;
        }

        internal static object GetLayoutButtonManager(ViewLayoutMonths layout)
        {
            return layout.ButtonManager;
        }

        /// <summary>
        /// Passes the point unchanged to the button spec manager and returns its hit test result.
        /// </summary>
        internal static bool DesignerHitTest(ButtonSpecManagerBase manager, Point pt)
        {
            return manager.DesignerGetHitTest(pt);
        }

        internal static object ManagerComponentFromPoint(ViewManager manager, Point pt)
        {
            return manager.ComponentFromPoint(pt);
        }

        internal static void RaiseMouseLeave(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnMouseLeave(e);
        }

        internal static void RecreateLayoutButtons(ViewLayoutMonths layout)
        {
            layout.RecreateButtons();
        }

        /// <summary>
        /// Uses Unicode categories, so '5' and 'a' give true while '_' and ' ' give false.
        /// </summary>
        internal static bool IsLetterOrDigit(char c)
        {
            return char.IsLetterOrDigit(c);
        }

        /// <summary>
        /// IsInputKey is protected on Control; the result tells whether the calendar itself handles
        /// the given key combination.
        /// </summary>
        internal static bool IsControlInputKey(KryptonMonthCalendar calendar, Keys keyData)
        {
            return calendar.IsInputKey(keyData);
        }

        internal static bool IsControlDisposing(Control control)
        {
            return control.Disposing;
        }

        /// <summary>
        /// Returns whatever the layout's ProcessKeyDown reports for the key event raised on the
        /// given control.
        /// </summary>
        internal static bool LayoutProcessKeyDown(ViewLayoutMonths layout, Control control, KeyEventArgs e)
        {
            return layout.ProcessKeyDown(control, e);
        }

        /// <summary>
        /// Invoke runs every subscriber of a multicast delegate in subscription order; if one
        /// throws, later subscribers are not called. A null handler throws here, so callers must
        /// check for null first.
        /// </summary>
        internal static void InvokeDateRangeHandler(DateRangeEventHandler handler, object sender, DateRangeEventArgs e)
        {
            handler.Invoke(sender, e);
        }

        /// <summary>
        /// Same delegate rules as the date range helper: all subscribers run in order and a null
        /// handler throws.
        /// </summary>
        internal static void InvokeEventHandler(EventHandler handler, object sender, EventArgs e)
        {
            handler.Invoke(sender, e);
        }

        internal static void InvokePaintHandler(PaintEventHandler handler, object sender, PaintEventArgs e)
        {
            handler.Invoke(sender, e);
        }

        /// <summary>
        /// These Raise helpers call the calendar's On methods, which run the matching event's
        /// subscribers along with any overrides on the calendar.
        /// </summary>
        internal static void RaiseClick(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnClick(e);
        }

        internal static void RaiseTextChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnTextChanged(e);
        }

        internal static void RaiseForeColorChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnForeColorChanged(e);
        }

        internal static void RaiseFontChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnFontChanged(e);
        }

        internal static void RaiseBackgroundImageChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnBackgroundImageChanged(e);
        }

        internal static void RaiseBackgroundImageLayoutChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnBackgroundImageLayoutChanged(e);
        }

        internal static void RaiseBackColorChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnBackColorChanged(e);
        }

        internal static void RaisePaddingChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnPaddingChanged(e);
        }

        /// <summary>
        /// Enabled reflects the control's own setting together with its parents, so a disabled
        /// parent makes this false.
        /// </summary>
        internal static bool IsControlEnabled(Control control)
        {
            return control.Enabled;
        }

        /// <summary>
        /// Sets only the view's Enabled flag; it does not change the control's Enabled state.
        /// </summary>
        internal static void SetViewEnabled(ViewBase view, bool value)
        {
            view.Enabled = value;
        }

        internal static void RaiseEnabledChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnEnabledChanged(e);
        }

        internal static int GetControlWidth(Control control)
        {
            return control.Width;
        }

        internal static int GetControlHeight(Control control)
        {
            return control.Height;
        }

        /// <summary>
        /// Bounds is in pixels relative to the parent's client area, not to the screen.
        /// </summary>
        internal static Rectangle GetControlBounds(Control control)
        {
            return control.Bounds;
        }

        /// <summary>
        /// The specified flags say which of x, y, width and height are applied; for example
        /// BoundsSpecified.Size applies only width and height.
        /// </summary>
        internal static void CallSetBoundsCore(KryptonMonthCalendar calendar, int x, int y, int width, int height, BoundsSpecified specified)
        {
            calendar.SetBoundsCore(x, y, width, height, specified);
        }

        internal static Size GetDockerNonChildSize(ViewDrawDocker docker, ViewLayoutContext context)
        {
            return docker.GetNonChildSize(context);
        }

        internal static Size GetLayoutSingleMonthSize(ViewLayoutMonths layout, ViewLayoutContext context)
        {
            return layout.GetSingleMonthSize(context);
        }

        /// <summary>
        /// Returns the larger value, so MaxValue(3, 7) gives 7 and equal inputs give that value.
        /// </summary>
        internal static int MaxValue(int first, int second)
        {
            return Math.Max(first, second);
        }

        internal static Size GetLayoutExtraSize(ViewLayoutMonths layout, ViewLayoutContext context)
        {
            return layout.GetExtraSize(context);
        }

        /// <summary>
        /// Calls Dispose directly, so a null argument throws instead of being skipped.
        /// </summary>
        internal static void DisposeObject(IDisposable disposable)
        {
            disposable.Dispose();
        }

        internal static void RaiseSelectionStartChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnSelectionStartChanged(e);
        }

        internal static void RaiseSelectionEndChanged(KryptonMonthCalendar calendar, EventArgs e)
        {
            calendar.OnSelectionEndChanged(e);
        }

        /// <summary>
        /// Passes the DateRangeEventArgs through unchanged to the calendar's OnDateChanged.
        /// </summary>
        internal static void RaiseDateChanged(KryptonMonthCalendar calendar, DateRangeEventArgs e)
        {
            calendar.OnDateChanged(e);
        }
    }
}
