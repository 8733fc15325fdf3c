/*
 * Holds the DSCEventInfo that the BeforeCollapse callback passes on to its parent's
 * RaiseOnBeforeCollapse.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeCollapseEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeCollapseEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
