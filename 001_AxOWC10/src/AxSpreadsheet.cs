/*
 * Hosts a COM spreadsheet control inside a Windows Forms AxHost so that it can sit on forms and
 * appear in the designer. AttachInterfaces casts the hosted object to OWC10.ISpreadsheet and
 * stores it in ocx. CreateSink, which needs ocx already set, connects an
 * AxSpreadsheetEventMulticaster to the control's ISpreadsheetEventSink connection point, and
 * DetachSink disconnects it again. Every property except DataSource, and every public method,
 * forwards straight to ocx and throws InvalidActiveXStateException while ocx is null. DataSource
 * keeps its own copy, which OnInPlaceActive replays. Each public event stores its handlers in a
 * private delegate field, and the matching internal RaiseOn method invokes that field.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using MSComctlLib;
using System.ComponentModel;
using System.ComponentModel.Design;
using OWC10;
using msdatasrc;
using ADODB;

namespace AxOWC10
{
	/// <summary>
	///This class wraps the COM control Microsoft Office Spreadsheet 10.0 Object Library
	///and exposes it as a Windows Forms control.
	///The Windows Forms control allows it to be hosted on Windows Forms, displayed at 
	///design time, and used like other Windows Forms controls.
	/// </summary>
	[ 
		DefaultProperty("Caption"),
		DesignTimeVisible(true),
		ToolboxItem(true),
		ClsidAttribute("{0002e541-0000-0000-c000-000000000046}")
	]
	public class AxSpreadsheet : AxHost
	{
		/// <summary>
		/// Typed handle to the hosted control. It stays null until AttachInterfaces casts GetOcx()
		/// successfully, and every forwarding member tests it first. If the cast throws, the empty
		/// catch leaves it unchanged, so later calls report InvalidActiveXStateException rather
		/// than failing on a null reference.
		/// </summary>
		private OWC10.ISpreadsheet ocx = null;
		/// <summary>
		/// Sink object handed to the connection point in CreateSink. A new one is built on each
		/// CreateSink call and replaces any earlier one.
		/// </summary>
		private AxSpreadsheetEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Handle for the connection made in CreateSink, which DetachSink calls Disconnect on. If
		/// the ConnectionPointCookie constructor throws, this field keeps its previous value, which
		/// is null the first time.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// Data source held on the wrapper side, so that a value assigned before the control can
		/// accept it is not lost. The DataSource getter returns this field instead of asking the
		/// control.
		/// </summary>
		private msdatasrc.DataSource axDataSource;

		/// <summary>
		/// Passes the COM class id to AxHost, which uses it to create the underlying control. The
		/// string holds the same GUID as the ClsidAttribute on the class.
		/// </summary>
		public AxSpreadsheet() : base("0002e541-0000-0000-c000-000000000046")
		{
		}

		/// <summary>
		/// Object-model getters like this one are hidden from the property grid and are not written
		/// into designer code. Each read asks the control again, so the returned Range reflects the
		/// active cell at the moment of the call; nothing is cached here.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1101)] 
		public virtual OWC10.Range ActiveCell 
		{ 
			get 
			{ 
				// The member name and the PropertyGet kind go into the exception, so its message
				// says which member was used while ocx was null. The same guard appears at the top
				// of every forwarding member below.
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ActiveCell", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveCell; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1102)] 
		public virtual OWC10.Worksheet ActiveSheet 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ActiveSheet", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveSheet; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1103)] 
		public virtual OWC10.Window ActiveWindow 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ActiveWindow", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveWindow; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1104)] 
		public virtual OWC10.Workbook ActiveWorkbook 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ActiveWorkbook", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveWorkbook; 
			}
		}

		/// <summary>
		/// Bindable(true) lets this setting take part in Windows Forms data binding. Hidden keeps
		/// the designer from serializing it, so a value chosen at design time is not persisted and
		/// has to be applied in code once the control exists.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1008)] 
		public virtual bool AllowPropertyToolbox 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPropertyToolbox; 
			}
			set 
			{ 
				// A set while ocx is null throws with the PropertySet kind. The value is
				// discarded, not kept for later as DataSource does, so every setter of this shape
				// needs the control to be created first.
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPropertyToolbox = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1105)] 
		public virtual OWC10.ISpreadsheet Application 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Application", AxHost.ActiveXInvokeKind.PropertyGet);
				// Returns the control's Application object, typed as ISpreadsheet, the same
				// interface type that ocx holds.
				return ocx.Application; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1009)] 
		public virtual bool AutoFit 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoFit; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AutoFit = value; 
			}
		}

		/// <summary>
		/// Version getters such as Build stay visible in the property grid, but they are read-only
		/// and Hidden keeps them out of designer code. The values come straight from the control on
		/// every read.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1106)] 
		public virtual int Build 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Build", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Build; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1107)] 
		public virtual string BuildNumber 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("BuildNumber", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BuildNumber; 
			}
		}

		/// <summary>
		/// The interop enumeration passes through unchanged in both directions. No range check
		/// happens here, so a cast integer that names no XlCalculation member reaches the control
		/// as is.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1025)] 
		public virtual OWC10.XlCalculation Calculation 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Calculation", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Calculation; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Calculation", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Calculation = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1108)] 
		public virtual int CalculationVersion 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CalculationVersion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CalculationVersion; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1109)] 
		public virtual bool CanUndo 
		{ 
			// Reports the control's undo state at the moment it is read. Undo below does not
			// consult this value before forwarding.
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CanUndo", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CanUndo; 
			}
		}

		/// <summary>
		/// DispId(0) marks this as the dispatch default member. The class-level DefaultProperty
		/// names it as the property the grid selects first.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(0)] 
		public virtual string Caption 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Caption; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Caption = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1110)] 
		public virtual OWC10.Range Cells 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Cells", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Cells; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1111)] 
		public virtual OWC10.Range Columns 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Columns", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Columns; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1112)] 
		public virtual OWC10.OCCommands Commands 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Commands", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Commands; 
			}
		}

		/// <summary>
		/// Typed as object, so callers must cast the result to whatever the control actually
		/// returns.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1113)] 
		public virtual object Constants 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Constants", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Constants; 
			}
		}

		/// <summary>
		/// Raw data strings such as CSVData, HTMLData and XMLData go through without encoding or
		/// validation in either direction. They are hidden from the grid, while the matching URL
		/// properties are bindable and visible.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1002)] 
		public virtual string CSVData 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CSVData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CSVData; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CSVData", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CSVData = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1003)] 
		public virtual string CSVURL 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CSVURL", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CSVURL; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CSVURL", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CSVURL = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1114)] 
		public virtual string DataMember 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataMember", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataMember; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataMember", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataMember = value; 
			}
		}

		/// <summary>
		/// Unlike the other properties, this one carries no Hidden attribute, so designer-generated
		/// code may assign it, and that can happen before the control exists. The setter and
		/// OnInPlaceActive together handle that case.
		/// </summary>
		[DispId(1115)] 
		public virtual msdatasrc.DataSource DataSource 
		{ 
			// Returns the cached field without consulting ocx. It therefore works while ocx is
			// null, and it shows only what was last assigned through this property.
			get { return axDataSource; }
			set
			{
				// The value is cached first and always, so it is kept even when it cannot be
				// forwarded yet.
				axDataSource = value;
				// Forwarded only when the control exists and AxHost's PropsValid() reports its
				// properties usable. Otherwise OnInPlaceActive applies the cached value later. For
				// example, if it is assigned during form setup while ocx is null, it is only
				// stored and is pushed once the control goes in-place active; if it is assigned
				// while the control is active, it is stored and pushed here.
				if (ocx != null && PropsValid()) ocx.DataSource = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1001)] 
		public virtual string DataType 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataType", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataType; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataType", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataType = value; 
			}
		}

		/// <summary>
		/// Because it is declared public here, this member hides Component's protected DesignMode
		/// inside this class and any subclass. There, the name reads the control's flag and throws
		/// while ocx is null.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1116)] 
		public virtual bool DesignMode 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DesignMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DesignMode; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1117)] 
		public virtual bool Dirty 
		{ 
			// The getter and setter both go straight to the control; the wrapper keeps no copy, so
			// the flag can be read or reset from code at any time after creation.
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Dirty; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Dirty = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1118)] 
		public virtual bool DisplayBranding 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayBranding", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayBranding; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayBranding", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayBranding = value; 
			}
		}

		/// <summary>
		/// Like the other display toggles marked this way, it is hidden from the grid yet bindable.
		/// It can therefore be driven only from code or through data binding, and each change goes
		/// straight to the control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1013)] 
		public virtual bool DisplayColumnHeadings 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayColumnHeadings", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayColumnHeadings; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayColumnHeadings", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayColumnHeadings = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1119)] 
		public virtual bool DisplayDesignTimeUI 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayDesignTimeUI", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayDesignTimeUI; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayDesignTimeUI", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayDesignTimeUI = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1015)] 
		public virtual bool DisplayGridlines 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayGridlines", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayGridlines; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayGridlines", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayGridlines = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1017)] 
		public virtual bool DisplayHorizontalScrollBar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayHorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayHorizontalScrollBar; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayHorizontalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayHorizontalScrollBar = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1018)] 
		public virtual bool DisplayOfficeLogo 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayOfficeLogo", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayOfficeLogo; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayOfficeLogo", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayOfficeLogo = value; 
			}
		}

		/// <summary>
		/// Same pass-through pattern as the other display toggles, but this one stays visible in
		/// the grid, even though Hidden keeps the designer from persisting it.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(4002)] 
		public virtual bool DisplayPropertyToolbox 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayPropertyToolbox; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayPropertyToolbox = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1019)] 
		public virtual bool DisplayRowHeadings 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayRowHeadings", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayRowHeadings; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayRowHeadings", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayRowHeadings = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1022)] 
		public virtual bool DisplayTitleBar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayTitleBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayTitleBar; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayTitleBar", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayTitleBar = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1023)] 
		public virtual bool DisplayToolbar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayToolbar; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayToolbar = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1021)] 
		public virtual bool DisplayVerticalScrollBar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayVerticalScrollBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayVerticalScrollBar; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayVerticalScrollBar", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayVerticalScrollBar = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1024)] 
		public virtual bool DisplayWorkbookTabs 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayWorkbookTabs", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayWorkbookTabs; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("DisplayWorkbookTabs", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayWorkbookTabs = value; 
			}
		}

		/// <summary>
		/// Forwarded to the control only. It does not touch the wrapper's delegate fields or
		/// subscriptions, so handlers attached through the events below stay registered whatever
		/// this flag says.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1026)] 
		public virtual bool EnableEvents 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("EnableEvents", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableEvents; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("EnableEvents", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableEvents = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1029)] 
		public virtual bool EnableUndo 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("EnableUndo", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableUndo; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("EnableUndo", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableUndo = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1004)] 
		public virtual string HTMLData 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("HTMLData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HTMLData; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("HTMLData", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HTMLData = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1005)] 
		public virtual string HTMLURL 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("HTMLURL", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HTMLURL; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("HTMLURL", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HTMLURL = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1033)] 
		public virtual uint InstanceID 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("InstanceID", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.InstanceID; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1121)] 
		public virtual OWC10.OWCLanguageSettings LanguageSettings 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("LanguageSettings", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LanguageSettings; 
			}
		}

		/// <summary>
		/// Typed as object, so any boxed value the caller supplies is forwarded untouched. The
		/// getter returns the control's value in whatever form the control chooses; callers must
		/// inspect it before casting.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1036)] 
		public virtual object MaxHeight 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaxHeight; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaxHeight = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1038)] 
		public virtual object MaxWidth 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaxWidth; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaxWidth = value; 
			}
		}

		/// <summary>
		/// MajorVersion comes back as an int, while MinorVersion, RevisionNumber and BuildNumber
		/// come back as strings, so combining them into one version label needs a conversion.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1122)] 
		public virtual int MajorVersion 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MajorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MajorVersion; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1123)] 
		public virtual string MinorVersion 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MinorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MinorVersion; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1039)] 
		public virtual bool MoveAfterReturn 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveAfterReturn", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MoveAfterReturn; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveAfterReturn", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MoveAfterReturn = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1040)] 
		public virtual OWC10.XlDirection MoveAfterReturnDirection 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveAfterReturnDirection", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MoveAfterReturnDirection; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveAfterReturnDirection", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MoveAfterReturnDirection = value; 
			}
		}

		/// <summary>
		/// Exposed as CtlName because Control already has a Name property. This read-only member
		/// returns the control's own Name, which is separate from the Windows Forms Name the
		/// designer uses.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1124)] 
		public virtual string CtlName 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlName", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Name; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1125)] 
		public virtual OWC10.Names Names 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Names", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Names; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1127)] 
		public virtual string RevisionNumber 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("RevisionNumber", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RevisionNumber; 
			}
		}

		/// <summary>
		/// Renamed because Control.RightToLeft already exists with the RightToLeft enum type. This
		/// member is a plain bool passed to the control's RightToLeft, and it leaves the Windows
		/// Forms property unchanged.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1042)] 
		public virtual bool CtlRightToLeft 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RightToLeft; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.RightToLeft = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1128)] 
		public virtual OWC10.Range Rows 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Rows", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Rows; 
			}
		}

		/// <summary>
		/// Forwarded only; the wrapper never restores it, so code that turns updating off has to
		/// turn it back on itself.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1044)] 
		public virtual bool ScreenUpdating 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreenUpdating", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ScreenUpdating; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreenUpdating", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ScreenUpdating = value; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1045)] 
		public virtual OWC10.Range Selection 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Selection", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Selection; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1129)] 
		public virtual OWC10.Sheets Sheets 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Sheets", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Sheets; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1130)] 
		public virtual OWC10.TitleBar TitleBar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("TitleBar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TitleBar; 
			}
		}

		/// <summary>
		/// The only member that returns a type from MSComctlLib, which is why that interop library
		/// is imported.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1131)] 
		public virtual MSComctlLib.Toolbar Toolbar 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Toolbar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Toolbar; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1132)] 
		public virtual string Value 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Value", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1133)] 
		public virtual string Version 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Version", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Version; 
			}
		}

		/// <summary>
		/// The range description is a plain string sent to the control unchanged. Being hidden from
		/// the grid but bindable, it is set from code or data binding.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1048)] 
		public virtual string ViewableRange 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ViewableRange", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewableRange; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ViewableRange", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ViewableRange = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1134)] 
		public virtual bool ViewOnlyMode 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("ViewOnlyMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewOnlyMode; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1135)] 
		public virtual OWC10.Windows Windows 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Windows", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Windows; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1136)] 
		public virtual OWC10.Workbooks Workbooks 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Workbooks", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Workbooks; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1137)] 
		public virtual OWC10.Worksheets Worksheets 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("Worksheets", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Worksheets; 
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1006)] 
		public virtual string XMLData 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("XMLData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.XMLData; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("XMLData", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.XMLData = value; 
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		[DispId(1007)] 
		public virtual string XMLURL 
		{ 
			get 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("XMLURL", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.XMLURL; 
			}
			set 
			{ 
				if (ocx == null) throw new AxHost.InvalidActiveXStateException("XMLURL", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.XMLURL = value; 
			}
		}

		/// <summary>
		/// Each public event uses explicit accessors over a private delegate field declared at the
		/// end of the class. Subscribing changes only that field and never touches the COM
		/// connection, so handlers can be attached before the control exists and still receive
		/// later raises.
		/// </summary>
		public event ISpreadsheetEventSink_ViewChangeEventHandler ViewChange
		{
			// Synchronized makes the accessor lock on this instance. Concurrent add and remove
			// calls on any of these events are therefore serialized and cannot lose an update to a
			// delegate field.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onViewChange += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onViewChange -= value; }
		}

		public event ISpreadsheetEventSink_StartEditEventHandler StartEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onStartEdit += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onStartEdit -= value; }
		}

		public event ISpreadsheetEventSink_SheetFollowHyperlinkEventHandler SheetFollowHyperlink
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSheetFollowHyperlink += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSheetFollowHyperlink -= value; }
		}

		public event ISpreadsheetEventSink_SheetDeactivateEventHandler SheetDeactivate
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSheetDeactivate += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSheetDeactivate -= value; }
		}

		public event ISpreadsheetEventSink_SheetChangeEventHandler SheetChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSheetChange += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSheetChange -= value; }
		}

		public event ISpreadsheetEventSink_SheetCalculateEventHandler SheetCalculate
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSheetCalculate += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSheetCalculate -= value; }
		}

		public event ISpreadsheetEventSink_SheetActivateEventHandler SheetActivate
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSheetActivate += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSheetActivate -= value; }
		}

		public event ISpreadsheetEventSink_SelectionChangingEventHandler SelectionChanging
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSelectionChanging += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSelectionChanging -= value; }
		}

		/// <summary>
		/// Uses plain EventHandler because it is raised with bare EventArgs. LoadCompleted,
		/// Initialize, DblClick and ClickEvent follow the same pattern.
		/// </summary>
		public event EventHandler SelectionChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onSelectionChange += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onSelectionChange -= value; }
		}

		/// <summary>
		/// The Event suffix keeps this from colliding with Control's own MouseWheel event, whose
		/// handlers live apart from this field. MouseUpEvent, MouseDownEvent, the Key events and
		/// ClickEvent are named the same way for the same reason.
		/// </summary>
		public event ISpreadsheetEventSink_MouseWheelEventHandler MouseWheelEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onMouseWheelEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onMouseWheelEvent -= value; }
		}

		public event ISpreadsheetEventSink_MouseUpEventHandler MouseUpEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onMouseUpEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onMouseUpEvent -= value; }
		}

		public event ISpreadsheetEventSink_MouseOverEventHandler MouseOver
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onMouseOver += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onMouseOver -= value; }
		}

		public event ISpreadsheetEventSink_MouseOutEventHandler MouseOut
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onMouseOut += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onMouseOut -= value; }
		}

		public event ISpreadsheetEventSink_MouseDownEventHandler MouseDownEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onMouseDownEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onMouseDownEvent -= value; }
		}

		public event EventHandler LoadCompleted
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onLoadCompleted += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onLoadCompleted -= value; }
		}

		public event ISpreadsheetEventSink_KeyUpEventHandler KeyUpEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onKeyUpEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onKeyUpEvent -= value; }
		}

		public event ISpreadsheetEventSink_KeyPressEventHandler KeyPressEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onKeyPressEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onKeyPressEvent -= value; }
		}

		public event ISpreadsheetEventSink_KeyDownEventHandler KeyDownEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onKeyDownEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onKeyDownEvent -= value; }
		}

		public event EventHandler Initialize
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onInitialize += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onInitialize -= value; }
		}

		public event ISpreadsheetEventSink_EndEditEventHandler EndEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onEndEdit += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onEndEdit -= value; }
		}

		public event EventHandler DblClick
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onDblClick += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onDblClick -= value; }
		}

		public event ISpreadsheetEventSink_CommandExecuteEventHandler CommandExecute
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onCommandExecute += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onCommandExecute -= value; }
		}

		/// <summary>
		/// The handler receives the interop argument object exactly as RaiseOnCommandBeforeExecute
		/// is given it; this wrapper adds no handling of its own.
		/// </summary>
		public event ISpreadsheetEventSink_CommandBeforeExecuteEventHandler CommandBeforeExecute
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onCommandBeforeExecute += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onCommandBeforeExecute -= value; }
		}

		public event ISpreadsheetEventSink_CommandTipTextEventHandler CommandTipText
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onCommandTipText += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onCommandTipText -= value; }
		}

		public event ISpreadsheetEventSink_CommandCheckedEventHandler CommandChecked
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onCommandChecked += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onCommandChecked -= value; }
		}

		public event ISpreadsheetEventSink_CommandEnabledEventHandler CommandEnabled
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onCommandEnabled += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onCommandEnabled -= value; }
		}

		public event EventHandler ClickEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onClickEvent += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onClickEvent -= value; }
		}

		public event ISpreadsheetEventSink_BeforeKeyUpEventHandler BeforeKeyUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onBeforeKeyUp += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onBeforeKeyUp -= value; }
		}

		public event ISpreadsheetEventSink_BeforeKeyPressEventHandler BeforeKeyPress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onBeforeKeyPress += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onBeforeKeyPress -= value; }
		}

		public event ISpreadsheetEventSink_BeforeKeyDownEventHandler BeforeKeyDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onBeforeKeyDown += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onBeforeKeyDown -= value; }
		}

		public event ISpreadsheetEventSink_BeforeContextMenuEventHandler BeforeContextMenu
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { this.onBeforeContextMenu += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { this.onBeforeContextMenu -= value; }
		}

		/// <summary>
		/// Both arguments are forwarded unchanged. The Optional marker lets callers omit cell2, and
		/// whatever value the compiler supplies for it reaches the control as is.
		/// </summary>
		public virtual OWC10.Range get_Range(object cell1, [System.Runtime.InteropServices.Optional] object cell2) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("get_Range", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.get_Range(cell1,cell2); 
		}

		/// <summary>
		/// Index and result are both untyped objects, passed and returned without conversion.
		/// </summary>
		public virtual object get_International(object index) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("get_International", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.get_International(index); 
		}

		public virtual void UpdatePropertyToolbox() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("UpdatePropertyToolbox", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.UpdatePropertyToolbox(); 
		}

		/// <summary>
		/// Forwards without checking CanUndo, so whatever the control does when nothing can be
		/// undone applies to callers too.
		/// </summary>
		public virtual void Undo() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("Undo", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.Undo(); 
		}

		public virtual void ShowHelp(int topic) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("ShowHelp", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.ShowHelp(topic); 
		}

		/// <summary>
		/// Coordinates and the untyped menu argument go to the control unchanged; no bounds check
		/// is made here.
		/// </summary>
		public virtual void ShowContextMenu(int x, int y, object menu) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("ShowContextMenu", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.ShowContextMenu(x,y,menu); 
		}

		public virtual void ShowAbout() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("ShowAbout", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.ShowAbout(); 
		}

		/// <summary>
		/// Calls the control's own Repaint, which is a different path from the inherited
		/// Control.Invalidate and Refresh.
		/// </summary>
		public virtual void Repaint() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("Repaint", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.Repaint(); 
		}

		/// <summary>
		/// Named CtlRefresh so that it does not hide Control.Refresh. This method calls the
		/// control's Refresh, while the inherited Refresh still does the ordinary Windows Forms
		/// invalidate-and-update.
		/// </summary>
		public virtual void CtlRefresh() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlRefresh", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.Refresh(); 
		}

		/// <summary>
		/// Both ranges are passed as given, and the result comes straight back. The same holds for
		/// RectIntersect below; neither checks where the ranges came from.
		/// </summary>
		public virtual OWC10.Range RectUnion(OWC10.Range range1, OWC10.Range range2) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("RectUnion", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.RectUnion(range1,range2); 
		}

		public virtual OWC10.Range RectIntersect(OWC10.Range range1, OWC10.Range range2) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("RectIntersect", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.RectIntersect(range1,range2); 
		}

		public virtual object msDataSourceObject(string bstr) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("msDataSourceObject", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.msDataSourceObject(bstr); 
		}

		public virtual void LocateDataSource() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("LocateDataSource", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.LocateDataSource(); 
		}

		/// <summary>
		/// All three parameters are optional for callers. No defaults are substituted here, so
		/// omitted arguments reach the control with whatever values the compiler supplies for each
		/// parameter type.
		/// </summary>
		public virtual void Export([System.Runtime.InteropServices.Optional] string filename, [System.Runtime.InteropServices.Optional] OWC10.SheetExportActionEnum action, [System.Runtime.InteropServices.Optional] OWC10.SheetExportFormat format) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("Export", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.Export(filename,action,format); 
		}

		/// <summary>
		/// The expression and the result are untyped, and any conversion of the returned object is
		/// left to the caller.
		/// </summary>
		public virtual object Evaluate(object expression) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("Evaluate", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.Evaluate(expression); 
		}

		/// <summary>
		/// Separate from Evaluate: it calls the control's own _Evaluate member, with the same
		/// untyped argument and result.
		/// </summary>
		public virtual object _Evaluate(object expression) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("_Evaluate", AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx._Evaluate(expression); 
		}

		/// <summary>
		/// cancel is optional for callers and forwarded unchanged. This wrapper does not track
		/// whether BeginUndo was called first; pairing is left entirely to the control.
		/// </summary>
		public virtual void EndUndo([System.Runtime.InteropServices.Optional] bool cancel) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("EndUndo", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.EndUndo(cancel); 
		}

		/// <summary>
		/// CalculateFull and Calculate call distinct members on the control; the wrapper adds
		/// nothing beyond the null guard.
		/// </summary>
		public virtual void CalculateFull() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("CalculateFull", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.CalculateFull(); 
		}

		public virtual void Calculate() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("Calculate", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.Calculate(); 
		}

		public virtual void BeginUndo() 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("BeginUndo", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.BeginUndo(); 
		}

		public virtual void AddIn(object addIn) 
		{ 
			if (ocx == null) throw new AxHost.InvalidActiveXStateException("AddIn", AxHost.ActiveXInvokeKind.MethodInvoke);
			 ocx.AddIn(addIn); 
		}

		/// <summary>
		/// Connects the event sink to the control's ISpreadsheetEventSink connection point. It
		/// reads this.ocx, so it can succeed only after AttachInterfaces has stored the control.
		/// </summary>
		protected override void CreateSink()
		{
			// Any exception here is absorbed, including one caused by ocx being null or by a
			// missing connection point. The caller sees no error, and no sink is connected.
			try 
			{
				// A new multicaster holding a reference to this wrapper is built on every call, so
				// a repeated CreateSink replaces both the stored sink and the cookie.
				eventMulticaster = new AxSpreadsheetEventMulticaster(this);
				// ConnectionPointCookie finds the connection point for the given interface on ocx
				// and advises the sink. The returned cookie is what DetachSink later disconnects.
				cookie = new AxHost.ConnectionPointCookie(this.ocx, 
					eventMulticaster, 
					typeof(OWC10.ISpreadsheetEventSink));
			}
			catch( Exception ) 
			{
			}
		}

		/// <summary>
		/// Disconnects the connection made by CreateSink. If CreateSink never assigned cookie,
		/// Disconnect is attempted on null and the resulting exception is absorbed by the empty
		/// catch, so detaching does not throw.
		/// </summary>
		protected override void DetachSink()
		{
			try 
			{
				cookie.Disconnect();
			}
			catch( Exception ) 
			{
			}
		}

		/// <summary>
		/// Casts the object returned by GetOcx() to ISpreadsheet and stores it in ocx, which every
		/// forwarding member and CreateSink depend on. If the cast fails, the exception is absorbed
		/// and ocx keeps its earlier value.
		/// </summary>
		protected override void AttachInterfaces() 
		{
			try
			{
				this.ocx = (OWC10.ISpreadsheet)this.GetOcx();
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// Internal, so other code in this assembly can fire the public event. It invokes each
		/// subscribed handler with the sender and arguments exactly as received, and does nothing
		/// when the field is null. For example, two handlers added to ViewChange run in the order
		/// they were added, and both get the same e.
		/// </summary>
		internal void RaiseOnViewChange(object sender, ISpreadsheetEventSink_ViewChangeEvent e)
		{
			if (onViewChange != null) onViewChange(sender, e);
		}

		internal void RaiseOnStartEdit(object sender, ISpreadsheetEventSink_StartEditEvent e)
		{
			if (onStartEdit != null) onStartEdit(sender, e);
		}

		internal void RaiseOnSheetFollowHyperlink(object sender, ISpreadsheetEventSink_SheetFollowHyperlinkEvent e)
		{
			if (onSheetFollowHyperlink != null) onSheetFollowHyperlink(sender, e);
		}

		internal void RaiseOnSheetDeactivate(object sender, ISpreadsheetEventSink_SheetDeactivateEvent e)
		{
			if (onSheetDeactivate != null) onSheetDeactivate(sender, e);
		}

		internal void RaiseOnSheetChange(object sender, ISpreadsheetEventSink_SheetChangeEvent e)
		{
			if (onSheetChange != null) onSheetChange(sender, e);
		}

		internal void RaiseOnSheetCalculate(object sender, ISpreadsheetEventSink_SheetCalculateEvent e)
		{
			if (onSheetCalculate != null) onSheetCalculate(sender, e);
		}

		internal void RaiseOnSheetActivate(object sender, ISpreadsheetEventSink_SheetActivateEvent e)
		{
			if (onSheetActivate != null) onSheetActivate(sender, e);
		}

		internal void RaiseOnSelectionChanging(object sender, ISpreadsheetEventSink_SelectionChangingEvent e)
		{
			if (onSelectionChanging != null) onSelectionChanging(sender, e);
		}

		/// <summary>
		/// The bare EventArgs matches the plain EventHandler delegate behind SelectionChange, so no
		/// interop argument type is involved.
		/// </summary>
		internal void RaiseOnSelectionChange(object sender, System.EventArgs e)
		{
			if (onSelectionChange != null) onSelectionChange(sender, e);
		}

		internal void RaiseOnMouseWheelEvent(object sender, ISpreadsheetEventSink_MouseWheelEvent e)
		{
			if (onMouseWheelEvent != null) onMouseWheelEvent(sender, e);
		}

		internal void RaiseOnMouseUpEvent(object sender, ISpreadsheetEventSink_MouseUpEvent e)
		{
			if (onMouseUpEvent != null) onMouseUpEvent(sender, e);
		}

		internal void RaiseOnMouseOver(object sender, ISpreadsheetEventSink_MouseOverEvent e)
		{
			if (onMouseOver != null) onMouseOver(sender, e);
		}

		internal void RaiseOnMouseOut(object sender, ISpreadsheetEventSink_MouseOutEvent e)
		{
			if (onMouseOut != null) onMouseOut(sender, e);
		}

		internal void RaiseOnMouseDownEvent(object sender, ISpreadsheetEventSink_MouseDownEvent e)
		{
			if (onMouseDownEvent != null) onMouseDownEvent(sender, e);
		}

		internal void RaiseOnLoadCompleted(object sender, System.EventArgs e)
		{
			if (onLoadCompleted != null) onLoadCompleted(sender, e);
		}

		internal void RaiseOnKeyUpEvent(object sender, ISpreadsheetEventSink_KeyUpEvent e)
		{
			if (onKeyUpEvent != null) onKeyUpEvent(sender, e);
		}

		internal void RaiseOnKeyPressEvent(object sender, ISpreadsheetEventSink_KeyPressEvent e)
		{
			if (onKeyPressEvent != null) onKeyPressEvent(sender, e);
		}

		internal void RaiseOnKeyDownEvent(object sender, ISpreadsheetEventSink_KeyDownEvent e)
		{
			if (onKeyDownEvent != null) onKeyDownEvent(sender, e);
		}

		internal void RaiseOnInitialize(object sender, System.EventArgs e)
		{
			if (onInitialize != null) onInitialize(sender, e);
		}

		internal void RaiseOnEndEdit(object sender, ISpreadsheetEventSink_EndEditEvent e)
		{
			if (onEndEdit != null) onEndEdit(sender, e);
		}

		internal void RaiseOnDblClick(object sender, System.EventArgs e)
		{
			if (onDblClick != null) onDblClick(sender, e);
		}

		internal void RaiseOnCommandExecute(object sender, ISpreadsheetEventSink_CommandExecuteEvent e)
		{
			if (onCommandExecute != null) onCommandExecute(sender, e);
		}

		internal void RaiseOnCommandBeforeExecute(object sender, ISpreadsheetEventSink_CommandBeforeExecuteEvent e)
		{
			if (onCommandBeforeExecute != null) onCommandBeforeExecute(sender, e);
		}

		internal void RaiseOnCommandTipText(object sender, ISpreadsheetEventSink_CommandTipTextEvent e)
		{
			if (onCommandTipText != null) onCommandTipText(sender, e);
		}

		internal void RaiseOnCommandChecked(object sender, ISpreadsheetEventSink_CommandCheckedEvent e)
		{
			if (onCommandChecked != null) onCommandChecked(sender, e);
		}

		internal void RaiseOnCommandEnabled(object sender, ISpreadsheetEventSink_CommandEnabledEvent e)
		{
			if (onCommandEnabled != null) onCommandEnabled(sender, e);
		}

		internal void RaiseOnClickEvent(object sender, System.EventArgs e)
		{
			if (onClickEvent != null) onClickEvent(sender, e);
		}

		internal void RaiseOnBeforeKeyUp(object sender, ISpreadsheetEventSink_BeforeKeyUpEvent e)
		{
			if (onBeforeKeyUp != null) onBeforeKeyUp(sender, e);
		}

		internal void RaiseOnBeforeKeyPress(object sender, ISpreadsheetEventSink_BeforeKeyPressEvent e)
		{
			if (onBeforeKeyPress != null) onBeforeKeyPress(sender, e);
		}

		internal void RaiseOnBeforeKeyDown(object sender, ISpreadsheetEventSink_BeforeKeyDownEvent e)
		{
			if (onBeforeKeyDown != null) onBeforeKeyDown(sender, e);
		}

		/// <summary>
		/// Like every RaiseOn method, it takes no lock: it reads the delegate field at the moment
		/// of the call and invokes whatever handlers it holds then.
		/// </summary>
		internal void RaiseOnBeforeContextMenu(object sender, ISpreadsheetEventSink_BeforeContextMenuEvent e)
		{
			if (onBeforeContextMenu != null) onBeforeContextMenu(sender, e);
		}

		/// <summary>
		/// Runs when AxHost reports the control in-place active. AxHost's own handling runs first,
		/// and then the cached data source is applied.
		/// </summary>
		protected override void OnInPlaceActive()
		{
			base.OnInPlaceActive();
			// Replays a DataSource assigned earlier, which covers the case where the setter
			// skipped forwarding because ocx was null or PropsValid() was false. The value is
			// pushed again on every activation even if the setter already forwarded it, and with
			// no cached source the control's data source is left alone.
			if (axDataSource != null)
			{
				ocx.DataSource = axDataSource;
			}
		}

		/// <summary>
		/// Backing delegates for the public events. Each is null until a handler is added and
		/// returns to null when the last handler is removed, which is the state the RaiseOn null
		/// checks test.
		/// </summary>
		private ISpreadsheetEventSink_ViewChangeEventHandler onViewChange;
		private ISpreadsheetEventSink_StartEditEventHandler onStartEdit;
		private ISpreadsheetEventSink_SheetFollowHyperlinkEventHandler onSheetFollowHyperlink;
		private ISpreadsheetEventSink_SheetDeactivateEventHandler onSheetDeactivate;
		private ISpreadsheetEventSink_SheetChangeEventHandler onSheetChange;
		private ISpreadsheetEventSink_SheetCalculateEventHandler onSheetCalculate;
		private ISpreadsheetEventSink_SheetActivateEventHandler onSheetActivate;
		private ISpreadsheetEventSink_SelectionChangingEventHandler onSelectionChanging;
		/// <summary>
		/// Plain EventHandler fields back the events that are raised with bare EventArgs, without
		/// an interop argument object.
		/// </summary>
		private System.EventHandler onSelectionChange;
		private ISpreadsheetEventSink_MouseWheelEventHandler onMouseWheelEvent;
		private ISpreadsheetEventSink_MouseUpEventHandler onMouseUpEvent;
		private ISpreadsheetEventSink_MouseOverEventHandler onMouseOver;
		private ISpreadsheetEventSink_MouseOutEventHandler onMouseOut;
		private ISpreadsheetEventSink_MouseDownEventHandler onMouseDownEvent;
		private System.EventHandler onLoadCompleted;
		private ISpreadsheetEventSink_KeyUpEventHandler onKeyUpEvent;
		private ISpreadsheetEventSink_KeyPressEventHandler onKeyPressEvent;
		private ISpreadsheetEventSink_KeyDownEventHandler onKeyDownEvent;
		private System.EventHandler onInitialize;
		private ISpreadsheetEventSink_EndEditEventHandler onEndEdit;
		private System.EventHandler onDblClick;
		private ISpreadsheetEventSink_CommandExecuteEventHandler onCommandExecute;
		private ISpreadsheetEventSink_CommandBeforeExecuteEventHandler onCommandBeforeExecute;
		private ISpreadsheetEventSink_CommandTipTextEventHandler onCommandTipText;
		private ISpreadsheetEventSink_CommandCheckedEventHandler onCommandChecked;
		private ISpreadsheetEventSink_CommandEnabledEventHandler onCommandEnabled;
		private System.EventHandler onClickEvent;
		private ISpreadsheetEventSink_BeforeKeyUpEventHandler onBeforeKeyUp;
		private ISpreadsheetEventSink_BeforeKeyPressEventHandler onBeforeKeyPress;
		private ISpreadsheetEventSink_BeforeKeyDownEventHandler onBeforeKeyDown;
		private ISpreadsheetEventSink_BeforeContextMenuEventHandler onBeforeContextMenu;
	}
}
