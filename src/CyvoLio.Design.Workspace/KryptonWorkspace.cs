/*
 * Gives the rest of the workspace a flat set of static forwarding helpers. Most of them take their
 * target as a plain object, cast it to one concrete type and touch a single property, method or
 * library member; a few wrap static library calls instead. Every helper is marked NoInlining, so
 * each stays a separate call frame rather than being folded into its caller by the JIT. A target
 * of the wrong type fails with InvalidCastException inside the helper, and a null target fails
 * with NullReferenceException when the member is used. Because the helpers are members of
 * KryptonWorkspace, they can also reach members that code outside the class cannot, such as the
 * protected DesignMode.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using CyvoLio.Design.Toolkit;
using CyvoLio.Design.Navigator;

namespace CyvoLio.Design.Workspace
{
    public partial class KryptonWorkspace : VisualContainerControl, IDragTargetProvider
    {
        /// <summary>
        /// Control.BackColor is an ambient property, so a control with no color of its own reports
        /// its parent's color here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetControlBackColor(object c)
        {
            return ((Control)c).BackColor;
        }

        /// <summary>
        /// Control.BackColor rejects a color with alpha below 255 by throwing ArgumentException
        /// unless the control's style allows transparent back colors, so a translucent value can
        /// fail here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlBackColor(object c, Color e)
        {
            ((Control)c).BackColor = e;
        }

        /// <summary>
        /// The Font comes back typed as object, and SetControlFont casts that same object back to
        /// Font, so a value read here can be restored unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControlFont(object c)
        {
            return ((Control)c).Font;
        }

        /// <summary>
        /// The cast to Font runs before the assignment, so any other non-null type throws
        /// InvalidCastException and the control keeps its current font.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlFont(object c, object e)
        {
            ((Control)c).Font = (Font)e;
        }

        /// <summary>
        /// ForeColor is ambient like BackColor, so a control with no color of its own returns its
        /// parent's.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Color GetControlForeColor(object c)
        {
            return ((Control)c).ForeColor;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlForeColor(object c, Color e)
        {
            ((Control)c).ForeColor = e;
        }

        /// <summary>
        /// Casts to VisualContainerControlBase rather than KryptonWorkspace, so any control derived
        /// from that base is accepted, not only the workspace.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContainerContextMenu(object c)
        {
            return ((VisualContainerControlBase)c).KryptonContextMenu;
        }

        /// <summary>
        /// A null argument passes the cast and is assigned as it stands.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetContainerContextMenu(object c, object e)
        {
            ((VisualContainerControlBase)c).KryptonContextMenu = (KryptonContextMenu)e;
        }

        /// <summary>
        /// Returns the live ControlCollection, not a copy, so adding or removing through it changes
        /// the control's children at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControlControls(object c)
        {
            return ((Control)c).Controls;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallPerformNeedPaint(object c, bool e)
        {
            ((VisualContainerControlBase)c).PerformNeedPaint(e);
        }

        /// <summary>
        /// As a member of KryptonWorkspace, this can invoke OnMaximizedCellChanged on any workspace
        /// instance passed in; a null e passes the EventArgs cast and is forwarded as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallOnMaximizedCellChanged(object c, object e)
        {
            ((KryptonWorkspace)c).OnMaximizedCellChanged((EventArgs)e);
        }

        /// <summary>
        /// All three redirect helpers cast to PaletteDoubleRedirect: BackStyle is read and written
        /// directly, while CallSetStyles hands a whole SeparatorStyle to SetStyles.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static PaletteBackStyle GetRedirectBackStyle(object c)
        {
            return ((PaletteDoubleRedirect)c).BackStyle;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRedirectBackStyle(object c, PaletteBackStyle e)
        {
            ((PaletteDoubleRedirect)c).BackStyle = e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallSetStyles(object c, SeparatorStyle e)
        {
            ((PaletteDoubleRedirect)c).SetStyles(e);
        }

        /// <summary>
        /// Takes the SeparatorStyle enum directly and maps it through CommonHelper;
        /// SetSeparatorMetricPadding can then apply the resulting padding metric to a
        /// ViewDrawSeparator.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static PaletteMetricPadding GetSeparatorMetricPadding(SeparatorStyle c)
        {
            return CommonHelper.SeparatorStyleToMetricPadding(c);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSeparatorMetricPadding(object c, PaletteMetricPadding e)
        {
            ((ViewDrawSeparator)c).MetricPadding = e;
        }

        /// <summary>
        /// Current is valid only after MoveNext has returned true, and MoveNext returns false once
        /// it passes the last element; List&lt;T&gt; enumerators throw InvalidOperationException if
        /// the list changed after enumeration began.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool EnumeratorMoveNext(object c)
        {
            return ((IEnumerator)c).MoveNext();
        }

        /// <summary>
        /// An object that does not implement IDisposable throws InvalidCastException here instead
        /// of being skipped.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeObject(object c)
        {
            ((IDisposable)c).Dispose();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetStorageIsDefault(object c)
        {
            return ((Storage)c).IsDefault;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetNavigatorPages(object c)
        {
            return ((KryptonNavigator)c).Pages;
        }

        /// <summary>
        /// This casts to the generic base TypedCollection&lt;KryptonPage&gt;, whereas
        /// GetPageCollectionVisibleCount needs the derived KryptonPageCollection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetPageCollectionCount(object c)
        {
            return ((TypedCollection<KryptonPage>)c).Count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetPageCollectionVisibleCount(object c)
        {
            return ((KryptonPageCollection)c).VisibleCount;
        }

        /// <summary>
        /// List&lt;T&gt;.ToArray copies into a new array, so later RemovePageAt calls on the list
        /// leave the snapshot intact; the result is the exact KryptonPage[] type that AddPageRange
        /// casts to.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object PageListToArray(object c)
        {
            return ((List<KryptonPage>)c).ToArray();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetPageLastVisibleSet(object c)
        {
            return ((KryptonPage)c).LastVisibleSet;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCellWorkspaceParent(object c)
        {
            return ((KryptonWorkspaceCell)c).WorkspaceParent;
        }

        /// <summary>
        /// Casting null to string succeeds, so a null argument returns true here rather than
        /// throwing; a non-string argument still throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringIsNullOrEmpty(object c)
        {
            return string.IsNullOrEmpty((string)c);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetPageUniqueName(object c)
        {
            return ((KryptonPage)c).UniqueName;
        }

        /// <summary>
        /// Uses the string == operator, which is ordinal, case-sensitive and null-safe: two nulls
        /// compare equal, and null compared with any text gives false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringEquals(object c, object e)
        {
            return (string)c == (string)e;
        }

        /// <summary>
        /// Passes the CloseButtonAction returned by PerformCloseAction for that page straight back
        /// to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static CloseButtonAction CallPerformCloseAction(object c, object e)
        {
            return ((KryptonNavigator)c).PerformCloseAction((KryptonPage)e);
        }

        /// <summary>
        /// Returns true when the control or any of its descendants holds input focus;
        /// ControlHasFocus reads the same property.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetControlContainsFocus(object c)
        {
            return ((Control)c).ContainsFocus;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetNavigatorAllowTabSelect(object c)
        {
            return ((KryptonNavigator)c).AllowTabSelect;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetNavigatorSelectedPage(object c, object e)
        {
            ((KryptonNavigator)c).SelectedPage = (KryptonPage)e;
        }

        /// <summary>
        /// Control.Select moves focus only when the control can be selected, which requires it to
        /// be visible and enabled.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SelectControl(object c)
        {
            ((Control)c).Select();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSequenceChildren(object c)
        {
            return ((KryptonWorkspaceSequence)c).Children;
        }

        /// <summary>
        /// Reads WorkspaceStarSize through the IWorkspaceItem interface, so any type that
        /// implements it is accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetItemStarSize(object c)
        {
            return ((IWorkspaceItem)c).WorkspaceStarSize;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStarWidth(object c)
        {
            return ((StarSize)c).StarWidth;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetStarNumberUsingStar(object c)
        {
            return ((StarNumber)c).UsingStar;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStarNumberValue(object c)
        {
            return ((StarNumber)c).Value;
        }

        /// <summary>
        /// Unlike StringEquals, this calls the instance Equals, so a null first argument throws
        /// NullReferenceException, while a null second argument just gives false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringEqualsValue(object c, object e)
        {
            return ((string)c).Equals((string)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetStarNumberValue(object c, object e)
        {
            ((StarNumber)c).Value = (string)e;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStarHeight(object c)
        {
            return ((StarSize)c).StarHeight;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ControlHasFocus(object c)
        {
            return ((Control)c).ContainsFocus;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetPageListCount(object c)
        {
            return ((List<KryptonPage>)c).Count;
        }

        /// <summary>
        /// The cast requires a real KryptonPage[], so a List&lt;KryptonPage&gt; has to go through
        /// PageListToArray first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddPageRange(object c, object e)
        {
            ((TypedCollection<KryptonPage>)c).AddRange((KryptonPage[])e);
        }

        /// <summary>
        /// PerformLayout runs a layout pass at once, unless layout is suspended on the control, in
        /// which case the pass stays pending.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallPerformLayout(object c)
        {
            ((Control)c).PerformLayout();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetCellListCount(object c)
        {
            return ((List<KryptonWorkspaceCell>)c).Count;
        }

        /// <summary>
        /// Math.Sqrt of a negative number returns NaN rather than throwing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double MathSqrt(double c)
        {
            return Math.Sqrt(c);
        }

        /// <summary>
        /// Worked example: MathCeiling(MathSqrt(5)) is Ceiling(2.236...) = 3, while MathSqrt(9) is
        /// already exactly 3 and stays 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double MathCeiling(double c)
        {
            return Math.Ceiling(c);
        }

        /// <summary>
        /// Example: MathMax(-2, 1) gives 1, so passing a floor as one argument clamps the other to
        /// at least that value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int MathMax(int c, int e)
        {
            return Math.Max(c, e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSequenceOrientation(object c, Orientation value)
        {
            ((KryptonWorkspaceSequence)c).Orientation = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Orientation GetSequenceOrientation(object c)
        {
            return ((KryptonWorkspaceSequence)c).Orientation;
        }

        /// <summary>
        /// RemoveAt shifts every later item down one index and throws ArgumentOutOfRangeException
        /// for an index below 0 or at or beyond Count; after removing index 2 from five cells, the
        /// item that was at index 3 is now at index 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemoveCellAt(object c, int e)
        {
            ((List<KryptonWorkspaceCell>)c).RemoveAt(e);
        }

        /// <summary>
        /// The same shifting and range rules apply to page lists.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RemovePageAt(object c, int e)
        {
            ((List<KryptonPage>)c).RemoveAt(e);
        }

        /// <summary>
        /// Clears through the TypedCollection&lt;KryptonPage&gt; base, so any derived page
        /// collection is accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearPageCollection(object c)
        {
            ((TypedCollection<KryptonPage>)c).Clear();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetCellWorkspaceVisible(object c)
        {
            return ((KryptonWorkspaceCell)c).WorkspaceVisible;
        }

        /// <summary>
        /// DesignMode is protected on Component; it is true only while the component is sited in a
        /// designer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetComponentDesignMode(object c)
        {
            return ((KryptonWorkspace)c).DesignMode;
        }

        /// <summary>
        /// ClientRectangle is in the control's own coordinates, so its Location is always (0,0).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Rectangle GetControlClientRectangle(object c)
        {
            return ((Control)c).ClientRectangle;
        }

        /// <summary>
        /// Shifts by the screen position of the client origin and keeps the size: (0,0,200,100) on
        /// a control whose client origin is at screen point (50,40) becomes (50,40,200,100).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Rectangle ControlRectangleToScreen(object c, Rectangle e)
        {
            return ((Control)c).RectangleToScreen(e);
        }

        /// <summary>
        /// Encoding.Unicode is UTF-16 little-endian, so each character in the Basic Multilingual
        /// Plane takes two bytes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUnicodeEncoding()
        {
            return Encoding.Unicode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CloseStream(object c)
        {
            ((Stream)c).Close();
        }

        /// <summary>
        /// GetBuffer returns the stream's internal array without copying, including unused capacity
        /// past Length, so only the first Length bytes hold written data.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetMemoryStreamBuffer(object c)
        {
            return ((MemoryStream)c).GetBuffer();
        }

        /// <summary>
        /// Formatting.Indented makes XmlTextWriter indent child elements, and it affects only
        /// output written after it is set.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetXmlWriterFormatting(object c, System.Xml.Formatting e)
        {
            ((XmlTextWriter)c).Formatting = e;
        }

        /// <summary>
        /// WriteStartDocument writes the XML declaration and must come before the first element;
        /// calling it after content has been written throws InvalidOperationException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XmlWriteStartDocument(object c)
        {
            ((XmlWriter)c).WriteStartDocument();
        }

        /// <summary>
        /// WriteEndDocument closes any elements still open, so an unbalanced start element is still
        /// terminated here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XmlWriteEndDocument(object c)
        {
            ((XmlWriter)c).WriteEndDocument();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CloseXmlWriter(object c)
        {
            ((XmlWriter)c).Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCurrentThread()
        {
            return Thread.CurrentThread;
        }

        /// <summary>
        /// The culture read here governs StringToDouble, which parses with the current thread
        /// culture.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetThreadCulture(object c)
        {
            return ((Thread)c).CurrentCulture;
        }

        /// <summary>
        /// The element stays open until XmlWriteEndElement or XmlWriteEndDocument closes it, and
        /// attributes attach to the most recently opened element.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XmlWriteStartElement(object c, object e)
        {
            ((XmlWriter)c).WriteStartElement((string)e);
        }

        /// <summary>
        /// Writing an attribute is legal only directly after a start element, before any child
        /// element or text; otherwise the writer throws InvalidOperationException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XmlWriteAttributeString(object c, object e, object m)
        {
            ((XmlWriter)c).WriteAttributeString((string)e, (string)m);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallOnGlobalSaving(object c, object e)
        {
            ((KryptonWorkspace)c).OnGlobalSaving((XmlSavingEventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XmlWriteEndElement(object c)
        {
            ((XmlWriter)c).WriteEndElement();
        }

        /// <summary>
        /// The arguments go in the order sequence, workspace, writer; CallSequenceLoadFromXml
        /// follows the same order and adds a page lookup at the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallSequenceSaveToXml(object c, object e, object m)
        {
            ((KryptonWorkspaceSequence)c).SaveToXml((KryptonWorkspace)e, (XmlWriter)m);
        }

        /// <summary>
        /// Assigning CurrentCulture changes number parsing and formatting for every later call on
        /// that thread, StringToDouble included, until it is assigned again.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetThreadCulture(object c, object e)
        {
            ((Thread)c).CurrentCulture = (CultureInfo)e;
        }

        /// <summary>
        /// WhitespaceHandling.None drops whitespace-only nodes, so Read and MoveToContent land on
        /// elements and text instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetReaderWhitespaceHandling(object c, WhitespaceHandling e)
        {
            ((XmlTextReader)c).WhitespaceHandling = e;
        }

        /// <summary>
        /// MoveToContent skips declarations, comments, processing instructions and whitespace; it
        /// stays put if the reader is already on content, and returns XmlNodeType.None at end of
        /// input.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static XmlNodeType XmlMoveToContent(object c)
        {
            return ((XmlReader)c).MoveToContent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CloseXmlReader(object c)
        {
            ((XmlReader)c).Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetXmlReaderName(object c)
        {
            return ((XmlReader)c).Name;
        }

        /// <summary>
        /// The inverse of StringEquals, with the same null-safe ordinal rules.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringNotEquals(object c, object e)
        {
            return (string)c != (string)e;
        }

        /// <summary>
        /// GetAttribute returns null, rather than throwing, when the current element has no
        /// attribute with that name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object XmlGetAttribute(object c, object e)
        {
            return ((XmlReader)c).GetAttribute((string)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double StringToDouble(object c)
        {
            return Convert.ToDouble((string)c);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ObscurerCover(object c, object e)
        {
            ((ScreenObscurer)c).Cover((Control)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallBeginInit(object c)
        {
            ((VisualContainerControl)c).BeginInit();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearComponentCollection(object c)
        {
            ((TypedCollection<Component>)c).Clear();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool XmlRead(object c)
        {
            return ((XmlReader)c).Read();
        }

        /// <summary>
        /// An empty element such as &lt;Cell/&gt; produces no EndElement node, so a loop that reads
        /// children until EndElement must check this first or it will consume the parent's end tag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool XmlIsEmptyElement(object c)
        {
            return ((XmlReader)c).IsEmptyElement;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallOnGlobalLoading(object c, object e)
        {
            ((KryptonWorkspace)c).OnGlobalLoading((XmlLoadingEventArgs)e);
        }

        /// <summary>
        /// NodeType tells an EndElement apart from an Element while walking a node's children with
        /// XmlRead.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static XmlNodeType GetXmlNodeType(object c)
        {
            return ((XmlReader)c).NodeType;
        }

        /// <summary>
        /// The last argument has to be a UniqueNameToPage delegate; any other type throws
        /// InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallSequenceLoadFromXml(object c, object e, object m, object o)
        {
            ((KryptonWorkspaceSequence)c).LoadFromXml((KryptonWorkspace)e, (XmlReader)m, (UniqueNameToPage)o);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetPageDictionaryCount(object c)
        {
            return ((Dictionary<string, KryptonPage>)c).Count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallOnPagesUnmatched(object c, object e)
        {
            ((KryptonWorkspace)c).OnPagesUnmatched((PagesUnmatchedEventArgs)e);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CallEndInit(object c)
        {
            ((VisualContainerControl)c).EndInit();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ObscurerUncover(object c)
        {
            ((ScreenObscurer)c).Uncover();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeObscurer(object c)
        {
            ((ScreenObscurer)c).Dispose();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCellUniqueName(object c)
        {
            return ((KryptonWorkspaceCell)c).UniqueName;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCellStarSize(object c)
        {
            return ((KryptonWorkspaceCell)c).WorkspaceStarSize;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStarSizePersistString(object c)
        {
            return ((StarSize)c).PersistString;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static NavigatorMode GetNavigatorMode(object c)
        {
            return ((KryptonNavigator)c).NavigatorMode;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetNavigatorUseMnemonic(object c)
        {
            return ((KryptonNavigator)c).UseMnemonic;
        }

        /// <summary>
        /// Returns CommonHelper's text for the flag boxed as object, the same shape that the
        /// attribute-writing helpers take.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object BoolToString(bool c)
        {
            return CommonHelper.BoolToString(c);
        }

        /// <summary>
        /// Casts its four arguments to one XmlWriter and three strings; what the strings mean is
        /// set by CommonHelper.TextToXmlAttribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void WriteTextAttribute(object c, object e, object m, object o)
        {
            CommonHelper.TextToXmlAttribute((XmlWriter)c, (string)e, (string)m, (string)o);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetNavigatorAllowTabFocus(object c)
        {
            return ((KryptonNavigator)c).AllowTabFocus;
        }

        /// <summary>
        /// Reads AllowPageDrag the same way AllowTabFocus is read above; neither helper changes the
        /// navigator.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetNavigatorAllowPageDrag(object c)
        {
            return ((KryptonNavigator)c).AllowPageDrag;
        }
    }
}
