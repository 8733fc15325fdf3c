/*
 * Implements OWC10._NavigationEvent for an AxRecordNavigationControl, wrapping each clicked button
 * value and raising it on the parent, which is passed as sender.
 */
using System.Windows.Forms;


namespace AxOWC10
{
	public class AxRecordNavigationControlEventMulticaster : OWC10._NavigationEvent
	{
		AxRecordNavigationControl parent;

		public AxRecordNavigationControlEventMulticaster(AxRecordNavigationControl parent)
		{
			this.parent = parent;
		}

		public virtual void ButtonClick(OWC10.NavButtonEnum navButton)
		{
			_NavigationEvent_ButtonClickEvent e = new _NavigationEvent_ButtonClickEvent(navButton);
			parent.RaiseOnButtonClick(parent, e);
		}
	}
}
