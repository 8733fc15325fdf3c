// Stands in for the Office Web Components 10 pivot table control: its settings kept as stored
// properties, its input events and context menu raised through IPivotControlEvents, and the
// editing and selection calls that raise StartEdit, EndEdit and SelectionChange. It holds no
// data, so what needs a data source is not part of it.
using System;
using System.Runtime.InteropServices;

namespace OWC10
{
	[Guid("0002e542-0000-0000-c000-000000000046")]
	public class IPivotControl : OcxControl
	{
		public IPivotControl() : base(typeof(IPivotControlEvents))
		{
		}

		public PivotData ActiveData { get; set; }
		public object ActiveObject { get; set; }
		public PivotView ActiveView { get; set; }
		public bool AllowCustomOrdering { get; set; }
		public bool AllowDetails { get; set; }
		public bool AllowFiltering { get; set; }
		public bool AllowGrouping { get; set; }
		public bool AllowPropertyToolbox { get; set; }
		public bool AutoFit { get; set; }
		public object BackColor { get; set; }
		/// <summary>
		/// This is a fixed value here, as are MinorVersion, RevisionNumber and Version. The real
		/// control reports the numbers of the installed component.
		/// </summary>
		public string BuildNumber => "0";
		public PivotClassFactory ClassFactory { get; set; }
		public string CommandText { get; set; }
		public OCCommands Commands { get; set; }
		public ADODB.Connection Connection { get; set; }
		public string ConnectionString { get; set; }
		public object Constants { get; set; }
		public string CubeProvider { get; set; }
		public string DataMember { get; set; }
		public string DataMemberCaption { get; set; }
		public object DataMemberStrings { get; set; }
		public msdatasrc.DataSource DataSource { get; set; }
		public object DataSourceEx { get; set; }
		public string DataSourceName { get; set; }
		public bool DisplayAlerts { get; set; }
		public bool DisplayBranding { get; set; }
		public bool DisplayDesignTimeUI { get; set; }
		public bool DisplayExpandIndicator { get; set; }
		public bool DisplayFieldList { get; set; }
		public bool DisplayOfficeLogo { get; set; }
		public bool DisplayPropertyToolbox { get; set; }
		public bool DisplayScreenTips { get; set; }
		public bool DisplayToolbar { get; set; }
		public PivotEditModeEnum EditMode { get; set; }
		public string HTMLData { get; set; }
		public bool HasDetails { get; set; }
		public int Height
		{
			get => Window?.Height ?? 0;
			set { if (Window != null) Window.Height = value; }
		}
		public int Hwnd => Window == null ? 0 : Window.Handle.ToInt32();
		public bool IsDirty { get; set; }
		public int Left => Window?.Left ?? 0;
		public int MajorVersion => 10;
		public int MaxHeight { get; set; }
		public int MaxWidth { get; set; }
		public PivotTableMemberExpandEnum MemberExpand { get; set; }
		public string MinorVersion => "0";
		public object Parent => Window?.Parent;
		public ProviderType ProviderType { get; set; }
		public string RevisionNumber => "0";
		public bool RightToLeft { get; set; }
		public object Selection { get; set; }
		public string SelectionType { get; set; }
		public MSComctlLib.Toolbar Toolbar { get; set; }
		public int Top => Window?.Top ?? 0;
		public bool UserMode { get; set; }
		public string Version => "10.0";
		public bool ViewOnlyMode { get; set; }
		public int Width
		{
			get => Window?.Width ?? 0;
			set { if (Window != null) Window.Width = value; }
		}
		public string XMLData { get; set; }

		private void Raise(Action<IPivotControlEvents> raise)
		{
			foreach (IPivotControlEvents sink in Sinks<IPivotControlEvents>())
				raise(sink);
		}

		/// <summary>Starts editing the selection; a StartEdit handler may change the value or cancel.</summary>
		public void StartEdit(object initialValue, PivotArrowModeEnum arrowMode, PivotCaretPositionEnum caretPosition)
		{
			// No editor opens and arrowMode and caretPosition are ignored. A value or cancel flag
			// set by a handler is dropped. The real control puts the selection into edit mode.
			ByRef value = new ByRef(initialValue), cancel = new ByRef(false);
			Raise(s => s.StartEdit(Selection, ActiveObject, value, cancel));
		}

		public void EndEdit(bool accept)
		{
			// finalValue starts as null because no edit ever took place here. In the real control
			// it carries the value the user entered.
			ByRef value = new ByRef(null), cancel = new ByRef(false);
			Raise(s => s.EndEdit(accept, value, cancel));
		}

		public void Select(object selection, object activeObject, PivotScrollTypeEnum scrollType, bool update, bool notify)
		{
			// scrollType and update are ignored, so nothing scrolls or repaints. Only the two
			// properties change, and SelectionChange is raised when notify is set.
			Selection = selection;
			ActiveObject = activeObject;
			if (notify)
				Raise(s => s.SelectionChange());
		}

		internal override void MouseMove(int button, int shift, int x, int y)
		{
			Raise(s => s.MouseMove(button, shift, x, y));
		}

		public void ShowContextMenu(int x, int y, object menu)
		{
			ShowMenu(x, y, menu);
		}

		public void Refresh()
		{
			Invalidate();
		}

		public void OkToBindToControlByName()
		{
		}

		public void CancelDragDrop()
		{
			throw new NotSupportedException("The pivot table stand-in holds no data to drag.");
		}

		public void DoDragDrop(DropSource source, object dragItem, DropTarget target, int dwLegalEffect)
		{
			throw new NotSupportedException("The pivot table stand-in holds no data to drag.");
		}

		public void Copy(object selection)
		{
			throw new NotSupportedException("The pivot table stand-in holds no data to copy.");
		}

		public void Export(string filename, PivotExportActionEnum action)
		{
			throw new NotSupportedException("The pivot table stand-in holds no data to export.");
		}

		public void ExportPicture(string filename, string filterName, int width, int height)
		{
			throw new NotSupportedException("The pivot table stand-in holds no data to export.");
		}

		public void LocateDataSource()
		{
			throw new NotSupportedException("The pivot table stand-in has no data sources.");
		}

		public void ShowAbout()
		{
			throw new NotSupportedException("The pivot table stand-in has no about box.");
		}

		public void ShowHelp(int topic)
		{
			throw new NotSupportedException("The pivot table stand-in has no help.");
		}
	}

	public interface IPivotControlEvents : IOcxInputEvents
	{
		void BeforeScreenTip(ByRef tipText, object hoveredObject);
		void EndEdit(bool accept, ByRef finalValue, ByRef cancel);
		void StartEdit(object selection, object activeObject, ByRef initialValue, ByRef cancel);
		void CommandTipText(object command, ByRef caption);
		void CommandChecked(object command, ByRef @checked);
		void CommandEnabled(object command, ByRef enabled);
		void OnDisconnect();
		void OnConnect();
		void Query();
		void BeforeQuery();
		void PivotTableChange(int reason);
		void DataChange(int reason);
		void ViewChange(int reason);
		void SelectionChange();
		void MouseMove(int button, int shift, int x, int y);
	}

	public class PivotView { }
	public class PivotData { }
	public class PivotClassFactory { }
	public class DropSource { }
	public class DropTarget { }
	public enum PivotEditModeEnum { }
	public enum PivotTableMemberExpandEnum { }
	public enum ProviderType { }
	public enum PivotArrowModeEnum { }
	public enum PivotCaretPositionEnum { }
	public enum PivotScrollTypeEnum { }
	public enum PivotExportActionEnum { }
}
