/*
 * Implements ISpreadsheetEventSink for one AxSpreadsheet, turning each control callback into one
 * call to the wrapper's RaiseOn* method of the matching name. Several callbacks pass control
 * objects, such as Worksheet sh and Range target or range, straight into the event data, uncast
 * and unchecked. Callbacks without parameters get a fresh EventArgs. The sink keeps only the
 * parent reference and never reads an event object back, so handler answers reach the control only
 * through the ByRef arguments.
 */
namespace AxOWC10
{
	/// <summary>
	/// Sink for the spreadsheet's events. Each callback wraps its arguments in the matching
	/// event-data class and hands it to the wrapper, which raises the managed event with itself as
	/// sender.
	/// </summary>
	public class AxSpreadsheetEventMulticaster : OWC10.ISpreadsheetEventSink
	{
		/// <summary>
		/// Assigned once. Every callback dereferences it, so a null parent fails on the first
		/// event.
		/// </summary>
		AxSpreadsheet parent;

		public AxSpreadsheetEventMulticaster(AxSpreadsheet parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Unlike the chart sinks' ViewChange, this one passes the Range being viewed.
		/// </summary>
		public virtual void ViewChange(OWC10.Range target)
		{
			ISpreadsheetEventSink_ViewChangeEvent e = new ISpreadsheetEventSink_ViewChangeEvent(target);
			parent.RaiseOnViewChange(parent, e);
		}

		/// <summary>
		/// Takes three arguments: selection, initialValue and cancel. Unlike the pivot sink, it has
		/// no activeObject. It maps to RaiseOnStartEdit without the Event suffix that the pivot
		/// sink uses.
		/// </summary>
		public virtual void StartEdit(object selection, OWC10.ByRef initialValue, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_StartEditEvent e = new ISpreadsheetEventSink_StartEditEvent(selection, initialValue, cancel);
			parent.RaiseOnStartEdit(parent, e);
		}

		/// <summary>
		/// target is passed as an untyped object while sh stays a Worksheet. Handlers must cast it
		/// themselves.
		/// </summary>
		public virtual void SheetFollowHyperlink(OWC10.Worksheet sh, object target)
		{
			ISpreadsheetEventSink_SheetFollowHyperlinkEvent e = new ISpreadsheetEventSink_SheetFollowHyperlinkEvent(sh, target);
			parent.RaiseOnSheetFollowHyperlink(parent, e);
		}

		public virtual void SheetDeactivate(OWC10.Worksheet sh)
		{
			ISpreadsheetEventSink_SheetDeactivateEvent e = new ISpreadsheetEventSink_SheetDeactivateEvent(sh);
			parent.RaiseOnSheetDeactivate(parent, e);
		}

		/// <summary>
		/// Passes both the sheet and the changed range. SheetCalculate, SheetActivate and
		/// SheetDeactivate pass only the sheet.
		/// </summary>
		public virtual void SheetChange(OWC10.Worksheet sh, OWC10.Range target)
		{
			ISpreadsheetEventSink_SheetChangeEvent e = new ISpreadsheetEventSink_SheetChangeEvent(sh, target);
			parent.RaiseOnSheetChange(parent, e);
		}

		public virtual void SheetCalculate(OWC10.Worksheet sh)
		{
			ISpreadsheetEventSink_SheetCalculateEvent e = new ISpreadsheetEventSink_SheetCalculateEvent(sh);
			parent.RaiseOnSheetCalculate(parent, e);
		}

		public virtual void SheetActivate(OWC10.Worksheet sh)
		{
			ISpreadsheetEventSink_SheetActivateEvent e = new ISpreadsheetEventSink_SheetActivateEvent(sh);
			parent.RaiseOnSheetActivate(parent, e);
		}

		/// <summary>
		/// SelectionChanging carries the incoming range. SelectionChange afterwards carries
		/// nothing.
		/// </summary>
		public virtual void SelectionChanging(OWC10.Range range)
		{
			ISpreadsheetEventSink_SelectionChangingEvent e = new ISpreadsheetEventSink_SelectionChangingEvent(range);
			parent.RaiseOnSelectionChanging(parent, e);
		}

		public virtual void SelectionChange()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnSelectionChange(parent, e);
		}

		public virtual void MouseWheel(bool page, int count)
		{
			ISpreadsheetEventSink_MouseWheelEvent e = new ISpreadsheetEventSink_MouseWheelEvent(page, count);
			parent.RaiseOnMouseWheelEvent(parent, e);
		}

		public virtual void MouseUp(int button, int shift, int x, int y)
		{
			ISpreadsheetEventSink_MouseUpEvent e = new ISpreadsheetEventSink_MouseUpEvent(button, shift, x, y);
			parent.RaiseOnMouseUpEvent(parent, e);
		}

		/// <summary>
		/// MouseOver and MouseOut replace the x and y coordinates with the Range under the pointer.
		/// They map to RaiseOnMouseOver and RaiseOnMouseOut without the Event suffix.
		/// </summary>
		public virtual void MouseOver(int button, int shift, OWC10.Range target)
		{
			ISpreadsheetEventSink_MouseOverEvent e = new ISpreadsheetEventSink_MouseOverEvent(button, shift, target);
			parent.RaiseOnMouseOver(parent, e);
		}

		public virtual void MouseOut(int button, int shift, OWC10.Range target)
		{
			ISpreadsheetEventSink_MouseOutEvent e = new ISpreadsheetEventSink_MouseOutEvent(button, shift, target);
			parent.RaiseOnMouseOut(parent, e);
		}

		public virtual void MouseDown(int button, int shift, int x, int y)
		{
			ISpreadsheetEventSink_MouseDownEvent e = new ISpreadsheetEventSink_MouseDownEvent(button, shift, x, y);
			parent.RaiseOnMouseDownEvent(parent, e);
		}

		/// <summary>
		/// LoadCompleted and Initialize carry no data, so each allocates a fresh EventArgs.
		/// </summary>
		public virtual void LoadCompleted()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnLoadCompleted(parent, e);
		}

		public virtual void KeyUp(int keyCode, int shift)
		{
			ISpreadsheetEventSink_KeyUpEvent e = new ISpreadsheetEventSink_KeyUpEvent(keyCode, shift);
			parent.RaiseOnKeyUpEvent(parent, e);
		}

		public virtual void KeyPress(int keyAscii)
		{
			ISpreadsheetEventSink_KeyPressEvent e = new ISpreadsheetEventSink_KeyPressEvent(keyAscii);
			parent.RaiseOnKeyPressEvent(parent, e);
		}

		public virtual void KeyDown(int keyCode, int shift)
		{
			ISpreadsheetEventSink_KeyDownEvent e = new ISpreadsheetEventSink_KeyDownEvent(keyCode, shift);
			parent.RaiseOnKeyDownEvent(parent, e);
		}

		public virtual void Initialize()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnInitialize(parent, e);
		}

		/// <summary>
		/// Same arguments as the pivot sink's EndEdit. Here it maps to RaiseOnEndEdit without the
		/// Event suffix.
		/// </summary>
		public virtual void EndEdit(bool accept, OWC10.ByRef finalValue, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_EndEditEvent e = new ISpreadsheetEventSink_EndEditEvent(accept, finalValue, cancel);
			parent.RaiseOnEndEdit(parent, e);
		}

		public virtual void DblClick()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDblClick(parent, e);
		}

		/// <summary>
		/// succeeded is a copied bool, so it cannot be answered. The other command callbacks answer
		/// through cancel, caption, checked or enabled.
		/// </summary>
		public virtual void CommandExecute(object command, bool succeeded)
		{
			ISpreadsheetEventSink_CommandExecuteEvent e = new ISpreadsheetEventSink_CommandExecuteEvent(command, succeeded);
			parent.RaiseOnCommandExecute(parent, e);
		}

		public virtual void CommandBeforeExecute(object command, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_CommandBeforeExecuteEvent e = new ISpreadsheetEventSink_CommandBeforeExecuteEvent(command, cancel);
			parent.RaiseOnCommandBeforeExecute(parent, e);
		}

		public virtual void CommandTipText(object command, OWC10.ByRef caption)
		{
			ISpreadsheetEventSink_CommandTipTextEvent e = new ISpreadsheetEventSink_CommandTipTextEvent(command, caption);
			parent.RaiseOnCommandTipText(parent, e);
		}

		public virtual void CommandChecked(object command, OWC10.ByRef @checked)
		{
			ISpreadsheetEventSink_CommandCheckedEvent e = new ISpreadsheetEventSink_CommandCheckedEvent(command, @checked);
			parent.RaiseOnCommandChecked(parent, e);
		}

		public virtual void CommandEnabled(object command, OWC10.ByRef enabled)
		{
			ISpreadsheetEventSink_CommandEnabledEvent e = new ISpreadsheetEventSink_CommandEnabledEvent(command, enabled);
			parent.RaiseOnCommandEnabled(parent, e);
		}

		public virtual void Click()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnClickEvent(parent, e);
		}

		public virtual void BeforeKeyUp(int keyCode, int shift, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_BeforeKeyUpEvent e = new ISpreadsheetEventSink_BeforeKeyUpEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyUp(parent, e);
		}

		/// <summary>
		/// Declared after BeforeKeyUp here, unlike the chart and pivot sinks. Dispatch is by
		/// interface member, so declaration order has no effect.
		/// </summary>
		public virtual void BeforeKeyPress(int keyAscii, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_BeforeKeyPressEvent e = new ISpreadsheetEventSink_BeforeKeyPressEvent(keyAscii, cancel);
			parent.RaiseOnBeforeKeyPress(parent, e);
		}

		public virtual void BeforeKeyDown(int keyCode, int shift, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_BeforeKeyDownEvent e = new ISpreadsheetEventSink_BeforeKeyDownEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyDown(parent, e);
		}

		/// <summary>
		/// Last callback. A member added to ISpreadsheetEventSink needs a method here and a
		/// matching RaiseOn* on the wrapper.
		/// </summary>
		public virtual void BeforeContextMenu(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			ISpreadsheetEventSink_BeforeContextMenuEvent e = new ISpreadsheetEventSink_BeforeContextMenuEvent(x, y, menu, cancel);
			parent.RaiseOnBeforeContextMenu(parent, e);
		}
	}
}
