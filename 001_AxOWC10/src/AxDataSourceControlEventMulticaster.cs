/*
 * Receives the data source control's COM events through the OWC10._DataSourceControlEvent
 * interface and re-raises them on an AxDataSourceControl. Each callback wraps its DSCEventInfo in
 * the matching _DataSourceControlEvent_*Event object and calls the parent's corresponding Raise
 * method, passing the parent rather than this object as sender. The only state kept is the parent
 * reference. Nothing is filtered, queued or reordered, so events reach the parent in the order the
 * callbacks arrive.
 */
using System.Windows.Forms;


namespace AxOWC10
{
	/// <summary>
	/// Method names and signatures must match OWC10._DataSourceControlEvent, or the class stops
	/// implementing it. The methods are virtual, so a subclass can intercept a callback before
	/// forwarding it.
	/// </summary>
	public class AxDataSourceControlEventMulticaster : OWC10._DataSourceControlEvent
	{
		/// <summary>
		/// Wrapper that receives every forwarded event; set once in the constructor and used as
		/// both the call target and the sender.
		/// </summary>
		AxDataSourceControl parent;

		/// <summary>
		/// The parent is not checked here, so a null parent makes each later callback throw
		/// NullReferenceException when it forwards.
		/// </summary>
		public AxDataSourceControlEventMulticaster(AxDataSourceControl parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Forwards to RaiseOnFocusEvent. This is the only callback whose Raise method carries an
		/// extra Event suffix, so search for that name when tracing Focus.
		/// </summary>
		public virtual void Focus(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_FocusEvent e = new _DataSourceControlEvent_FocusEvent(dSCEventInfo);
			parent.RaiseOnFocusEvent(parent, e);
		}
		/// <summary>
		/// Undo through Current repeat the Focus pattern: each callback builds a new event object
		/// holding the same DSCEventInfo reference that was passed in.
		/// </summary>
		public virtual void Undo(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_UndoEvent e = new _DataSourceControlEvent_UndoEvent(dSCEventInfo);
			parent.RaiseOnUndo(parent, e);
		}
		public virtual void RecordExit(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_RecordExitEvent e = new _DataSourceControlEvent_RecordExitEvent(dSCEventInfo);
			parent.RaiseOnRecordExit(parent, e);
		}
		public virtual void Dirty(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_DirtyEvent e = new _DataSourceControlEvent_DirtyEvent(dSCEventInfo);
			parent.RaiseOnDirty(parent, e);
		}
		/// <summary>
		/// Before* callbacks are forwarded synchronously, so the parent's handlers run to
		/// completion before this method returns to its caller.
		/// </summary>
		public virtual void BeforeUpdate(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeUpdateEvent e = new _DataSourceControlEvent_BeforeUpdateEvent(dSCEventInfo);
			parent.RaiseOnBeforeUpdate(parent, e);
		}
		public virtual void BeforeOverwrite(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeOverwriteEvent e = new _DataSourceControlEvent_BeforeOverwriteEvent(dSCEventInfo);
			parent.RaiseOnBeforeOverwrite(parent, e);
		}
		public virtual void BeforeInsert(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeInsertEvent e = new _DataSourceControlEvent_BeforeInsertEvent(dSCEventInfo);
			parent.RaiseOnBeforeInsert(parent, e);
		}
		public virtual void BeforeDelete(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeDeleteEvent e = new _DataSourceControlEvent_BeforeDeleteEvent(dSCEventInfo);
			parent.RaiseOnBeforeDelete(parent, e);
		}
		public virtual void AfterUpdate(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_AfterUpdateEvent e = new _DataSourceControlEvent_AfterUpdateEvent(dSCEventInfo);
			parent.RaiseOnAfterUpdate(parent, e);
		}
		public virtual void AfterInsert(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_AfterInsertEvent e = new _DataSourceControlEvent_AfterInsertEvent(dSCEventInfo);
			parent.RaiseOnAfterInsert(parent, e);
		}
		public virtual void AfterDelete(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_AfterDeleteEvent e = new _DataSourceControlEvent_AfterDeleteEvent(dSCEventInfo);
			parent.RaiseOnAfterDelete(parent, e);
		}
		public virtual void RecordsetSaveProgress(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_RecordsetSaveProgressEvent e = new _DataSourceControlEvent_RecordsetSaveProgressEvent(dSCEventInfo);
			parent.RaiseOnRecordsetSaveProgress(parent, e);
		}
		public virtual void BeforeInitialBind(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeInitialBindEvent e = new _DataSourceControlEvent_BeforeInitialBindEvent(dSCEventInfo);
			parent.RaiseOnBeforeInitialBind(parent, e);
		}
		public virtual void DataPageComplete(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_DataPageCompleteEvent e = new _DataSourceControlEvent_DataPageCompleteEvent(dSCEventInfo);
			parent.RaiseOnDataPageComplete(parent, e);
		}
		/// <summary>
		/// DataError is forwarded like the rest; nothing here inspects the info or handles the
		/// error itself.
		/// </summary>
		public virtual void DataError(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_DataErrorEvent e = new _DataSourceControlEvent_DataErrorEvent(dSCEventInfo);
			parent.RaiseOnDataError(parent, e);
		}
		public virtual void BeforeLastPage(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeLastPageEvent e = new _DataSourceControlEvent_BeforeLastPageEvent(dSCEventInfo);
			parent.RaiseOnBeforeLastPage(parent, e);
		}
		public virtual void BeforeNextPage(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeNextPageEvent e = new _DataSourceControlEvent_BeforeNextPageEvent(dSCEventInfo);
			parent.RaiseOnBeforeNextPage(parent, e);
		}
		public virtual void BeforePreviousPage(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforePreviousPageEvent e = new _DataSourceControlEvent_BeforePreviousPageEvent(dSCEventInfo);
			parent.RaiseOnBeforePreviousPage(parent, e);
		}
		public virtual void BeforeFirstPage(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeFirstPageEvent e = new _DataSourceControlEvent_BeforeFirstPageEvent(dSCEventInfo);
			parent.RaiseOnBeforeFirstPage(parent, e);
		}
		public virtual void BeforeCollapse(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeCollapseEvent e = new _DataSourceControlEvent_BeforeCollapseEvent(dSCEventInfo);
			parent.RaiseOnBeforeCollapse(parent, e);
		}
		public virtual void BeforeExpand(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_BeforeExpandEvent e = new _DataSourceControlEvent_BeforeExpandEvent(dSCEventInfo);
			parent.RaiseOnBeforeExpand(parent, e);
		}
		public virtual void Current(OWC10.DSCEventInfo dSCEventInfo)
		{
			_DataSourceControlEvent_CurrentEvent e = new _DataSourceControlEvent_CurrentEvent(dSCEventInfo);
			parent.RaiseOnCurrent(parent, e);
		}
	}
}
