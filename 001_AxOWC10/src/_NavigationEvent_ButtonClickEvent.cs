/*
 * Holds which NavButtonEnum value was clicked, for delivery to ButtonClick handlers.
 */
namespace AxOWC10
{
	public class _NavigationEvent_ButtonClickEvent
	{
		public OWC10.NavButtonEnum navButton;

		public _NavigationEvent_ButtonClickEvent(OWC10.NavButtonEnum navButton)
		{
			this.navButton = navButton;
		}
	}
}
