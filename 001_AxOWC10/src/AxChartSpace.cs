/*
 * Hosts a COM chart control inside an AxHost subclass and re-exposes its properties, methods and
 * events to .NET code. The CLSID given to the base constructor selects the COM class. Once the
 * host calls AttachInterfaces, the ocx field holds the control's ChChartSpace interface, and most
 * members then forward to it; while ocx is null they throw InvalidActiveXStateException.
 * CreateSink connects an AxChartSpaceEventMulticaster to the control's IChartEvents connection
 * point, and the internal RaiseOn methods pass incoming calls to the delegates stored by the
 * public event accessors. DataSource is the one value cached locally, so it can be assigned early
 * and pushed to the control later in OnInPlaceActive.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing;
namespace AxOWC10
{
    /// <summary>
    /// ChartSpace
    /// </summary>
	[ DesignTimeVisible(true),
		 ToolboxItem(true),
	   System.Windows.Forms.AxHost.ClsidAttribute("{0002e546-0000-0000-c000-000000000046}")]
    public class AxChartSpace : AxHost
	{
    /// <summary>
    /// The OCX which we are wrapping
    /// </summary>
    OWC10.ChChartSpace ocx = null;

    /// <summary>
    /// Object handed to the COM connection point as the receiver of IChartEvents calls. It is built
    /// in CreateSink with a reference to this control, and it stays null if its own constructor
    /// throws there.
    /// </summary>
    private AxChartSpaceEventMulticaster eventMulticaster;
    /// <summary>
    /// Handle for the event connection made in CreateSink; DetachSink calls Disconnect on it. If
    /// the connection attempt threw, this is still null, and the resulting failure in DetachSink is
    /// caught and dropped by that method's own try block.
    /// </summary>
    private AxHost.ConnectionPointCookie cookie;

    /// <summary>
    /// Passes the same CLSID that the class-level ClsidAttribute carries, written without braces.
    /// The body is empty and no OCX exists yet, so ocx is still null after construction and every
    /// forwarding member throws until the base class attaches the control.
    /// </summary>
    public 
	AxChartSpace() : base("0002e546-0000-0000-c000-000000000046")
		{
		}
 		/// <summary>
 		/// Bindable marks the property for data binding, Hidden keeps the designer from writing its
 		/// value into generated code, and DispId gives the COM dispatch id; most properties below
 		/// carry some mix of these. ChartLayout takes the OCX's ChartChartLayoutEnum.
 		/// </summary>
 		[BindableAttribute(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5000)]
    public virtual OWC10.ChartChartLayoutEnum ChartLayout
    {
      // Reads through to the live control on each call; nothing is cached in this class, so the
      // value is whatever the OCX holds at that moment.
      get
      {
        // A null ocx means the control was never attached, or the cast in AttachInterfaces failed.
        // The exception names the property and records that a read was attempted.
        if (this.ocx == null)
          throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
            nameof (ChartLayout), System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
        else
          return this.ocx.ChartLayout;
      }
      // Assigns straight to the control with no range check here, so a value outside the enum's
      // defined members is passed on as it is and the OCX decides what happens.
      set
      {
        // Same guard as the getter but tagged PropertySet, so the exception tells a caller whether
        // the read or the write was refused.
        if (this.ocx == null)
          throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
            nameof (ChartLayout), System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
        else
          this.ocx.ChartLayout = value;
      }
    }

    /// <summary>
    /// Get/Set Wrap Count of the ChartSpace
    /// </summary>
		[DispId(5001), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), BindableAttribute(true)]
		public virtual int ChartWrapCount
		{
			// Returns the OCX's integer unchanged; this wrapper imposes no bounds, so any value,
			// including zero or a negative number, comes straight from the control.
			get
			{
				// Unlike ChartLayout, this guard and those that follow name the property with a
				// string literal rather than nameof, so renaming the property leaves the old name
				// in the exception text.
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartWrapCount",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ChartWrapCount ;
			}
			// The count is not validated here; how the chart treats zero or a negative number is
			// left entirely to the OCX.
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartWrapCount",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ChartWrapCount = value ;
			}
		}

    /// <summary>
    /// Enable/Dissable events from ChartSpace
    /// </summary>
		[BindableAttribute(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5016)]
		public virtual bool EnableEvents
		{
			// The flag is stored in the OCX, not in this class. Changing it does not touch the
			// sink built in CreateSink, so handlers registered on this class stay registered
			// either way.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EnableEvents ;
			}
			set
			{
				// Guarded like every other setter: switching events on or off before the control
				// is attached throws instead of being remembered for later.
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EnableEvents = value ;
			}
		}

    /// <summary>
    /// Returns if the ChartSpace has a legend
    /// </summary>
		[BindableAttribute(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5002)]
		public virtual bool HasChartSpaceLegend
		{
			// A plain bool; the legend object itself is read through ChartSpaceLegend, which is a
			// separate, read-only property.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceLegend",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasChartSpaceLegend ;
			}
			set
			{
				// Setting the flag before attachment throws; it is not cached the way DataSource
				// is.
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceLegend",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasChartSpaceLegend = value ;
			}
		}

    /// <summary>
    /// Get Major version number
    /// </summary>
		[DispId(5026), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int MajorVersion
		{
			// Read-only: there is no setter, so an assignment does not compile. MajorVersion comes
			// back as an int while MinorVersion and BuildNumber come back as strings, so
			// comparisons across the three need conversion by the caller.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MajorVersion",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MajorVersion ;
			}
		}

    /// <summary>
    /// Get Minor version number
    /// </summary>
		[DispId(5027), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string MinorVersion
		{
			// Returned as a string, unlike the int MajorVersion; the wrapper does no parsing or
			// formatting.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MinorVersion",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MinorVersion ;
			}
		}

    /// <summary>
    /// Get Build number
    /// </summary>
		[DispId(5028), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string BuildNumber
		{
			// Also a string; no conversion is done, so any formatting is exactly as the OCX
			// reports it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BuildNumber",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BuildNumber ;
			}
		}

    /// <summary>
    /// Get/Set the ChartSpace ScreenUpdating flag
    /// </summary>
		[DispId(5003), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual bool ScreenUpdating
		{
			// Browsable(false) hides this from the property grid, so it can be changed only from
			// code; the flag itself lives in the OCX.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScreenUpdating",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ScreenUpdating ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScreenUpdating",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ScreenUpdating = value ;
			}
		}

    /// <summary>
    /// Get Border of the ChartSpace
    /// </summary>
		[DispId(5004), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.ChBorder Border
		{
			// The wrapper creates no object of its own here; it returns the reference the OCX
			// hands back, and only a getter exists.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Border",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Border ;
			}
		}

    /// <summary>
    /// Get Charts collection
    /// </summary>
		[DispId(5005), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.ChCharts Charts
		{
			// Only a getter exists, so the collection reference cannot be replaced; callers work
			// through the returned ChCharts object.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Charts",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Charts ;
			}
		}

    /// <summary>
    /// Get/Set the data source
    /// </summary>
		[BindableAttribute(true), DispId(5020)]
		public virtual msdatasrc.DataSource DataSource
    {
      // Returns the locally cached value without consulting ocx, so unlike the other properties
      // this getter never throws before attachment. It reports what was last assigned through this
      // property, which is not necessarily what the OCX currently holds.
      get => this.axDataSource;
      // This property has no Hidden serialization attribute, so a designer may emit an assignment
      // for it before the OCX exists; the setter therefore stores the value first and forwards it
      // only when it can.
      set
      {
        // Cached unconditionally so OnInPlaceActive can apply it later. Assigning null clears the
        // cache as well, and OnInPlaceActive then skips the push.
        this.axDataSource = value;
        // Forwards only when the control is attached and PropsValid returns true; otherwise the
        // method returns and the value waits in axDataSource. Example: assigned in a form
        // constructor, ocx is null, nothing is forwarded, and the value reaches the control when
        // it becomes in-place active.
        if (this.ocx == null || !this.PropsValid())
          return;
        // A null value is forwarded too, so assigning null after activation also clears the OCX's
        // data source.
        this.ocx.DataSource = value;
      }
    }

    /// <summary>
    /// Get/Set data member
    /// </summary>
		[BindableAttribute(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5021)]
		public virtual string DataMember
		{
			// Not cached like DataSource, so reading it before attachment throws rather than
			// returning a remembered value.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataMember",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataMember ;
			}
			// An assignment made before attachment throws, even though a DataSource assignment
			// made at the same moment would be held and applied later.
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataMember",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataMember = value ;
			}
		}

    /// <summary>
    /// Get Data source type
    /// </summary>
		[DispId(5023), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ChartDataSourceTypeEnum DataSourceType
		{
			// Read-only and fetched fresh from the OCX on every access; the wrapper keeps no copy.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceType",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataSourceType ;
			}
		}

    /// <summary>
    /// Return True if the ChartSpace has title
    /// </summary>
		[DispId(5017), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), BindableAttribute(true)]
		public virtual bool HasChartSpaceTitle
		{
			// A plain flag; the title object itself is read through ChartSpaceTitle.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceTitle",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasChartSpaceTitle ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceTitle",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasChartSpaceTitle = value ;
			}
		}

    /// <summary>
    /// Get Interier settings of the ChartSpace
    /// </summary>
		[DispId(5007), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.ChInterior Interior
		{
			// Read-only reference straight from the OCX; the wrapper holds no copy of it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Interior",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Interior ;
			}
		}

    /// <summary>
    /// Get ChartSpace Legend
    /// </summary>
		[DispId(5008), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.ChLegend ChartSpaceLegend
		{
			// Returns the OCX's legend object whether or not HasChartSpaceLegend is set; this
			// wrapper does not check that flag first.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartSpaceLegend",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ChartSpaceLegend ;
			}
		}

    /// <summary>
    /// Get Selected object
    /// </summary>
		[DispId(5029), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object Selection
		{
			// Typed only as object here; SelectionType, read beside it, reports the OCX's
			// ChartSelectionsEnum value for the current selection.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Selection",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Selection ;
			}
		}

    /// <summary>
    /// Get Selected objects type
    /// </summary>
		[DispId(5030), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ChartSelectionsEnum SelectionType
		{
			// Same enum type as ObjectType further down, but forwarded from a different OCX member
			// with its own DispId.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionType",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionType ;
			}
		}

    /// <summary>
    /// Get/Set info about ability to display selection marks
    /// </summary>
		[DispId(5031), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ChartSelectionMarksEnum HasSelectionMarks
		{
			// Despite the Has prefix this is an enum, ChartSelectionMarksEnum, not a bool, so
			// assigning true or false does not compile.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSelectionMarks",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasSelectionMarks ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSelectionMarks",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasSelectionMarks = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to display PropertyToolBox
    /// </summary>
		[DispId(4002), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), BindableAttribute(true)]
		public virtual bool DisplayPropertyToolbox
		{
			// A separate OCX flag from AllowPropertyToolbox, which has its own DispId; this
			// wrapper does not link the two.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayPropertyToolbox",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayPropertyToolbox ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayPropertyToolbox",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayPropertyToolbox = value ;
			}
		}

    /// <summary>
    /// Get ChartSpace Title
    /// </summary>
		[DispId(5009), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.ChTitle ChartSpaceTitle
		{
			// Read-only; whether a title is shown is controlled separately through
			// HasChartSpaceTitle.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartSpaceTitle",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ChartSpaceTitle ;
			}
		}

    /// <summary>
    /// Get ChartSpace Version
    /// </summary>
		[DispId(5010), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string Version
		{
			// A string straight from the OCX, separate from the MajorVersion, MinorVersion and
			// BuildNumber properties above.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Version",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Version ;
			}
		}

    /// <summary>
    /// Get/Set the XMLdata of the ChartSpace
    /// </summary>
		[DispId(5022), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual string XMLData
		{
			// The whole chart definition comes back as one string; no caching, so each read asks
			// the OCX again.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMLData",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.XMLData ;
			}
			// No parsing happens here; a malformed string is passed on and any error comes from
			// the OCX, which COM interop normally surfaces as an exception.
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMLData",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.XMLData = value ;
			}
		}

    /// <summary>
    /// Get Consts
    /// </summary>
		[DispId(1610743843), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual object Constants
		{
			// Returned only as object; the wrapper offers no typed view of it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Constants",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Constants ;
			}
		}

    /// <summary>
    /// Get info about ability to undo last operation
    /// </summary>
		[DispId(5033), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool CanUndo
		{
			// Read-only; pairs with the Undo, BeginUndo, EndUndo and ClearUndo methods further
			// down, none of which consult it before calling the OCX.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanUndo",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CanUndo ;
			}
		}

    /// <summary>
    /// Enable/Dissable Layout Events
    /// </summary>
		[DispId(5068), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowLayoutEvents
		{
			// The flag lives in the OCX; this class keeps its AfterLayout delegate list unchanged
			// whatever the value.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowLayoutEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowLayoutEvents ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowLayoutEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowLayoutEvents = value ;
			}
		}

    /// <summary>
    /// Enable/Dissable Render Events
    /// </summary>
		[DispId(5069), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowRenderEvents
		{
			// Stored in the OCX; the BeforeRender, AfterRender and AfterFinalRender delegate lists
			// in this class are unaffected by it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRenderEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowRenderEvents ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRenderEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowRenderEvents = value ;
			}
		}

    /// <summary>
    /// Enable/Dissable Point Render Events
    /// </summary>
		[DispId(5070), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowPointRenderEvents
		{
			// Another OCX-held flag, distinct from AllowRenderEvents with its own DispId; the
			// wrapper only forwards it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPointRenderEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPointRenderEvents ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPointRenderEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPointRenderEvents = value ;
			}
		}

    /// <summary>
    /// Get/Set the ChartSpace Enabled flag
    /// </summary>
		[DispId(5040), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual bool CtlEnabled
		{
			// Forwards to the OCX's own Enabled member. The host control's inherited enabled state
			// is not read or written here, so the two can differ.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Enabled ;
			}
			// Like other setters, this throws before attachment; the value is not queued for
			// later.
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Enabled = value ;
			}
		}

    /// <summary>
    /// Get RevisionNumber
    /// </summary>
		[DispId(5042), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string RevisionNumber
		{
			// A string, read-only, with no link in this class to Version or the other version
			// members.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RevisionNumber",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.RevisionNumber ;
			}
		}

    /// <summary>
    /// Get/Set Print quality of 3D charts
    /// </summary>
		[DispId(5043), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), BindableAttribute(true)]
		public virtual double PrintQuality3D
		{
			// A double passed through unchanged; any permitted range is decided by the OCX, not
			// checked here.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintQuality3D",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintQuality3D ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintQuality3D",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintQuality3D = value ;
			}
		}

    /// <summary>
    /// Get/Set info about ability to display ScreenTips
    /// </summary>
		[DispId(5062), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayScreenTips
		{
			// Whether tips are shown is this flag; whether BeforeScreenTip is raised is governed
			// separately by AllowScreenTipEvents.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayScreenTips",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayScreenTips ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayScreenTips",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayScreenTips = value ;
			}
		}

    /// <summary>
    /// Get/Set data connection string
    /// </summary>
		[DispId(5052), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string ConnectionString
		{
			// Passed through as a plain string in both directions; the wrapper neither checks nor
			// alters it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionString",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ConnectionString ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionString",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ConnectionString = value ;
			}
		}

    /// <summary>
    /// Get/Set Command text, which is used in connection with ConnectionString
    /// </summary>
		[DispId(5045), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string CommandText
		{
			// Forwarded untouched; the wrapper does not tie it to ConnectionString, so the two can
			// be set in any order from here.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommandText",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CommandText ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommandText",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CommandText = value ;
			}
		}

    /// <summary>
    /// Get PivotTable Object
    /// </summary>
		[DispId(5046), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object InternalPivotTable
		{
			// Returned as object with no typed wrapper; the reference comes straight from the OCX.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InternalPivotTable",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.InternalPivotTable ;
			}
		}

    /// <summary>
    /// Get/Set info about series by rows
    /// </summary>
		[DispId(5048), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasSeriesByRows
		{
			// A separate OCX property from the seriesByRows argument of SetSpreadsheetData; this
			// class does not sync the two.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSeriesByRows",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasSeriesByRows ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSeriesByRows",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasSeriesByRows = value ;
			}
		}

    /// <summary>
    /// Get/Set info about statistic functions
    /// </summary>
		[DispId(5049), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ChartPlotAggregatesEnum PlotAllAggregates
		{
			// Takes the OCX's ChartPlotAggregatesEnum; the value is forwarded without checks.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlotAllAggregates",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PlotAllAggregates ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlotAllAggregates",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PlotAllAggregates = value ;
			}
		}

    /// <summary>
    /// Get/Set info about ability to use multiple Charts
    /// </summary>
		[DispId(5050), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasMultipleCharts
		{
			// Stored in the OCX; ChartLayout and ChartWrapCount are forwarded on their own, with
			// no coupling added here.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasMultipleCharts",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasMultipleCharts ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasMultipleCharts",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasMultipleCharts = value ;
			}
		}

    /// <summary>
    /// Get/Set Ability to use Fieldlist
    /// </summary>
		[BindableAttribute(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(4001)]
		public virtual bool DisplayFieldList
		{
			// Carries DispId 4001, next to DisplayPropertyToolbox's 4002; both are plain forwards.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldList",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayFieldList ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldList",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayFieldList = value ;
			}
		}

    /// <summary>
    /// Get/Set info about ability to display passive alerts if connection is not established
    /// </summary>
		[DispId(5044), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasPassiveAlerts
		{
			// A bool forwarded as is; nothing here reacts to it.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPassiveAlerts",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasPassiveAlerts ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPassiveAlerts",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasPassiveAlerts = value ;
			}
		}

    /// <summary>
    /// Get/Set Name of Data source
    /// </summary>
		[DispId(5055), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string DataSourceName
		{
			// Forwarded as a string; unlike DataSource it has no local cache.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceName",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DataSourceName ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceName",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DataSourceName = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to display Field buttons
    /// </summary>
		[DispId(5056), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayFieldButtons
		{
			// Plain forward in both directions; throws before attachment like its neighbours.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldButtons",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayFieldButtons ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldButtons",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayFieldButtons = value ;
			}
		}

    /// <summary>
    /// Get Selected objects in DataSeries
    /// </summary>
		[DispId(5057), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual object SelectionList
		{
			// Typed as object and hidden from the property grid; the wrapper returns the OCX's
			// reference unchanged.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionList",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectionList ;
			}
		}

    /// <summary>
    /// Get/Set info about ability to display plot details
    /// </summary>
		[DispId(5058), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasPlotDetails
		{
			// A bool held by the OCX; no local state.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPlotDetails",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasPlotDetails ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPlotDetails",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasPlotDetails = value ;
			}
		}

    /// <summary>
    /// Enable/Dissable ScreenTips Events
    /// </summary>
		[DispId(5061), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowScreenTipEvents
		{
			// Controls, at the OCX, whether the screen-tip event fires; the BeforeScreenTip
			// delegate list in this class is kept regardless.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowScreenTipEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowScreenTipEvents ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowScreenTipEvents",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowScreenTipEvents = value ;
			}
		}

    /// <summary>
    /// Get command collection
    /// </summary>
		[DispId(5064), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.OCCommands Commands
		{
			// Read-only reference to the OCX's command collection, whose items relate to the
			// Command... events below.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Commands",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Commands ;
			}
		}

    /// <summary>
    /// Get/Set ability to use PropertyToolbox
    /// </summary>
		[DispId(5065), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowPropertyToolbox
		{
			// Separate from DisplayPropertyToolbox; both are forwarded independently.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPropertyToolbox",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPropertyToolbox ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPropertyToolbox",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPropertyToolbox = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to use PivotGrouping
    /// </summary>
		[DispId(5066), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowGrouping
		{
			// A bool stored by the OCX; no checks here.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowGrouping",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowGrouping ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowGrouping",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowGrouping = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to use PivotFiltering
    /// </summary>
		[DispId(5067), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowFiltering
		{
			// Forwarded like AllowGrouping, with its own DispId.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowFiltering",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowFiltering ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowFiltering",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowFiltering = value ;
			}
		}

    /// <summary>
    /// Get top parameter (coordinates_
    /// </summary>
		[DispId(1610743903), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlTop
		{
			// Read-only and fetched on each call. Top, Left, Bottom and Right are separate reads,
			// so a size computed from them, e.g. Left 10 and Right 310 giving a width of 300 in
			// the OCX's units, is consistent only if nothing changed between the reads.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlTop",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Top ;
			}
		}

    /// <summary>
    /// Get left parameter (coordinates_
    /// </summary>
		[DispId(1610743904), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlLeft
		{
			// Forwards ocx.Left; the Ctl prefix keeps this apart from the host control's own
			// position members, which are not read here.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlLeft",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Left ;
			}
		}

    /// <summary>
    /// Get bottom parameter (coordinates_
    /// </summary>
		[DispId(1610743905), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlBottom
		{
			// Forwards ocx.Bottom; no conversion of units or coordinate origin is done in this
			// class.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlBottom",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Bottom ;
			}
		}

    /// <summary>
    /// Get right parameter (coordinates_
    /// </summary>
		[DispId(1610743906), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int CtlRight
		{
			// Forwards ocx.Right, read-only like the other three coordinates.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlRight",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Right ;
			}
		}

    /// <summary>
    /// Enable/Dissable Scaling of all the data series in a chart
    /// </summary>
		[DispId(5071), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasUnifiedScales
		{
			// A bool stored by the OCX and forwarded both ways.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasUnifiedScales",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasUnifiedScales ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasUnifiedScales",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasUnifiedScales = value ;
			}
		}

    /// <summary>
    /// Get /Set ability to display Toolbar
    /// </summary>
		[DispId(5072), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), BindableAttribute(true)]
		public virtual bool DisplayToolbar
		{
			// Whether the toolbar shows is this flag; the toolbar object itself comes from the
			// Toolbar property below.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayToolbar",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayToolbar ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayToolbar",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayToolbar = value ;
			}
		}

    /// <summary>
    /// Get ChartSpace Toolbar object
    /// </summary>
		[DispId(5076), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual MSComctlLib.Toolbar Toolbar
		{
			// Returns the OCX's toolbar as an MSComctlLib.Toolbar reference; only a getter exists.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Toolbar",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Toolbar ;
			}
		}

    /// <summary>
    /// Get ability of the current user to change the objects and/or data of the chart
    /// </summary>
		[DispId(1610743912), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool ViewOnlyMode
		{
			// Read-only; the wrapper's setters do not consult it before forwarding, so any refusal
			// comes from the OCX.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ViewOnlyMode",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ViewOnlyMode ;
			}
		}

    /// <summary>
    /// True indicates that the chart has been modified since last save
    /// </summary>
		[DispId(5078), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual bool IsDirty
		{
			// Read fresh from the OCX; nothing in this class, including Load or Clear, sets it on
			// its own.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsDirty",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IsDirty ;
			}
			// Writable as well as readable, so callers can reset the flag themselves; the value is
			// simply forwarded.
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsDirty",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IsDirty = value ;
			}
		}

    /// <summary>
    /// Get language parameters
    /// </summary>
		[DispId(1610743921), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual OWC10.OWCLanguageSettings LanguageSettings
		{
			// Read-only reference from the OCX, hidden from the property grid.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LanguageSettings",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LanguageSettings ;
			}
		}

    /// <summary>
    /// Get Parent object
    /// </summary>
		[DispId(5201), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object CtlParent
		{
			// Forwards the OCX's own Parent, not the host control's parent, and returns it as
			// object.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlParent",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Parent ;
			}
		}

    /// <summary>
    /// Get/Set ability to Selection and Selection Marks for charting objects
    /// </summary>
		[DispId(5079), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool HasRuntimeSelection
		{
			// A bool forwarded both ways; HasSelectionMarks is a separate enum property.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasRuntimeSelection",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HasRuntimeSelection ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasRuntimeSelection",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HasRuntimeSelection = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to display Branding bar
    /// </summary>
		[DispId(1610743927), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public virtual bool DisplayBranding
		{
			// Hidden from the property grid, so it is set only from code; the value lives in the
			// OCX.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayBranding",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayBranding ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayBranding",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayBranding = value ;
			}
		}

    /// <summary>
    /// Get/Set ability to display Office Logo in Branding bar
    /// </summary>
		[DispId(1610743929), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool DisplayOfficeLogo
		{
			// A plain forward; this class does not relate it to DisplayBranding.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayOfficeLogo",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DisplayOfficeLogo ;
			}
			set
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayOfficeLogo",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DisplayOfficeLogo = value ;
			}
		}

    /// <summary>
    /// Get ObjectType of the selected object
    /// </summary>
		[DispId(1610743932), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual OWC10.ChartSelectionsEnum ObjectType
		{
			// Same ChartSelectionsEnum type as SelectionType but a different OCX member and
			// DispId.
			get
			{
				if( ocx == null )
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjectType",System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ObjectType ;
			}
		}


    /// <summary>
    /// Occurs when change somethnig in the ChartSpace
    /// </summary>
    public event System.EventHandler ViewChange
    {
      // Combines the handler into the private onViewChange field instead of using a field-like
      // event, so RaiseOnViewChange reads the same field; adding to a null field starts the list.
      add => this.onViewChange += value;
      remove => this.onViewChange -= value;
    }

    /// <summary>
    /// Occures after the layout of the chartspace
    /// </summary>
    public event IChartEvents_AfterLayoutEventHandler AfterLayout
    {
      // Stores the handler in onAfterLayout; removing a handler that was never added leaves the
      // field unchanged.
      add => this.onAfterLayout += value;
      remove => this.onAfterLayout -= value;
    }

    /// <summary>
    /// occures after final render
    /// </summary>
    public event IChartEvents_AfterFinalRenderEventHandler AfterFinalRender
    {
      // Backed by onAfterFinalRender, read by RaiseOnAfterFinalRender.
      add => this.onAfterFinalRender += value;
      remove => this.onAfterFinalRender -= value;
    }

    /// <summary>
    /// Occures after render - before finalrender
    /// </summary>
    public event IChartEvents_AfterRenderEventHandler AfterRender
    {
      // Backed by onAfterRender; subscribing is always allowed, even before the control is
      // attached.
      add => this.onAfterRender += value;
      remove => this.onAfterRender -= value;
    }

    /// <summary>
    /// occures before render
    /// </summary>
    public event IChartEvents_BeforeRenderEventHandler BeforeRender
    {
      // Stores into onBeforeRender; the accessors never consult ocx, so they work at any time.
      add => this.onBeforeRender += value;
      remove => this.onBeforeRender -= value;
    }

    /// <summary>
    /// Occures before the contextmenu is displayed
    /// </summary>
    public event IChartEvents_BeforeContextMenuEventHandler BeforeContextMenu
    {
      // Backed by onBeforeContextMenu, which RaiseOnBeforeContextMenu invokes.
      add => this.onBeforeContextMenu += value;
      remove => this.onBeforeContextMenu -= value;
    }

    /// <summary>
    /// Occures when command is executing
    /// </summary>
    public event IChartEvents_CommandExecuteEventHandler CommandExecute
    {
      // Stores into onCommandExecute; CommandBeforeExecute below is a separate event with its own
      // field.
      add => this.onCommandExecute += value;
      remove => this.onCommandExecute -= value;
    }

    /// <summary>
    /// Occures before the command is executing
    /// </summary>
    public event IChartEvents_CommandBeforeExecuteEventHandler CommandBeforeExecute
    {
      // Backed by onCommandBeforeExecute, independent of CommandExecute.
      add => this.onCommandBeforeExecute += value;
      remove => this.onCommandBeforeExecute -= value;
    }

    /// <summary>
    /// Occures on demand user wants tip text for a command
    /// </summary>
    public event IChartEvents_CommandTipTextEventHandler CommandTipText
    {
      // Handlers stored in onCommandTipText and passed the OCX's event argument object.
      add => this.onCommandTipText += value;
      remove => this.onCommandTipText -= value;
    }

    /// <summary>
    /// Occures on demand checked state of the command
    /// </summary>
    public event IChartEvents_CommandCheckedEventHandler CommandChecked
    {
      // Backed by onCommandChecked; raised through RaiseOnCommandChecked.
      add => this.onCommandChecked += value;
      remove => this.onCommandChecked -= value;
    }

    /// <summary>
    /// Occures on demand Enabled/Desbled state of the command
    /// </summary>
    public event IChartEvents_CommandEnabledEventHandler CommandEnabled
    {
      // Backed by onCommandEnabled.
      add => this.onCommandEnabled += value;
      remove => this.onCommandEnabled -= value;
    }

    /// <summary>
    /// Ocuures just before the ChartSpace displays a tooltip for a chart object
    /// </summary>
    public event IChartEvents_BeforeScreenTipEventHandler BeforeScreenTip
    {
      // Stored in onBeforeScreenTip; whether the OCX raises it depends on its AllowScreenTipEvents
      // flag.
      add => this.onBeforeScreenTip += value;
      remove => this.onBeforeScreenTip -= value;
    }

    /// <summary>
    /// Occures when selection is changed
    /// </summary>
    public event System.EventHandler SelectionChange
    {
      // Uses plain System.EventHandler, so handlers get EventArgs rather than a chart-specific
      // type.
      add => this.onSelectionChange += value;
      remove => this.onSelectionChange -= value;
    }

    /// <summary>
    /// The Event suffix on this and the following mouse, key and click events keeps their names
    /// apart from similarly named events a host control can have; their handlers take the OCX's
    /// argument types.
    /// </summary>
    public event IChartEvents_MouseWheelEventHandler MouseWheelEvent
    {
      add => this.onMouseWheelEvent += value;
      remove => this.onMouseWheelEvent -= value;
    }

    /// <summary>
    /// Backed by onMouseUpEvent and raised by RaiseOnMouseUpEvent.
    /// </summary>
    public event IChartEvents_MouseUpEventHandler MouseUpEvent
    {
      add => this.onMouseUpEvent += value;
      remove => this.onMouseUpEvent -= value;
    }

    /// <summary>
    /// Backed by onMouseMoveEvent.
    /// </summary>
    public event IChartEvents_MouseMoveEventHandler MouseMoveEvent
    {
      add => this.onMouseMoveEvent += value;
      remove => this.onMouseMoveEvent -= value;
    }

    /// <summary>
    /// Backed by onMouseDownEvent.
    /// </summary>
    public event IChartEvents_MouseDownEventHandler MouseDownEvent
    {
      add => this.onMouseDownEvent += value;
      remove => this.onMouseDownEvent -= value;
    }

    /// <summary>
    /// Each Before... key event has a matching plain one below, such as KeyPressEvent, kept in its
    /// own field and raised by its own method.
    /// </summary>
    public event IChartEvents_BeforeKeyPressEventHandler BeforeKeyPress
    {
      add => this.onBeforeKeyPress += value;
      remove => this.onBeforeKeyPress -= value;
    }

    /// <summary>
    /// Backed by onBeforeKeyUp, separate from KeyUpEvent.
    /// </summary>
    public event IChartEvents_BeforeKeyUpEventHandler BeforeKeyUp
    {
      add => this.onBeforeKeyUp += value;
      remove => this.onBeforeKeyUp -= value;
    }

    /// <summary>
    /// Backed by onBeforeKeyDown, separate from KeyDownEvent.
    /// </summary>
    public event IChartEvents_BeforeKeyDownEventHandler BeforeKeyDown
    {
      add => this.onBeforeKeyDown += value;
      remove => this.onBeforeKeyDown -= value;
    }

    /// <summary>
    /// Backed by onKeyPressEvent.
    /// </summary>
    public event IChartEvents_KeyPressEventHandler KeyPressEvent
    {
      add => this.onKeyPressEvent += value;
      remove => this.onKeyPressEvent -= value;
    }

    /// <summary>
    /// Backed by onKeyUpEvent.
    /// </summary>
    public event IChartEvents_KeyUpEventHandler KeyUpEvent
    {
      add => this.onKeyUpEvent += value;
      remove => this.onKeyUpEvent -= value;
    }

    /// <summary>
    /// Backed by onKeyDownEvent.
    /// </summary>
    public event IChartEvents_KeyDownEventHandler KeyDownEvent
    {
      add => this.onKeyDownEvent += value;
      remove => this.onKeyDownEvent -= value;
    }

    /// <summary>
    /// Uses System.EventHandler like SelectionChange, so no click position is passed through this
    /// event.
    /// </summary>
    public event System.EventHandler ClickEvent
    {
      add => this.onClickEvent += value;
      remove => this.onClickEvent -= value;
    }

    /// <summary>
    /// Named DblClick and backed by onDblClick; it takes plain EventArgs.
    /// </summary>
    public event System.EventHandler DblClick
    {
      add => this.onDblClick += value;
      remove => this.onDblClick -= value;
    }

    /// <summary>
    /// Occures when dataSource changed
    /// </summary>
    public event System.EventHandler DataSetChange
    {
      // Backed by onDataSetChange; the DataSource setter in this class does not raise it itself.
      add => this.onDataSetChange += value;
      remove => this.onDataSetChange -= value;
    }

        /// <summary>
        /// Forwards with no arguments and no result; the attachment check is the only local logic.
        /// </summary>
        public  virtual void OkToBindToControlByName()
		{
			// Methods use the MethodInvoke kind, so the exception tells a caller a method call was
			// refused, not a property access.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OkToBindToControlByName",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.OkToBindToControlByName();
		}

        /// <summary>
        /// Clear Undo levels
        /// </summary>
		public  virtual void ClearUndo()
		{
			// Forwarded as is; this class keeps no undo state of its own.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearUndo",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearUndo();
		}

        /// <summary>
        /// Get Index of the DataSource
        /// </summary>
        /// <param name="dimension">Dimension</param>
        /// <returns></returns>
        public  virtual int GetDataSourceIndex(OWC10.ChartDimensionsEnum dimension)
		{
			// The returned index is the kind of value SetData takes as its dataSourceIndex; the
			// wrapper adds no checks on it.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDataSourceIndex",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetDataSourceIndex(dimension);
		}

        /// <summary>
        /// Get valut from international settings
        /// </summary>
        /// <param name="index">Index of the value</param>
        /// <returns></returns>
        public  virtual object get_International(object index)
		{
			// Named like a COM indexed-property accessor; the index is passed as object and the
			// result comes back as object without conversion.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_International",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.get_International(index);
		}

        /// <summary>
        /// Repaints the ChartSpace
        /// </summary>
        public  virtual void Repaint()
		{
			// Forwards to the OCX's Repaint, which is separate from CtlRefresh below.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Repaint",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.Repaint();
		}

        /// <summary>
        /// Set Spreadsheet data
        /// </summary>
        /// <param name="dataReference">Reference to Data</param>
        public  virtual void SetSpreadsheetData(string dataReference, [Optional]bool seriesByRows)
		{
			// The Optional attribute lets C# callers leave out seriesByRows; whatever value
			// arrives is passed on unchanged.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSpreadsheetData",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetSpreadsheetData(dataReference, seriesByRows);
		}

        /// <summary>
        /// Gets the picture of non-rendered chart in the given image format.
        /// </summary>
        /// <param name="filterName">Name of the Filter</param>
        /// <param name="width">Wifth</param>
        /// <param name="height">Hight</param>
        /// <returns></returns>
        public  virtual object GetPicture([Optional]string filterName, [Optional]int width, [Optional]int height)
		{
			// All three arguments may be omitted by callers; the wrapper forwards whatever values
			// it receives and returns the OCX's result as object.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPicture",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.GetPicture(filterName, width, height);
		}

        /// <summary>
        /// Displays previously created context menu in the specified position.
        /// </summary>
        /// <param name="x">horisontal coordinate (in pixels)</param>
        /// <param name="y">vertical coordinate (in pixels)</param>
        /// <param name="menu">menu to display</param>
        public  virtual void ShowContextMenu(int x, int y, object menu)
		{
			// Coordinates and menu object are forwarded untouched; no conversion between
			// coordinate systems happens here.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowContextMenu",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowContextMenu(x, y, menu);
		}

        /// <summary>
        /// Locates given in DataSource string and messages user if it was located
        /// </summary>
        public  virtual void LocateDataSource()
		{
			// No arguments; the call goes straight to the OCX.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LocateDataSource",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LocateDataSource();
		}

        /// <summary>
        /// Adds a field to the field list
        /// </summary>
        /// <param name="punk">IUnknown pointer</param>
        /// <param name="lPos">Position of the new field</param>
        public  virtual void FieldListAddTo(object punk, int lPos)
		{
			// punk is passed as object and lPos unchanged; no range check on the position happens
			// here.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FieldListAddTo",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.FieldListAddTo(punk, lPos);
		}

        /// <summary>
        /// Get ChDropZone collection
        /// </summary>
        /// <param name="dz">Drop zone type</param>
        /// <returns></returns>
        public  virtual OWC10.ChDropZone DropZones(OWC10.ChartDropZonesEnum dz)
		{
			// A method rather than an indexed property; the enum argument is forwarded and the
			// OCX's ChDropZone returned.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DropZones",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.DropZones(dz);
		}

        /// <summary>
        /// Sets the data collections to a specified dimension.
        /// </summary>
        /// <param name="dimension">Dimension of the setted data</param>
        /// <param name="dataSourceIndex">index of the data source</param>
        /// <param name="dataReference">Reference to the setted data</param>
        public  virtual void SetData(OWC10.ChartDimensionsEnum dimension, int dataSourceIndex, [Optional]object dataReference)
		{
			// dataReference may be omitted by callers; the three arguments are forwarded in the
			// same order.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetData",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetData(dimension, dataSourceIndex, dataReference);
		}

        /// <summary>
        /// Gets the Range object from specified pixel coordinates. e.g.: from the current mouse position.  
        /// </summary>
        /// <param name="x">Horisontal coordinate</param>
        /// <param name="y">Vertical coordinate</param>
        /// <returns></returns>
        public  virtual object RangeFromPoint(int x, int y)
		{
			// Returns the OCX's result typed only as object; no coordinate conversion is done
			// here.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RangeFromPoint",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			return ocx.RangeFromPoint(x, y);
		}

        /// <summary>
        /// Undo last operation
        /// </summary>
		public  virtual void Undo()
		{
			// No call to CanUndo first; the OCX decides what happens when nothing can be undone.
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Undo",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.Undo();
		}

        /// <summary>
        /// Ends Undo environment
        /// </summary>
		public  virtual void EndUndo()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EndUndo",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Meant to close a block opened by BeginUndo; this class does not track or enforce the
			// pairing.
			ocx.EndUndo();
		}

        /// <summary>
        /// Begins Undo environment
        /// </summary>
		public  virtual void BeginUndo()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BeginUndo",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Opens an undo block at the OCX; calls can nest or go unmatched as far as this
			// wrapper is concerned.
			ocx.BeginUndo();
		}

        /// <summary>
        /// Activates an object. The control is forced to take the focus, become the active control.
        /// </summary>
		public  virtual void CtlSelect()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlSelect",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Forwards to the OCX's Select; the Ctl prefix keeps it distinct from the host
			// control's own selection method.
			ocx.Select();
		}

        /// <summary>
        /// Forces the control to paint immediately.
        /// </summary>
		public  virtual void CtlRefresh()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlRefresh",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Forwards to the OCX's Refresh, not to the host control's.
			ocx.Refresh();
		}

        /// <summary>
        /// Export chart into specified image format
        /// </summary>
        /// <param name="filename">FileName</param>
        /// <param name="filterName">Name of the Filter</param>
        /// <param name="width">Wifth</param>
        /// <param name="height">Hight</param>
        public  virtual void ExportPicture([Optional]string filename, [Optional]string filterName, [Optional]int width, [Optional]int height)
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExportPicture",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Each of the four arguments may be omitted by callers and is passed on as received.
			ocx.ExportPicture(filename, filterName, width, height);
		}

        /// <summary>
        /// Shached the help file at the given topic.
        /// </summary>
        /// <param name="iTopic">Topic number in the chm file</param>
        public  virtual void ShowHelp(int iTopic)
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowHelp",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// The topic number is passed through unchanged.
			ocx.ShowHelp(iTopic);
		}

        /// <summary>
        /// Clear the content of the ChartSpace
        /// </summary>
		public  virtual void Clear()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// Forwarded as is; DataSource's cached value in this class is not cleared by it.
			ocx.Clear();
		}

        /// <summary>
        /// Loads a chart specification from a file
        /// </summary>
        /// <param name="filename">Name of file</param>
        public  virtual void Load(string filename)
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Load",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			// The file name goes to the OCX unchanged; IsDirty and the DataSource cache are not
			// touched here.
			ocx.Load(filename);
		}

		/// <summary>
		/// No arguments and no result; only the attachment check happens locally.
		/// </summary>
		public  virtual void BuildLitChart()
		{
			if( ocx == null )
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BuildLitChart",System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.BuildLitChart();
		}

	  /// <summary>
	  /// Hooks up events; it uses ocx, so it depends on AttachInterfaces having run first.
	  /// </summary>
	  protected override void CreateSink()
		{
			// Every failure is swallowed, including a null ocx, so the control can still be used
			// for properties and methods while no event reaches the RaiseOn methods.
			try 
			{
				// The multicaster gets this control so it can reach the internal RaiseOn methods
				// below.
				eventMulticaster = new AxChartSpaceEventMulticaster(this);
				// Advises the multicaster on the OCX's IChartEvents connection point; the returned
				// cookie is the only handle for undoing that connection.
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(OWC10.IChartEvents));
			} 
			catch( Exception ) 
			{
			}
		}

		/// <summary>
		/// Undoes the connection made in CreateSink; errors are swallowed, so it never throws to
		/// the host.
		/// </summary>
		protected override void DetachSink()
		{
			try 
			{
				// Disconnect is called on whatever cookie was stored; the fields are not reset
				// afterwards.
				cookie.Disconnect();
			} 
			catch( Exception ) 
			{
			}
		}

		/// <summary>
		/// Where ocx gets its value; until this succeeds every guarded member throws.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try 
			{
				// A direct cast: if GetOcx returns an object that is not a ChChartSpace, the cast
				// exception is swallowed and ocx stays null, so later member calls throw
				// InvalidActiveXStateException instead.
				ocx = (OWC10.ChChartSpace)GetOcx();
			} 
			catch( Exception ) 
			{
			}
		}	

		/// <summary>
		/// The sender is passed on as received rather than replaced by this control. With no
		/// subscribers the field is null and nothing happens.
		/// </summary>
		internal void RaiseOnViewChange(object sender, System.EventArgs e)
		{
			if(onViewChange != null)
				onViewChange(sender, e);
		}

		/// <summary>
		/// Same pattern as every raiser below: check the backing field, then invoke it with the
		/// caller's sender and arguments unchanged.
		/// </summary>
		internal void RaiseOnAfterLayout(object sender, IChartEvents_AfterLayoutEvent e)
		{
			if(onAfterLayout != null)
				onAfterLayout(sender, e);
		}

		/// <summary>
		/// Calls the onAfterFinalRender list in subscription order; an exception from a handler
		/// propagates to the caller.
		/// </summary>
		internal void RaiseOnAfterFinalRender(object sender, IChartEvents_AfterFinalRenderEvent e)
		{
			if(onAfterFinalRender != null)
				onAfterFinalRender(sender, e);
		}

		/// <summary>
		/// Raises AfterRender only when at least one handler is attached.
		/// </summary>
		internal void RaiseOnAfterRender(object sender, IChartEvents_AfterRenderEvent e)
		{
			if(onAfterRender != null)
				onAfterRender(sender, e);
		}

		/// <summary>
		/// Forwards the OCX's argument object untouched, so changes a handler makes to it are
		/// visible to the caller afterwards.
		/// </summary>
		internal void RaiseOnBeforeRender(object sender, IChartEvents_BeforeRenderEvent e)
		{
			if(onBeforeRender != null)
				onBeforeRender(sender, e);
		}

		/// <summary>
		/// Passes the context-menu argument object to handlers unchanged.
		/// </summary>
		internal void RaiseOnBeforeContextMenu(object sender, IChartEvents_BeforeContextMenuEvent e)
		{
			if(onBeforeContextMenu != null)
				onBeforeContextMenu(sender, e);
		}

		/// <summary>
		/// Invokes onCommandExecute; nothing here filters by command.
		/// </summary>
		internal void RaiseOnCommandExecute(object sender, IChartEvents_CommandExecuteEvent e)
		{
			if(onCommandExecute != null)
				onCommandExecute(sender, e);
		}

		/// <summary>
		/// Invokes onCommandBeforeExecute with the argument object as received.
		/// </summary>
		internal void RaiseOnCommandBeforeExecute(object sender, IChartEvents_CommandBeforeExecuteEvent e)
		{
			if(onCommandBeforeExecute != null)
				onCommandBeforeExecute(sender, e);
		}

		/// <summary>
		/// Handlers receive the OCX's tip-text argument object directly.
		/// </summary>
		internal void RaiseOnCommandTipText(object sender, IChartEvents_CommandTipTextEvent e)
		{
			if(onCommandTipText != null)
				onCommandTipText(sender, e);
		}

		/// <summary>
		/// Invokes onCommandChecked if set.
		/// </summary>
		internal void RaiseOnCommandChecked(object sender, IChartEvents_CommandCheckedEvent e)
		{
			if(onCommandChecked != null)
				onCommandChecked(sender, e);
		}

		/// <summary>
		/// Invokes onCommandEnabled if set.
		/// </summary>
		internal void RaiseOnCommandEnabled(object sender, IChartEvents_CommandEnabledEvent e)
		{
			if(onCommandEnabled != null)
				onCommandEnabled(sender, e);
		}

		/// <summary>
		/// Reaches handlers only when the multicaster calls it; this class does not check
		/// AllowScreenTipEvents itself.
		/// </summary>
		internal void RaiseOnBeforeScreenTip(object sender, IChartEvents_BeforeScreenTipEvent e)
		{
			if(onBeforeScreenTip != null)
				onBeforeScreenTip(sender, e);
		}

		/// <summary>
		/// Plain EventArgs are passed on as received.
		/// </summary>
		internal void RaiseOnSelectionChange(object sender, System.EventArgs e)
		{
			if(onSelectionChange != null)
				onSelectionChange(sender, e);
		}

		/// <summary>
		/// Mouse raisers forward the OCX's own argument types; no conversion to framework mouse
		/// arguments happens here.
		/// </summary>
		internal void RaiseOnMouseWheelEvent(object sender, IChartEvents_MouseWheelEvent e)
		{
			if(onMouseWheelEvent != null)
				onMouseWheelEvent(sender, e);
		}

		/// <summary>
		/// Invokes onMouseUpEvent if set.
		/// </summary>
		internal void RaiseOnMouseUpEvent(object sender, IChartEvents_MouseUpEvent e)
		{
			if(onMouseUpEvent != null)
				onMouseUpEvent(sender, e);
		}

		/// <summary>
		/// Invokes onMouseMoveEvent if set.
		/// </summary>
		internal void RaiseOnMouseMoveEvent(object sender, IChartEvents_MouseMoveEvent e)
		{
			if(onMouseMoveEvent != null)
				onMouseMoveEvent(sender, e);
		}

		/// <summary>
		/// Invokes onMouseDownEvent if set.
		/// </summary>
		internal void RaiseOnMouseDownEvent(object sender, IChartEvents_MouseDownEvent e)
		{
			if(onMouseDownEvent != null)
				onMouseDownEvent(sender, e);
		}

		/// <summary>
		/// Key raisers follow the same null check; Before... and plain key events stay independent.
		/// </summary>
		internal void RaiseOnBeforeKeyPress(object sender, IChartEvents_BeforeKeyPressEvent e)
		{
			if(onBeforeKeyPress != null)
				onBeforeKeyPress(sender, e);
		}

		/// <summary>
		/// Invokes onBeforeKeyUp if set.
		/// </summary>
		internal void RaiseOnBeforeKeyUp(object sender, IChartEvents_BeforeKeyUpEvent e)
		{
			if(onBeforeKeyUp != null)
				onBeforeKeyUp(sender, e);
		}

		/// <summary>
		/// Invokes onBeforeKeyDown if set.
		/// </summary>
		internal void RaiseOnBeforeKeyDown(object sender, IChartEvents_BeforeKeyDownEvent e)
		{
			if(onBeforeKeyDown != null)
				onBeforeKeyDown(sender, e);
		}

		/// <summary>
		/// Invokes onKeyPressEvent if set.
		/// </summary>
		internal void RaiseOnKeyPressEvent(object sender, IChartEvents_KeyPressEvent e)
		{
			if(onKeyPressEvent != null)
				onKeyPressEvent(sender, e);
		}

		/// <summary>
		/// Invokes onKeyUpEvent if set.
		/// </summary>
		internal void RaiseOnKeyUpEvent(object sender, IChartEvents_KeyUpEvent e)
		{
			if(onKeyUpEvent != null)
				onKeyUpEvent(sender, e);
		}

		/// <summary>
		/// Invokes onKeyDownEvent if set.
		/// </summary>
		internal void RaiseOnKeyDownEvent(object sender, IChartEvents_KeyDownEvent e)
		{
			if(onKeyDownEvent != null)
				onKeyDownEvent(sender, e);
		}

		/// <summary>
		/// Raises ClickEvent with the EventArgs as received.
		/// </summary>
		internal void RaiseOnClickEvent(object sender, System.EventArgs e)
		{
			if(onClickEvent != null)
				onClickEvent(sender, e);
		}

		/// <summary>
		/// Raises DblClick with the EventArgs as received.
		/// </summary>
		internal void RaiseOnDblClick(object sender, System.EventArgs e)
		{
			if(onDblClick != null)
				onDblClick(sender, e);
		}

		/// <summary>
		/// Last raiser; with no subscribers the call returns without doing anything.
		/// </summary>
		internal void RaiseOnDataSetChange(object sender, System.EventArgs e)
		{
			if(onDataSetChange != null)
				onDataSetChange(sender, e);
		}

		/// <summary>
		/// Local copy of the last DataSource assignment; it is the only property value this class
		/// keeps across the OCX's attachment.
		/// </summary>
		private msdatasrc.DataSource axDataSource;
    		/// <summary>
    		/// Runs when the control becomes in-place active and pushes the cached DataSource,
    		/// covering assignments the DataSource setter could not forward.
    		/// </summary>
    		protected override void OnInPlaceActive()
		{
			// The base call comes first, so the host's own activation work is done before the OCX
			// receives the data source.
			base.OnInPlaceActive();
			// Nothing is pushed when the cache is null, so a data source set on the OCX by other
			// means is left alone.
			if (axDataSource != null)
				ocx.DataSource = axDataSource;
		}

        /// <summary>
        /// Backing delegates for the public events above: the add and remove accessors combine into
        /// these fields and the RaiseOn methods read them. A null field means no subscribers.
        /// </summary>
        private System.EventHandler onViewChange;
        private IChartEvents_AfterLayoutEventHandler onAfterLayout;
        private IChartEvents_AfterFinalRenderEventHandler onAfterFinalRender;
        private IChartEvents_AfterRenderEventHandler onAfterRender;
        private IChartEvents_BeforeRenderEventHandler onBeforeRender;
        /// <summary>
        /// Same role as the other fields: written only by the BeforeContextMenu accessors and read
        /// only by RaiseOnBeforeContextMenu.
        /// </summary>
        private IChartEvents_BeforeContextMenuEventHandler onBeforeContextMenu;
        private IChartEvents_CommandExecuteEventHandler onCommandExecute;
        private IChartEvents_CommandBeforeExecuteEventHandler onCommandBeforeExecute;
        private IChartEvents_CommandTipTextEventHandler onCommandTipText;
        private IChartEvents_CommandCheckedEventHandler onCommandChecked;
        private IChartEvents_CommandEnabledEventHandler onCommandEnabled;
        private IChartEvents_BeforeScreenTipEventHandler onBeforeScreenTip;
        /// <summary>
        /// Plain EventHandler type, matching the SelectionChange event and its raiser.
        /// </summary>
        private System.EventHandler onSelectionChange;
        private IChartEvents_MouseWheelEventHandler onMouseWheelEvent;
        private IChartEvents_MouseUpEventHandler onMouseUpEvent;
        private IChartEvents_MouseMoveEventHandler onMouseMoveEvent;
        private IChartEvents_MouseDownEventHandler onMouseDownEvent;
        /// <summary>
        /// One field per key event; the Before... fields are never merged with their plain
        /// counterparts.
        /// </summary>
        private IChartEvents_BeforeKeyPressEventHandler onBeforeKeyPress;
        private IChartEvents_BeforeKeyUpEventHandler onBeforeKeyUp;
        private IChartEvents_BeforeKeyDownEventHandler onBeforeKeyDown;
        private IChartEvents_KeyPressEventHandler onKeyPressEvent;
        private IChartEvents_KeyUpEventHandler onKeyUpEvent;
        private IChartEvents_KeyDownEventHandler onKeyDownEvent;
        private System.EventHandler onClickEvent;
        private System.EventHandler onDblClick;
        /// <summary>
        /// Backing field for DataSetChange, the last event declared in the class.
        /// </summary>
        private System.EventHandler onDataSetChange;
	}
}
