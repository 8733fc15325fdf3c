/*
 * Holds the DSCEventInfo that the BeforeFirstPage callback passes on to its parent's
 * RaiseOnBeforeFirstPage.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeFirstPageEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeFirstPageEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
