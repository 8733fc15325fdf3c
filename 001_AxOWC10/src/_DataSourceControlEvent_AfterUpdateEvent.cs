/*
 * Holds the DSCEventInfo that the AfterUpdate callback passes on to RaiseOnAfterUpdate.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_AfterUpdateEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_AfterUpdateEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
