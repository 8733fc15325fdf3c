/*
 * Holds the DSCEventInfo that the BeforeUpdate callback passes on to its parent's
 * RaiseOnBeforeUpdate.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeUpdateEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeUpdateEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
