/*
 * Holds the DSCEventInfo that the RecordExit callback passes on to RaiseOnRecordExit.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_RecordExitEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_RecordExitEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
