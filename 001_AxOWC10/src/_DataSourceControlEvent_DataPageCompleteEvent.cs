/*
 * Holds the DSCEventInfo that the DataPageComplete callback passes on to its parent's
 * RaiseOnDataPageComplete.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_DataPageCompleteEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_DataPageCompleteEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
