/*
 * Holds the DSCEventInfo that the AfterDelete callback passes on to RaiseOnAfterDelete.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_AfterDeleteEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_AfterDeleteEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
