namespace AxOWC10
{
	public delegate void IPivotControlEvents_BeforeScreenTipEventHandler(object sender, IPivotControlEvents_BeforeScreenTipEvent e);

	/// <summary>
	/// Event data for BeforeScreenTip; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_BeforeScreenTipEvent
	{
		public OWC10.ByRef tipText;
		public object hoveredObject;

		public IPivotControlEvents_BeforeScreenTipEvent(OWC10.ByRef tipText, object hoveredObject)
		{
			this.tipText = tipText;
			this.hoveredObject = hoveredObject;
		}
	}

	public delegate void IPivotControlEvents_EndEditEventHandler(object sender, IPivotControlEvents_EndEditEvent e);

	/// <summary>
	/// Event data for EndEdit; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_EndEditEvent
	{
		public bool accept;
		public OWC10.ByRef finalValue;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_EndEditEvent(bool accept, OWC10.ByRef finalValue, OWC10.ByRef cancel)
		{
			this.accept = accept;
			this.finalValue = finalValue;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_StartEditEventHandler(object sender, IPivotControlEvents_StartEditEvent e);

	/// <summary>
	/// Event data for StartEdit; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_StartEditEvent
	{
		public object selection;
		public object activeObject;
		public OWC10.ByRef initialValue;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_StartEditEvent(object selection, object activeObject, OWC10.ByRef initialValue, OWC10.ByRef cancel)
		{
			this.selection = selection;
			this.activeObject = activeObject;
			this.initialValue = initialValue;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_BeforeContextMenuEventHandler(object sender, IPivotControlEvents_BeforeContextMenuEvent e);

	/// <summary>
	/// Event data for BeforeContextMenu: the pointer position and the menu and cancel
	/// flag a handler may set through their Value.
	/// </summary>
	public class IPivotControlEvents_BeforeContextMenuEvent
	{
		public int x;
		public int y;
		public OWC10.ByRef menu;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_BeforeContextMenuEvent(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			this.x = x;
			this.y = y;
			this.menu = menu;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_BeforeKeyPressEventHandler(object sender, IPivotControlEvents_BeforeKeyPressEvent e);

	/// <summary>
	/// Event data for BeforeKeyPress; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_BeforeKeyPressEvent
	{
		public int keyAscii;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_BeforeKeyPressEvent(int keyAscii, OWC10.ByRef cancel)
		{
			this.keyAscii = keyAscii;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_BeforeKeyUpEventHandler(object sender, IPivotControlEvents_BeforeKeyUpEvent e);

	/// <summary>
	/// Event data for BeforeKeyUp; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_BeforeKeyUpEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_BeforeKeyUpEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_BeforeKeyDownEventHandler(object sender, IPivotControlEvents_BeforeKeyDownEvent e);

	/// <summary>
	/// Event data for BeforeKeyDown; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_BeforeKeyDownEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_BeforeKeyDownEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_KeyPressEventHandler(object sender, IPivotControlEvents_KeyPressEvent e);

	/// <summary>
	/// Event data for KeyPress, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_KeyPressEvent
	{
		public int keyAscii;

		public IPivotControlEvents_KeyPressEvent(int keyAscii)
		{
			this.keyAscii = keyAscii;
		}
	}

	public delegate void IPivotControlEvents_KeyUpEventHandler(object sender, IPivotControlEvents_KeyUpEvent e);

	/// <summary>
	/// Event data for KeyUp, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_KeyUpEvent
	{
		public int keyCode;
		public int shift;

		public IPivotControlEvents_KeyUpEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}

	public delegate void IPivotControlEvents_KeyDownEventHandler(object sender, IPivotControlEvents_KeyDownEvent e);

	/// <summary>
	/// Event data for KeyDown, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_KeyDownEvent
	{
		public int keyCode;
		public int shift;

		public IPivotControlEvents_KeyDownEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}

	public delegate void IPivotControlEvents_CommandExecuteEventHandler(object sender, IPivotControlEvents_CommandExecuteEvent e);

	/// <summary>
	/// Event data for CommandExecute: the command that ran and whether it succeeded.
	/// </summary>
	public class IPivotControlEvents_CommandExecuteEvent
	{
		public object command;
		public bool succeeded;

		public IPivotControlEvents_CommandExecuteEvent(object command, bool succeeded)
		{
			this.command = command;
			this.succeeded = succeeded;
		}
	}

	public delegate void IPivotControlEvents_CommandBeforeExecuteEventHandler(object sender, IPivotControlEvents_CommandBeforeExecuteEvent e);

	/// <summary>
	/// Event data for CommandBeforeExecute; setting cancel.Value to true stops the command.
	/// </summary>
	public class IPivotControlEvents_CommandBeforeExecuteEvent
	{
		public object command;
		public OWC10.ByRef cancel;

		public IPivotControlEvents_CommandBeforeExecuteEvent(object command, OWC10.ByRef cancel)
		{
			this.command = command;
			this.cancel = cancel;
		}
	}

	public delegate void IPivotControlEvents_CommandTipTextEventHandler(object sender, IPivotControlEvents_CommandTipTextEvent e);

	/// <summary>
	/// Event data for CommandTipText; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_CommandTipTextEvent
	{
		public object command;
		public OWC10.ByRef caption;

		public IPivotControlEvents_CommandTipTextEvent(object command, OWC10.ByRef caption)
		{
			this.command = command;
			this.caption = caption;
		}
	}

	public delegate void IPivotControlEvents_CommandCheckedEventHandler(object sender, IPivotControlEvents_CommandCheckedEvent e);

	/// <summary>
	/// Event data for CommandChecked; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_CommandCheckedEvent
	{
		public object command;
		public OWC10.ByRef @checked;

		public IPivotControlEvents_CommandCheckedEvent(object command, OWC10.ByRef @checked)
		{
			this.command = command;
			this.@checked = @checked;
		}
	}

	public delegate void IPivotControlEvents_CommandEnabledEventHandler(object sender, IPivotControlEvents_CommandEnabledEvent e);

	/// <summary>
	/// Event data for CommandEnabled; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IPivotControlEvents_CommandEnabledEvent
	{
		public object command;
		public OWC10.ByRef enabled;

		public IPivotControlEvents_CommandEnabledEvent(object command, OWC10.ByRef enabled)
		{
			this.command = command;
			this.enabled = enabled;
		}
	}

	public delegate void IPivotControlEvents_MouseWheelEventHandler(object sender, IPivotControlEvents_MouseWheelEvent e);

	/// <summary>
	/// Event data for MouseWheel, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_MouseWheelEvent
	{
		public bool page;
		public int count;

		public IPivotControlEvents_MouseWheelEvent(bool page, int count)
		{
			this.page = page;
			this.count = count;
		}
	}

	public delegate void IPivotControlEvents_MouseUpEventHandler(object sender, IPivotControlEvents_MouseUpEvent e);

	/// <summary>
	/// Event data for MouseUp, in the form of MouseDown.
	/// </summary>
	public class IPivotControlEvents_MouseUpEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IPivotControlEvents_MouseUpEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IPivotControlEvents_MouseMoveEventHandler(object sender, IPivotControlEvents_MouseMoveEvent e);

	/// <summary>
	/// Event data for MouseMove, in the form of MouseDown.
	/// </summary>
	public class IPivotControlEvents_MouseMoveEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IPivotControlEvents_MouseMoveEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IPivotControlEvents_MouseDownEventHandler(object sender, IPivotControlEvents_MouseDownEvent e);

	/// <summary>
	/// Event data for MouseDown: buttons (1 left, 2 right, 4 middle), shift keys (1 shift, 2
	/// control, 4 alt) and the position in the control's pixels.
	/// </summary>
	public class IPivotControlEvents_MouseDownEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IPivotControlEvents_MouseDownEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IPivotControlEvents_PivotTableChangeEventHandler(object sender, IPivotControlEvents_PivotTableChangeEvent e);

	/// <summary>
	/// Event data for PivotTableChange, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_PivotTableChangeEvent
	{
		public int reason;

		public IPivotControlEvents_PivotTableChangeEvent(int reason)
		{
			this.reason = reason;
		}
	}

	public delegate void IPivotControlEvents_DataChangeEventHandler(object sender, IPivotControlEvents_DataChangeEvent e);

	/// <summary>
	/// Event data for DataChange, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_DataChangeEvent
	{
		public int reason;

		public IPivotControlEvents_DataChangeEvent(int reason)
		{
			this.reason = reason;
		}
	}

	public delegate void IPivotControlEvents_ViewChangeEventHandler(object sender, IPivotControlEvents_ViewChangeEvent e);

	/// <summary>
	/// Event data for ViewChange, carrying the control's arguments unchanged.
	/// </summary>
	public class IPivotControlEvents_ViewChangeEvent
	{
		public int reason;

		public IPivotControlEvents_ViewChangeEvent(int reason)
		{
			this.reason = reason;
		}
	}
}
