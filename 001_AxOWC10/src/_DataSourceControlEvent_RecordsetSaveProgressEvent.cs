/*
 * Holds the DSCEventInfo that the RecordsetSaveProgress callback passes on to its parent's
 * RaiseOnRecordsetSaveProgress.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_RecordsetSaveProgressEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_RecordsetSaveProgressEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
