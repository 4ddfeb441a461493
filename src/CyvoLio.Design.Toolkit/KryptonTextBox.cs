/*
 * Static helpers for KryptonTextBox, each of which takes its target as object, casts it to one
 * concrete type and performs a single property read, property write or method call. They fall into
 * three groups: text box operations forwarded to TextBox or TextBoxBase, control, view and palette
 * operations used for layout, focus and colouring, and calls that raise this class's own change
 * notifications. No helper keeps state or checks its arguments, so a target of the wrong type
 * fails with InvalidCastException and a null target fails at the member access. Every helper is
 * marked NoInlining, which keeps it a distinct call that the JIT does not fold into its caller.
 */
namespace CyvoLio.Design.Toolkit
{
    using System;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class KryptonTextBox : VisualControlBase, IContainedInputControl
    {
        #region Text Box Helpers
        /// <summary>
        /// The cast is to TextBoxBase, so any TextBoxBase-derived control is accepted here, unlike
        /// the casing, password and auto-complete helpers below, which need a TextBox.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxAcceptsTab(object textBox, bool value)
        {
            ((TextBoxBase)textBox).AcceptsTab = value;
        }

        /// <summary>
        /// This cast is to TextBox rather than TextBoxBase, so passing another TextBoxBase-derived
        /// control throws InvalidCastException instead of reading a value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static CharacterCasing GetTextBoxCharacterCasing(object textBox)
        {
            return ((TextBox)textBox).CharacterCasing;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxCharacterCasing(object textBox, CharacterCasing value)
        {
            ((TextBox)textBox).CharacterCasing = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetTextBoxHideSelection(object textBox)
        {
            return ((TextBoxBase)textBox).HideSelection;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxHideSelection(object textBox, bool value)
        {
            ((TextBoxBase)textBox).HideSelection = value;
        }

        /// <summary>
        /// Reads the current character limit, which is the value set through SetTextBoxMaxLength or
        /// the control's own default.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetTextBoxMaxLength(object textBox)
        {
            return ((TextBoxBase)textBox).MaxLength;
        }

        /// <summary>
        /// TextBoxBase rejects a negative MaxLength with ArgumentOutOfRangeException, and that
        /// exception passes straight through this helper to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxMaxLength(object textBox, int value)
        {
            ((TextBoxBase)textBox).MaxLength = value;
        }

        /// <summary>
        /// Pairs with SetTextBoxReadOnly below; both go through TextBoxBase, so any derived text
        /// control works with them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetTextBoxReadOnly(object textBox)
        {
            return ((TextBoxBase)textBox).ReadOnly;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxReadOnly(object textBox, bool value)
        {
            ((TextBoxBase)textBox).ReadOnly = value;
        }

        /// <summary>
        /// ShortcutsEnabled governs whether the control's built-in keyboard shortcuts are handled;
        /// this helper and its setter only read and write the flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetTextBoxShortcutsEnabled(object textBox)
        {
            return ((TextBoxBase)textBox).ShortcutsEnabled;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxShortcutsEnabled(object textBox, bool value)
        {
            ((TextBoxBase)textBox).ShortcutsEnabled = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static char GetTextBoxPasswordChar(object textBox)
        {
            return ((TextBox)textBox).PasswordChar;
        }

        /// <summary>
        /// When UseSystemPasswordChar is true, the system masking character is shown instead of the
        /// character set here, so this value has no visible effect until that flag is cleared.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxPasswordChar(object textBox, char value)
        {
            ((TextBox)textBox).PasswordChar = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetTextBoxUseSystemPasswordChar(object textBox)
        {
            return ((TextBox)textBox).UseSystemPasswordChar;
        }

        /// <summary>
        /// Takes precedence over PasswordChar while true; the masking applies only when the TextBox
        /// is single-line.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxUseSystemPasswordChar(object textBox, bool value)
        {
            ((TextBox)textBox).UseSystemPasswordChar = value;
        }

        /// <summary>
        /// The redirect argument must be a PaletteInputControlTripleRedirect; the style is
        /// forwarded unchanged to its SetStyles.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRedirectStyles(object redirect, InputControlStyle style)
        {
            ((PaletteInputControlTripleRedirect)redirect).SetStyles(style);
        }

        /// <summary>
        /// The collection is returned as object, and SetTextBoxAutoCompleteCustomSource casts it
        /// back to AutoCompleteStringCollection, so a value read here can be handed straight to
        /// that setter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTextBoxAutoCompleteCustomSource(object textBox)
        {
            return ((TextBox)textBox).AutoCompleteCustomSource;
        }

        /// <summary>
        /// A null value passes the cast and reaches the property as null; any object that is not an
        /// AutoCompleteStringCollection throws InvalidCastException before the property is touched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxAutoCompleteCustomSource(object textBox, object value)
        {
            ((TextBox)textBox).AutoCompleteCustomSource = (AutoCompleteStringCollection)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static AutoCompleteMode GetTextBoxAutoCompleteMode(object textBox)
        {
            return ((TextBox)textBox).AutoCompleteMode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxAutoCompleteMode(object textBox, AutoCompleteMode value)
        {
            ((TextBox)textBox).AutoCompleteMode = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static AutoCompleteSource GetTextBoxAutoCompleteSource(object textBox)
        {
            return ((TextBox)textBox).AutoCompleteSource;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTextBoxAutoCompleteSource(object textBox, AutoCompleteSource value)
        {
            ((TextBox)textBox).AutoCompleteSource = value;
        }

        /// <summary>
        /// The argument is cast to Storage and its IsDefault result is returned unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsStorageDefault(object storage)
        {
            return ((Storage)storage).IsDefault;
        }

        /// <summary>
        /// The text argument is cast to string first, so a non-string object throws
        /// InvalidCastException and nothing is appended.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxAppendText(object textBox, object text)
        {
            ((TextBoxBase)textBox).AppendText((string)text);
        }

        /// <summary>
        /// Clear empties the text, whereas TextBoxClearUndo below leaves the text alone and only
        /// drops the undo buffer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxClear(object textBox)
        {
            ((TextBoxBase)textBox).Clear();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxClearUndo(object textBox)
        {
            ((TextBoxBase)textBox).ClearUndo();
        }

        /// <summary>
        /// Copy, Cut and Paste use the system clipboard through TextBoxBase and act on the current
        /// selection or caret position.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxCopy(object textBox)
        {
            ((TextBoxBase)textBox).Copy();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxCut(object textBox)
        {
            ((TextBoxBase)textBox).Cut();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxPaste(object textBox)
        {
            ((TextBoxBase)textBox).Paste();
        }

        /// <summary>
        /// Scrolls the control so that the caret is in view; this has effect only once the control
        /// has a window handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxScrollToCaret(object textBox)
        {
            ((TextBoxBase)textBox).ScrollToCaret();
        }

        /// <summary>
        /// Selects length characters starting at start; TextBoxBase rejects a negative start with
        /// ArgumentOutOfRangeException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxSelect(object textBox, int start, int length)
        {
            ((TextBoxBase)textBox).Select(start, length);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxSelectAll(object textBox)
        {
            ((TextBoxBase)textBox).SelectAll();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxUndo(object textBox)
        {
            ((TextBoxBase)textBox).Undo();
        }

        /// <summary>
        /// DeselectAll leaves the text in place and only removes the selection, unlike
        /// TextBoxClear, which removes the text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void TextBoxDeselectAll(object textBox)
        {
            ((TextBoxBase)textBox).DeselectAll();
        }

        /// <summary>
        /// The point is in the control's client coordinates, and the character nearest to it is
        /// returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static char TextBoxGetCharFromPosition(object textBox, Point pt)
        {
            return ((TextBoxBase)textBox).GetCharFromPosition(pt);
        }

        /// <summary>
        /// Returns the index of the character nearest the client point, the index counterpart of
        /// TextBoxGetCharFromPosition.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int TextBoxGetCharIndexFromPosition(object textBox, Point pt)
        {
            return ((TextBoxBase)textBox).GetCharIndexFromPosition(pt);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int TextBoxGetFirstCharIndexFromLine(object textBox, int lineNumber)
        {
            return ((TextBoxBase)textBox).GetFirstCharIndexFromLine(lineNumber);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int TextBoxGetFirstCharIndexOfCurrentLine(object textBox)
        {
            return ((TextBoxBase)textBox).GetFirstCharIndexOfCurrentLine();
        }

        /// <summary>
        /// Line numbers are zero-based, so an index in the first line maps to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int TextBoxGetLineFromCharIndex(object textBox, int index)
        {
            return ((TextBoxBase)textBox).GetLineFromCharIndex(index);
        }

        /// <summary>
        /// Maps a character index to its client-coordinate position, the reverse direction of
        /// TextBoxGetCharIndexFromPosition.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Point TextBoxGetPositionFromCharIndex(object textBox, int index)
        {
            return ((TextBoxBase)textBox).GetPositionFromCharIndex(index);
        }
        #endregion

        #region Control Helpers
        /// <summary>
        /// ContainsFocus is true when the control itself or any of its child controls has focus,
        /// which makes it wider than Focused.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlContainsFocus(object control)
        {
            return ((Control)control).ContainsFocus;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetInternalTextBoxMouseOver(object textBox)
        {
            return ((InternalTextBox)textBox).MouseOver;
        }

        /// <summary>
        /// Focus returns whether the focus request succeeded, so a hidden or disabled control
        /// yields false rather than an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ControlFocus(object control)
        {
            return ((Control)control).Focus();
        }

        /// <summary>
        /// Unlike ControlFocus, Select reports no outcome, so the caller cannot tell from this
        /// helper whether activation happened.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ControlSelect(object control)
        {
            ((Control)control).Select();
        }

        /// <summary>
        /// The manager and renderer are cast to ViewManager and IRenderer, and the proposed size is
        /// passed through unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size ViewManagerGetPreferredSize(object manager, object renderer, Size proposedSize)
        {
            return ((ViewManager)manager).GetPreferredSize((IRenderer)renderer, proposedSize);
        }

        /// <summary>
        /// For Control.MaximumSize, a zero width or height means that dimension has no upper limit,
        /// so a raw zero here is not a real cap.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size GetControlMaximumSize(object control)
        {
            return ((Control)control).MaximumSize;
        }

        /// <summary>
        /// Returns the smaller argument: MinValue(250, 200) gives 200. Combined with MaxValue this
        /// clamps a value, for example MaxValue(MinValue(250, 200), 20) gives 200.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int MinValue(int first, int second)
        {
            return Math.Min(first, second);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size GetControlMinimumSize(object control)
        {
            return ((Control)control).MinimumSize;
        }

        /// <summary>
        /// Returns the larger argument: MaxValue(15, 20) gives 20, so a value below a minimum of 20
        /// is raised to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int MaxValue(int first, int second)
        {
            return Math.Max(first, second);
        }

        /// <summary>
        /// Performs the same call as GetControlPreferredSize further down; both return
        /// Control.GetPreferredSize for the proposed size.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size ControlGetPreferredSize(object control, Size proposedSize)
        {
            return ((Control)control).GetPreferredSize(proposedSize);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Point GetControlLocation(object control)
        {
            return ((Control)control).Location;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size GetControlSize(object control)
        {
            return ((Control)control).Size;
        }

        /// <summary>
        /// IsDisposed becomes true once disposal has finished, whereas GetControlDisposing reports
        /// the in-progress phase.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlIsDisposed(object control)
        {
            return ((Control)control).IsDisposed;
        }

        /// <summary>
        /// The manager is cast to ButtonSpecManagerBase, and the hit-test result for the point is
        /// returned as is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ButtonManagerDesignerGetHitTest(object manager, Point pt)
        {
            return ((ButtonSpecManagerBase)manager).DesignerGetHitTest(pt);
        }

        /// <summary>
        /// The component is returned as object, so the caller has to cast it before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ViewManagerComponentFromPoint(object manager, Point pt)
        {
            return ((ViewManager)manager).ComponentFromPoint(pt);
        }

        /// <summary>
        /// Reading IsHandleCreated does not create a window handle, unlike GetControlHandle, so
        /// this is the way to test for one without forcing its creation.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlIsHandleCreated(object control)
        {
            return ((Control)control).IsHandleCreated;
        }

        /// <summary>
        /// A null handler throws NullReferenceException at Invoke, so an event with no subscribers
        /// has to be checked before calling this; a null e passes the cast unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InvokeEventHandler(object handler, object sender, object e)
        {
            ((EventHandler)handler).Invoke(sender, (EventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlEnabled(object control)
        {
            return ((Control)control).Enabled;
        }

        /// <summary>
        /// Sets Enabled on a ViewBase, the toolkit's view element, not on a WinForms control;
        /// GetControlEnabled reads the control side.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetViewEnabled(object view, bool value)
        {
            ((ViewBase)view).Enabled = value;
        }

        /// <summary>
        /// The bool reported by RefreshButtons is returned unchanged to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ButtonManagerRefreshButtons(object manager)
        {
            return ((ButtonSpecManagerBase)manager).RefreshButtons();
        }

        /// <summary>
        /// Disposing is true only while Dispose is running; after it finishes, GetControlIsDisposed
        /// reports true instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlDisposing(object control)
        {
            return ((Control)control).Disposing;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTriplePaletteContent(object triple)
        {
            return ((IPaletteTriple)triple).PaletteContent;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static PaletteState GetViewState(object view)
        {
            return ((ViewBase)view).State;
        }

        /// <summary>
        /// Padding is looked up per PaletteState, so the same content can give different padding in
        /// different states, such as normal and disabled.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Padding GetContentPadding(object content, PaletteState state)
        {
            return ((IPaletteContent)content).GetContentPadding(state);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFillDisplayPadding(object fill, Padding value)
        {
            ((ViewLayoutFill)fill).DisplayPadding = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Rectangle GetFillRect(object fill)
        {
            return ((ViewLayoutFill)fill).FillRect;
        }

        /// <summary>
        /// Setting all four bounds in one SetBounds call applies location and size together instead
        /// of through separate Location and Size assignments.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ControlSetBounds(object control, int x, int y, int width, int height)
        {
            ((Control)control).SetBounds(x, y, width, height);
        }

        /// <summary>
        /// Invalidate only marks the control for repainting; the paint happens later through the
        /// message loop, not inside this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ControlInvalidate(object control)
        {
            ((Control)control).Invalidate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DockStyle GetControlDock(object control)
        {
            return ((Control)control).Dock;
        }

        /// <summary>
        /// The argument must be a NeedLayoutEventArgs; any other EventArgs subtype throws
        /// InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetNeedLayout(object e)
        {
            return ((NeedLayoutEventArgs)e).NeedLayout;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTriplePaletteBack(object triple)
        {
            return ((IPaletteTriple)triple).PaletteBack;
        }

        /// <summary>
        /// The first back colour is chosen per PaletteState, so the caller supplies the state whose
        /// colour it wants.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetBackColor1(object back, PaletteState state)
        {
            return ((IPaletteBack)back).GetBackColor1(state);
        }

        /// <summary>
        /// A Control rejects Color.Transparent with ArgumentException unless it supports
        /// transparent back colours, so palette colours with alpha can fail here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlBackColor(object control, Color value)
        {
            ((Control)control).BackColor = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetContentShortTextColor1(object content, PaletteState state)
        {
            return ((IPaletteContent)content).GetContentShortTextColor1(state);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlForeColor(object control, Color value)
        {
            ((Control)control).ForeColor = value;
        }

        /// <summary>
        /// The font is returned as object and can be passed straight to SetControlFont, which casts
        /// it back to Font.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContentShortTextFont(object content, PaletteState state)
        {
            return ((IPaletteContent)content).GetContentShortTextFont(state);
        }

        /// <summary>
        /// Reading Handle creates the window handle if it does not exist yet, so this has a side
        /// effect that GetControlIsHandleCreated avoids.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static IntPtr GetControlHandle(object control)
        {
            return ((Control)control).Handle;
        }

        /// <summary>
        /// Compares the raw pointer values, so two handles are unequal exactly when their numeric
        /// values differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IntPtrNotEqual(IntPtr first, IntPtr second)
        {
            return first != second;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControlFont(object control)
        {
            return ((Control)control).Font;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlFont(object control, object font)
        {
            ((Control)control).Font = (Font)font;
        }

        /// <summary>
        /// The int-to-IntPtr conversion never overflows; a negative value keeps its sign, so -1
        /// becomes an IntPtr whose value is -1 on both 32-bit and 64-bit processes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static IntPtr ToIntPtr(int value)
        {
            return (IntPtr)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTriplePaletteBorder(object triple)
        {
            return ((IPaletteTriple)triple).PaletteBorder;
        }

        /// <summary>
        /// Both casts run before SetPalettes is called, so a wrong type for either the back or the
        /// border palette throws without changing the canvas.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCanvasPalettes(object canvas, object back, object border)
        {
            ((ViewDrawCanvas)canvas).SetPalettes((IPaletteBack)back, (IPaletteBorder)border);
        }

        /// <summary>
        /// Writes ElementState, a separate property from the State that GetViewState reads.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetViewElementState(object view, PaletteState value)
        {
            ((ViewBase)view).ElementState = value;
        }

        /// <summary>
        /// Identical in effect to ControlGetPreferredSize.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Size GetControlPreferredSize(object control, Size proposedSize)
        {
            return ((Control)control).GetPreferredSize(proposedSize);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static AnchorStyles GetControlAnchor(object control)
        {
            return ((Control)control).Anchor;
        }

        /// <summary>
        /// Only the height changes; the width and location stay as they were.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlHeight(object control, int value)
        {
            ((Control)control).Height = value;
        }
        #endregion

        #region Event Helpers
        /// <summary>
        /// Being a static member of KryptonTextBox, this helper can reach the protected
        /// OnAcceptsTabChanged; the target must be a KryptonTextBox, and e is passed through
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseAcceptsTabChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnAcceptsTabChanged((EventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseTextAlignChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnTextAlignChanged((EventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseHideSelectionChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnHideSelectionChanged((EventArgs)e);
        }

        /// <summary>
        /// The same pattern applies as in the other raise helpers: the target is cast to
        /// KryptonTextBox, the event args are cast to EventArgs, and the protected On method is
        /// invoked.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseModifiedChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnModifiedChanged((EventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseMultilineChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnMultilineChanged((EventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseReadOnlyChanged(object textBox, object e)
        {
            ((KryptonTextBox)textBox).OnReadOnlyChanged((EventArgs)e);
        }
        #endregion
    }
}
