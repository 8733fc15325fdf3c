/*
 * Holds the DSCEventInfo that the BeforeNextPage callback passes on to its parent's
 * RaiseOnBeforeNextPage.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeNextPageEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeNextPageEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
