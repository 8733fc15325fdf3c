// Stands in for the chart space's event interface of the Office Web Components 10 library and
// for its ByRef object, through which a handler hands a value back to the control (the menu of
// BeforeContextMenu, a cancel flag).
namespace OWC10
{
	public interface IChartEvents : IOcxInputEvents
	{
		void ViewChange();
		void AfterLayout(object drawObject);
		void AfterFinalRender(object drawObject);
		void AfterRender(object drawObject, object chartObject);
		void BeforeRender(object drawObject, object chartObject, ByRef cancel);
		void CommandTipText(object command, ByRef caption);
		void CommandChecked(object command, ByRef @checked);
		void CommandEnabled(object command, ByRef enabled);
		void BeforeScreenTip(ByRef tipText, object chartObject);
		void SelectionChange();
		void MouseMove(int button, int shift, int x, int y);
		void DataSetChange();
	}

	public class ByRef
	{
		public ByRef(object value)
		{
			Value = value;
		}

		public object Value { get; set; }
	}
}
