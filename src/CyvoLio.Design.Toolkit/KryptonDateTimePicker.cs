/*
 * Small static forwarding helpers for the date time picker. Each one takes its target as an
 * object, casts it to one concrete type, and performs a single member access on it: a method call,
 * a property read or write, or an event subscription. The helpers share no state and can be called
 * in any order. A target of the wrong type makes the cast throw InvalidCastException, and a null
 * target gets past the cast but fails on the member access. NoInlining keeps each helper a real
 * call, so none is merged into its caller.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace CyvoLio.Design.Toolkit
{	
	/// <summary>
	/// Display and define a Krypton date time picker.
	/// </summary>
	public partial class KryptonDateTimePicker : VisualControlBase, IContentValues
	{
		/// <summary>
		///  A ButtonSpec collection that only accepts ButtonSpecAny instances.
		/// </summary>
		public class DateTimePickerButtonSpecCollection : ButtonSpecCollection<ButtonSpecAny>
		{
			/// <summary>
			/// Takes no arguments and returns nothing, so any effect comes entirely from the single
			/// static call it makes on another type.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static void Initialize()
			{
				eBEFSiQ1oNwhUa8Ijh.eEUDWpgeHRwFyCfRQD.uc7OYj3zB9gM0();
			}
			
			/// <summary>
			/// The result is always true, but NoInlining stops the JIT from folding that constant
			/// into callers, so each caller still makes the call.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static bool ReturnTrue()
			{
				return true;
			}
			
			/// <summary>
			/// The counterpart of ReturnTrue: it always yields false and is likewise kept as a real
			/// call.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static bool ReturnFalse()
			{
				return false;
			}
		}
		
		/// <summary>
		/// b must be the text view of the picker, because the cast is to ViewDrawDateTimeText.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallClearActiveFragment(object b)
		{
			((ViewDrawDateTimeText)b).ClearActiveFragment();
		}
		
		/// <summary>
		/// Returns the result of Control.Focus, which is false when the focus request did not
		/// succeed, for example on a hidden or disabled control.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool CallFocus(object b)
		{
			return ((Control)b).Focus();
		}
		
		/// <summary>
		/// Because this helper is declared inside KryptonDateTimePicker, it can call the protected
		/// OnHandleCreated on another reference of that type.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnHandleCreated(object b, object c)
		{
			((KryptonDateTimePicker)b).OnHandleCreated((EventArgs)c);
		}
		
		/// <summary>
		/// Assigning Height goes through the control's normal bounds update, so resizing and layout
		/// follow exactly as for a direct assignment.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeight(object b, int c)
		{
			((Control)b).Height = c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnMouseEnter(object b, object c)
		{
			((KryptonDateTimePicker)b).OnMouseEnter((EventArgs)c);
		}
		
		/// <summary>
		/// Writes the focus flag that the text view uses when drawing. It does not move keyboard
		/// focus; CallFocus does that.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextHasFocus(object b, bool value)
		{
			((ViewDrawDateTimeText)b).HasFocus = value;
		}
		
		/// <summary>
		/// Pair this read with CallClearActiveFragment when a caller needs to know whether there is
		/// a fragment to clear.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetHasActiveFragment(object b)
		{
			return ((ViewDrawDateTimeText)b).HasActiveFragment;
		}
		
		/// <summary>
		/// g says which of x (c), y (d), width (e) and height (f) the caller means to change; the
		/// others are passed along as they are.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallSetBoundsCore(object b, int c, int d, int e, int f, BoundsSpecified g)
		{
			((KryptonDateTimePicker)b).SetBoundsCore(c, d, e, f, g);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallRecreateButtons(object b)
		{
			((ButtonSpecManagerBase)b).RecreateButtons();
		}
		
		/// <summary>
		/// c is the proposed size. The returned size comes from the control's own GetPreferredSize,
		/// so any override applies.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Size CallGetPreferredSize(object b, Size c)
		{
			return ((Control)b).GetPreferredSize(c);
		}
		
		/// <summary>
		/// The palette is returned as object, so a caller passes it on as the c argument of
		/// CallSetPalettes, where it is cast to IPaletteBack.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetPaletteBack(object b)
		{
			return ((IPaletteTriple)b).PaletteBack;
		}
		
		/// <summary>
		/// Likewise returned as object and meant for the d argument of CallSetPalettes, which casts
		/// it to IPaletteBorder; swapping the two arguments throws on the cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetPaletteBorder(object b)
		{
			return ((IPaletteTriple)b).PaletteBorder;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallSetPalettes(object b, object c, object d)
		{
			((ViewDrawCanvas)b).SetPalettes((IPaletteBack)c, (IPaletteBorder)d);
		}
		
		/// <summary>
		/// Sets the palette state the view element uses when it is drawn.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetElementState(object b, PaletteState value)
		{
			((ViewBase)b).ElementState = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnActiveFragmentChanged(object b, object c)
		{
			((KryptonDateTimePicker)b).OnActiveFragmentChanged((EventArgs)c);
		}
		
		/// <summary>
		/// c is the child view element and dock is the side of the docker it attaches to.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallSetDock(object b, object c, ViewDockStyle dock)
		{
			((ViewLayoutDocker)b).SetDock((ViewBase)c, dock);
		}
		
		/// <summary>
		/// Returns the result of Control.FindForm, which is null when the control is not contained
		/// in a form.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CallFindForm(object b)
		{
			return ((Control)b).FindForm();
		}
		
		/// <summary>
		/// ContainsFocus is true when the control itself or any child control has focus, unlike
		/// Focused.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetContainsFocus(object b)
		{
			return ((Control)b).ContainsFocus;
		}
		
		/// <summary>
		/// The target of a tooltip event comes back as object; CallButtonSpecFromView casts it back
		/// to ViewBase.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetToolTipTarget(object b)
		{
			return ((ToolTipEventArgs)b).Target;
		}
		
		/// <summary>
		/// Maps a view element back to its owning button spec through the manager b.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CallButtonSpecFromView(object b, object c)
		{
			return ((ButtonSpecManagerBase)b).ButtonSpecFromView((ViewBase)c);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetHasContent(object b)
		{
			return ((ButtonSpecToContent)b).HasContent;
		}
		
		/// <summary>
		/// The label style read here is converted to a content style by
		/// CallContentStyleFromLabelStyle.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static LabelStyle GetToolTipStyle(object b)
		{
			return ((ButtonSpec)b).ToolTipStyle;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallDispose(object b)
		{
			((Component)b).Dispose();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static PaletteContentStyle CallContentStyleFromLabelStyle(LabelStyle style)
		{
			return CommonHelper.ContentStyleFromLabelStyle(style);
		}
		
		/// <summary>
		/// c must be an EventHandler delegate, since the cast is to that exact type.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddDisposed(object b, object c)
		{
			((Component)b).Disposed += (EventHandler)c;
		}
		
		/// <summary>
		/// Converts a rectangle from client coordinates to screen coordinates, which is the form
		/// that CallShowCalculatingSize and CallShowContextMenu take.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Rectangle CallRectangleToScreen(object b, Rectangle c)
		{
			return ((Control)b).RectangleToScreen(c);
		}
		
		/// <summary>
		/// Shows the tooltip popup at screenRect and lets the popup work out its own size.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallShowCalculatingSize(object b, Rectangle screenRect)
		{
			((VisualPopupToolTip)b).ShowCalculatingSize(screenRect);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallEndInputDigits(object b)
		{
			((ViewDrawDateTimeText)b).EndInputDigits();
		}
		
		/// <summary>
		/// This setter and the ones after it each copy one picker setting onto the month calendar
		/// item inside the drop-down menu, one property per call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthCalendarDimensions(object b, Size value)
		{
			((KryptonContextMenuMonthCalendar)b).CalendarDimensions = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthTodayText(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).TodayText = (string)c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthTodayFormat(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).TodayFormat = (string)c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthFirstDayOfWeek(object b, Day value)
		{
			((KryptonContextMenuMonthCalendar)b).FirstDayOfWeek = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthMaxDate(object b, DateTime value)
		{
			((KryptonContextMenuMonthCalendar)b).MaxDate = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthMaxSelectionCount(object b, int value)
		{
			((KryptonContextMenuMonthCalendar)b).MaxSelectionCount = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthMinDate(object b, DateTime value)
		{
			((KryptonContextMenuMonthCalendar)b).MinDate = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthSelectionStart(object b, DateTime value)
		{
			((KryptonContextMenuMonthCalendar)b).SelectionStart = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthShowToday(object b, bool value)
		{
			((KryptonContextMenuMonthCalendar)b).ShowToday = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthShowTodayCircle(object b, bool value)
		{
			((KryptonContextMenuMonthCalendar)b).ShowTodayCircle = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthShowWeekNumbers(object b, bool value)
		{
			((KryptonContextMenuMonthCalendar)b).ShowWeekNumbers = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthCloseOnTodayClick(object b, bool value)
		{
			((KryptonContextMenuMonthCalendar)b).CloseOnTodayClick = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthTodayDate(object b, DateTime value)
		{
			((KryptonContextMenuMonthCalendar)b).TodayDate = value;
		}
		
		/// <summary>
		/// c is cast to DateTime[], so a null array passes through the cast unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthAnnuallyBoldedDates(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).AnnuallyBoldedDates = (DateTime[])c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthMonthlyBoldedDates(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).MonthlyBoldedDates = (DateTime[])c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthBoldedDates(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).BoldedDates = (DateTime[])c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthDayOfWeekStyle(object b, ButtonStyle value)
		{
			((KryptonContextMenuMonthCalendar)b).DayOfWeekStyle = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthDayStyle(object b, ButtonStyle value)
		{
			((KryptonContextMenuMonthCalendar)b).DayStyle = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMonthHeaderStyle(object b, HeaderStyle value)
		{
			((KryptonContextMenuMonthCalendar)b).HeaderStyle = value;
		}
		
		/// <summary>
		/// Pairs with RemoveMonthDateChanged; the removal only takes effect when it is given the
		/// same delegate instance that was added here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddMonthDateChanged(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).DateChanged += (DateRangeEventHandler)c;
		}
		
		/// <summary>
		/// Returns the menu's item collection as object, so the caller has to cast it before adding
		/// the calendar.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetContextMenuItems(object b)
		{
			return ((KryptonContextMenu)b).Items;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetContextMenuPaletteMode(object b, PaletteMode value)
		{
			((KryptonContextMenu)b).PaletteMode = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetContextMenuPalette(object b, object c)
		{
			((KryptonContextMenu)b).Palette = (IPalette)c;
		}
		
		/// <summary>
		/// Raises the drop-down event with c. Callers then read GetCancel and
		/// GetDropKryptonContextMenu from the same args object to see what the handlers decided.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnDropDown(object b, object c)
		{
			((KryptonDateTimePicker)b).OnDropDown((DateTimePickerDropArgs)c);
		}
		
		/// <summary>
		/// True after a handler has set Cancel on the event args.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetCancel(object b)
		{
			return ((CancelEventArgs)b).Cancel;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDropKryptonContextMenu(object b)
		{
			return ((DateTimePickerDropArgs)b).KryptonContextMenu;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Rectangle GetClientRectangle(object b)
		{
			return ((Control)b).ClientRectangle;
		}
		
		/// <summary>
		/// Lets the caller check the menu taken from the drop args before showing it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool CallValidKryptonContextMenu(object b)
		{
			return CommonHelper.ValidKryptonContextMenu((KryptonContextMenu)b);
		}
		
		/// <summary>
		/// Together with GetDropPositionH, gives the alignment that is passed to
		/// CallShowContextMenu.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static KryptonContextMenuPositionV GetDropPositionV(object b)
		{
			return ((DateTimePickerDropArgs)b).PositionV;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static KryptonContextMenuPositionH GetDropPositionH(object b)
		{
			return ((DateTimePickerDropArgs)b).PositionH;
		}
		
		/// <summary>
		/// Pairs with RemoveContextMenuClosed; detach with the same delegate instance, or the
		/// handler stays attached to the menu.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddContextMenuClosed(object b, object c)
		{
			((KryptonContextMenu)b).Closed += (ToolStripDropDownClosedEventHandler)c;
		}
		
		/// <summary>
		/// c is the caller object passed to Show, and screenRect is the screen area the menu is
		/// placed against using horz and vert. The bool that Show returns is passed back unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool CallShowContextMenu(object b, object c, Rectangle screenRect, KryptonContextMenuPositionH horz, KryptonContextMenuPositionV vert)
		{
			return ((KryptonContextMenu)b).Show(c, screenRect, horz, vert);
		}
		
		/// <summary>
		/// Called on the drop-down button view.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallRemoveFixed(object b)
		{
			((ViewDrawDateTimeButton)b).RemoveFixed();
		}
		
		/// <summary>
		/// Returns the start of the changed date range, which is the date the calendar selection
		/// moved to.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DateTime GetDateRangeStart(object b)
		{
			return ((DateRangeEventArgs)b).Start;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveContextMenuClosed(object b, object c)
		{
			((KryptonContextMenu)b).Closed -= (ToolStripDropDownClosedEventHandler)c;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveMonthDateChanged(object b, object c)
		{
			((KryptonContextMenuMonthCalendar)b).DateChanged -= (DateRangeEventHandler)c;
		}
		
		/// <summary>
		/// Raises the close-up event with the close args c.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnCloseUp(object b, object c)
		{
			((KryptonDateTimePicker)b).OnCloseUp((DateTimePickerCloseArgs)c);
		}
		
		/// <summary>
		/// Like CallOnCloseUp, reaches a protected member of the picker through this helper.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CallOnCloseUpMonthCalendarChanged(object b, object c)
		{
			((KryptonDateTimePicker)b).OnCloseUpMonthCalendarChanged((EventArgs)c);
		}
	}
}
