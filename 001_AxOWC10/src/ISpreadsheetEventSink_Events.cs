namespace AxOWC10
{
	public delegate void ISpreadsheetEventSink_ViewChangeEventHandler(object sender, ISpreadsheetEventSink_ViewChangeEvent e);

	/// <summary>
	/// Event data for ViewChange, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_ViewChangeEvent
	{
		public OWC10.Range target;

		public ISpreadsheetEventSink_ViewChangeEvent(OWC10.Range target)
		{
			this.target = target;
		}
	}

	public delegate void ISpreadsheetEventSink_StartEditEventHandler(object sender, ISpreadsheetEventSink_StartEditEvent e);

	/// <summary>
	/// Event data for StartEdit; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_StartEditEvent
	{
		public object selection;
		public OWC10.ByRef initialValue;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_StartEditEvent(object selection, OWC10.ByRef initialValue, OWC10.ByRef cancel)
		{
			this.selection = selection;
			this.initialValue = initialValue;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_SheetFollowHyperlinkEventHandler(object sender, ISpreadsheetEventSink_SheetFollowHyperlinkEvent e);

	/// <summary>
	/// Event data for SheetFollowHyperlink, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SheetFollowHyperlinkEvent
	{
		public OWC10.Worksheet sh;
		public object target;

		public ISpreadsheetEventSink_SheetFollowHyperlinkEvent(OWC10.Worksheet sh, object target)
		{
			this.sh = sh;
			this.target = target;
		}
	}

	public delegate void ISpreadsheetEventSink_SheetDeactivateEventHandler(object sender, ISpreadsheetEventSink_SheetDeactivateEvent e);

	/// <summary>
	/// Event data for SheetDeactivate, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SheetDeactivateEvent
	{
		public OWC10.Worksheet sh;

		public ISpreadsheetEventSink_SheetDeactivateEvent(OWC10.Worksheet sh)
		{
			this.sh = sh;
		}
	}

	public delegate void ISpreadsheetEventSink_SheetChangeEventHandler(object sender, ISpreadsheetEventSink_SheetChangeEvent e);

	/// <summary>
	/// Event data for SheetChange, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SheetChangeEvent
	{
		public OWC10.Worksheet sh;
		public OWC10.Range target;

		public ISpreadsheetEventSink_SheetChangeEvent(OWC10.Worksheet sh, OWC10.Range target)
		{
			this.sh = sh;
			this.target = target;
		}
	}

	public delegate void ISpreadsheetEventSink_SheetCalculateEventHandler(object sender, ISpreadsheetEventSink_SheetCalculateEvent e);

	/// <summary>
	/// Event data for SheetCalculate, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SheetCalculateEvent
	{
		public OWC10.Worksheet sh;

		public ISpreadsheetEventSink_SheetCalculateEvent(OWC10.Worksheet sh)
		{
			this.sh = sh;
		}
	}

	public delegate void ISpreadsheetEventSink_SheetActivateEventHandler(object sender, ISpreadsheetEventSink_SheetActivateEvent e);

	/// <summary>
	/// Event data for SheetActivate, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SheetActivateEvent
	{
		public OWC10.Worksheet sh;

		public ISpreadsheetEventSink_SheetActivateEvent(OWC10.Worksheet sh)
		{
			this.sh = sh;
		}
	}

	public delegate void ISpreadsheetEventSink_SelectionChangingEventHandler(object sender, ISpreadsheetEventSink_SelectionChangingEvent e);

	/// <summary>
	/// Event data for SelectionChanging, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_SelectionChangingEvent
	{
		public OWC10.Range range;

		public ISpreadsheetEventSink_SelectionChangingEvent(OWC10.Range range)
		{
			this.range = range;
		}
	}

	public delegate void ISpreadsheetEventSink_MouseWheelEventHandler(object sender, ISpreadsheetEventSink_MouseWheelEvent e);

	/// <summary>
	/// Event data for MouseWheel, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_MouseWheelEvent
	{
		public bool page;
		public int count;

		public ISpreadsheetEventSink_MouseWheelEvent(bool page, int count)
		{
			this.page = page;
			this.count = count;
		}
	}

	public delegate void ISpreadsheetEventSink_MouseUpEventHandler(object sender, ISpreadsheetEventSink_MouseUpEvent e);

	/// <summary>
	/// Event data for MouseUp, in the form of MouseDown.
	/// </summary>
	public class ISpreadsheetEventSink_MouseUpEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public ISpreadsheetEventSink_MouseUpEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void ISpreadsheetEventSink_MouseOverEventHandler(object sender, ISpreadsheetEventSink_MouseOverEvent e);

	/// <summary>
	/// Event data for MouseOver, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_MouseOverEvent
	{
		public int button;
		public int shift;
		public OWC10.Range target;

		public ISpreadsheetEventSink_MouseOverEvent(int button, int shift, OWC10.Range target)
		{
			this.button = button;
			this.shift = shift;
			this.target = target;
		}
	}

	public delegate void ISpreadsheetEventSink_MouseOutEventHandler(object sender, ISpreadsheetEventSink_MouseOutEvent e);

	/// <summary>
	/// Event data for MouseOut, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_MouseOutEvent
	{
		public int button;
		public int shift;
		public OWC10.Range target;

		public ISpreadsheetEventSink_MouseOutEvent(int button, int shift, OWC10.Range target)
		{
			this.button = button;
			this.shift = shift;
			this.target = target;
		}
	}

	public delegate void ISpreadsheetEventSink_MouseDownEventHandler(object sender, ISpreadsheetEventSink_MouseDownEvent e);

	/// <summary>
	/// Event data for MouseDown: buttons (1 left, 2 right, 4 middle), shift keys (1 shift, 2
	/// control, 4 alt) and the position in the control's pixels.
	/// </summary>
	public class ISpreadsheetEventSink_MouseDownEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public ISpreadsheetEventSink_MouseDownEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void ISpreadsheetEventSink_KeyUpEventHandler(object sender, ISpreadsheetEventSink_KeyUpEvent e);

	/// <summary>
	/// Event data for KeyUp, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_KeyUpEvent
	{
		public int keyCode;
		public int shift;

		public ISpreadsheetEventSink_KeyUpEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}

	public delegate void ISpreadsheetEventSink_KeyPressEventHandler(object sender, ISpreadsheetEventSink_KeyPressEvent e);

	/// <summary>
	/// Event data for KeyPress, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_KeyPressEvent
	{
		public int keyAscii;

		public ISpreadsheetEventSink_KeyPressEvent(int keyAscii)
		{
			this.keyAscii = keyAscii;
		}
	}

	public delegate void ISpreadsheetEventSink_KeyDownEventHandler(object sender, ISpreadsheetEventSink_KeyDownEvent e);

	/// <summary>
	/// Event data for KeyDown, carrying the control's arguments unchanged.
	/// </summary>
	public class ISpreadsheetEventSink_KeyDownEvent
	{
		public int keyCode;
		public int shift;

		public ISpreadsheetEventSink_KeyDownEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}

	public delegate void ISpreadsheetEventSink_EndEditEventHandler(object sender, ISpreadsheetEventSink_EndEditEvent e);

	/// <summary>
	/// Event data for EndEdit; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_EndEditEvent
	{
		public bool accept;
		public OWC10.ByRef finalValue;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_EndEditEvent(bool accept, OWC10.ByRef finalValue, OWC10.ByRef cancel)
		{
			this.accept = accept;
			this.finalValue = finalValue;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_CommandExecuteEventHandler(object sender, ISpreadsheetEventSink_CommandExecuteEvent e);

	/// <summary>
	/// Event data for CommandExecute: the command that ran and whether it succeeded.
	/// </summary>
	public class ISpreadsheetEventSink_CommandExecuteEvent
	{
		public object command;
		public bool succeeded;

		public ISpreadsheetEventSink_CommandExecuteEvent(object command, bool succeeded)
		{
			this.command = command;
			this.succeeded = succeeded;
		}
	}

	public delegate void ISpreadsheetEventSink_CommandBeforeExecuteEventHandler(object sender, ISpreadsheetEventSink_CommandBeforeExecuteEvent e);

	/// <summary>
	/// Event data for CommandBeforeExecute; setting cancel.Value to true stops the command.
	/// </summary>
	public class ISpreadsheetEventSink_CommandBeforeExecuteEvent
	{
		public object command;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_CommandBeforeExecuteEvent(object command, OWC10.ByRef cancel)
		{
			this.command = command;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_CommandTipTextEventHandler(object sender, ISpreadsheetEventSink_CommandTipTextEvent e);

	/// <summary>
	/// Event data for CommandTipText; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_CommandTipTextEvent
	{
		public object command;
		public OWC10.ByRef caption;

		public ISpreadsheetEventSink_CommandTipTextEvent(object command, OWC10.ByRef caption)
		{
			this.command = command;
			this.caption = caption;
		}
	}

	public delegate void ISpreadsheetEventSink_CommandCheckedEventHandler(object sender, ISpreadsheetEventSink_CommandCheckedEvent e);

	/// <summary>
	/// Event data for CommandChecked; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_CommandCheckedEvent
	{
		public object command;
		public OWC10.ByRef @checked;

		public ISpreadsheetEventSink_CommandCheckedEvent(object command, OWC10.ByRef @checked)
		{
			this.command = command;
			this.@checked = @checked;
		}
	}

	public delegate void ISpreadsheetEventSink_CommandEnabledEventHandler(object sender, ISpreadsheetEventSink_CommandEnabledEvent e);

	/// <summary>
	/// Event data for CommandEnabled; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_CommandEnabledEvent
	{
		public object command;
		public OWC10.ByRef enabled;

		public ISpreadsheetEventSink_CommandEnabledEvent(object command, OWC10.ByRef enabled)
		{
			this.command = command;
			this.enabled = enabled;
		}
	}

	public delegate void ISpreadsheetEventSink_BeforeKeyUpEventHandler(object sender, ISpreadsheetEventSink_BeforeKeyUpEvent e);

	/// <summary>
	/// Event data for BeforeKeyUp; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_BeforeKeyUpEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_BeforeKeyUpEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_BeforeKeyPressEventHandler(object sender, ISpreadsheetEventSink_BeforeKeyPressEvent e);

	/// <summary>
	/// Event data for BeforeKeyPress; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_BeforeKeyPressEvent
	{
		public int keyAscii;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_BeforeKeyPressEvent(int keyAscii, OWC10.ByRef cancel)
		{
			this.keyAscii = keyAscii;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_BeforeKeyDownEventHandler(object sender, ISpreadsheetEventSink_BeforeKeyDownEvent e);

	/// <summary>
	/// Event data for BeforeKeyDown; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class ISpreadsheetEventSink_BeforeKeyDownEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_BeforeKeyDownEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void ISpreadsheetEventSink_BeforeContextMenuEventHandler(object sender, ISpreadsheetEventSink_BeforeContextMenuEvent e);

	/// <summary>
	/// Event data for BeforeContextMenu: the pointer position and the menu and cancel
	/// flag a handler may set through their Value.
	/// </summary>
	public class ISpreadsheetEventSink_BeforeContextMenuEvent
	{
		public int x;
		public int y;
		public OWC10.ByRef menu;
		public OWC10.ByRef cancel;

		public ISpreadsheetEventSink_BeforeContextMenuEvent(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			this.x = x;
			this.y = y;
			this.menu = menu;
			this.cancel = cancel;
		}
	}
}
