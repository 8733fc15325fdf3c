/*
 * Hosts the data source ActiveX control through AxHost and republishes its _DataSourceControlEvent
 * callbacks as twenty-two .NET events. AxHost calls CreateSink to build an
 * AxDataSourceControlEventMulticaster for this instance and connect it to the control, storing the
 * connection cookie. It later calls DetachSink, which disconnects through that cookie. While
 * connected, the multicaster calls the internal RaiseOn* methods, and each one invokes its event
 * only when it has subscribers.
 */
using System;

namespace AxOWC10
{
	/// <summary>
	/// Hosts the data source control as an ActiveX control and passes its events on, with the
	/// wrapper as sender. The class id in this attribute and the string passed to the base
	/// constructor must match.
	/// </summary>
	[AxHost.Clsid("{0f0a5b55-3c1e-4c5a-9d1b-5e2b8e4f7a21}")]
	[System.ComponentModel.DesignTimeVisible(true)]
	public class AxDataSourceControl : AxHost
	{
		/// <summary>
		/// Held in a field so the sink stays reachable for the wrapper's lifetime rather than only
		/// during CreateSink.
		/// </summary>
		private AxDataSourceControlEventMulticaster eventMulticaster;
		/// <summary>
		/// Null until a connection succeeds. DetachSink disconnects through it but does not clear
		/// the field.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;

		/// <summary>
		/// Passes the class id to AxHost, which creates the control from it. The body adds nothing.
		/// </summary>
		public AxDataSourceControl() : base("0f0a5b55-3c1e-4c5a-9d1b-5e2b8e4f7a21")
		{
		}

		/// <summary>
		/// Focus is named FocusEvent so it does not clash with Control.Focus.
		/// </summary>
		public event _DataSourceControlEvent_FocusEventHandler FocusEvent;
		/// <summary>
		/// Each event here is invoked only by its one RaiseOn* method below.
		/// </summary>
		public event _DataSourceControlEvent_UndoEventHandler Undo;
		public event _DataSourceControlEvent_RecordExitEventHandler RecordExit;
		public event _DataSourceControlEvent_DirtyEventHandler Dirty;
		public event _DataSourceControlEvent_BeforeUpdateEventHandler BeforeUpdate;
		public event _DataSourceControlEvent_BeforeOverwriteEventHandler BeforeOverwrite;
		public event _DataSourceControlEvent_BeforeInsertEventHandler BeforeInsert;
		public event _DataSourceControlEvent_BeforeDeleteEventHandler BeforeDelete;
		public event _DataSourceControlEvent_AfterUpdateEventHandler AfterUpdate;
		public event _DataSourceControlEvent_AfterInsertEventHandler AfterInsert;
		public event _DataSourceControlEvent_AfterDeleteEventHandler AfterDelete;
		public event _DataSourceControlEvent_RecordsetSaveProgressEventHandler RecordsetSaveProgress;
		public event _DataSourceControlEvent_BeforeInitialBindEventHandler BeforeInitialBind;
		public event _DataSourceControlEvent_DataPageCompleteEventHandler DataPageComplete;
		public event _DataSourceControlEvent_DataErrorEventHandler DataError;
		public event _DataSourceControlEvent_BeforeLastPageEventHandler BeforeLastPage;
		public event _DataSourceControlEvent_BeforeNextPageEventHandler BeforeNextPage;
		public event _DataSourceControlEvent_BeforePreviousPageEventHandler BeforePreviousPage;
		public event _DataSourceControlEvent_BeforeFirstPageEventHandler BeforeFirstPage;
		public event _DataSourceControlEvent_BeforeCollapseEventHandler BeforeCollapse;
		public event _DataSourceControlEvent_BeforeExpandEventHandler BeforeExpand;
		public event _DataSourceControlEvent_CurrentEventHandler Current;

		/// <summary>
		/// Connects the multicaster to the control's _DataSourceControlEvent connection point. Any
		/// failure is swallowed, so the control still shows but raises no events.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				// Created before the cookie so there is an object to connect. If the cookie
				// constructor then throws, eventMulticaster is set while cookie keeps its previous
				// value, null on the first call.
				eventMulticaster = new AxDataSourceControlEventMulticaster(this);
				// The typeof argument chooses the connection point by interface on the object
				// returned by GetOcx.
				cookie = new AxHost.ConnectionPointCookie(GetOcx(), eventMulticaster, typeof(OWC10._DataSourceControlEvent));
			}
			catch (Exception)
			{
			}
		}

		protected override void DetachSink()
		{
			try
			{
				// If CreateSink never made a cookie, this call on null throws
				// NullReferenceException. The catch below swallows it like any other error.
				cookie.Disconnect();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// The multicaster calls each RaiseOn* method when the control fires the matching event.
		/// An event without handlers is dropped.
		/// </summary>
		internal void RaiseOnFocusEvent(object sender, _DataSourceControlEvent_FocusEvent e)
		{
			// The null check keeps an unsubscribed event from throwing. Subscribers run
			// synchronously in subscription order. An exception from one skips the rest and
			// propagates back to the multicaster.
			if (FocusEvent != null)
				FocusEvent(sender, e);
		}

		/// <summary>
		/// sender is passed through as received, not replaced with this. Handlers see whatever the
		/// multicaster supplied.
		/// </summary>
		internal void RaiseOnUndo(object sender, _DataSourceControlEvent_UndoEvent e)
		{
			if (Undo != null)
				Undo(sender, e);
		}

		internal void RaiseOnRecordExit(object sender, _DataSourceControlEvent_RecordExitEvent e)
		{
			if (RecordExit != null)
				RecordExit(sender, e);
		}

		internal void RaiseOnDirty(object sender, _DataSourceControlEvent_DirtyEvent e)
		{
			if (Dirty != null)
				Dirty(sender, e);
		}

		internal void RaiseOnBeforeUpdate(object sender, _DataSourceControlEvent_BeforeUpdateEvent e)
		{
			if (BeforeUpdate != null)
				BeforeUpdate(sender, e);
		}

		internal void RaiseOnBeforeOverwrite(object sender, _DataSourceControlEvent_BeforeOverwriteEvent e)
		{
			if (BeforeOverwrite != null)
				BeforeOverwrite(sender, e);
		}

		internal void RaiseOnBeforeInsert(object sender, _DataSourceControlEvent_BeforeInsertEvent e)
		{
			if (BeforeInsert != null)
				BeforeInsert(sender, e);
		}

		internal void RaiseOnBeforeDelete(object sender, _DataSourceControlEvent_BeforeDeleteEvent e)
		{
			if (BeforeDelete != null)
				BeforeDelete(sender, e);
		}

		internal void RaiseOnAfterUpdate(object sender, _DataSourceControlEvent_AfterUpdateEvent e)
		{
			if (AfterUpdate != null)
				AfterUpdate(sender, e);
		}

		internal void RaiseOnAfterInsert(object sender, _DataSourceControlEvent_AfterInsertEvent e)
		{
			if (AfterInsert != null)
				AfterInsert(sender, e);
		}

		internal void RaiseOnAfterDelete(object sender, _DataSourceControlEvent_AfterDeleteEvent e)
		{
			if (AfterDelete != null)
				AfterDelete(sender, e);
		}

		/// <summary>
		/// Progress reports pass e on unchanged. This wrapper neither counts nor throttles them.
		/// </summary>
		internal void RaiseOnRecordsetSaveProgress(object sender, _DataSourceControlEvent_RecordsetSaveProgressEvent e)
		{
			if (RecordsetSaveProgress != null)
				RecordsetSaveProgress(sender, e);
		}

		internal void RaiseOnBeforeInitialBind(object sender, _DataSourceControlEvent_BeforeInitialBindEvent e)
		{
			if (BeforeInitialBind != null)
				BeforeInitialBind(sender, e);
		}

		internal void RaiseOnDataPageComplete(object sender, _DataSourceControlEvent_DataPageCompleteEvent e)
		{
			if (DataPageComplete != null)
				DataPageComplete(sender, e);
		}

		/// <summary>
		/// A DataError with no subscribers is dropped here like any other event.
		/// </summary>
		internal void RaiseOnDataError(object sender, _DataSourceControlEvent_DataErrorEvent e)
		{
			if (DataError != null)
				DataError(sender, e);
		}

		/// <summary>
		/// Each of the four page-navigation events has its own argument type and its own method,
		/// even though the bodies are identical.
		/// </summary>
		internal void RaiseOnBeforeLastPage(object sender, _DataSourceControlEvent_BeforeLastPageEvent e)
		{
			if (BeforeLastPage != null)
				BeforeLastPage(sender, e);
		}

		internal void RaiseOnBeforeNextPage(object sender, _DataSourceControlEvent_BeforeNextPageEvent e)
		{
			if (BeforeNextPage != null)
				BeforeNextPage(sender, e);
		}

		internal void RaiseOnBeforePreviousPage(object sender, _DataSourceControlEvent_BeforePreviousPageEvent e)
		{
			if (BeforePreviousPage != null)
				BeforePreviousPage(sender, e);
		}

		internal void RaiseOnBeforeFirstPage(object sender, _DataSourceControlEvent_BeforeFirstPageEvent e)
		{
			if (BeforeFirstPage != null)
				BeforeFirstPage(sender, e);
		}

		internal void RaiseOnBeforeCollapse(object sender, _DataSourceControlEvent_BeforeCollapseEvent e)
		{
			if (BeforeCollapse != null)
				BeforeCollapse(sender, e);
		}

		internal void RaiseOnBeforeExpand(object sender, _DataSourceControlEvent_BeforeExpandEvent e)
		{
			if (BeforeExpand != null)
				BeforeExpand(sender, e);
		}

		internal void RaiseOnCurrent(object sender, _DataSourceControlEvent_CurrentEvent e)
		{
			// Last of the twenty-two raise methods. Adding an event means adding both the event
			// field and one of these methods.
			if (Current != null)
				Current(sender, e);
		}
	}
}
