/*
 * Holds the DSCEventInfo that the Dirty callback passes on to RaiseOnDirty.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_DirtyEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_DirtyEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
