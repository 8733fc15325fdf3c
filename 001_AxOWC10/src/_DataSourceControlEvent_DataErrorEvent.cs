/*
 * Holds the DSCEventInfo that the DataError callback passes on to RaiseOnDataError.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_DataErrorEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_DataErrorEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
