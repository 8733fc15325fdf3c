// Stands in for System.Windows.Forms.AxHost, the ActiveX host the AxOWC10 wrappers derive from.
// Mono's AxHost cannot host a control on a non-Windows handle. This host creates the stand-in
// control whose Guid attribute is the wrapper's CLSID, hands it this window for drawing and
// input, and connects event sinks to it through its connection point container.
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ComTypes = System.Runtime.InteropServices.ComTypes;

namespace AxOWC10
{
	public abstract class AxHost : Control, ISupportInitialize
	{
		private readonly Guid clsid;
		private object instance;
		private bool initializing;

		protected AxHost(string clsid)
		{
			this.clsid = new Guid(clsid);
		}

		/// <summary>
		/// The persisted state the designer writes into the resources. The stand-in controls keep
		/// no persisted state, so it is only held.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public System.Windows.Forms.AxHost.State OcxState { get; set; }

		public void BeginInit()
		{
			initializing = true;
		}

		/// <summary>
		/// The designer code ends its initialization here; the control is created now.
		/// </summary>
		public void EndInit()
		{
			initializing = false;
			CreateOcx();
		}

		/// <summary>
		/// A wrapper made in code without BeginInit/EndInit gets its control with its window.
		/// </summary>
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			if (!initializing)
				CreateOcx();
		}

		private void CreateOcx()
		{
			if (instance != null)
				return;
			Type type = typeof(AxHost).Assembly.GetTypes().FirstOrDefault(
				t => Attribute.IsDefined(t, typeof(GuidAttribute), false) && t.GUID == clsid && !t.IsInterface);
			if (type == null)
				throw new COMException("Class not registered: {" + clsid + "}", unchecked((int)0x80040154));
			instance = Activator.CreateInstance(type);
			((OWC10.OcxControl)instance).Attach(this);
			AttachInterfaces();
			CreateSink();
			OnInPlaceActive();
			((OWC10.OcxControl)instance).Activate();
		}

		public object GetOcx()
		{
			return instance;
		}

		/// <summary>
		/// False while the designer code is still setting properties between BeginInit and EndInit.
		/// </summary>
		protected bool PropsValid()
		{
			return !initializing;
		}

		protected virtual void AttachInterfaces()
		{
		}

		protected virtual void CreateSink()
		{
		}

		protected virtual void DetachSink()
		{
		}

		protected virtual void OnInPlaceActive()
		{
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && instance != null)
			{
				DetachSink();
				((OWC10.OcxControl)instance).Detach();
				instance = null;
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The wrappers that name AxHost unqualified reach these nested types through this class.
		/// The exception derives from Mono's, so a handler for Mono's type catches both.
		/// </summary>
		[AttributeUsage(AttributeTargets.Class, Inherited = false)]
		public sealed class ClsidAttribute : Attribute
		{
			public ClsidAttribute(string clsid)
			{
				Value = clsid;
			}

			public string Value { get; }
		}

		public enum ActiveXInvokeKind
		{
			MethodInvoke,
			PropertyGet,
			PropertySet
		}

		public class InvalidActiveXStateException : System.Windows.Forms.AxHost.InvalidActiveXStateException
		{
			public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
				: base(name, (System.Windows.Forms.AxHost.ActiveXInvokeKind)kind)
			{
			}

			public InvalidActiveXStateException(string name, System.Windows.Forms.AxHost.ActiveXInvokeKind kind)
				: base(name, kind)
			{
			}
		}

		/// <summary>
		/// Advises a sink on the source's connection point for the event interface; Disconnect
		/// unadvises it.
		/// </summary>
		public class ConnectionPointCookie
		{
			private ComTypes.IConnectionPoint connectionPoint;
			private int cookie;

			public ConnectionPointCookie(object source, object sink, Type eventInterface)
			{
				Guid iid = eventInterface.GUID;
				((ComTypes.IConnectionPointContainer)source).FindConnectionPoint(ref iid, out connectionPoint);
				if (connectionPoint == null)
					throw new ArgumentException("The source has no connection point for " + eventInterface.Name);
				connectionPoint.Advise(sink, out cookie);
			}

			public void Disconnect()
			{
				if (connectionPoint == null)
					return;
				connectionPoint.Unadvise(cookie);
				connectionPoint = null;
			}
		}
	}
}
