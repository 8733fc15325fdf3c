/*
 * Hosts the navigation-bar COM control named by the CLSID below in a Windows Forms AxHost. The
 * AxHost lifecycle calls AttachInterfaces, which casts GetOcx() into the typed ocx reference, and
 * CreateSink, which connects an AxRecordNavigationControlEventMulticaster so that COM ButtonClick
 * callbacks come back through RaiseOnButtonClick as the .NET ButtonClick event. The public
 * properties and methods other than DataSource forward straight to ocx and throw
 * InvalidActiveXStateException while it is null. DataSource alone is cached in a field, so it can
 * be assigned early. The setter pushes the cached value when possible, and OnInPlaceActive pushes
 * it again.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel;


namespace AxOWC10
{
	/// <summary>
	/// Declares the same CLSID string that the constructor passes to AxHost; the two must stay in
	/// step.
	/// </summary>
	[System.Windows.Forms.AxHost.ClsidAttribute("{0002e554-0000-0000-c000-000000000046}")]
	[System.ComponentModel.DesignTimeVisibleAttribute(true)]
	public class AxRecordNavigationControl : AxHost
	{
		/// <summary>
		/// Typed view of the hosted COM object. It stays null until AttachInterfaces succeeds, and
		/// the null checks below turn earlier calls into InvalidActiveXStateException.
		/// </summary>
		OWC10.INavigationControl ocx = null;

		/// <summary>
		/// Receives the COM callbacks; it is created in CreateSink with this control as its parent.
		/// </summary>
		private AxRecordNavigationControlEventMulticaster eventMulticaster;
		/// <summary>
		/// Connection handle from CreateSink; DetachSink uses it to disconnect the multicaster.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// Local copy of DataSource, so a value assigned before the control is active is not lost.
		/// </summary>
		private msdatasrc.DataSource axDataSource = null;

		/// <summary>
		/// The base constructor creates the COM control from this CLSID string; no typed interface
		/// is available until AttachInterfaces runs.
		/// </summary>
		public AxRecordNavigationControl() : base("0002e554-0000-0000-c000-000000000046")
		{
		}

		/// <summary>
		/// Unlike the other properties, DataSource has no Hidden serialization attribute, so the
		/// designer may write it into generated code, and its getter never touches ocx.
		/// </summary>
		[
		DispId(700),
		]
		public virtual msdatasrc.DataSource DataSource
		{
			// Returns the cached value, not one read back from the control, so it works before
			// creation and never throws.
			get
			{
				return axDataSource;
			}
			set
			{
				// The value is cached first so OnInPlaceActive can apply it later, even when the
				// forward below is skipped.
				axDataSource = value;
				if (ocx != null)
				{
					// PropsValid is AxHost's check for whether the control can accept property
					// sets now. If it reports false, the value waits in axDataSource.
					if (PropsValid())
					{
						ocx.DataSource = value;
					}
				}
			}
		}

		/// <summary>
		/// Hidden keeps the designer from serializing this property and the ones that follow, so
		/// their values must be set in code once the control exists. When ocx is null, each
		/// accessor throws InvalidActiveXStateException naming the property and whether a get or a
		/// set was tried.
		/// </summary>
		[
		DispId(701),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual string RecordSource
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RecordSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RecordSource;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RecordSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.RecordSource = value;
			}
		}

		[
		DispId(702),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual string RecordsetLabel
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RecordsetLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RecordsetLabel;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("RecordsetLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.RecordsetLabel = value;
			}
		}

		/// <summary>
		/// ShowFirstButton through ShowHelpButton each map one bool straight onto ocx. Nothing is
		/// cached, so every read and write goes to the live control.
		/// </summary>
		[
		DispId(704),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowFirstButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowFirstButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowFirstButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowFirstButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowFirstButton = value;
			}
		}

		[
		DispId(705),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowPrevButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowPrevButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowPrevButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowPrevButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowPrevButton = value;
			}
		}

		[
		DispId(706),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowNextButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowNextButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowNextButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowNextButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowNextButton = value;
			}
		}

		[
		DispId(707),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowLastButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowLastButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowLastButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowLastButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowLastButton = value;
			}
		}

		[
		DispId(708),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowNewButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowNewButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowNewButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowNewButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowNewButton = value;
			}
		}

		[
		DispId(709),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowDelButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowDelButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowDelButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowDelButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowDelButton = value;
			}
		}

		[
		DispId(710),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowSaveButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSaveButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowSaveButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSaveButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowSaveButton = value;
			}
		}

		[
		DispId(711),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowUndoButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowUndoButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowUndoButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowUndoButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowUndoButton = value;
			}
		}

		[
		DispId(712),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowSortAscendingButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSortAscendingButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowSortAscendingButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSortAscendingButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowSortAscendingButton = value;
			}
		}

		[
		DispId(713),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowSortDescendingButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSortDescendingButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowSortDescendingButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowSortDescendingButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowSortDescendingButton = value;
			}
		}

		[
		DispId(714),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowFilterBySelectionButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowFilterBySelectionButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowFilterBySelectionButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowFilterBySelectionButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowFilterBySelectionButton = value;
			}
		}

		[
		DispId(715),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowToggleFilterButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowToggleFilterButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowToggleFilterButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowToggleFilterButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowToggleFilterButton = value;
			}
		}

		[
		DispId(716),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowHelpButton
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowHelpButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowHelpButton;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowHelpButton", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowHelpButton = value;
			}
		}

		[
		DispId(718),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual bool ShowLabel
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowLabel;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("ShowLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowLabel = value;
			}
		}

		/// <summary>
		/// The string is passed through unchanged; any checking of the font name is left to the COM
		/// control.
		/// </summary>
		[
		DispId(719),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual string FontName
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FontName;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FontName = value;
			}
		}

		/// <summary>
		/// Browsable(false) also hides this property from the property grid, on top of the Hidden
		/// serialization; it still forwards to ocx like the others.
		/// </summary>
		[
		Browsable(false),
		DispId(720),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public virtual string _State
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("_State", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx._State;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("_State", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx._State = value;
			}
		}

		/// <summary>
		/// Raised only by RaiseOnButtonClick, so no handler fires unless CreateSink managed to
		/// connect the multicaster.
		/// </summary>
		public event _NavigationEvent_ButtonClickEventHandler ButtonClick;

		/// <summary>
		/// The methods use the same null guard as the properties but report MethodInvoke as the
		/// invoke kind.
		/// </summary>
		public virtual void ReleaseDataPage()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("ReleaseDataPage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ReleaseDataPage();
		}

		public virtual void Redraw()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Redraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.Redraw();
		}

		/// <summary>
		/// Returns the control's own answer for the given NavButtonEnum value; this wrapper
		/// computes nothing.
		/// </summary>
		public virtual bool IsButtonEnabled(OWC10.NavButtonEnum navbtn)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsButtonEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.IsButtonEnabled(navbtn);
		}

		/// <summary>
		/// Builds the multicaster with this control as its parent, then advises it on ocx's
		/// _NavigationEvent connection point.
		/// </summary>
		protected override void CreateSink()
		{
			// Any failure is discarded, including a null ocx after a failed AttachInterfaces. In
			// that case cookie is not set and ButtonClick never fires.
			try
			{
				eventMulticaster = new AxRecordNavigationControlEventMulticaster(this);
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(OWC10._NavigationEvent));
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Disconnects the connection made in CreateSink, so the COM control stops calling the
		/// multicaster.
		/// </summary>
		protected override void DetachSink()
		{
			// If CreateSink failed, cookie is null; the resulting exception is swallowed here, so
			// detaching does nothing.
			try
			{
				cookie.Disconnect();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// GetOcx returns the underlying COM object; casting it to INavigationControl gives every
		/// forwarding member its typed access.
		/// </summary>
		protected override void AttachInterfaces()
		{
			// A failed cast is swallowed and ocx stays null, so later property and method calls
			// throw InvalidActiveXStateException instead.
			try
			{
				ocx = (OWC10.INavigationControl)GetOcx();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Called by the multicaster with this control as the sender. The null check means a click
		/// with no subscribers is simply dropped.
		/// </summary>
		internal void RaiseOnButtonClick(object sender, _NavigationEvent_ButtonClickEvent e)
		{
			if (ButtonClick != null)
				ButtonClick(sender, e);
		}

		/// <summary>
		/// Runs when AxHost activates the control in place. base.OnInPlaceActive runs first, so
		/// AxHost's own activation finishes before the cached DataSource is handed to ocx.
		/// </summary>
		protected override void OnInPlaceActive()
		{
			base.OnInPlaceActive();
			// We need to have to pass the DataSource property
			if (axDataSource != null)
				ocx.DataSource = axDataSource;
		}

	}

}
