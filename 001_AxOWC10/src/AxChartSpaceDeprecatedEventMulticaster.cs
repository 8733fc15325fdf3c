/*
 * Receives the chart control's IChartEvents callbacks for one AxChartSpaceDeprecated instance and
 * passes each one to that instance. Every callback builds one new argument object from its
 * parameters. Callbacks with no parameters get a fresh System.EventArgs. The callback then calls
 * the wrapper's RaiseOn* method of the matching name, passing the wrapper itself as the sender
 * argument. No callback branches, filters or reads anything back, so events arrive in whatever
 * order and timing the control fires them.
 */
namespace AxOWC10
{
	/// <summary>
	/// Sink for the events of the control behind the AxChartSpaceDeprecated wrapper; it raises each
	/// one on that wrapper.
	/// </summary>
	public class AxChartSpaceDeprecatedEventMulticaster : OWC10.IChartEvents
	{
		/// <summary>
		/// Set once by the constructor and never reassigned. If it is null, every callback throws
		/// NullReferenceException as soon as the control fires it.
		/// </summary>
		AxChartSpaceDeprecated parent;

		/// <summary>
		/// Stores the wrapper without checking it. Nothing else needs setting up, so the sink can
		/// take callbacks as soon as this returns.
		/// </summary>
		public AxChartSpaceDeprecatedEventMulticaster(AxChartSpaceDeprecated parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Every callback is virtual, so a subclass can override one to change or drop an event
		/// before it reaches the wrapper.
		/// </summary>
		public virtual void ViewChange()
		{
			// A new EventArgs is allocated on every call, even though it carries no data.
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnViewChange(parent, e);
		}

		public virtual void AfterLayout(object drawObject)
		{
			IChartEvents_AfterLayoutEvent e = new IChartEvents_AfterLayoutEvent(drawObject);
			parent.RaiseOnAfterLayout(parent, e);
		}

		public virtual void AfterFinalRender(object drawObject)
		{
			IChartEvents_AfterFinalRenderEvent e = new IChartEvents_AfterFinalRenderEvent(drawObject);
			parent.RaiseOnAfterFinalRender(parent, e);
		}

		public virtual void AfterRender(object drawObject, object chartObject)
		{
			IChartEvents_AfterRenderEvent e = new IChartEvents_AfterRenderEvent(drawObject, chartObject);
			parent.RaiseOnAfterRender(parent, e);
		}

		/// <summary>
		/// Only the cancel reference is handed on, and nothing is read back after
		/// RaiseOnBeforeRender returns. A handler must set any answer on that ByRef before
		/// returning.
		/// </summary>
		public virtual void BeforeRender(object drawObject, object chartObject, OWC10.ByRef cancel)
		{
			IChartEvents_BeforeRenderEvent e = new IChartEvents_BeforeRenderEvent(drawObject, chartObject, cancel);
			parent.RaiseOnBeforeRender(parent, e);
		}

		/// <summary>
		/// x and y are copied as ints, while menu and cancel travel as ByRef references, as in
		/// BeforeRender.
		/// </summary>
		public virtual void BeforeContextMenu(int x, int y, OWC10.ByRef menu, OWC10.ByRef cancel)
		{
			IChartEvents_BeforeContextMenuEvent e = new IChartEvents_BeforeContextMenuEvent(x, y, menu, cancel);
			parent.RaiseOnBeforeContextMenu(parent, e);
		}

		public virtual void CommandExecute(object command, bool succeeded)
		{
			IChartEvents_CommandExecuteEvent e = new IChartEvents_CommandExecuteEvent(command, succeeded);
			parent.RaiseOnCommandExecute(parent, e);
		}

		public virtual void CommandBeforeExecute(object command, OWC10.ByRef cancel)
		{
			IChartEvents_CommandBeforeExecuteEvent e = new IChartEvents_CommandBeforeExecuteEvent(command, cancel);
			parent.RaiseOnCommandBeforeExecute(parent, e);
		}

		public virtual void CommandTipText(object command, OWC10.ByRef caption)
		{
			IChartEvents_CommandTipTextEvent e = new IChartEvents_CommandTipTextEvent(command, caption);
			parent.RaiseOnCommandTipText(parent, e);
		}

		public virtual void CommandChecked(object command, OWC10.ByRef @checked)
		{
			IChartEvents_CommandCheckedEvent e = new IChartEvents_CommandCheckedEvent(command, @checked);
			parent.RaiseOnCommandChecked(parent, e);
		}

		public virtual void CommandEnabled(object command, OWC10.ByRef enabled)
		{
			IChartEvents_CommandEnabledEvent e = new IChartEvents_CommandEnabledEvent(command, enabled);
			parent.RaiseOnCommandEnabled(parent, e);
		}

		public virtual void BeforeScreenTip(OWC10.ByRef tipText, object chartObject)
		{
			IChartEvents_BeforeScreenTipEvent e = new IChartEvents_BeforeScreenTipEvent(tipText, chartObject);
			parent.RaiseOnBeforeScreenTip(parent, e);
		}

		public virtual void SelectionChange()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnSelectionChange(parent, e);
		}

		/// <summary>
		/// MouseWheel, MouseUp, MouseMove, MouseDown, KeyPress, KeyUp, KeyDown and Click map to
		/// RaiseOn* names ending in Event. The Before* key callbacks, DblClick and the change
		/// callbacks use the plain name. A new callback must use the exact wrapper method name.
		/// </summary>
		public virtual void MouseWheel(bool page, int count)
		{
			IChartEvents_MouseWheelEvent e = new IChartEvents_MouseWheelEvent(page, count);
			parent.RaiseOnMouseWheelEvent(parent, e);
		}

		public virtual void MouseUp(int button, int shift, int x, int y)
		{
			IChartEvents_MouseUpEvent e = new IChartEvents_MouseUpEvent(button, shift, x, y);
			parent.RaiseOnMouseUpEvent(parent, e);
		}

		public virtual void MouseMove(int button, int shift, int x, int y)
		{
			IChartEvents_MouseMoveEvent e = new IChartEvents_MouseMoveEvent(button, shift, x, y);
			parent.RaiseOnMouseMoveEvent(parent, e);
		}

		public virtual void MouseDown(int button, int shift, int x, int y)
		{
			IChartEvents_MouseDownEvent e = new IChartEvents_MouseDownEvent(button, shift, x, y);
			parent.RaiseOnMouseDownEvent(parent, e);
		}

		public virtual void BeforeKeyPress(int keyAscii, OWC10.ByRef cancel)
		{
			IChartEvents_BeforeKeyPressEvent e = new IChartEvents_BeforeKeyPressEvent(keyAscii, cancel);
			parent.RaiseOnBeforeKeyPress(parent, e);
		}

		public virtual void BeforeKeyUp(int keyCode, int shift, OWC10.ByRef cancel)
		{
			IChartEvents_BeforeKeyUpEvent e = new IChartEvents_BeforeKeyUpEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyUp(parent, e);
		}

		public virtual void BeforeKeyDown(int keyCode, int shift, OWC10.ByRef cancel)
		{
			IChartEvents_BeforeKeyDownEvent e = new IChartEvents_BeforeKeyDownEvent(keyCode, shift, cancel);
			parent.RaiseOnBeforeKeyDown(parent, e);
		}

		public virtual void KeyPress(int keyAscii)
		{
			IChartEvents_KeyPressEvent e = new IChartEvents_KeyPressEvent(keyAscii);
			parent.RaiseOnKeyPressEvent(parent, e);
		}

		public virtual void KeyUp(int keyCode, int shift)
		{
			IChartEvents_KeyUpEvent e = new IChartEvents_KeyUpEvent(keyCode, shift);
			parent.RaiseOnKeyUpEvent(parent, e);
		}

		public virtual void KeyDown(int keyCode, int shift)
		{
			IChartEvents_KeyDownEvent e = new IChartEvents_KeyDownEvent(keyCode, shift);
			parent.RaiseOnKeyDownEvent(parent, e);
		}

		public virtual void Click()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnClickEvent(parent, e);
		}

		public virtual void DblClick()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDblClick(parent, e);
		}

		/// <summary>
		/// The class implements IChartEvents directly, so a member added to that interface needs
		/// its own method here calling a matching RaiseOn* on the wrapper.
		/// </summary>
		public virtual void DataSetChange()
		{
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDataSetChange(parent, e);
		}
	}
}
