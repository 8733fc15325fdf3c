/*
 * Holds the DSCEventInfo that the AfterInsert callback passes on to RaiseOnAfterInsert.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_AfterInsertEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_AfterInsertEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
