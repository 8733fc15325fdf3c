/*
 * Holds the DSCEventInfo that the BeforeInitialBind callback passes on to its parent's
 * RaiseOnBeforeInitialBind.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_BeforeInitialBindEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_BeforeInitialBindEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
