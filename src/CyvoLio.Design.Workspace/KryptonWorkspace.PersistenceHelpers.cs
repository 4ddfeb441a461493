/*
 * Lets loosely typed calls reach workspace cells, sequences, navigators, pages, controls, views
 * and menus. Each method takes its targets as object, casts them to the concrete type, and then
 * reads or writes one property, forwards to one CommonHelper conversion, or calls one workspace
 * event method. No method keeps state of its own; all of it lives in the objects passed in.
 * Getters come with text conversions and setters, so a value can be read, turned to text, and
 * later parsed and set back, as with SizeToText and TextToSize. A wrong runtime type throws
 * InvalidCastException at the cast.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Layout;
using System.Xml;
using CyvoLio.Design.Navigator;
using CyvoLio.Design.Toolkit;

namespace CyvoLio.Design.Workspace
{
    public partial class KryptonWorkspace
    {
        /// <summary>
        /// Uses a direct cast, so anything other than a KryptonWorkspaceCell throws
        /// InvalidCastException instead of giving false.
        /// </summary>
        internal static bool GetCellAllowResizing(object cell)
        {
            return ((KryptonWorkspaceCell)cell).AllowResizing;
        }

        /// <summary>
        /// Control.Enabled also reports false when a parent control is disabled, so this can differ
        /// from what SetControlEnabled last assigned.
        /// </summary>
        internal static bool GetControlEnabled(object control)
        {
            return ((Control)control).Enabled;
        }

        /// <summary>
        /// Reads the cell's LastVisibleSet flag as it stands; this class has no setter for it.
        /// </summary>
        internal static bool GetCellLastVisibleSet(object cell)
        {
            return ((KryptonWorkspaceCell)cell).LastVisibleSet;
        }

        internal static bool GetCellDisposeOnRemove(object cell)
        {
            return ((KryptonWorkspaceCell)cell).DisposeOnRemove;
        }

        internal static Size GetControlMinimumSize(object control)
        {
            return ((Control)control).MinimumSize;
        }

        /// <summary>
        /// Hands back CommonHelper's text as object; TextToSize is the way back to a Size.
        /// </summary>
        internal static object SizeToText(Size size)
        {
            return CommonHelper.SizeToString(size);
        }

        internal static Size GetControlMaximumSize(object control)
        {
            return ((Control)control).MaximumSize;
        }

        internal static object GetNavigatorSelectedPage(object navigator)
        {
            return ((KryptonNavigator)navigator).SelectedPage;
        }

        /// <summary>
        /// A null name casts to null without throwing; any other non-string object throws at the
        /// cast.
        /// </summary>
        internal static void SetCellUniqueName(object cell, object name)
        {
            ((KryptonWorkspaceCell)cell).UniqueName = (string)name;
        }

        /// <summary>
        /// Assigning PersistString changes the StarSize object passed in, for example the one that
        /// GetSequenceStarSize returns for a sequence.
        /// </summary>
        internal static void SetStarSizePersistString(object starSize, object text)
        {
            ((StarSize)starSize).PersistString = (string)text;
        }

        /// <summary>
        /// Type.GetTypeFromHandle gives null for a default, empty handle, so callers get null
        /// rather than an exception in that case.
        /// </summary>
        internal static Type TypeFromHandle(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        /// <summary>
        /// This Enum.Parse overload is case sensitive. It accepts a comma list of names for flag
        /// enums and also a numeric string, so "1" yields the value 1 even if no member has that
        /// value. An unknown name throws ArgumentException, and null text throws
        /// ArgumentNullException.
        /// </summary>
        internal static object ParseEnum(Type enumType, object text)
        {
            return Enum.Parse(enumType, (string)text);
        }

        /// <summary>
        /// Takes the mode already typed, so text must first be turned into a NavigatorMode, for
        /// example through ParseEnum and a cast.
        /// </summary>
        internal static void SetNavigatorMode(object navigator, NavigatorMode mode)
        {
            ((KryptonNavigator)navigator).NavigatorMode = mode;
        }

        /// <summary>
        /// Passes defaultText to CommonHelper along with the attribute name; the two-argument
        /// overload further down passes no default.
        /// </summary>
        internal static object ReadXmlAttribute(object reader, object name, object defaultText)
        {
            return CommonHelper.XmlAttributeToText((XmlReader)reader, (string)name, (string)defaultText);
        }

        /// <summary>
        /// The string-to-bool rule belongs entirely to CommonHelper; a non-string object throws at
        /// the cast before any parsing happens.
        /// </summary>
        internal static bool TextToBool(object text)
        {
            return CommonHelper.StringToBool((string)text);
        }

        internal static void SetNavigatorUseMnemonic(object navigator, bool value)
        {
            ((KryptonNavigator)navigator).UseMnemonic = value;
        }

        internal static void SetNavigatorAllowTabFocus(object navigator, bool value)
        {
            ((KryptonNavigator)navigator).AllowTabFocus = value;
        }

        internal static void SetNavigatorAllowPageDrag(object navigator, bool value)
        {
            ((KryptonNavigator)navigator).AllowPageDrag = value;
        }

        internal static void SetCellAllowResizing(object cell, bool value)
        {
            ((KryptonWorkspaceCell)cell).AllowResizing = value;
        }

        /// <summary>
        /// Turning Enabled off in WinForms also makes child controls report Enabled as false,
        /// though their own settings are kept.
        /// </summary>
        internal static void SetControlEnabled(object control, bool value)
        {
            ((Control)control).Enabled = value;
        }

        /// <summary>
        /// A control assigned Visible true still shows only if its parent chain is visible.
        /// </summary>
        internal static void SetControlVisible(object control, bool value)
        {
            ((Control)control).Visible = value;
        }

        internal static void SetCellDisposeOnRemove(object cell, bool value)
        {
            ((KryptonWorkspaceCell)cell).DisposeOnRemove = value;
        }

        /// <summary>
        /// Reverse of SizeToText: text goes through CommonHelper.StringToSize.
        /// </summary>
        internal static Size TextToSize(object text)
        {
            return CommonHelper.StringToSize((string)text);
        }

        internal static void SetControlMinimumSize(object control, Size size)
        {
            ((Control)control).MinimumSize = size;
        }

        internal static void SetControlMaximumSize(object control, Size size)
        {
            ((Control)control).MaximumSize = size;
        }

        internal static object GetSequenceUniqueName(object sequence)
        {
            return ((KryptonWorkspaceSequence)sequence).UniqueName;
        }

        /// <summary>
        /// Returned as object so that SetStarSizePersistString can be applied to the same instance.
        /// </summary>
        internal static object GetSequenceStarSize(object sequence)
        {
            return ((KryptonWorkspaceSequence)sequence).WorkspaceStarSize;
        }

        internal static void SetSequenceUniqueName(object sequence, object name)
        {
            ((KryptonWorkspaceSequence)sequence).UniqueName = (string)name;
        }

        internal static object GetControlText(object control)
        {
            return ((Control)control).Text;
        }

        internal static void WriteXmlAttribute(object writer, object name, object text)
        {
            CommonHelper.TextToXmlAttribute((XmlWriter)writer, (string)name, (string)text);
        }

        internal static object GetPageTextTitle(object page)
        {
            return ((KryptonPage)page).TextTitle;
        }

        internal static object GetPageTextDescription(object page)
        {
            return ((KryptonPage)page).TextDescription;
        }

        internal static object GetPageToolTipBody(object page)
        {
            return ((KryptonPage)page).ToolTipBody;
        }

        /// <summary>
        /// Color has no text form here; ColorToText converts it for writing, and TextToColor
        /// converts it back.
        /// </summary>
        internal static Color GetPageToolTipImageTransparentColor(object page)
        {
            return ((KryptonPage)page).ToolTipImageTransparentColor;
        }

        internal static object ColorToText(Color color)
        {
            return CommonHelper.ColorToString(color);
        }

        /// <summary>
        /// Returned typed as LabelStyle; its text form can go back through ParseEnum with the
        /// LabelStyle type.
        /// </summary>
        internal static LabelStyle GetPageToolTipStyle(object page)
        {
            return ((KryptonPage)page).ToolTipStyle;
        }

        internal static object GetPageToolTipTitle(object page)
        {
            return ((KryptonPage)page).ToolTipTitle;
        }

        internal static Size GetPageAutoHiddenSlideSize(object page)
        {
            return ((KryptonPage)page).AutoHiddenSlideSize;
        }

        /// <summary>
        /// Flags is a plain int; ParseInt is the matching way back from text.
        /// </summary>
        internal static int GetPageFlags(object page)
        {
            return ((KryptonPage)page).Flags;
        }

        internal static object GetPageImageSmall(object page)
        {
            return ((KryptonPage)page).ImageSmall;
        }

        /// <summary>
        /// Image, name and writer are all cast before CommonHelper is called; a null image object
        /// casts to null without throwing.
        /// </summary>
        internal static void WriteImageCData(object writer, object name, object image)
        {
            CommonHelper.ImageToXmlCData((XmlWriter)writer, (string)name, (Image)image);
        }

        internal static object GetPageImageMedium(object page)
        {
            return ((KryptonPage)page).ImageMedium;
        }

        internal static object GetPageImageLarge(object page)
        {
            return ((KryptonPage)page).ImageLarge;
        }

        internal static object GetPageToolTipImage(object page)
        {
            return ((KryptonPage)page).ToolTipImage;
        }

        /// <summary>
        /// Calls OnRecreateLoadingPage with the args object. Whatever that call leaves in the args
        /// can then be read through GetCancel and GetRecreatePage on the same object.
        /// </summary>
        internal static void RaiseRecreateLoadingPage(object workspace, object e)
        {
            ((KryptonWorkspace)workspace).OnRecreateLoadingPage((RecreateLoadingPageEventArgs)e);
        }

        /// <summary>
        /// Accepts any CancelEventArgs, not only the recreate-page args.
        /// </summary>
        internal static bool GetCancel(object e)
        {
            return ((CancelEventArgs)e).Cancel;
        }

        internal static object GetRecreatePage(object e)
        {
            return ((RecreateLoadingPageEventArgs)e).Page;
        }

        /// <summary>
        /// Same read as the overload above, but without default text.
        /// </summary>
        internal static object ReadXmlAttribute(object reader, object name)
        {
            return CommonHelper.XmlAttributeToText((XmlReader)reader, (string)name);
        }

        internal static void SetControlText(object control, object text)
        {
            ((Control)control).Text = (string)text;
        }

        internal static void SetPageTextTitle(object page, object text)
        {
            ((KryptonPage)page).TextTitle = (string)text;
        }

        internal static void SetPageTextDescription(object page, object text)
        {
            ((KryptonPage)page).TextDescription = (string)text;
        }

        internal static void SetPageToolTipBody(object page, object text)
        {
            ((KryptonPage)page).ToolTipBody = (string)text;
        }

        internal static Color TextToColor(object text)
        {
            return CommonHelper.StringToColor((string)text);
        }

        internal static void SetPageToolTipImageTransparentColor(object page, Color color)
        {
            ((KryptonPage)page).ToolTipImageTransparentColor = color;
        }

        internal static void SetPageToolTipStyle(object page, LabelStyle style)
        {
            ((KryptonPage)page).ToolTipStyle = style;
        }

        internal static void SetPageToolTipTitle(object page, object text)
        {
            ((KryptonPage)page).ToolTipTitle = (string)text;
        }

        internal static void SetPageUniqueName(object page, object name)
        {
            ((KryptonPage)page).UniqueName = (string)name;
        }

        internal static void SetPageAutoHiddenSlideSize(object page, Size size)
        {
            ((KryptonPage)page).AutoHiddenSlideSize = size;
        }

        /// <summary>
        /// int.Parse uses the current culture. It throws FormatException for non-numeric text,
        /// OverflowException outside the Int32 range (for example "2147483648"), and
        /// ArgumentNullException for null.
        /// </summary>
        internal static int ParseInt(object text)
        {
            return int.Parse((string)text);
        }

        internal static void SetPageFlags(object page, int flags)
        {
            ((KryptonPage)page).Flags = flags;
        }

        /// <summary>
        /// A null image casts to null, and the page receives null.
        /// </summary>
        internal static void SetPageImageSmall(object page, object image)
        {
            ((KryptonPage)page).ImageSmall = (Image)image;
        }

        internal static void SetPageImageMedium(object page, object image)
        {
            ((KryptonPage)page).ImageMedium = (Image)image;
        }

        internal static void SetPageImageLarge(object page, object image)
        {
            ((KryptonPage)page).ImageLarge = (Image)image;
        }

        internal static void SetPageToolTipImage(object page, object image)
        {
            ((KryptonPage)page).ToolTipImage = (Image)image;
        }

        internal static void SequenceDebugOutput(object sequence, int indent)
        {
            ((KryptonWorkspaceSequence)sequence).DebugOutput(indent);
        }

        /// <summary>
        /// Reads the same Control.Enabled property as GetControlEnabled, with the same
        /// parent-dependent result.
        /// </summary>
        internal static bool IsControlEnabled(object control)
        {
            return ((Control)control).Enabled;
        }

        /// <summary>
        /// A Keys value can combine a key with modifiers, such as Keys.Control | Keys.W, in one
        /// value.
        /// </summary>
        internal static Keys GetShortcutClose(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutClose;
        }

        internal static Keys GetShortcutCloseAllButThis(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutCloseAllButThis;
        }

        internal static Keys GetShortcutMoveNext(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutMoveNext;
        }

        internal static Keys GetShortcutMovePrevious(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutMovePrevious;
        }

        internal static Keys GetShortcutSplitVertical(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutSplitVertical;
        }

        internal static Keys GetShortcutSplitHorizontal(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutSplitHorizontal;
        }

        internal static Keys GetShortcutRebalance(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutRebalance;
        }

        internal static Keys GetShortcutMaximizeRestore(object menus)
        {
            return ((WorkspaceMenus)menus).ShortcutMaximizeRestore;
        }

        /// <summary>
        /// The palette object must implement IPaletteBack, or the cast throws before SetPalettes is
        /// reached.
        /// </summary>
        internal static void SetPanelPalettes(object panel, object palette)
        {
            ((ViewDrawPanel)panel).SetPalettes((IPaletteBack)palette);
        }

        internal static void SetViewEnabled(object view, bool value)
        {
            ((ViewBase)view).Enabled = value;
        }

        /// <summary>
        /// Passes the CompactFlags straight through to the sequence's Compact method.
        /// </summary>
        internal static void CompactSequence(object sequence, CompactFlags flags)
        {
            ((KryptonWorkspaceSequence)sequence).Compact(flags);
        }

        internal static object GetRenderer(object control)
        {
            return ((VisualContainerControlBase)control).Renderer;
        }

        internal static int GetViewCount(object view)
        {
            return ((ViewBase)view).Count;
        }

        /// <summary>
        /// Combine with GetViewCount to walk children by index from 0 up to the count minus one.
        /// </summary>
        internal static object GetViewChild(object view, int index)
        {
            return ((ViewBase)view)[index];
        }

        /// <summary>
        /// Returns the bool from ViewBase.Remove unchanged, so the caller decides what a false
        /// result means.
        /// </summary>
        internal static bool RemoveViewChild(object view, object child)
        {
            return ((ViewBase)view).Remove((ViewBase)child);
        }

        internal static object GetSeparatorWorkspaceItem(object separator)
        {
            return ((ViewDrawWorkspaceSeparator)separator).WorkspaceItem;
        }

        /// <summary>
        /// ArrangedElementCollection is the base class of Control.ControlCollection, so a control
        /// collection can be counted here and then indexed with GetControlAt.
        /// </summary>
        internal static int GetElementCount(object collection)
        {
            return ((ArrangedElementCollection)collection).Count;
        }

        /// <summary>
        /// The ControlCollection indexer throws ArgumentOutOfRangeException for an index outside 0
        /// to Count minus one.
        /// </summary>
        internal static object GetControlAt(object collection, int index)
        {
            return ((Control.ControlCollection)collection)[index];
        }

        /// <summary>
        /// Needs a KryptonControlCollection specifically; a plain ControlCollection throws at the
        /// cast.
        /// </summary>
        internal static void RemoveControlInternal(object collection, object control)
        {
            ((KryptonControlCollection)collection).RemoveInternal((Control)control);
        }

        /// <summary>
        /// Works on any object that implements IWorkspaceItem, read through that interface.
        /// </summary>
        internal static bool GetItemDisposeOnRemove(object item)
        {
            return ((IWorkspaceItem)item).DisposeOnRemove;
        }

        internal static void RaiseWorkspaceCellRemoved(object workspace, object e)
        {
            ((KryptonWorkspace)workspace).OnWorkspaceCellRemoved((WorkspaceCellEventArgs)e);
        }

        /// <summary>
        /// A null notify object casts to null, and the navigator receives null.
        /// </summary>
        internal static void SetNavigatorDragPageNotify(object navigator, object notify)
        {
            ((KryptonNavigator)navigator).DragPageNotify = (IDragPageNotify)notify;
        }

        internal static void SetCellTabIndex(object cell, int value)
        {
            ((KryptonWorkspaceCell)cell).TabIndex = value;
        }

        /// <summary>
        /// ControlCollection.Contains checks only the owner's direct children, not controls nested
        /// deeper.
        /// </summary>
        internal static bool ContainsControl(object collection, object control)
        {
            return ((Control.ControlCollection)collection).Contains((Control)control);
        }

        /// <summary>
        /// Passes the args on as plain EventArgs, so any EventArgs instance is accepted.
        /// </summary>
        internal static void RaiseCellCountChanged(object workspace, object e)
        {
            ((KryptonWorkspace)workspace).OnCellCountChanged((EventArgs)e);
        }

        internal static void RaiseCellVisibleCountChanged(object workspace, object e)
        {
            ((KryptonWorkspace)workspace).OnCellVisibleCountChanged((EventArgs)e);
        }

        /// <summary>
        /// Lets callers test for disposal before using the control with the setters above.
        /// </summary>
        internal static bool IsControlDisposed(object control)
        {
            return ((Control)control).IsDisposed;
        }
    }
}
