/*
 * Holds the DSCEventInfo that the Focus callback passes on to RaiseOnFocusEvent.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_FocusEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_FocusEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
