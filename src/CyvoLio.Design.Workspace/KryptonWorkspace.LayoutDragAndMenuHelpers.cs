/*
 * Static adapters let code that holds its objects only as plain object references reach workspace,
 * navigator, view, drag, menu and WinForms members. Each one casts its arguments to a fixed
 * concrete type and then reads one property, sets one, adds or removes one handler, or makes one
 * call. None of them keeps state, so their effects belong to the objects passed in. A wrong
 * runtime type throws InvalidCastException. A null receiver gets through the cast and then throws
 * NullReferenceException on the member access. Some of these methods reach non-public members of
 * KryptonWorkspace, such as the On... raisers and the cell hooks, for static callers.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Collections.Generic;
using CyvoLio.Design.Toolkit;
using CyvoLio.Design.Navigator;

namespace CyvoLio.Design.Workspace
{
    #region KryptonWorkspace
    public partial class KryptonWorkspace : VisualContainerControl, IDragTargetProvider
    {
        /// <summary>
        /// Works only with a plain EventHandler delegate: a delegate of another type, even one with
        /// a matching signature, fails the cast. A null args casts to a null EventArgs and is
        /// passed through to the handler.
        /// </summary>
        internal static void InvokeEventHandler(object handler, object sender, object args)
        {
            ((EventHandler)handler).Invoke(sender, (EventArgs)args);
        }

        internal static object GetCellFromArgs(object args)
        {
            return ((WorkspaceCellEventArgs)args).Cell;
        }

        /// <summary>
        /// Runs the workspace's own set-up for a cell that has just arrived. CallExistingCellDetach
        /// below is its counterpart for a cell that is leaving.
        /// </summary>
        internal static void CallNewCellInitialize(object workspace, object cell)
        {
            ((KryptonWorkspace)workspace).NewCellInitialize((KryptonWorkspaceCell)cell);
        }

        internal static void CallExistingCellDetach(object workspace, object cell)
        {
            ((KryptonWorkspace)workspace).ExistingCellDetach((KryptonWorkspaceCell)cell);
        }

        /// <summary>
        /// Each call adds one more subscription. Adding the same delegate twice makes it run twice
        /// per Enter, so every add needs one matching RemoveEnterHandler.
        /// </summary>
        internal static void AddEnterHandler(object control, object handler)
        {
            ((Control)control).Enter += (EventHandler)handler;
        }

        internal static void AddSelectedPageChangedHandler(object navigator, object handler)
        {
            ((KryptonNavigator)navigator).SelectedPageChanged += (EventHandler)handler;
        }

        /// <summary>
        /// Delegate removal matches by equality. The caller must pass the same delegate, or an
        /// equal one, that was added. Removing a delegate that was never added does nothing and
        /// throws nothing.
        /// </summary>
        internal static void RemoveSelectedPageChangedHandler(object navigator, object handler)
        {
            ((KryptonNavigator)navigator).SelectedPageChanged -= (EventHandler)handler;
        }

        internal static void RemoveEnterHandler(object control, object handler)
        {
            ((Control)control).Enter -= (EventHandler)handler;
        }

        internal static bool GetItemAllowResizing(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceAllowResizing;
        }

        internal static Orientation GetSeparatorOrientation(object separator)
        {
            return ((ViewDrawSeparator)separator).Orientation;
        }

        internal static Point GetViewClientLocation(object view)
        {
            return ((ViewBase)view).ClientLocation;
        }

        internal static int GetViewClientWidth(object view)
        {
            return ((ViewBase)view).ClientWidth;
        }

        internal static int GetViewClientHeight(object view)
        {
            return ((ViewBase)view).ClientHeight;
        }

        internal static object GetItemParent(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceParent;
        }

        internal static Size GetItemActualSize(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceActualSize;
        }

        /// <summary>
        /// string.Concat treats a null part as empty, so ConcatStrings(null, "x") returns "x". Any
        /// non-string, non-null argument fails the cast.
        /// </summary>
        internal static object ConcatStrings(object first, object second)
        {
            return string.Concat((string)first, (string)second);
        }

        /// <summary>
        /// The cast needs exactly TypedCollection&lt;Component&gt;. Generic classes are invariant,
        /// so a TypedCollection of a derived element type, such as Control, throws
        /// InvalidCastException even though its items are Components.
        /// </summary>
        internal static int GetComponentCount(object collection)
        {
            return ((TypedCollection<Component>)collection).Count;
        }

        /// <summary>
        /// Setting Cancel to true only records the request in the args. Whatever raised the event
        /// must read it back afterward to stop the operation.
        /// </summary>
        internal static void SetCancelEventCancel(object args, bool cancel)
        {
            ((CancelEventArgs)args).Cancel = cancel;
        }

        /// <summary>
        /// Raises the workspace's before-drag notification. Handlers may cancel through the args,
        /// which can then be checked with GetPageCancel-style reads or SetCancelEventCancel, since
        /// PageDragCancelEventArgs is cast as a cancelable args type.
        /// </summary>
        internal static void CallOnBeforePageDrag(object workspace, object args)
        {
            ((KryptonWorkspace)workspace).OnBeforePageDrag((PageDragCancelEventArgs)args);
        }

        internal static object GetDragPages(object args)
        {
            return ((PageDragCancelEventArgs)args).Pages;
        }

        /// <summary>
        /// This and the Move, End and Quit helpers below each forward one drag stage to an
        /// IDragPageNotify. The matching DragManager helpers forward the same stage to a
        /// DragManager, so either kind of drag handler can be driven through object references.
        /// </summary>
        internal static void NotifyPageDragStart(object notify, object sender, object navigator, object args)
        {
            ((IDragPageNotify)notify).PageDragStart(sender, (KryptonNavigator)navigator, (PageDragCancelEventArgs)args);
        }

        internal static object GetDragTargetProviders(object manager)
        {
            return ((DragManager)manager).DragTargetProviders;
        }

        internal static Point GetDragScreenPoint(object args)
        {
            return ((PageDragCancelEventArgs)args).ScreenPoint;
        }

        /// <summary>
        /// The return value is DragManager.DragStart's own result, passed back unchanged. The
        /// screen point usually comes from GetDragScreenPoint on the same args.
        /// </summary>
        internal static bool DragManagerStart(object manager, Point screenPoint, object data)
        {
            return ((DragManager)manager).DragStart(screenPoint, (PageDragEndData)data);
        }

        internal static void NotifyPageDragMove(object notify, object sender, object args)
        {
            ((IDragPageNotify)notify).PageDragMove(sender, (PointEventArgs)args);
        }

        internal static Point GetPointFromArgs(object args)
        {
            return ((PointEventArgs)args).Point;
        }

        internal static void DragManagerMove(object manager, Point screenPoint)
        {
            ((DragManager)manager).DragMove(screenPoint);
        }

        /// <summary>
        /// Returns whatever the notify target reports for the end of the drag. The point travels
        /// inside the PointEventArgs, and GetPointFromArgs can pull it out for the DragManager
        /// variant.
        /// </summary>
        internal static bool NotifyPageDragEnd(object notify, object sender, object args)
        {
            return ((IDragPageNotify)notify).PageDragEnd(sender, (PointEventArgs)args);
        }

        internal static bool DragManagerEnd(object manager, Point screenPoint)
        {
            return ((DragManager)manager).DragEnd(screenPoint);
        }

        internal static void CallOnAfterPageDrag(object workspace, object args)
        {
            ((KryptonWorkspace)workspace).OnAfterPageDrag((PageDragEndEventArgs)args);
        }

        internal static void NotifyPageDragQuit(object notify, object sender)
        {
            ((IDragPageNotify)notify).PageDragQuit(sender);
        }

        internal static void DragManagerQuit(object manager)
        {
            ((DragManager)manager).DragQuit();
        }

        /// <summary>
        /// Writes the sequence's actual size directly. Only KryptonWorkspaceSequence is accepted,
        /// while reads through GetItemActualSize accept any IWorkspaceItem.
        /// </summary>
        internal static void SetSequenceActualSize(object sequence, Size value)
        {
            ((KryptonWorkspaceSequence)sequence).WorkspaceActualSize = value;
        }

        internal static object GetMaximizeRestoreButton(object cell)
        {
            return ((KryptonWorkspaceCell)cell).MaximizeRestoreButton;
        }

        /// <summary>
        /// The button is cast to ButtonSpecAny here but to ButtonSpecNavigator in
        /// SetButtonSpecType. An object passed to both must be compatible with both casts.
        /// </summary>
        internal static void SetButtonSpecVisible(object buttonSpec, bool visible)
        {
            ((ButtonSpecAny)buttonSpec).Visible = visible;
        }

        internal static void SetButtonSpecType(object buttonSpec, PaletteButtonSpecStyle style)
        {
            ((ButtonSpecNavigator)buttonSpec).Type = style;
        }

        /// <summary>
        /// Sets location and size in one call. WinForms may still clamp width and height to the
        /// control's MinimumSize and MaximumSize.
        /// </summary>
        internal static void SetControlBounds(object control, int x, int y, int width, int height)
        {
            ((Control)control).SetBounds(x, y, width, height);
        }

        internal static void CallOnWorkspaceCellAdding(object workspace, object args)
        {
            ((KryptonWorkspace)workspace).OnWorkspaceCellAdding((WorkspaceCellEventArgs)args);
        }

        /// <summary>
        /// Adds through the collection's AddInternal path rather than the public Add.
        /// </summary>
        internal static void AddControlInternal(object collection, object control)
        {
            ((KryptonControlCollection)collection).AddInternal((Control)control);
        }

        internal static bool GetItemVisible(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceVisible;
        }

        internal static Size GetItemMinSize(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceMinSize;
        }

        internal static Size GetItemMaxSize(object item)
        {
            return ((IWorkspaceItem)item).WorkspaceMaxSize;
        }

        internal static double GetStarNumberStarSize(object number)
        {
            return ((StarNumber)number).StarSize;
        }

        internal static int GetStarNumberFixedSize(object number)
        {
            return ((StarNumber)number).FixedSize;
        }

        internal static Size GetItemPreferredSize(object item)
        {
            return ((IWorkspaceItem)item).WorkspacePreferredSize;
        }

        internal static void SetSeparatorSource(object separator, object source)
        {
            ((ViewDrawSeparator)separator).Source = (ISeparatorSource)source;
        }

        /// <summary>
        /// This setter and the two below attach controllers to a view for mouse, keyboard and
        /// source input. Passing null casts fine and stores null.
        /// </summary>
        internal static void SetViewMouseController(object view, object controller)
        {
            ((ViewBase)view).MouseController = (IMouseController)controller;
        }

        internal static void SetViewKeyController(object view, object controller)
        {
            ((ViewBase)view).KeyController = (IKeyController)controller;
        }

        internal static void SetViewSourceController(object view, object controller)
        {
            ((ViewBase)view).SourceController = (ISourceController)controller;
        }

        internal static void AddChildView(object view, object child)
        {
            ((ViewBase)view).Add((ViewBase)child);
        }

        internal static void SetSeparatorOrientation(object separator, Orientation orientation)
        {
            ((ViewDrawSeparator)separator).Orientation = orientation;
        }

        /// <summary>
        /// Sets the rectangle the context hands to layout. Set it before calling LayoutView with
        /// the same context so the view is laid out within that area.
        /// </summary>
        internal static void SetContextDisplayRectangle(object context, Rectangle rect)
        {
            ((ViewLayoutContext)context).DisplayRectangle = rect;
        }

        internal static void LayoutView(object view, object context)
        {
            ((ViewBase)view).Layout((ViewLayoutContext)context);
        }

        internal static void SetViewVisible(object view, bool visible)
        {
            ((ViewBase)view).Visible = visible;
        }

        internal static object GetSequenceParent(object sequence)
        {
            return ((KryptonWorkspaceSequence)sequence).WorkspaceParent;
        }

        internal static int IndexOfComponent(object collection, object component)
        {
            return ((TypedCollection<Component>)collection).IndexOf(component);
        }

        /// <summary>
        /// Returns the smaller value, so MinValue(120, 80) gives 80. Equal inputs return that
        /// value.
        /// </summary>
        internal static int MinValue(int first, int second)
        {
            return Math.Min(first, second);
        }

        /// <summary>
        /// Shows or hides every page in the navigator. Passing a Type makes the navigator's own
        /// filtering apply, so pages of that type can be left alone.
        /// </summary>
        internal static void ShowAllNavigatorPages(object navigator, Type excludeType)
        {
            ((KryptonNavigator)navigator).ShowAllPages(excludeType);
        }

        internal static void HideAllNavigatorPages(object navigator, Type excludeType)
        {
            ((KryptonNavigator)navigator).HideAllPages(excludeType);
        }

        internal static Rectangle GetControlClientRectangle(object control)
        {
            return ((Control)control).ClientRectangle;
        }

        /// <summary>
        /// Converts client coordinates to screen coordinates. If the client origin is at screen
        /// (100, 50), rectangle (10, 10, 20, 20) becomes (110, 60, 20, 20). Used with
        /// GetControlClientRectangle, it gives the control's client area on screen.
        /// </summary>
        internal static Rectangle ControlRectangleToScreen(object control, Rectangle rect)
        {
            return ((Control)control).RectangleToScreen(rect);
        }

        internal static bool GetContainsVisibleCell(object collection)
        {
            return ((KryptonWorkspaceCollection)collection).ContainsVisibleCell;
        }

        internal static void CallOnActiveCellChanged(object workspace, object args)
        {
            ((KryptonWorkspace)workspace).OnActiveCellChanged((ActiveCellChangedEventArgs)args);
        }

        internal static void CallOnActivePageChanged(object workspace, object args)
        {
            ((KryptonWorkspace)workspace).OnActivePageChanged((ActivePageChangedEventArgs)args);
        }

        /// <summary>
        /// This and the Text... getters below read the workspace menu settings. The texts come back
        /// as object, ready to pass to SetMenuItemText, which casts them back to string.
        /// </summary>
        internal static bool GetShowContextMenu(object menus)
        {
            return ((WorkspaceMenus)menus).ShowContextMenu;
        }

        internal static bool GetPageCancel(object args)
        {
            return ((KryptonPageCancelEventArgs)args).Cancel;
        }

        internal static object GetTextClose(object menus)
        {
            return ((WorkspaceMenus)menus).TextClose;
        }

        internal static object GetTextCloseAllButThis(object menus)
        {
            return ((WorkspaceMenus)menus).TextCloseAllButThis;
        }

        internal static object GetTextMoveNext(object menus)
        {
            return ((WorkspaceMenus)menus).TextMoveNext;
        }

        internal static object GetTextMovePrevious(object menus)
        {
            return ((WorkspaceMenus)menus).TextMovePrevious;
        }

        internal static object GetTextSplitVertical(object menus)
        {
            return ((WorkspaceMenus)menus).TextSplitVertical;
        }

        internal static object GetTextSplitHorizontal(object menus)
        {
            return ((WorkspaceMenus)menus).TextSplitHorizontal;
        }

        internal static object GetTextMaximize(object menus)
        {
            return ((WorkspaceMenus)menus).TextMaximize;
        }

        internal static object GetTextRebalance(object menus)
        {
            return ((WorkspaceMenus)menus).TextRebalance;
        }

        internal static object GetArgsContextMenu(object args)
        {
            return ((ShowContextMenuArgs)args).KryptonContextMenu;
        }

        /// <summary>
        /// Swaps the context menu carried by the args. A null menu is accepted and stored as null.
        /// </summary>
        internal static void SetArgsContextMenu(object args, object menu)
        {
            ((ShowContextMenuArgs)args).KryptonContextMenu = (KryptonContextMenu)menu;
        }

        /// <summary>
        /// Visibility is set on KryptonContextMenuItemBase, but SetMenuItemText needs the narrower
        /// KryptonContextMenuItem. Passing an item of any other base-derived type to
        /// SetMenuItemText throws.
        /// </summary>
        internal static void SetMenuItemVisible(object item, bool visible)
        {
            ((KryptonContextMenuItemBase)item).Visible = visible;
        }

        internal static bool GetMenuItemVisible(object item)
        {
            return ((KryptonContextMenuItemBase)item).Visible;
        }

        internal static object GetTextRestore(object menus)
        {
            return ((WorkspaceMenus)menus).TextRestore;
        }

        internal static void SetMenuItemText(object item, object text)
        {
            ((KryptonContextMenuItem)item).Text = (string)text;
        }

        internal static object GetContextMenuItems(object menu)
        {
            return ((KryptonContextMenu)menu).Items;
        }

        internal static int GetMenuItemCount(object collection)
        {
            return ((TypedCollection<KryptonContextMenuItemBase>)collection).Count;
        }

        /// <summary>
        /// Array covariance lets an array whose element type derives from
        /// KryptonContextMenuItemBase pass this cast. A List or other non-array sequence fails the
        /// cast.
        /// </summary>
        internal static void AddMenuItemRange(object collection, object items)
        {
            ((TypedCollection<KryptonContextMenuItemBase>)collection).AddRange((KryptonContextMenuItemBase[])items);
        }

        /// <summary>
        /// Subscribes to the menu's Closed event. It must be paired with RemoveMenuClosedHandler
        /// using the same delegate, or the menu keeps holding a reference to the handler after it
        /// closes.
        /// </summary>
        internal static void AddMenuClosedHandler(object menu, object handler)
        {
            ((KryptonContextMenu)menu).Closed += (ToolStripDropDownClosedEventHandler)handler;
        }

        internal static void SetPageCancel(object args, bool cancel)
        {
            ((KryptonPageCancelEventArgs)args).Cancel = cancel;
        }

        internal static void RemoveMenuClosedHandler(object menu, object handler)
        {
            ((KryptonContextMenu)menu).Closed -= (ToolStripDropDownClosedEventHandler)handler;
        }

        /// <summary>
        /// The close reason lets a Closed handler tell apart why the drop-down closed, for example
        /// a selected item versus focus leaving the menu.
        /// </summary>
        internal static ToolStripDropDownCloseReason GetCloseReason(object args)
        {
            return ((ToolStripDropDownClosedEventArgs)args).CloseReason;
        }

        internal static bool GetCtrlTabForward(object args)
        {
            return ((CtrlTabCancelEventArgs)args).Forward;
        }

        /// <summary>
        /// The result is whatever SelectNextPage or SelectPreviousPage reports for the given start
        /// page and wrap flag. It is passed back unchanged.
        /// </summary>
        internal static bool NavigatorSelectNextPage(object navigator, object page, bool wrap)
        {
            return ((KryptonNavigator)navigator).SelectNextPage((KryptonPage)page, wrap);
        }

        internal static bool NavigatorSelectPreviousPage(object navigator, object page, bool wrap)
        {
            return ((KryptonNavigator)navigator).SelectPreviousPage((KryptonPage)page, wrap);
        }

        internal static Rectangle GetInvalidRect(object args)
        {
            return ((NeedLayoutEventArgs)args).InvalidRect;
        }

        /// <summary>
        /// Invalidates only the given rectangle. When invalidateChildren is true, child controls
        /// overlapping the rectangle are repainted as well. The rectangle usually comes from
        /// GetInvalidRect.
        /// </summary>
        internal static void InvalidateControl(object control, Rectangle rect, bool invalidateChildren)
        {
            ((Control)control).Invalidate(rect, invalidateChildren);
        }

        internal static object GetCellStarSize(object cell)
        {
            return ((KryptonWorkspaceCell)cell).StarSize;
        }

        /// <summary>
        /// The star size is stored as a string. A null value is passed through as null, and any
        /// non-string value throws InvalidCastException before the setter runs.
        /// </summary>
        internal static void SetCellStarSize(object cell, object value)
        {
            ((KryptonWorkspaceCell)cell).StarSize = (string)value;
        }

        internal static void SetSequenceStarSize(object sequence, object value)
        {
            ((KryptonWorkspaceSequence)sequence).StarSize = (string)value;
        }

        internal static bool GetControlFocused(object control)
        {
            return ((Control)control).Focused;
        }
    }
    #endregion
}
