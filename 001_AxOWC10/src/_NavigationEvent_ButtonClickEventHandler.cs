namespace AxOWC10
{
	/// <summary>
	/// Handler type of ButtonClick, taking the wrapper as sender.
	/// </summary>
	public delegate void _NavigationEvent_ButtonClickEventHandler(object sender, _NavigationEvent_ButtonClickEvent e);
}
