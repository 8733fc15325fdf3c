/*
 * Holds the DSCEventInfo that the BeforeDelete callback passes on to its parent's
 * RaiseOnBeforeDelete.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeDeleteEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeDeleteEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
