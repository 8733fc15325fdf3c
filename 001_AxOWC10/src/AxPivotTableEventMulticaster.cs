/*
 * Implements IPivotControlEvents for the one AxPivotTable passed to the constructor. Each callback
 * makes a single call to a RaiseOn* method on that wrapper, passing the wrapper as sender. No
 * callback branches, keeps state or reads the event object back after the raise. Anything meant
 * for the control, such as a cancel flag or an edited value, must go through the ByRef arguments,
 * which are handed on as received. Besides the mouse, key and command callbacks shared with the
 * chart sinks, it covers editing, connection, query and change notifications that carry an int
 * reason.
 */
namespace AxOWC10
{
	/// <summary>
	/// Sink for the pivot table's events. Each callback wraps its arguments in the matching
	/// event-data class and hands it to the wrapper, which raises the managed event with itself as
	/// sender.
	/// </summary>
	public class AxPivotTableEventMulticaster : OWC10.IPivotControlEvents
	{
		/// <summary>
		/// Fixed at construction. A null parent makes each callback throw on first use.
		/// </summary>
		AxPivotTable parent;

		public AxPivotTableEventMulticaster(AxPivotTable parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// The hovered item arrives as hoveredObject, where the chart sinks use chartObject. Both
		/// are untyped object values.
		/// </summary>
		public virtual void BeforeScreenTip(OWC10.ByRef tipText, object hoveredObject)
		{
			IPivotControlEvents_BeforeScreenTipEvent e = new IPivotControlEvents_BeforeScreenTipEvent(tipText, hoveredObject);
			parent.RaiseOnBeforeScreenTip(parent, e);
		}

		/// <summary>
		/// accept is a plain bool copy, while finalValue and cancel are ByRefs. A handler can
		/// replace the committed value or cancel the edit only through those two.
		/// </summary>
		public virtual void EndEdit(bool accept, OWC10.ByRef finalValue, OWC10.ByRef cancel)
		{
			IPivotControlEvents_EndEditEvent e = new IPivotControlEvents_EndEditEvent(accept, finalValue, cancel);
			parent.RaiseOnEndEditEvent(parent, e);
		}

		/// <summary>
		/// Unlike the spreadsheet's StartEdit, this one also passes activeObject, in the order
		/// selection, activeObject, initialValue, cancel.
		/// </summary>
		public virtual void StartEdit(object selection, object activeObject, OWC10.ByRef initialValue, OWC10.ByRef cancel)
		{
			IPivotControlEvents_StartEditEvent e = new IPivotControlEvents_StartEditEvent(selection, activeObject, initialValue, cancel);
			// Maps to RaiseOnStartEditEvent, with the Event suffix; EndEdit likewise maps to
			// RaiseOnEndEditEvent.
			parent.RaiseOnStartEditEvent(parent, e);
		}

		public virtual void BeforeContextMenu(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			IPivotControlEvents_BeforeContextMenuEvent e = new IPivotControlEvents_BeforeContextMenuEvent(x, y, menu, cancel);
			parent.RaiseOnBeforeContextMenu(parent, e);
		}

		public virtual void BeforeKeyPress(int keyAscii, OWC10.ByRef cancel)
		{
			IPivotControlEvents_BeforeKeyPressEvent e = new IPivotControlEvents_BeforeKeyPressEvent(keyAscii, cancel);
			parent.RaiseOnBeforeKeyPress(parent, e);
		}

		public virtual void BeforeKeyUp(int keyCode, int shift, OWC10.ByRef cancel)
		{
			IPivotControlEvents_BeforeKeyUpEvent e = new IPivotControlEvents_BeforeKeyUpEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyUp(parent, e);
		}

		public virtual void BeforeKeyDown(int keyCode, int shift, OWC10.ByRef cancel)
		{
			IPivotControlEvents_BeforeKeyDownEvent e = new IPivotControlEvents_BeforeKeyDownEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyDown(parent, e);
		}

		public virtual void KeyPress(int keyAscii)
		{
			IPivotControlEvents_KeyPressEvent e = new IPivotControlEvents_KeyPressEvent(keyAscii);
			parent.RaiseOnKeyPressEvent(parent, e);
		}

		public virtual void KeyUp(int keyCode, int shift)
		{
			IPivotControlEvents_KeyUpEvent e = new IPivotControlEvents_KeyUpEvent(keyCode, shift);
			parent.RaiseOnKeyUpEvent(parent, e);
		}

		public virtual void KeyDown(int keyCode, int shift)
		{
			IPivotControlEvents_KeyDownEvent e = new IPivotControlEvents_KeyDownEvent(keyCode, shift);
			parent.RaiseOnKeyDownEvent(parent, e);
		}

		public virtual void CommandExecute(object command, bool succeeded)
		{
			IPivotControlEvents_CommandExecuteEvent e = new IPivotControlEvents_CommandExecuteEvent(command, succeeded);
			parent.RaiseOnCommandExecute(parent, e);
		}

		public virtual void CommandBeforeExecute(object command, OWC10.ByRef cancel)
		{
			IPivotControlEvents_CommandBeforeExecuteEvent e = new IPivotControlEvents_CommandBeforeExecuteEvent(command, cancel);
			parent.RaiseOnCommandBeforeExecute(parent, e);
		}

		public virtual void CommandTipText(object command, OWC10.ByRef caption)
		{
			IPivotControlEvents_CommandTipTextEvent e = new IPivotControlEvents_CommandTipTextEvent(command, caption);
			parent.RaiseOnCommandTipText(parent, e);
		}

		public virtual void CommandChecked(object command, OWC10.ByRef @checked)
		{
			IPivotControlEvents_CommandCheckedEvent e = new IPivotControlEvents_CommandCheckedEvent(command, @checked);
			parent.RaiseOnCommandChecked(parent, e);
		}

		public virtual void CommandEnabled(object command, OWC10.ByRef enabled)
		{
			IPivotControlEvents_CommandEnabledEvent e = new IPivotControlEvents_CommandEnabledEvent(command, enabled);
			parent.RaiseOnCommandEnabled(parent, e);
		}

		public virtual void DblClick()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDblClick(parent, e);
		}

		public virtual void Click()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnClickEvent(parent, e);
		}

		public virtual void MouseWheel(bool page, int count)
		{
			IPivotControlEvents_MouseWheelEvent e = new IPivotControlEvents_MouseWheelEvent(page, count);
			parent.RaiseOnMouseWheelEvent(parent, e);
		}

		public virtual void MouseUp(int button, int shift, int x, int y)
		{
			IPivotControlEvents_MouseUpEvent e = new IPivotControlEvents_MouseUpEvent(button, shift, x, y);
			parent.RaiseOnMouseUpEvent(parent, e);
		}

		public virtual void MouseMove(int button, int shift, int x, int y)
		{
			IPivotControlEvents_MouseMoveEvent e = new IPivotControlEvents_MouseMoveEvent(button, shift, x, y);
			parent.RaiseOnMouseMoveEvent(parent, e);
		}

		public virtual void MouseDown(int button, int shift, int x, int y)
		{
			IPivotControlEvents_MouseDownEvent e = new IPivotControlEvents_MouseDownEvent(button, shift, x, y);
			parent.RaiseOnMouseDownEvent(parent, e);
		}

		/// <summary>
		/// The interface name already starts with On, so prefixing it gives RaiseOnOnDisconnect and
		/// RaiseOnOnConnect.
		/// </summary>
		public virtual void OnDisconnect()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnOnDisconnect(parent, e);
		}

		public virtual void OnConnect()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnOnConnect(parent, e);
		}

		/// <summary>
		/// Query and BeforeQuery carry no data. Neither has a cancel argument, so handlers cannot
		/// stop the query from here.
		/// </summary>
		public virtual void Query()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnQuery(parent, e);
		}

		public virtual void BeforeQuery()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnBeforeQuery(parent, e);
		}

		/// <summary>
		/// reason is copied as an int with no interpretation. DataChange and ViewChange work the
		/// same way.
		/// </summary>
		public virtual void PivotTableChange(int reason)
		{
			IPivotControlEvents_PivotTableChangeEvent e = new IPivotControlEvents_PivotTableChangeEvent(reason);
			parent.RaiseOnPivotTableChange(parent, e);
		}

		public virtual void DataChange(int reason)
		{
			IPivotControlEvents_DataChangeEvent e = new IPivotControlEvents_DataChangeEvent(reason);
			parent.RaiseOnDataChange(parent, e);
		}

		/// <summary>
		/// Unlike the chart sinks' parameterless ViewChange, this one carries a reason, so it uses
		/// its own event-data type.
		/// </summary>
		public virtual void ViewChange(int reason)
		{
			IPivotControlEvents_ViewChangeEvent e = new IPivotControlEvents_ViewChangeEvent(reason);
			parent.RaiseOnViewChange(parent, e);
		}

		/// <summary>
		/// SelectionChange carries no data. Handlers must query the control for the new selection.
		/// </summary>
		public virtual void SelectionChange()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnSelectionChange(parent, e);
		}
	}
}
