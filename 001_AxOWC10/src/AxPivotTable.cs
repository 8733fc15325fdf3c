/*
 * Hosts the PivotTable ActiveX control inside a Windows Forms AxHost and exposes its properties,
 * methods and events as .NET members. The class id is given both in the ClsidAttribute and in the
 * base constructor. When AxHost creates the COM instance, it calls AttachInterfaces, which casts
 * that instance to IPivotControl and stores it in ocx. Each property and method except DataSource
 * reads ocx first and throws InvalidActiveXStateException while it is null. CreateSink then
 * connects an event sink to the IPivotControlEvents connection point, and the internal RaiseOn
 * methods pass notifications on to the public events. DataSource alone is also cached on the .NET
 * side, so it can be set early and handed over in OnInPlaceActive.
 */
namespace AxOWC10
{
	using System;
	using System.ComponentModel;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;
	
	using OWC10;
	
	/// <summary> 
	/// This class wraps the COM Control PivotTable
	/// and exposes it as a first class .NET control.
	/// </summary>
	[AxHost.ClsidAttribute("{0002e542-0000-0000-c000-000000000046}")]
	[DesignTimeVisible(true)]
	[ToolboxItem(true)]
	public class AxPivotTable : AxHost
	{
		/// <summary>
		/// Typed handle to the hosted COM control. It is null until AttachInterfaces succeeds, and
		/// it stays null if the cast there fails, because that exception is swallowed. Each wrapper
		/// below except DataSource throws while it is null, so this field decides whether the whole
		/// class is usable.
		/// </summary>
		private OWC10.IPivotControl  ocx            = null;

		/// <summary>
		/// Sink object built in CreateSink with a reference back to this control. It is passed to
		/// the connection point as the receiver of IPivotControlEvents calls.
		/// </summary>
		private AxPivotTableEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Cookie for the event connection made in CreateSink, which DetachSink disconnects
		/// through. It is never assigned if the ConnectionPointCookie constructor throws.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// Copy of the DataSource value kept on the .NET side. Unlike the other properties, it can
		/// hold a value while ocx is null, and OnInPlaceActive forwards it to the control after
		/// activation.
		/// </summary>
		msdatasrc.DataSource	axDataSource			= null;



		/// <summary>
		/// Passes the class id string to AxHost, which uses it when it creates the COM instance; it
		/// matches the ClsidAttribute on the class. No COM object is attached when this returns, so
		/// ocx is still null and every wrapper except DataSource would throw if called now.
		/// </summary>
		public AxPivotTable() : 
				base("0002e542-0000-0000-c000-000000000046")
		{			
		}
	
		

		/// <summary>
		/// Read-only view object of the pivot control. Browsable(false) hides it from the property
		/// grid. The Hidden serialization setting keeps the designer from writing it into generated
		/// code. Every property below except DataSource carries the same Hidden setting.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743808)]
		public virtual OWC10.PivotView ActiveView
		{
			get 
			{ 
				// Throws instead of returning null when no COM instance is attached, for example
				// when read before the control is created or after AttachInterfaces failed. The
				// exception records the member name and whether a get, a set or a method call was
				// attempted.
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ActiveView", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveView;
			}
		}
		
		/// <summary>
		/// Passed through as object in both directions with no conversion or check. Whether a given
		/// value is accepted on set is decided by the COM control alone.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6031)]
		public virtual object Selection
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Selection", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Selection;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Selection", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Selection = value;
			}
		}
		
		/// <summary>
		/// Bindable(true) marks it for data binding. The value goes straight to the COM control
		/// with no local copy, unlike DataSource, so setting it before activation throws.
		/// </summary>
		[Bindable(true), DispId(6000), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string DataMember
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataMember", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataMember;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataMember", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataMember = value;
			}
		}
				
		/// <summary>
		/// Read-only data object of the control, returned as the COM control hands it over; the
		/// wrapper neither caches nor wraps it.
		/// </summary>
		[Browsable(false), DispId(6048), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.PivotData ActiveData
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ActiveData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveData;
			}
		}
			
		[DispId(1610743814), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string Version
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Version", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Version;
			}
		}
		
		[DispId(1610743815), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasDetails
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("HasDetails", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasDetails;
			}
		}
		
		[Bindable(true), DispId(6008), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayToolbar
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayToolbar;
			}
			set 
			{ 
				// Setters follow the same rule as getters. A write while ocx is null throws, with
				// PropertySet as the access kind, rather than being stored for later; only
				// DataSource defers a value.
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayToolbar", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayToolbar = value;
			}
		}
		
		/// <summary>
		/// The Allow flags here are plain boolean pass-throughs. The wrapper sets no defaults of
		/// its own, so until code assigns them they report whatever the COM control starts with.
		/// </summary>
		[Bindable(true), DispId(6009), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowGrouping
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowGrouping", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowGrouping;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowGrouping", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowGrouping = value;
			}
		}
		
		[DispId(6010), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowFiltering
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowFiltering", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowFiltering;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowFiltering", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowFiltering = value;
			}
		}
		
		[DispId(6011), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		public virtual bool AllowDetails
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowDetails", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowDetails;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowDetails", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowDetails = value;
			}
		}
		
		[DispId(6012), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowPropertyToolbox
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPropertyToolbox;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPropertyToolbox = value;
			}
		}
		
		[Bindable(true), DispId(6027), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowCustomOrdering
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowCustomOrdering", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowCustomOrdering;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AllowCustomOrdering", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowCustomOrdering = value;
			}
		}
		
		[DispId(6013), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		public virtual bool AutoFit
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoFit;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AutoFit = value;
			}
		}
		
		
		/// <summary>
		/// The getter returns the stored value, not the control's, and never throws. The setter
		/// always stores first, then forwards only when the COM control exists and PropsValid() is
		/// true. Example: assign a source while ocx is null, then read it back. The getter returns
		/// that source even though the control has not received it yet.
		/// </summary>
		[DispId(6037)]
		public virtual msdatasrc.DataSource DataSource
		{
			get
			{
				return axDataSource;
			}
			set
			{
				axDataSource		= value;

				// If either check fails, the value waits in axDataSource until OnInPlaceActive
				// forwards it. Both checks passing means the assignment reaches the COM control
				// immediately, including an assignment of null.
				if( ocx != null && this.PropsValid() ) 
					ocx.DataSource	= value;
			}
		}


		/// <summary>
		/// Maps to the COM control's BackColor. Control already has a BackColor property of type
		/// Color, so this object-typed COM property is exposed under a Ctl prefix. CtlRightToLeft,
		/// CtlWidth, CtlHeight, CtlLeft, CtlTop, CtlParent, CtlRefresh, CtlSelect and CtlDoDragDrop
		/// follow the same pattern against the matching Control members.
		/// </summary>
		[DispId(6014), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object CtlBackColor
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BackColor;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.BackColor = value;
			}
		}
		
		[DispId(6015), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayExpandIndicator
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayExpandIndicator", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayExpandIndicator;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayExpandIndicator", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayExpandIndicator = value;
			}
		}

		/// <summary>
		/// A bool here, whereas the inherited Control.RightToLeft is an enum. This setter changes
		/// only the COM control's setting and does not touch the inherited property.
		/// </summary>
		[DispId(6016), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		public virtual bool CtlRightToLeft
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RightToLeft;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.RightToLeft = value;
			}
		}
		
		/// <summary>
		/// Passed to the COM control as is; no range check happens here, so zero or negative values
		/// reach the control unchanged.
		/// </summary>
		[DispId(6017), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int MaxWidth
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaxWidth;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MaxWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaxWidth = value;
			}
		}
		
		[Bindable(true), DispId(6018), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int MaxHeight
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaxHeight;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MaxHeight", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaxHeight = value;
			}
		}
		
		
		/// <summary>
		/// Reads and writes the COM control's own Width, which is a different member from the
		/// inherited Control.Width. Nothing in this class copies one to the other, so setting one
		/// leaves the other as it was.
		/// </summary>
		[DispId(1610743844), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlWidth
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Width;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlWidth", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Width = value;
			}
		}
		
		[DispId(1610743846), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlHeight
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Height;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlHeight", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Height = value;
			}
		}
		
		/// <summary>
		/// Read and written as a single string. The COM control parses or produces it; the wrapper
		/// neither validates nor caches it, so a malformed value fails inside the control.
		/// </summary>
		[DispId(6002), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string XMLData
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("XMLData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.XMLData;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("XMLData", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.XMLData = value;
			}
		}
		
		[DispId(4002), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(true)]
		public virtual bool DisplayPropertyToolbox
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayPropertyToolbox;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayPropertyToolbox = value;
			}
		}
		
		[Bindable(true), DispId(4001), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayFieldList
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayFieldList", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayFieldList;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayFieldList", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayFieldList = value;
			}
		}
		
		/// <summary>
		/// Returned as a plain object with no typing or caching, as the COM control provides it.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743855)]
		public virtual object Constants
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Constants", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Constants;
			}
		}
		
		/// <summary>
		/// Returned as an int, while MinorVersion, BuildNumber and RevisionNumber come back as
		/// strings. Combining them into one version value therefore needs conversion by the caller.
		/// </summary>
		[DispId(1610743856), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int MajorVersion
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MajorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MajorVersion;
			}
		}
		
		[DispId(1610743857), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string MinorVersion
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MinorVersion", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MinorVersion;
			}
		}
		
		[DispId(1610743858), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string BuildNumber
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("BuildNumber", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BuildNumber;
			}
		}

		/// <summary>
		/// Forwarded directly with no local copy. Unlike DataSource, it cannot be set before the
		/// COM instance exists; doing so throws InvalidActiveXStateException.
		/// </summary>
		[DispId(6038), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string ConnectionString
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ConnectionString", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ConnectionString;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ConnectionString", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ConnectionString = value;
			}
		}
		
		[DispId(6036), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string CommandText
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CommandText", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CommandText;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CommandText", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CommandText = value;
			}
		}
		
		[DispId(1610743864), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ProviderType ProviderType
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ProviderType", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ProviderType;
			}
		}
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743865)]
		public virtual object CtlParent
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlParent", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Parent;
			}
		}

		/// <summary>
		/// Enum value passed through in both directions; the wrapper performs no mapping between
		/// .NET and COM values.
		/// </summary>
		[DispId(1610743866), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public virtual OWC10.PivotTableMemberExpandEnum MemberExpand
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MemberExpand", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MemberExpand;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("MemberExpand", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MemberExpand = value;
			}
		}
		
		/// <summary>
		/// Passes an ADODB.Connection object straight through in both directions; no copy is kept
		/// here.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743869)]
		public virtual ADODB.Connection Connection
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Connection", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Connection;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Connection", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Connection = value;
			}
		}
		
		[DispId(1610743872), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string RevisionNumber
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("RevisionNumber", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RevisionNumber;
			}
		}
		
		[Bindable(true), DispId(6025), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayAlerts
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayAlerts", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayAlerts;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayAlerts", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayAlerts = value;
			}
		}
		
		[DispId(1610743875), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object DataMemberStrings
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataMemberStrings", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataMemberStrings;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743876)]
		public virtual OWC10.PivotClassFactory ClassFactory
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ClassFactory", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ClassFactory;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ClassFactory", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ClassFactory = value;
			}
		}
		
		/// <summary>
		/// Read-only here, unlike the inherited Control.Left, which can be set; the value comes
		/// from the COM control alone.
		/// </summary>
		[DispId(1610743878), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlLeft
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlLeft", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Left;
			}
		}
		
		[DispId(1610743879), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlTop
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlTop", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Top;
			}
		}
		
		/// <summary>
		/// ComAliasName records the COM type as System.Int32. The handle is returned as an int with
		/// no conversion to IntPtr.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743880), ComAliasName("System.Int32")]
		public virtual int Hwnd
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Hwnd", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Hwnd;
			}
		}
		
		[DispId(1610743883), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object ActiveObject
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ActiveObject", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveObject;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ActiveObject", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ActiveObject = value;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743885)]
		public virtual OWC10.OCCommands Commands
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Commands", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Commands;
			}
		}
		
		[DispId(1610743888), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool UserMode
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("UserMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.UserMode;
			}
		}
		
		[Browsable(false), DispId(6040), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string DataMemberCaption
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataMemberCaption", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataMemberCaption;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataMemberCaption", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataMemberCaption = value;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743892)]
		public virtual object DataSourceEx
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataSourceEx", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataSourceEx;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataSourceEx", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataSourceEx = value;
			}
		}
		
		/// <summary>
		/// Settable as well as readable. The wrapper never changes it on its own, so any change
		/// comes from the COM control or from a caller.
		/// </summary>
		[DispId(6047), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool IsDirty
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("IsDirty", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IsDirty;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("IsDirty", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IsDirty = value;
			}
		}
		
		[Browsable(false), DispId(6041), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string CubeProvider
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CubeProvider", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CubeProvider;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CubeProvider", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CubeProvider = value;
			}
		}
		
		[DispId(1610743901), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string SelectionType
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("SelectionType", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionType;
			}
		}
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6042)]
		public virtual bool DisplayScreenTips
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayScreenTips", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayScreenTips;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayScreenTips", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayScreenTips = value;
			}
		}
		
		[DispId(1610743904), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool ViewOnlyMode
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("ViewOnlyMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewOnlyMode;
			}
		}
		
		[DispId(6050), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayDesignTimeUI
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayDesignTimeUI", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayDesignTimeUI;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayDesignTimeUI", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayDesignTimeUI = value;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743907)]
		public virtual MSComctlLib.Toolbar Toolbar
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("Toolbar", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Toolbar;
			}
		}
		
		[DispId(1610743908), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.PivotEditModeEnum CtlEditMode
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("CtlEditMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EditMode;
			}
		}
		
		/// <summary>
		/// Read-only string, whereas XMLData above can also be written back.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743909)]
		public virtual string HTMLData
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("HTMLData", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HTMLData;
			}
		}
		
		[DispId(1610743910), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string DataSourceName
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataSourceName", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataSourceName;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DataSourceName", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataSourceName = value;
			}
		}
		
		[DispId(1610743912), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayBranding
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayBranding", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayBranding;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayBranding", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayBranding = value;
			}
		}
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1610743914)]
		public virtual bool DisplayOfficeLogo
		{
			get 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayOfficeLogo", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayOfficeLogo;
			}
			set 
			{ 
				if( ocx == null ) throw new AxHost.InvalidActiveXStateException("DisplayOfficeLogo", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayOfficeLogo = value;
			}
		}
		
	
		
		/// <summary>
		/// Each public event below can be raised only inside this class, because field-like events
		/// cannot be invoked from outside their class. In this class, each one is invoked only from
		/// its matching internal RaiseOn method.
		/// </summary>
		public event IPivotControlEvents_BeforeScreenTipEventHandler BeforeScreenTip;
		
		public event IPivotControlEvents_EndEditEventHandler EndEditEvent;
		
		public event IPivotControlEvents_StartEditEventHandler StartEditEvent;
		
		public event IPivotControlEvents_BeforeContextMenuEventHandler BeforeContextMenu;
		
		public event IPivotControlEvents_BeforeKeyPressEventHandler BeforeKeyPress;
		
		public event IPivotControlEvents_BeforeKeyUpEventHandler BeforeKeyUp;
		
		public event IPivotControlEvents_BeforeKeyDownEventHandler BeforeKeyDown;
		
		/// <summary>
		/// The Event suffix on KeyPressEvent, KeyUpEvent, KeyDownEvent, ClickEvent and the mouse
		/// events keeps them apart from Control's KeyPress, KeyUp, KeyDown, Click and Mouse events,
		/// which share the base names but are separate events.
		/// </summary>
		public event IPivotControlEvents_KeyPressEventHandler KeyPressEvent;
		
		public event IPivotControlEvents_KeyUpEventHandler KeyUpEvent;
		
		public event IPivotControlEvents_KeyDownEventHandler KeyDownEvent;
		
		public event IPivotControlEvents_CommandExecuteEventHandler CommandExecute;
		
		public event IPivotControlEvents_CommandBeforeExecuteEventHandler CommandBeforeExecute;
		
		public event IPivotControlEvents_CommandTipTextEventHandler CommandTipText;
		
		public event IPivotControlEvents_CommandCheckedEventHandler CommandChecked;
		
		public event IPivotControlEvents_CommandEnabledEventHandler CommandEnabled;
		
		public event System.EventHandler DblClick;
		
		public event System.EventHandler ClickEvent;
		
		public event IPivotControlEvents_MouseWheelEventHandler MouseWheelEvent;
		
		public event IPivotControlEvents_MouseUpEventHandler MouseUpEvent;
		
		public event IPivotControlEvents_MouseMoveEventHandler MouseMoveEvent;
		
		public event IPivotControlEvents_MouseDownEventHandler MouseDownEvent;
		
		/// <summary>
		/// An event despite the On prefix. It is raised by RaiseOnOnDisconnect, which accounts for
		/// the doubled On in that method's name; OnConnect works the same way.
		/// </summary>
		public event System.EventHandler OnDisconnect;
		
		public event System.EventHandler OnConnect;
		
		public event System.EventHandler Query;
		
		public event System.EventHandler BeforeQuery;
		
		public event IPivotControlEvents_PivotTableChangeEventHandler PivotTableChange;
		
		public event IPivotControlEvents_DataChangeEventHandler DataChange;
		
		public event IPivotControlEvents_ViewChangeEventHandler ViewChange;
		
		public event System.EventHandler SelectionChange;
		

		/// <summary>
		/// Methods throw the same InvalidActiveXStateException as properties, tagged MethodInvoke,
		/// when no COM instance is attached.
		/// </summary>
		public virtual void OkToBindToControlByName()
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("OkToBindToControlByName", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.OkToBindToControlByName();
			
		}

		
		
		public virtual void CancelDragDrop()
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CancelDragDrop", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.CancelDragDrop();
			
		}

		
		
		/// <summary>
		/// The parameter is marked optional in metadata and is forwarded unchanged to the COM
		/// EndEdit.
		/// </summary>
		public virtual void EndEdit([Optional] bool accept)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EndEdit", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.EndEdit(accept);
			
		}

		
		
		/// <summary>
		/// All three optional arguments are forwarded in the same order; the object-typed initial
		/// value is not inspected here.
		/// </summary>
		public virtual void StartEdit([Optional] object initialValue, 
			[Optional] OWC10.PivotArrowModeEnum arrowMode, 
			[Optional] OWC10.PivotCaretPositionEnum caretPosition)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("StartEdit", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.StartEdit(initialValue, arrowMode, caretPosition);
			
		}

		
		
		public virtual void ShowContextMenu(int x, int y, object menu)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ShowContextMenu", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowContextMenu(x, y, menu);
			
		}

		
		
		public virtual void ShowAbout()
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ShowAbout", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowAbout();
			
		}

		
		
		public virtual void ShowHelp(int topic)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ShowHelp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ShowHelp(topic);
			
		}

		
		
		/// <summary>
		/// Forwards all five arguments to the COM Select in the same order; selection and
		/// activeObject are required, and the other three are marked optional.
		/// </summary>
		public virtual void CtlSelect(object selection, 
			object activeObject, 
			[Optional] OWC10.PivotScrollTypeEnum scrollType, 
			[Optional] bool update, 
			[Optional] bool notify)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CtlSelect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Select(selection, activeObject, scrollType, update, notify);
			
		}

		
		
		/// <summary>
		/// The drag source, item, target and the integer effect mask go to the COM DoDragDrop
		/// unchanged; no check is made on dwLegalEffect.
		/// </summary>
		public virtual void CtlDoDragDrop(OWC10.DropSource source, 
			object dragItem, 
			OWC10.DropTarget target, 
			int dwLegalEffect)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CtlDoDragDrop", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DoDragDrop(source, dragItem, target, dwLegalEffect);
			
		}

		
		
		public virtual void Copy([Optional] object selection)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Copy", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Copy(selection);
			
		}

		
		
		public virtual void LocateDataSource()
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("LocateDataSource", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.LocateDataSource();
			
		}

		
		
		/// <summary>
		/// All four arguments are marked optional and forwarded unchanged, so the COM control alone
		/// decides how a missing file name or size is treated.
		/// </summary>
		public virtual void ExportPicture([Optional] string filename, 
			[Optional] string filterName, 
			[Optional] int width, 
			[Optional] int height)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ExportPicture", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ExportPicture(filename, filterName, width, height);
			
		}

		
		
		/// <summary>
		/// Calls the COM control's Refresh. The inherited Control.Refresh, which repaints the host
		/// window, is a different method and is not called here.
		/// </summary>
		public virtual void CtlRefresh()
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CtlRefresh", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Refresh();
			
		}

		
		
		/// <summary>
		/// Passes the file name and export action straight to the COM Export.
		/// </summary>
		public virtual void Export([Optional] string filename, 
			[Optional] OWC10.PivotExportActionEnum action)
		{
			if (ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Export", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Export(filename, action);
			
		}


		/// <summary>
		/// AxHost calls this after the COM instance exists. It builds the sink with a
		/// back-reference to this control, then advises it on the IPivotControlEvents connection
		/// point of ocx. The returned cookie is what DetachSink needs later.
		/// </summary>
		protected override void CreateSink()
		{
			// Create the sink and connect it to the ActiveX control...
			try
			{
				this.eventMulticaster = new AxPivotTableEventMulticaster(this);
				// Any exception here is swallowed. The control still runs, but cookie is not
				// assigned and no events arrive through this connection, so the public events stay
				// silent.
				this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(OWC10.IPivotControlEvents));
			}
			catch (Exception)
			{
				// There was a failure in createing the event sink
				// or advising the connection point.
			}
			
		}

		
		/// <summary>
		/// AxHost calls this during teardown to disconnect the sink. If CreateSink never assigned
		/// cookie, the null dereference throws and is swallowed. Any failure from Disconnect itself
		/// is swallowed too, so teardown continues either way.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				this.cookie.Disconnect();
			}
			catch (Exception)
			{
			}
			
		}

		
		/// <summary>
		/// AxHost calls this once the COM instance is created. GetOcx returns that instance, and
		/// the cast to IPivotControl gives the typed handle that the wrappers use. A failed cast is
		/// swallowed and leaves ocx null, so later calls throw InvalidActiveXStateException rather
		/// than failing here.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				this.ocx = (OWC10.IPivotControl) this.GetOcx();	
			}
			catch (Exception)
			{
			}
			
		}

		
		/// <summary>
		/// Invokes BeforeScreenTip with the given sender and event object unchanged; with no
		/// subscribers it does nothing. Every RaiseOn method below follows this same pattern. Being
		/// internal, they can be called from other types in this assembly but not from outside it.
		/// </summary>
		internal void RaiseOnBeforeScreenTip(object sender, IPivotControlEvents_BeforeScreenTipEvent e)
		{
			if (this.BeforeScreenTip != null)
			{
				BeforeScreenTip(sender, e);
			}
			
		}

		
		internal void RaiseOnEndEditEvent(object sender, IPivotControlEvents_EndEditEvent e)
		{
			if (this.EndEditEvent != null)
			{
				EndEditEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnStartEditEvent(object sender, IPivotControlEvents_StartEditEvent e)
		{
			if (this.StartEditEvent != null)
			{
				StartEditEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnBeforeContextMenu(object sender, IPivotControlEvents_BeforeContextMenuEvent e)
		{
			if (this.BeforeContextMenu != null)
			{
				BeforeContextMenu(sender, e);
			}
			
		}

		
		internal void RaiseOnBeforeKeyPress(object sender, IPivotControlEvents_BeforeKeyPressEvent e)
		{
			if (this.BeforeKeyPress != null)
			{
				BeforeKeyPress(sender, e);
			}
			
		}

		
		internal void RaiseOnBeforeKeyUp(object sender, IPivotControlEvents_BeforeKeyUpEvent e)
		{
			if (this.BeforeKeyUp != null)
			{
				BeforeKeyUp(sender, e);
			}
			
		}

		
		internal void RaiseOnBeforeKeyDown(object sender, IPivotControlEvents_BeforeKeyDownEvent e)
		{
			if (this.BeforeKeyDown != null)
			{
				BeforeKeyDown(sender, e);
			}
			
		}

		
		internal void RaiseOnKeyPressEvent(object sender, IPivotControlEvents_KeyPressEvent e)
		{
			if (this.KeyPressEvent != null)
			{
				KeyPressEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnKeyUpEvent(object sender, IPivotControlEvents_KeyUpEvent e)
		{
			if (this.KeyUpEvent != null)
			{
				KeyUpEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnKeyDownEvent(object sender, IPivotControlEvents_KeyDownEvent e)
		{
			if (this.KeyDownEvent != null)
			{
				KeyDownEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnCommandExecute(object sender, IPivotControlEvents_CommandExecuteEvent e)
		{
			if (this.CommandExecute != null)
			{
				CommandExecute(sender, e);
			}
			
		}

		
		internal void RaiseOnCommandBeforeExecute(object sender, IPivotControlEvents_CommandBeforeExecuteEvent e)
		{
			if (this.CommandBeforeExecute != null)
			{
				CommandBeforeExecute(sender, e);
			}
			
		}

		
		internal void RaiseOnCommandTipText(object sender, IPivotControlEvents_CommandTipTextEvent e)
		{
			if (this.CommandTipText != null)
			{
				CommandTipText(sender, e);
			}
			
		}

		
		internal void RaiseOnCommandChecked(object sender, IPivotControlEvents_CommandCheckedEvent e)
		{
			if (this.CommandChecked != null)
			{
				CommandChecked(sender, e);
			}
			
		}

		
		internal void RaiseOnCommandEnabled(object sender, IPivotControlEvents_CommandEnabledEvent e)
		{
			if (this.CommandEnabled != null)
			{
				CommandEnabled(sender, e);
			}
			
		}

		
		/// <summary>
		/// Uses plain EventArgs, so DblClick handlers get only the sender and no details about the
		/// click.
		/// </summary>
		internal void RaiseOnDblClick(object sender, EventArgs e)
		{
			if (this.DblClick != null)
			{
				DblClick(sender, e);
			}
			
		}

		
		internal void RaiseOnClickEvent(object sender, EventArgs e)
		{
			if (this.ClickEvent != null)
			{
				ClickEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnMouseWheelEvent(object sender, IPivotControlEvents_MouseWheelEvent e)
		{
			if (this.MouseWheelEvent != null)
			{
				MouseWheelEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnMouseUpEvent(object sender, IPivotControlEvents_MouseUpEvent e)
		{
			if (this.MouseUpEvent != null)
			{
				MouseUpEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnMouseMoveEvent(object sender, IPivotControlEvents_MouseMoveEvent e)
		{
			if (this.MouseMoveEvent != null)
			{
				MouseMoveEvent(sender, e);
			}
			
		}

		
		internal void RaiseOnMouseDownEvent(object sender, IPivotControlEvents_MouseDownEvent e)
		{
			if (this.MouseDownEvent != null)
			{
				MouseDownEvent(sender, e);
			}
			
		}

		
		/// <summary>
		/// The doubled On in the name comes from prefixing RaiseOn to the event named OnDisconnect.
		/// </summary>
		internal void RaiseOnOnDisconnect(object sender, EventArgs e)
		{
			if (this.OnDisconnect != null)
			{
				OnDisconnect(sender, e);
			}
			
		}

		
		internal void RaiseOnOnConnect(object sender, EventArgs e)
		{
			if (this.OnConnect != null)
			{
				OnConnect(sender, e);
			}
			
		}

		
		internal void RaiseOnQuery(object sender, EventArgs e)
		{
			if (this.Query != null)
			{
				Query(sender, e);
			}
			
		}

		
		internal void RaiseOnBeforeQuery(object sender, EventArgs e)
		{
			if (this.BeforeQuery != null)
			{
				BeforeQuery(sender, e);
			}
			
		}

		
		/// <summary>
		/// Passes the COM control's event object unchanged, so handlers read any details from it
		/// directly.
		/// </summary>
		internal void RaiseOnPivotTableChange(object sender, IPivotControlEvents_PivotTableChangeEvent e)
		{
			if (this.PivotTableChange != null)
			{
				PivotTableChange(sender, e);
			}
			
		}


		
		internal void RaiseOnDataChange(object sender, IPivotControlEvents_DataChangeEvent e)
		{
			if (this.DataChange != null)
			{
				DataChange(sender, e);
			}
			
		}

		
		internal void RaiseOnViewChange(object sender, IPivotControlEvents_ViewChangeEvent e)
		{
			if (this.ViewChange != null)
			{
				ViewChange(sender, e);
			}
			
		}

		
		internal void RaiseOnSelectionChange(object sender, EventArgs e)
		{
			if (this.SelectionChange != null)
			{
				SelectionChange(sender, e);
			}
			
		}


		/// <summary>
		/// AxHost calls this when the control becomes in-place active. The base class runs first,
		/// then any DataSource value stored in axDataSource is handed to the COM control. This
		/// covers a DataSource set while ocx was null or PropsValid() was false.
		/// </summary>
		protected override void OnInPlaceActive()
        {
                 base.OnInPlaceActive();
                 // Only a non-null stored value is sent; a null value is skipped. Example: assign
                 // DataSource in a form constructor before the control is created, and the setter
                 // only stores it. This line then delivers it on activation.
                 if (axDataSource!=null) ocx.DataSource=axDataSource;
      
        }
	}
}
