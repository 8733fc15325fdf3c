/*
 * Holds the DSCEventInfo that the BeforeInsert callback passes on to its parent's
 * RaiseOnBeforeInsert.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeInsertEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeInsertEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
