/*
 * Holds the DSCEventInfo that the BeforeOverwrite callback passes on to its parent's
 * RaiseOnBeforeOverwrite.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeOverwriteEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeOverwriteEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
