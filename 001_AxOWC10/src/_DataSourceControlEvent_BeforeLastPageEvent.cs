/*
 * Holds the DSCEventInfo that the BeforeLastPage callback passes on to its parent's
 * RaiseOnBeforeLastPage.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeLastPageEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeLastPageEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
