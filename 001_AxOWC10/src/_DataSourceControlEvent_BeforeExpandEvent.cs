/*
 * Holds the DSCEventInfo that the BeforeExpand callback passes on to its parent's
 * RaiseOnBeforeExpand.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeExpandEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeExpandEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
