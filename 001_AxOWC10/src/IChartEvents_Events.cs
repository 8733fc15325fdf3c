namespace AxOWC10
{
	public delegate void IChartEvents_AfterLayoutEventHandler(object sender, IChartEvents_AfterLayoutEvent e);

	/// <summary>
	/// Event data for AfterLayout, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_AfterLayoutEvent
	{
		public object drawObject;

		public IChartEvents_AfterLayoutEvent(object drawObject)
		{
			this.drawObject = drawObject;
		}
	}

	public delegate void IChartEvents_AfterFinalRenderEventHandler(object sender, IChartEvents_AfterFinalRenderEvent e);

	/// <summary>
	/// Event data for AfterFinalRender, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_AfterFinalRenderEvent
	{
		public object drawObject;

		public IChartEvents_AfterFinalRenderEvent(object drawObject)
		{
			this.drawObject = drawObject;
		}
	}

	public delegate void IChartEvents_AfterRenderEventHandler(object sender, IChartEvents_AfterRenderEvent e);

	/// <summary>
	/// Event data for AfterRender, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_AfterRenderEvent
	{
		public object drawObject;
		public object chartObject;

		public IChartEvents_AfterRenderEvent(object drawObject, object chartObject)
		{
			this.drawObject = drawObject;
			this.chartObject = chartObject;
		}
	}

	public delegate void IChartEvents_BeforeRenderEventHandler(object sender, IChartEvents_BeforeRenderEvent e);

	/// <summary>
	/// Event data for BeforeRender; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_BeforeRenderEvent
	{
		public object drawObject;
		public object chartObject;
		public OWC10.ByRef cancel;

		public IChartEvents_BeforeRenderEvent(object drawObject, object chartObject, OWC10.ByRef cancel)
		{
			this.drawObject = drawObject;
			this.chartObject = chartObject;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_BeforeContextMenuEventHandler(object sender, IChartEvents_BeforeContextMenuEvent e);

	/// <summary>
	/// Event data for BeforeContextMenu: the pointer position and the menu and cancel
	/// flag a handler may set through their Value.
	/// </summary>
	public class IChartEvents_BeforeContextMenuEvent
	{
		public int x;
		public int y;
		public OWC10.ByRef menu;
		public OWC10.ByRef cancel;

		public IChartEvents_BeforeContextMenuEvent(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			this.x = x;
			this.y = y;
			this.menu = menu;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_CommandExecuteEventHandler(object sender, IChartEvents_CommandExecuteEvent e);

	/// <summary>
	/// Event data for CommandExecute: the command that ran and whether it succeeded.
	/// </summary>
	public class IChartEvents_CommandExecuteEvent
	{
		public object command;
		public bool succeeded;

		public IChartEvents_CommandExecuteEvent(object command, bool succeeded)
		{
			this.command = command;
			this.succeeded = succeeded;
		}
	}

	public delegate void IChartEvents_CommandBeforeExecuteEventHandler(object sender, IChartEvents_CommandBeforeExecuteEvent e);

	/// <summary>
	/// Event data for CommandBeforeExecute; setting cancel.Value to true stops the command.
	/// </summary>
	public class IChartEvents_CommandBeforeExecuteEvent
	{
		public object command;
		public OWC10.ByRef cancel;

		public IChartEvents_CommandBeforeExecuteEvent(object command, OWC10.ByRef cancel)
		{
			this.command = command;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_CommandTipTextEventHandler(object sender, IChartEvents_CommandTipTextEvent e);

	/// <summary>
	/// Event data for CommandTipText; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_CommandTipTextEvent
	{
		public object command;
		public OWC10.ByRef caption;

		public IChartEvents_CommandTipTextEvent(object command, OWC10.ByRef caption)
		{
			this.command = command;
			this.caption = caption;
		}
	}

	public delegate void IChartEvents_CommandCheckedEventHandler(object sender, IChartEvents_CommandCheckedEvent e);

	/// <summary>
	/// Event data for CommandChecked; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_CommandCheckedEvent
	{
		public object command;
		public OWC10.ByRef @checked;

		public IChartEvents_CommandCheckedEvent(object command, OWC10.ByRef @checked)
		{
			this.command = command;
			this.@checked = @checked;
		}
	}

	public delegate void IChartEvents_CommandEnabledEventHandler(object sender, IChartEvents_CommandEnabledEvent e);

	/// <summary>
	/// Event data for CommandEnabled; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_CommandEnabledEvent
	{
		public object command;
		public OWC10.ByRef enabled;

		public IChartEvents_CommandEnabledEvent(object command, OWC10.ByRef enabled)
		{
			this.command = command;
			this.enabled = enabled;
		}
	}

	public delegate void IChartEvents_BeforeScreenTipEventHandler(object sender, IChartEvents_BeforeScreenTipEvent e);

	/// <summary>
	/// Event data for BeforeScreenTip; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_BeforeScreenTipEvent
	{
		public OWC10.ByRef tipText;
		public object chartObject;

		public IChartEvents_BeforeScreenTipEvent(OWC10.ByRef tipText, object chartObject)
		{
			this.tipText = tipText;
			this.chartObject = chartObject;
		}
	}

	public delegate void IChartEvents_MouseWheelEventHandler(object sender, IChartEvents_MouseWheelEvent e);

	/// <summary>
	/// Event data for MouseWheel, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_MouseWheelEvent
	{
		public bool page;
		public int count;

		public IChartEvents_MouseWheelEvent(bool page, int count)
		{
			this.page = page;
			this.count = count;
		}
	}

	public delegate void IChartEvents_MouseUpEventHandler(object sender, IChartEvents_MouseUpEvent e);

	/// <summary>
	/// Event data for MouseUp, in the form of MouseDown.
	/// </summary>
	public class IChartEvents_MouseUpEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IChartEvents_MouseUpEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IChartEvents_MouseMoveEventHandler(object sender, IChartEvents_MouseMoveEvent e);

	/// <summary>
	/// Event data for MouseMove, in the form of MouseDown.
	/// </summary>
	public class IChartEvents_MouseMoveEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IChartEvents_MouseMoveEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IChartEvents_MouseDownEventHandler(object sender, IChartEvents_MouseDownEvent e);

	/// <summary>
	/// Event data for MouseDown: buttons (1 left, 2 right, 4 middle), shift keys (1 shift, 2
	/// control, 4 alt) and the position in the control's pixels.
	/// </summary>
	public class IChartEvents_MouseDownEvent
	{
		public int button;
		public int shift;
		public int x;
		public int y;

		public IChartEvents_MouseDownEvent(int button, int shift, int x, int y)
		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public delegate void IChartEvents_BeforeKeyPressEventHandler(object sender, IChartEvents_BeforeKeyPressEvent e);

	/// <summary>
	/// Event data for BeforeKeyPress; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_BeforeKeyPressEvent
	{
		public int keyAscii;
		public OWC10.ByRef cancel;

		public IChartEvents_BeforeKeyPressEvent(int keyAscii, OWC10.ByRef cancel)
		{
			this.keyAscii = keyAscii;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_BeforeKeyUpEventHandler(object sender, IChartEvents_BeforeKeyUpEvent e);

	/// <summary>
	/// Event data for BeforeKeyUp; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_BeforeKeyUpEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public IChartEvents_BeforeKeyUpEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_BeforeKeyDownEventHandler(object sender, IChartEvents_BeforeKeyDownEvent e);

	/// <summary>
	/// Event data for BeforeKeyDown; the ByRef fields carry a handler's answer back to the control.
	/// </summary>
	public class IChartEvents_BeforeKeyDownEvent
	{
		public int keyCode;
		public int shift;
		public OWC10.ByRef cancel;

		public IChartEvents_BeforeKeyDownEvent(int keyCode, int shift, OWC10.ByRef cancel)
		{
			this.keyCode = keyCode;
			this.shift = shift;
			this.cancel = cancel;
		}
	}

	public delegate void IChartEvents_KeyPressEventHandler(object sender, IChartEvents_KeyPressEvent e);

	/// <summary>
	/// Event data for KeyPress, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_KeyPressEvent
	{
		public int keyAscii;

		public IChartEvents_KeyPressEvent(int keyAscii)
		{
			this.keyAscii = keyAscii;
		}
	}

	public delegate void IChartEvents_KeyUpEventHandler(object sender, IChartEvents_KeyUpEvent e);

	/// <summary>
	/// Event data for KeyUp, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_KeyUpEvent
	{
		public int keyCode;
		public int shift;

		public IChartEvents_KeyUpEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}

	public delegate void IChartEvents_KeyDownEventHandler(object sender, IChartEvents_KeyDownEvent e);

	/// <summary>
	/// Event data for KeyDown, carrying the control's arguments unchanged.
	/// </summary>
	public class IChartEvents_KeyDownEvent
	{
		public int keyCode;
		public int shift;

		public IChartEvents_KeyDownEvent(int keyCode, int shift)
		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}
}
