// Stands in for the Office Web Components 10 spreadsheet control: its settings kept as stored
// properties, Initialize and LoadCompleted once it is loaded, and its input events and context
// menu raised through ISpreadsheetEventSink. It holds no cells, so what computes on cells is not
// part of it.
using System;
using System.Runtime.InteropServices;

namespace OWC10
{
	[Guid("0002e541-0000-0000-c000-000000000046")]
	public class ISpreadsheet : OcxControl
	{
		public ISpreadsheet() : base(typeof(ISpreadsheetEventSink))
		{
		}

		public Range ActiveCell { get; set; }
		public Worksheet ActiveSheet { get; set; }
		public Window ActiveWindow { get; set; }
		public Workbook ActiveWorkbook { get; set; }
		public bool AllowPropertyToolbox { get; set; }
		public ISpreadsheet Application => this;
		public bool AutoFit { get; set; }
		public int Build { get; set; }
		/// <summary>
		/// This is a fixed value here, as are MinorVersion, RevisionNumber and Version. The real
		/// spreadsheet reports the numbers of the installed component.
		/// </summary>
		public string BuildNumber => "0";
		public string CSVData { get; set; }
		public string CSVURL { get; set; }
		public XlCalculation Calculation { get; set; }
		public int CalculationVersion { get; set; }
		/// <summary>
		/// This is always false here because no history is kept. The real spreadsheet reports
		/// whether there is an action to undo.
		/// </summary>
		public bool CanUndo => false;
		public string Caption { get; set; }
		public Range Cells { get; set; }
		public Range Columns { get; set; }
		public OCCommands Commands { get; set; }
		public object Constants { get; set; }
		public string DataMember { get; set; }
		public msdatasrc.DataSource DataSource { get; set; }
		public string DataType { get; set; }
		public bool DesignMode { get; set; }
		public bool Dirty { get; set; }
		public bool DisplayBranding { get; set; }
		public bool DisplayColumnHeadings { get; set; }
		public bool DisplayDesignTimeUI { get; set; }
		public bool DisplayGridlines { get; set; }
		public bool DisplayHorizontalScrollBar { get; set; }
		public bool DisplayOfficeLogo { get; set; }
		public bool DisplayPropertyToolbox { get; set; }
		public bool DisplayRowHeadings { get; set; }
		public bool DisplayTitleBar { get; set; }
		public bool DisplayToolbar { get; set; }
		public bool DisplayVerticalScrollBar { get; set; }
		public bool DisplayWorkbookTabs { get; set; }
		public bool EnableEvents { get; set; } = true;
		public bool EnableUndo { get; set; }
		public string HTMLData { get; set; }
		public string HTMLURL { get; set; }
		public uint InstanceID { get; set; }
		public OWCLanguageSettings LanguageSettings { get; set; }
		public int MajorVersion => 10;
		public object MaxHeight { get; set; }
		public object MaxWidth { get; set; }
		public string MinorVersion => "0";
		public bool MoveAfterReturn { get; set; }
		public XlDirection MoveAfterReturnDirection { get; set; }
		public string Name { get; set; }
		public Names Names { get; set; }
		public string RevisionNumber => "0";
		public bool RightToLeft { get; set; }
		public Range Rows { get; set; }
		public bool ScreenUpdating { get; set; }
		public Range Selection { get; set; }
		public Sheets Sheets { get; set; }
		public TitleBar TitleBar { get; set; }
		public MSComctlLib.Toolbar Toolbar { get; set; }
		public string Value { get; set; }
		public string Version => "10.0";
		public bool ViewOnlyMode { get; set; }
		public string ViewableRange { get; set; }
		public Windows Windows { get; set; }
		public Workbooks Workbooks { get; set; }
		public Worksheets Worksheets { get; set; }
		public string XMLData { get; set; }
		public string XMLURL { get; set; }

		internal override bool EventsEnabled => EnableEvents;

		internal override void Activate()
		{
			if (!EnableEvents)
				return;
			foreach (ISpreadsheetEventSink sink in Sinks<ISpreadsheetEventSink>())
				sink.Initialize();
			foreach (ISpreadsheetEventSink sink in Sinks<ISpreadsheetEventSink>())
				sink.LoadCompleted();
		}

		public void ShowContextMenu(int x, int y, object menu)
		{
			ShowMenu(x, y, menu);
		}

		public void Refresh()
		{
			Invalidate();
		}

		public void Repaint()
		{
			Invalidate();
		}

		/// <summary>The stand-in keeps no undo history, so there is nothing to undo.</summary>
		public void Undo()
		{
		}

		/// <summary>
		/// BeginUndo and EndUndo have empty bodies here. In the real spreadsheet they mark a group
		/// of changes that one Undo reverses together, and EndUndo's cancel argument is ignored
		/// here.
		/// </summary>
		public void BeginUndo()
		{
		}

		public void EndUndo(bool cancel)
		{
		}

		public Range get_Range(object cell1, object cell2)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public Range RectIntersect(Range range1, Range range2)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public Range RectUnion(Range range1, Range range2)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public object Evaluate(object expression)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public object _Evaluate(object expression)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public void Calculate()
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public void CalculateFull()
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public void Export(string filename, SheetExportActionEnum action, SheetExportFormat format)
		{
			throw new NotSupportedException("The spreadsheet stand-in holds no cells.");
		}

		public object get_International(object index)
		{
			throw new NotSupportedException("The spreadsheet stand-in has no international settings.");
		}

		public object msDataSourceObject(string bstr)
		{
			throw new NotSupportedException("The spreadsheet stand-in has no data sources.");
		}

		public void LocateDataSource()
		{
			throw new NotSupportedException("The spreadsheet stand-in has no data sources.");
		}

		public void AddIn(object addIn)
		{
			throw new NotSupportedException("The spreadsheet stand-in takes no add-ins.");
		}

		public void UpdatePropertyToolbox()
		{
			throw new NotSupportedException("The spreadsheet stand-in has no property toolbox.");
		}

		public void ShowAbout()
		{
			throw new NotSupportedException("The spreadsheet stand-in has no about box.");
		}

		public void ShowHelp(int topic)
		{
			throw new NotSupportedException("The spreadsheet stand-in has no help.");
		}
	}

	public interface ISpreadsheetEventSink : IOcxInputEvents
	{
		void ViewChange(Range target);
		void StartEdit(object selection, ByRef initialValue, ByRef cancel);
		void SheetFollowHyperlink(Worksheet sh, object target);
		void SheetDeactivate(Worksheet sh);
		void SheetChange(Worksheet sh, Range target);
		void SheetCalculate(Worksheet sh);
		void SheetActivate(Worksheet sh);
		void SelectionChanging(Range range);
		void SelectionChange();
		/// <summary>
		/// The stub never raises MouseOver, MouseOut, SheetChange, StartEdit or EndEdit, because it
		/// holds no cells to point at or edit. Of these sheet events, only the input events,
		/// Initialize and LoadCompleted reach a sink.
		/// </summary>
		void MouseOver(int button, int shift, Range target);
		void MouseOut(int button, int shift, Range target);
		void LoadCompleted();
		void Initialize();
		void EndEdit(bool accept, ByRef finalValue, ByRef cancel);
		void CommandTipText(object command, ByRef caption);
		void CommandChecked(object command, ByRef @checked);
		void CommandEnabled(object command, ByRef enabled);
	}

	public class Range { }
	public class Worksheet { }
	public class Worksheets { }
	public class Workbook { }
	public class Workbooks { }
	public class Window { }
	public class Windows { }
	public class Sheets { }
	public class Names { }
	public class TitleBar { }
	public enum XlCalculation { }
	public enum XlDirection { }
	public enum SheetExportActionEnum { }
	public enum SheetExportFormat { }
}
