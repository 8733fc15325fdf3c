/*
 * Holds the DSCEventInfo that the Current callback passes on to RaiseOnCurrent.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_CurrentEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_CurrentEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
