/*
 * Holds the DSCEventInfo that the BeforePreviousPage callback passes on to its parent's
 * RaiseOnBeforePreviousPage.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforePreviousPageEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforePreviousPageEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
