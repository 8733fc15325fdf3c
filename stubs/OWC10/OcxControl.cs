// Stands in for the ActiveX plumbing the Office Web Components controls share: the connection
// point their event sinks are advised on, the window they draw in and take input from (handed
// over by the AxOWC10.AxHost stand-in), and the context menu they show from nested
// {caption, command} arrays.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ComTypes = System.Runtime.InteropServices.ComTypes;

// The tests pick an entry of a shown context menu as a user would.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("AxOWC10.Tests")]

namespace OWC10
{
	/// <summary>
	/// The input events the chart space, pivot table and spreadsheet share; their event
	/// interfaces derive from it.
	/// </summary>
	public interface IOcxInputEvents
	{
		void BeforeContextMenu(int x, int y, ByRef menu, ByRef cancel);
		void CommandExecute(object command, bool succeeded);
		void CommandBeforeExecute(object command, ByRef cancel);
		void MouseWheel(bool page, int count);
		void MouseUp(int button, int shift, int x, int y);
		void MouseDown(int button, int shift, int x, int y);
		void BeforeKeyPress(int keyAscii, ByRef cancel);
		void BeforeKeyUp(int keyCode, int shift, ByRef cancel);
		void BeforeKeyDown(int keyCode, int shift, ByRef cancel);
		void KeyPress(int keyAscii);
		void KeyUp(int keyCode, int shift);
		void KeyDown(int keyCode, int shift);
		void Click();
		void DblClick();
	}

	public abstract class OcxControl : ComTypes.IConnectionPointContainer
	{
		private readonly ConnectionPoint connectionPoint;

		protected OcxControl(Type eventInterface)
		{
			connectionPoint = new ConnectionPoint(this, eventInterface);
		}

		/// <summary>The window the host lent this control; null for an object made by CreateObject.</summary>
		internal Control Window { get; private set; }

		/// <summary>The advised sinks of the event interface, copied so a handler may unadvise.</summary>
		internal List<T> Sinks<T>()
		{
			return connectionPoint.Sinks.Values.OfType<T>().ToList();
		}

		void ComTypes.IConnectionPointContainer.EnumConnectionPoints(out ComTypes.IEnumConnectionPoints ppEnum)
		{
			throw new NotImplementedException();
		}

		void ComTypes.IConnectionPointContainer.FindConnectionPoint(ref Guid riid, out ComTypes.IConnectionPoint ppCP)
		{
			ppCP = riid == connectionPoint.EventInterface.GUID ? connectionPoint : null;
		}

		internal void Attach(Control window)
		{
			Window = window;
			window.Paint += WindowPaint;
			window.Resize += WindowResize;
			window.MouseDown += WindowMouseDown;
			window.MouseUp += WindowMouseUp;
			window.MouseMove += WindowMouseMove;
			window.MouseWheel += WindowMouseWheel;
			window.Click += WindowClick;
			window.DoubleClick += WindowDoubleClick;
			window.KeyDown += WindowKeyDown;
			window.KeyUp += WindowKeyUp;
			window.KeyPress += WindowKeyPress;
			window.GotFocus += WindowGotFocus;
		}

		internal void Detach()
		{
			if (Window == null)
				return;
			Window.Paint -= WindowPaint;
			Window.Resize -= WindowResize;
			Window.MouseDown -= WindowMouseDown;
			Window.MouseUp -= WindowMouseUp;
			Window.MouseMove -= WindowMouseMove;
			Window.MouseWheel -= WindowMouseWheel;
			Window.Click -= WindowClick;
			Window.DoubleClick -= WindowDoubleClick;
			Window.KeyDown -= WindowKeyDown;
			Window.KeyUp -= WindowKeyUp;
			Window.KeyPress -= WindowKeyPress;
			Window.GotFocus -= WindowGotFocus;
			Window = null;
		}

		/// <summary>Called once the host has connected its sinks; raises the load-time events.</summary>
		internal virtual void Activate()
		{
		}

		internal void Invalidate()
		{
			if (Window != null)
				Window.Invalidate();
		}

		internal virtual void Paint(Graphics g, Rectangle bounds)
		{
		}

		/// <summary>False while the control's events are switched off.</summary>
		internal virtual bool EventsEnabled => true;

		/// <summary>Raises an input event on every advised sink that takes them.</summary>
		internal void RaiseInput(Action<IOcxInputEvents> raise)
		{
			if (!EventsEnabled)
				return;
			foreach (IOcxInputEvents sink in Sinks<IOcxInputEvents>())
				raise(sink);
		}

		internal virtual void MouseDown(int button, int shift, int x, int y)
		{
			RaiseInput(s => s.MouseDown(button, shift, x, y));
		}

		/// <summary>A right button release asks for the context menu and shows the one returned.</summary>
		internal virtual void MouseUp(int button, int shift, int x, int y)
		{
			RaiseInput(s => s.MouseUp(button, shift, x, y));
			if (button != 2)
				return;
			ByRef menu = new ByRef(null), cancel = new ByRef(false);
			RaiseInput(s => s.BeforeContextMenu(x, y, menu, cancel));
			if (!(bool)cancel.Value)
				ShowMenu(x, y, menu.Value);
		}

		internal virtual void MouseMove(int button, int shift, int x, int y)
		{
		}

		internal virtual void Click()
		{
			RaiseInput(s => s.Click());
		}

		internal virtual void Focus()
		{
		}

		private void KeyDown(int keyCode, int shift)
		{
			ByRef cancel = new ByRef(false);
			RaiseInput(s => s.BeforeKeyDown(keyCode, shift, cancel));
			if (!(bool)cancel.Value)
				RaiseInput(s => s.KeyDown(keyCode, shift));
		}

		private void KeyUp(int keyCode, int shift)
		{
			ByRef cancel = new ByRef(false);
			RaiseInput(s => s.BeforeKeyUp(keyCode, shift, cancel));
			if (!(bool)cancel.Value)
				RaiseInput(s => s.KeyUp(keyCode, shift));
		}

		private void KeyPress(int keyAscii)
		{
			ByRef cancel = new ByRef(false);
			RaiseInput(s => s.BeforeKeyPress(keyAscii, cancel));
			if (!(bool)cancel.Value)
				RaiseInput(s => s.KeyPress(keyAscii));
		}

		/// <summary>A chosen menu command: CommandBeforeExecute may cancel it, else CommandExecute runs.</summary>
		private void Execute(object command)
		{
			ByRef cancel = new ByRef(false);
			RaiseInput(s => s.CommandBeforeExecute(command, cancel));
			if (!(bool)cancel.Value)
				RaiseInput(s => s.CommandExecute(command, true));
		}

		/// <summary>The menu last shown by ShowMenu.</summary>
		internal ContextMenuStrip Menu { get; private set; }

		/// <summary>
		/// Shows a menu given as an array of entries, each {caption, command} or {caption, entries}
		/// for a submenu, at (x, y) in the window. A chosen entry runs its command.
		/// </summary>
		internal void ShowMenu(int x, int y, object menu)
		{
			object[] entries = menu as object[];
			if (entries == null || Window == null)
				return;
			if (Menu != null)
				Menu.Dispose();
			Menu = new ContextMenuStrip();
			AddMenuItems(Menu.Items, entries);
			Menu.Show(Window, new Point(x, y));
		}

		private void AddMenuItems(ToolStripItemCollection items, object[] entries)
		{
			foreach (object[] entry in entries)
			{
				ToolStripMenuItem item = new ToolStripMenuItem(Convert.ToString(entry[0]));
				object[] submenu = entry[1] as object[];
				if (submenu != null)
				{
					AddMenuItems(item.DropDownItems, submenu);
				}
				else
				{
					object command = entry[1];
					item.Click += (sender, e) => Execute(command);
				}
				items.Add(item);
			}
		}

		/// <summary>Mouse buttons as the controls report them: 1 left, 2 right, 4 middle.</summary>
		private static int Button(MouseButtons buttons)
		{
			return ((buttons & MouseButtons.Left) != 0 ? 1 : 0)
				| ((buttons & MouseButtons.Right) != 0 ? 2 : 0)
				| ((buttons & MouseButtons.Middle) != 0 ? 4 : 0);
		}

		/// <summary>Modifier keys as the controls report them: 1 shift, 2 control, 4 alt.</summary>
		private static int Shift(Keys modifiers)
		{
			return ((modifiers & Keys.Shift) != 0 ? 1 : 0)
				| ((modifiers & Keys.Control) != 0 ? 2 : 0)
				| ((modifiers & Keys.Alt) != 0 ? 4 : 0);
		}

		private void WindowPaint(object sender, PaintEventArgs e)
		{
			Paint(e.Graphics, Window.ClientRectangle);
		}

		private void WindowResize(object sender, EventArgs e)
		{
			Invalidate();
		}

		private void WindowMouseDown(object sender, MouseEventArgs e)
		{
			MouseDown(Button(e.Button), Shift(Control.ModifierKeys), e.X, e.Y);
		}

		private void WindowMouseUp(object sender, MouseEventArgs e)
		{
			MouseUp(Button(e.Button), Shift(Control.ModifierKeys), e.X, e.Y);
		}

		private void WindowMouseMove(object sender, MouseEventArgs e)
		{
			MouseMove(Button(e.Button), Shift(Control.ModifierKeys), e.X, e.Y);
		}

		private void WindowMouseWheel(object sender, MouseEventArgs e)
		{
			RaiseInput(s => s.MouseWheel(false, e.Delta / 120));
		}

		private void WindowClick(object sender, EventArgs e)
		{
			Click();
		}

		private void WindowDoubleClick(object sender, EventArgs e)
		{
			RaiseInput(s => s.DblClick());
		}

		private void WindowKeyDown(object sender, KeyEventArgs e)
		{
			KeyDown((int)e.KeyCode, Shift(e.Modifiers));
		}

		private void WindowKeyUp(object sender, KeyEventArgs e)
		{
			KeyUp((int)e.KeyCode, Shift(e.Modifiers));
		}

		private void WindowKeyPress(object sender, KeyPressEventArgs e)
		{
			KeyPress(e.KeyChar);
		}

		private void WindowGotFocus(object sender, EventArgs e)
		{
			Focus();
		}

		/// <summary>The connection point of the control's one event interface.</summary>
		private sealed class ConnectionPoint : ComTypes.IConnectionPoint
		{
			private readonly OcxControl container;
			private int nextCookie;

			public ConnectionPoint(OcxControl container, Type eventInterface)
			{
				this.container = container;
				EventInterface = eventInterface;
			}

			public Type EventInterface { get; }

			public Dictionary<int, object> Sinks { get; } = new Dictionary<int, object>();

			public void GetConnectionInterface(out Guid pIID)
			{
				pIID = EventInterface.GUID;
			}

			public void GetConnectionPointContainer(out ComTypes.IConnectionPointContainer ppCPC)
			{
				ppCPC = container;
			}

			public void Advise(object pUnkSink, out int pdwCookie)
			{
				if (!EventInterface.IsInstanceOfType(pUnkSink))
					throw new InvalidCastException("The sink does not implement " + EventInterface.Name);
				pdwCookie = ++nextCookie;
				Sinks.Add(pdwCookie, pUnkSink);
			}

			public void Unadvise(int dwCookie)
			{
				Sinks.Remove(dwCookie);
			}

			public void EnumConnections(out ComTypes.IEnumConnections ppEnum)
			{
				throw new NotImplementedException();
			}
		}
	}
}
