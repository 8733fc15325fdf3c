/*
 * Holds the DSCEventInfo that the Undo callback passes on to RaiseOnUndo.
 */
namespace AxOWC10
{
	public class _DataSourceControlEvent_UndoEvent
	{
		public OWC10.DSCEventInfo dSCEventInfo;

		public _DataSourceControlEvent_UndoEvent(OWC10.DSCEventInfo dSCEventInfo)
		{
			this.dSCEventInfo = dSCEventInfo;
		}
	}
}
