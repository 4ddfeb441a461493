#pragma warning disable 1591

namespace CyvoLio.Design.Toolkit
{
    using global::System;
    using global::System.ComponentModel;
    using global::System.Drawing;
    using global::System.Runtime.CompilerServices;
    using global::System.Windows.Forms;

    public partial class KryptonListBox
    {
        #region Internal

        /// <summary>
        /// DrawItem fires only when the ListBox DrawMode is OwnerDrawFixed or OwnerDrawVariable. A
        /// handler that is not a DrawItemEventHandler throws InvalidCastException before the +=
        /// runs, so the event's subscriber list is left unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDrawItemHandler(object target, object handler)
        {
            ((ListBox)target).DrawItem += (DrawItemEventHandler)handler;
        }

        /// <summary>
        /// MeasureItem fires only under OwnerDrawVariable, once per item, to supply that item's
        /// height. GetListItemHeight later reports the heights set here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddMeasureItemHandler(object target, object handler)
        {
            ((ListBox)target).MeasureItem += (MeasureItemEventHandler)handler;
        }

        /// <summary>
        /// Needs the target to be an InternalListBox rather than any ListBox, so a plain ListBox
        /// that works with the ListBox-based adapters fails this cast. The same holds for the
        /// TrackMouseLeave adapter below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddTrackMouseEnterHandler(object target, object handler)
        {
            ((InternalListBox)target).TrackMouseEnter += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddTrackMouseLeaveHandler(object target, object handler)
        {
            ((InternalListBox)target).TrackMouseLeave += (EventHandler)handler;
        }

        /// <summary>
        /// DataSourceChanged is raised synchronously inside the DataSource setter, so a handler
        /// added here runs during SetListDataSource.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDataSourceChangedHandler(object target, object handler)
        {
            ((ListControl)target).DataSourceChanged += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDisplayMemberChangedHandler(object target, object handler)
        {
            ((ListControl)target).DisplayMemberChanged += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddValueMemberChangedHandler(object target, object handler)
        {
            ((ListControl)target).ValueMemberChanged += (EventHandler)handler;
        }

        /// <summary>
        /// SelectedIndexChanged can be raised from within SetListSelectedIndex, SetListSelected,
        /// SetListSelectedItem, ClearListSelected and SetListDataSource when they change the
        /// selection. Handlers must cope with running in the middle of those calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddSelectedIndexChangedHandler(object target, object handler)
        {
            ((ListBox)target).SelectedIndexChanged += (EventHandler)handler;
        }

        /// <summary>
        /// SelectedValueChanged follows selection moves as well, including those made through
        /// SetListSelectedValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddSelectedValueChangedHandler(object target, object handler)
        {
            ((ListControl)target).SelectedValueChanged += (EventHandler)handler;
        }

        /// <summary>
        /// Format is raised while an item's display text is built, for example by GetListItemText
        /// when FormattingEnabled is true. This lets the handler replace the value that would be
        /// shown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddFormatHandler(object target, object handler)
        {
            ((ListControl)target).Format += (ListControlConvertEventHandler)handler;
        }

        /// <summary>
        /// FormatInfoChanged, FormatStringChanged and FormattingEnabledChanged below are raised by
        /// their matching setters when the value changes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddFormatInfoChangedHandler(object target, object handler)
        {
            ((ListControl)target).FormatInfoChanged += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddFormatStringChangedHandler(object target, object handler)
        {
            ((ListControl)target).FormatStringChanged += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddFormattingEnabledChangedHandler(object target, object handler)
        {
            ((ListControl)target).FormattingEnabledChanged += (EventHandler)handler;
        }

        /// <summary>
        /// GotFocus and LostFocus are hidden from the designer but still fire, including on focus
        /// changes caused by FocusControl and SelectControl.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddGotFocusHandler(object target, object handler)
        {
            ((Control)target).GotFocus += (EventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddLostFocusHandler(object target, object handler)
        {
            ((Control)target).LostFocus += (EventHandler)handler;
        }

        /// <summary>
        /// KeyDown and KeyUp bracket KeyPress, which only fires for keys that produce a character.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddKeyDownHandler(object target, object handler)
        {
            ((Control)target).KeyDown += (KeyEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddKeyUpHandler(object target, object handler)
        {
            ((Control)target).KeyUp += (KeyEventHandler)handler;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddKeyPressHandler(object target, object handler)
        {
            ((Control)target).KeyPress += (KeyPressEventHandler)handler;
        }

        /// <summary>
        /// PreviewKeyDown runs before KeyDown, so its handler can set IsInputKey to keep keys such
        /// as arrows or Tab from being treated as dialog navigation.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddPreviewKeyDownHandler(object target, object handler)
        {
            ((Control)target).PreviewKeyDown += (PreviewKeyDownEventHandler)handler;
        }

        /// <summary>
        /// Padding is a struct, so the value is copied in, and later edits to the caller's variable
        /// do not reach the view.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDisplayPadding(object target, Padding value)
        {
            ((ViewLayoutFill)target).DisplayPadding = value;
        }

        /// <summary>
        /// The view is cast to ViewBase before Add is called. A wrong type throws there and leaves
        /// the docker's children unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddToLayoutDocker(object target, object view, ViewDockStyle dock)
        {
            ((ViewLayoutDocker)target).Add((ViewBase)view, dock);
        }

        /// <summary>
        /// The palette parts come back typed as object, so callers must cast them back to the type
        /// they expect.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetPaletteBack(object target)
        {
            return ((PaletteDouble)target).Back;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetPaletteBorder(object target)
        {
            return ((PaletteDouble)target).Border;
        }

        /// <summary>
        /// Works like AddToLayoutDocker but requires a ViewDrawDocker target.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddToDrawDocker(object target, object view, ViewDockStyle dock)
        {
            ((ViewDrawDocker)target).Add((ViewBase)view, dock);
        }

        /// <summary>
        /// Returns the Control.ControlCollection typed as object. AddControlInternal accepts it
        /// only when its runtime type is KryptonControlCollection, otherwise that cast throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControls(object target)
        {
            return ((Control)target).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddControlInternal(object target, object control)
        {
            ((KryptonControlCollection)target).AddInternal((Control)control);
        }

        /// <summary>
        /// Compares raw handle values: two equal handles, or IntPtr.Zero against IntPtr.Zero, give
        /// false, and any difference gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool PointersDiffer(IntPtr first, IntPtr second)
        {
            return first != second;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControlText(object target)
        {
            return ((Control)target).Text;
        }

        /// <summary>
        /// A value that is not a string throws InvalidCastException, while null passes the cast
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlText(object target, object value)
        {
            ((Control)target).Text = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetControlBackColor(object target)
        {
            return ((Control)target).BackColor;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlBackColor(object target, Color value)
        {
            ((Control)target).BackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControlFont(object target)
        {
            return ((Control)target).Font;
        }

        /// <summary>
        /// Same cast rule as SetControlText, applied to Font instead of string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlFont(object target, object value)
        {
            ((Control)target).Font = (Font)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetControlForeColor(object target)
        {
            return ((Control)target).ForeColor;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlForeColor(object target, Color value)
        {
            ((Control)target).ForeColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Padding GetControlPadding(object target)
        {
            return ((Control)target).Padding;
        }

        /// <summary>
        /// needLayout is forwarded unchanged to PerformNeedPaint.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void PerformControlNeedPaint(object target, bool needLayout)
        {
            ((VisualControlBase)target).PerformNeedPaint(needLayout);
        }

        /// <summary>
        /// Gives -1 when nothing is selected. In a multi-select list it gives the lowest selected
        /// index.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetListSelectedIndex(object target)
        {
            return ((ListControl)target).SelectedIndex;
        }

        /// <summary>
        /// -1 clears the selection. Values below -1 or at or above the item count throw
        /// ArgumentOutOfRangeException, and any set under SelectionMode.None throws
        /// ArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSelectedIndex(object target, int value)
        {
            ((ListControl)target).SelectedIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListSelectedValue(object target)
        {
            return ((ListControl)target).SelectedValue;
        }

        /// <summary>
        /// With a bound list, this selects the first item whose ValueMember value equals the
        /// argument, and an empty ValueMember makes the setter throw InvalidOperationException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSelectedValue(object target, object value)
        {
            ((ListControl)target).SelectedValue = value;
        }

        /// <summary>
        /// The returned collection is live and reflects later selection changes rather than a
        /// snapshot.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListSelectedIndices(object target)
        {
            return ((ListBox)target).SelectedIndices;
        }

        /// <summary>
        /// null when nothing is selected.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListSelectedItem(object target)
        {
            return ((ListBox)target).SelectedItem;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSelectedItem(object target, object value)
        {
            ((ListBox)target).SelectedItem = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListSelectedItems(object target)
        {
            return ((ListBox)target).SelectedItems;
        }

        /// <summary>
        /// TopIndex is the index of the first visible item, and setting it scrolls the list so that
        /// item comes into view.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetListTopIndex(object target)
        {
            return ((ListBox)target).TopIndex;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListTopIndex(object target, int value)
        {
            ((ListBox)target).TopIndex = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTripleStyles(object target, ButtonStyle buttonStyle)
        {
            ((PaletteTripleRedirect)target).SetStyles(buttonStyle);
        }

        /// <summary>
        /// Forwards to InternalListBox.Recreate, so only an InternalListBox target is accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RecreateListBox(object target)
        {
            ((InternalListBox)target).Recreate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetListHorizontalExtent(object target)
        {
            return ((ListBox)target).HorizontalExtent;
        }

        /// <summary>
        /// The extent, in pixels, only has an effect while HorizontalScrollbar is true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListHorizontalExtent(object target, int value)
        {
            ((ListBox)target).HorizontalExtent = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetListHorizontalScrollbar(object target)
        {
            return ((ListBox)target).HorizontalScrollbar;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListHorizontalScrollbar(object target, bool value)
        {
            ((ListBox)target).HorizontalScrollbar = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetListScrollAlwaysVisible(object target)
        {
            return ((ListBox)target).ScrollAlwaysVisible;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListScrollAlwaysVisible(object target, bool value)
        {
            ((ListBox)target).ScrollAlwaysVisible = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static SelectionMode GetListSelectionMode(object target)
        {
            return ((ListBox)target).SelectionMode;
        }

        /// <summary>
        /// An undefined SelectionMode value throws InvalidEnumArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSelectionMode(object target, SelectionMode value)
        {
            ((ListBox)target).SelectionMode = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetListSorted(object target)
        {
            return ((ListBox)target).Sorted;
        }

        /// <summary>
        /// Setting true while a DataSource is assigned throws ArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSorted(object target, bool value)
        {
            ((ListBox)target).Sorted = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListValueMember(object target)
        {
            return ((ListControl)target).ValueMember;
        }

        /// <summary>
        /// Same cast rule as SetControlText: null passes and a non-string throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListValueMember(object target, object value)
        {
            ((ListControl)target).ValueMember = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListDataSource(object target)
        {
            return ((ListControl)target).DataSource;
        }

        /// <summary>
        /// The source must be an IList or IListSource, or ArgumentException is thrown. null unbinds
        /// the list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListDataSource(object target, object value)
        {
            ((ListControl)target).DataSource = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListDisplayMember(object target)
        {
            return ((ListControl)target).DisplayMember;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListDisplayMember(object target, object value)
        {
            ((ListControl)target).DisplayMember = (string)value;
        }

        /// <summary>
        /// Returns the live ObjectCollection. Adding or removing items through it while a
        /// DataSource is set throws ArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListItems(object target)
        {
            return ((ListBox)target).Items;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListFormatString(object target)
        {
            return ((ListControl)target).FormatString;
        }

        /// <summary>
        /// FormatString is applied to item text only while FormattingEnabled is true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListFormatString(object target, object value)
        {
            ((ListControl)target).FormatString = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetListFormattingEnabled(object target)
        {
            return ((ListControl)target).FormattingEnabled;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListFormattingEnabled(object target, bool value)
        {
            ((ListControl)target).FormattingEnabled = value;
        }

        /// <summary>
        /// The style enums are passed straight through without validation here, and the redirect
        /// object's setter decides what happens with the value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static PaletteBackStyle GetRedirectBackStyle(object target)
        {
            return ((PaletteDoubleRedirect)target).BackStyle;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRedirectBackStyle(object target, PaletteBackStyle value)
        {
            ((PaletteDoubleRedirect)target).BackStyle = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static PaletteBorderStyle GetRedirectBorderStyle(object target)
        {
            return ((PaletteDoubleRedirect)target).BorderStyle;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRedirectBorderStyle(object target, PaletteBorderStyle value)
        {
            ((PaletteDoubleRedirect)target).BorderStyle = value;
        }

        /// <summary>
        /// Returns the IsDefault flag of the Storage object as is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsStorageDefault(object target)
        {
            return ((Storage)target).IsDefault;
        }

        /// <summary>
        /// Unselects every item, which can raise the selection change events wired up above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearListSelected(object target)
        {
            ((ListBox)target).ClearSelected();
        }

        /// <summary>
        /// Case-insensitive prefix search that returns -1 on no match. For items Apple, Banana,
        /// Apricot, the text "ap" gives 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int FindListString(object target, object text)
        {
            return ((ListBox)target).FindString((string)text);
        }

        /// <summary>
        /// The search starts after startIndex and wraps around. With Apple, Banana, Apricot, "ap"
        /// from 0 gives 2, and "ap" from 2 wraps to give 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int FindListStringFrom(object target, object text, int startIndex)
        {
            return ((ListBox)target).FindString((string)text, startIndex);
        }

        /// <summary>
        /// Matches the whole item text, ignoring case. With the items above, "apple" gives 0 and
        /// "app" gives -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int FindListStringExact(object target, object text)
        {
            return ((ListBox)target).FindStringExact((string)text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int FindListStringExactFrom(object target, object text, int startIndex)
        {
            return ((ListBox)target).FindStringExact((string)text, startIndex);
        }

        /// <summary>
        /// Under OwnerDrawVariable the height comes from MeasureItem, otherwise every index reports
        /// ItemHeight.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetListItemHeight(object target, int index)
        {
            return ((ListBox)target).GetItemHeight(index);
        }

        /// <summary>
        /// The rectangle is in client coordinates and can lie outside the visible area for items
        /// scrolled out of view. A bad index throws ArgumentOutOfRangeException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Rectangle GetListItemRectangle(object target, int index)
        {
            return ((ListBox)target).GetItemRectangle(index);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetListSelected(object target, int index)
        {
            return ((ListBox)target).GetSelected(index);
        }

        /// <summary>
        /// The point is in client coordinates. The result is -1 (ListBox.NoMatches) when it is not
        /// over an item, for example below the last item.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int ListIndexFromPoint(object target, Point point)
        {
            return ((ListBox)target).IndexFromPoint(point);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int ListIndexFromCoordinates(object target, int x, int y)
        {
            return ((ListBox)target).IndexFromPoint(x, y);
        }

        /// <summary>
        /// A bad index throws ArgumentOutOfRangeException, and a call under SelectionMode.None
        /// throws ArgumentException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetListSelected(object target, int index, bool value)
        {
            ((ListBox)target).SetSelected(index, value);
        }

        /// <summary>
        /// Builds the item's display text from DisplayMember and any formatting, including the
        /// Format event, and returns the string typed as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetListItemText(object target, object item)
        {
            return ((ListControl)target).GetItemText(item);
        }

        /// <summary>
        /// Painting stays suspended until a matching EndListUpdate call, so every BeginListUpdate
        /// must be paired with one, even when the work in between throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void BeginListUpdate(object target)
        {
            ((ListBox)target).BeginUpdate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void EndListUpdate(object target)
        {
            ((ListBox)target).EndUpdate();
        }

        /// <summary>
        /// DesignMode is protected on Component. It is reachable here only because this static
        /// method sits inside KryptonListBox and the target is cast to that type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsInDesignMode(object target)
        {
            return ((KryptonListBox)target).DesignMode;
        }

        /// <summary>
        /// True when the control itself or any of its child controls has focus.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ControlContainsFocus(object target)
        {
            return ((Control)target).ContainsFocus;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsListMouseOver(object target)
        {
            return ((InternalListBox)target).MouseOver;
        }

        /// <summary>
        /// Returns false when focus could not be moved, for example when the control cannot take
        /// focus at that moment.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool FocusControl(object target)
        {
            return ((Control)target).Focus();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SelectControl(object target)
        {
            ((Control)target).Select();
        }

        /// <summary>
        /// Lets callers avoid members that need a window handle before one exists.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsControlHandleCreated(object target)
        {
            return ((Control)target).IsHandleCreated;
        }

        /// <summary>
        /// Calling Invoke on a null delegate throws NullReferenceException, so callers must check
        /// for subscribers first. args that are not EventArgs throw InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvokeEventHandler(object handler, object sender, object args)
        {
            ((EventHandler)handler).Invoke(sender, (EventArgs)args);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RefreshListItemSizes(object target)
        {
            ((InternalListBox)target).RefreshItemSizes();
        }

        /// <summary>
        /// Only marks the control for repainting. The paint happens later, when the message loop
        /// processes it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvalidateControl(object target)
        {
            ((Control)target).Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlTabStop(object target)
        {
            return ((Control)target).TabStop;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlTabStop(object target, bool value)
        {
            ((Control)target).TabStop = value;
        }

        /// <summary>
        /// Same null and cast rules as InvokeEventHandler, but args must be PaintEventArgs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvokePaintHandler(object handler, object sender, object args)
        {
            ((PaintEventHandler)handler).Invoke(sender, (PaintEventArgs)args);
        }
        #endregion
    }
}
