// Stands in for the Office Web Components 10 data source control: once loaded it raises
// BeforeInitialBind and DataPageComplete, and Focus when its window takes the focus, through
// _DataSourceControlEvent. It binds no data, so the record events have nothing to raise them.
using System.Runtime.InteropServices;

namespace OWC10
{
	[Guid("0f0a5b55-3c1e-4c5a-9d1b-5e2b8e4f7a21")]
	public class DataSourceControl : OcxControl, msdatasrc.DataSource
	{
		public DataSourceControl() : base(typeof(_DataSourceControlEvent))
		{
		}

		internal override void Activate()
		{
			foreach (_DataSourceControlEvent sink in Sinks<_DataSourceControlEvent>())
				sink.BeforeInitialBind(new DSCEventInfo());
			foreach (_DataSourceControlEvent sink in Sinks<_DataSourceControlEvent>())
				sink.DataPageComplete(new DSCEventInfo());
		}

		internal override void Focus()
		{
			foreach (_DataSourceControlEvent sink in Sinks<_DataSourceControlEvent>())
				sink.Focus(new DSCEventInfo());
		}
	}

	public interface _DataSourceControlEvent
	{
		void Focus(DSCEventInfo dSCEventInfo);
		void Undo(DSCEventInfo dSCEventInfo);
		void RecordExit(DSCEventInfo dSCEventInfo);
		void Dirty(DSCEventInfo dSCEventInfo);
		void BeforeUpdate(DSCEventInfo dSCEventInfo);
		void BeforeOverwrite(DSCEventInfo dSCEventInfo);
		void BeforeInsert(DSCEventInfo dSCEventInfo);
		void BeforeDelete(DSCEventInfo dSCEventInfo);
		void AfterUpdate(DSCEventInfo dSCEventInfo);
		void AfterInsert(DSCEventInfo dSCEventInfo);
		void AfterDelete(DSCEventInfo dSCEventInfo);
		void RecordsetSaveProgress(DSCEventInfo dSCEventInfo);
		void BeforeInitialBind(DSCEventInfo dSCEventInfo);
		void DataPageComplete(DSCEventInfo dSCEventInfo);
		void DataError(DSCEventInfo dSCEventInfo);
		void BeforeLastPage(DSCEventInfo dSCEventInfo);
		void BeforeNextPage(DSCEventInfo dSCEventInfo);
		void BeforePreviousPage(DSCEventInfo dSCEventInfo);
		void BeforeFirstPage(DSCEventInfo dSCEventInfo);
		void BeforeCollapse(DSCEventInfo dSCEventInfo);
		void BeforeExpand(DSCEventInfo dSCEventInfo);
		void Current(DSCEventInfo dSCEventInfo);
	}

	/// <summary>What a data source control event is about; the stand-in has nothing to add.</summary>
	public class DSCEventInfo
	{
	}
}
