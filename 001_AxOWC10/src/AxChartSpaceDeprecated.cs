/*
 * Wraps a COM chart-space control in a Windows Forms AxHost so .NET code can host it, read and set
 * its properties, call its methods and receive its events. AxHost creates the COM object from the
 * class id, AttachInterfaces casts it into the ocx field, and CreateSink connects an event sink to
 * the control's IChartEvents connection point; DetachSink later disconnects it. Every wrapped
 * property and public method except DataSource forwards straight to ocx and throws
 * InvalidActiveXStateException while ocx is still null. DataSource is cached in axDataSource and
 * replayed into the control when it becomes in-place active. Each event keeps its subscribers in a
 * private delegate field that the matching internal RaiseOn method invokes.
 */
using System;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace AxOWC10
{
    /// <summary>
    /// Makes the wrapper visible to the designer. The class id on the next attribute and the string
    /// passed to the base constructor are the same value and name the same COM class, so keep the
    /// two identical if either is edited.
    /// </summary>
    [System.ComponentModel.DesignTimeVisible(true)]
    [AxHost.Clsid("{0002e556-0000-0000-c000-000000000046}")]
    public class AxChartSpaceDeprecated : AxHost
    {

        /// <summary>
        /// Typed reference to the live COM control. It is assigned only in AttachInterfaces and
        /// stays null before that, or if the cast there fails; the wrapped properties and methods
        /// test it and throw rather than dereference null.
        /// </summary>
        private OWC10.ChChartSpace ocx;
        /// <summary>
        /// Sink object built in CreateSink and given a reference to this host; it is the object
        /// registered with the control's connection point, so the control calls into it.
        /// </summary>
        private AxChartSpaceDeprecatedEventMulticaster eventMulticaster;
        /// <summary>
        /// Registration handle returned when the sink is connected. DetachSink needs it to
        /// disconnect. It stays null if CreateSink never ran or threw before the assignment.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// .NET-side copy of the DataSource property. It exists so a value assigned before the COM
        /// control is ready is not lost; OnInPlaceActive later pushes it into ocx, and the
        /// DataSource getter always reads from here rather than from the control.
        /// </summary>
        private msdatasrc.DataSource axDataSource;
        /// <summary>
        /// Each of these delegate fields holds the subscriber list of one public event declared
        /// below; null means nobody is subscribed. They are written only through the Synchronized
        /// add and remove accessors and read only by the matching RaiseOn method.
        /// </summary>
        private System.EventHandler onViewChange;
        private IChartEvents_AfterLayoutEventHandler onAfterLayout;
        private IChartEvents_AfterFinalRenderEventHandler onAfterFinalRender;
        private IChartEvents_AfterRenderEventHandler onAfterRender;
        private IChartEvents_BeforeRenderEventHandler onBeforeRender;
        private IChartEvents_BeforeContextMenuEventHandler onBeforeContextMenu;
        private IChartEvents_CommandExecuteEventHandler onCommandExecute;
        private IChartEvents_CommandBeforeExecuteEventHandler onCommandBeforeExecute;
        private IChartEvents_CommandTipTextEventHandler onCommandTipText;
        private IChartEvents_CommandCheckedEventHandler onCommandChecked;
        private IChartEvents_CommandEnabledEventHandler onCommandEnabled;
        private IChartEvents_BeforeScreenTipEventHandler onBeforeScreenTip;
        private System.EventHandler onSelectionChange;
        private IChartEvents_MouseWheelEventHandler onMouseWheelEvent;
        private IChartEvents_MouseUpEventHandler onMouseUpEvent;
        private IChartEvents_MouseMoveEventHandler onMouseMoveEvent;
        private IChartEvents_MouseDownEventHandler onMouseDownEvent;
        private IChartEvents_BeforeKeyPressEventHandler onBeforeKeyPress;
        private IChartEvents_BeforeKeyUpEventHandler onBeforeKeyUp;
        private IChartEvents_BeforeKeyDownEventHandler onBeforeKeyDown;
        private IChartEvents_KeyPressEventHandler onKeyPressEvent;
        private IChartEvents_KeyUpEventHandler onKeyUpEvent;
        private IChartEvents_KeyDownEventHandler onKeyDownEvent;
        private System.EventHandler onClickEvent;
        private System.EventHandler onDblClick;
        private System.EventHandler onDataSetChange;

        /// <summary>
        /// Hands the class id to AxHost, which creates the COM object when the control is created.
        /// Until AxHost then calls AttachInterfaces, ocx is null and every wrapped member except
        /// DataSource throws InvalidActiveXStateException.
        /// </summary>
        public AxChartSpaceDeprecated() : base("0002e556-0000-0000-c000-000000000046")
        {
        }

            /// <summary>
            /// Read/write layout mode of the chart space, typed by the OWC10 enum. Hidden from
            /// designer code serialization but marked bindable. Like every wrapped property except
            /// DataSource, the getter and setter each throw InvalidActiveXStateException, tagged
            /// PropertyGet or PropertySet, while ocx is null.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Bindable(true), System.Runtime.InteropServices.DispId(5000)] public virtual OWC10.ChartChartLayoutEnum ChartLayout
            {
            get
            {
                // The exception carries the property name and access kind, so a failure before
                // attachment reports which member was touched and whether it was a read or a
                // write.
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ChartLayout;
            }
            set
            {
                // The setter repeats the check independently; writing before attachment fails the
                // same way reading does, and nothing is cached for later.
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartLayout", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ChartLayout = value;
            }
        }


            /// <summary>
            /// Integer passed through to the control exactly as given. No range check happens here,
            /// so zero, negatives or large values reach ocx unchanged and any rejection would come
            /// back from the COM call.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Bindable(true), System.Runtime.InteropServices.DispId(5001)] public virtual int ChartWrapCount
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartWrapCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ChartWrapCount;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartWrapCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ChartWrapCount = value;
            }
        }


            /// <summary>
            /// Read/write flag stored on the COM control. The wrapper's own event accessors and
            /// RaiseOn methods never read it, so subscribing or unsubscribing here does not change
            /// it and it does not change them.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5016)] public virtual bool EnableEvents
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.EnableEvents;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.EnableEvents = value;
            }
        }


            /// <summary>
            /// Bindable bool on the control. The legend object itself is reached through the
            /// read-only ChartSpaceLegend property further down; both forward to the same ocx.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5002)] public virtual bool HasChartSpaceLegend
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceLegend", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasChartSpaceLegend;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceLegend", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasChartSpaceLegend = value;
            }
        }


            /// <summary>
            /// Read-only: there is no setter, so assignment is a compile error. Typed int, unlike
            /// MinorVersion and BuildNumber, which are strings.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5026)] public virtual int MajorVersion
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MajorVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.MajorVersion;
            }
        }


            /// <summary>
            /// Read-only and typed as string, not int like MajorVersion, so callers comparing
            /// versions must handle the two types separately.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5027)] public virtual string MinorVersion
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MinorVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.MinorVersion;
            }
        }


            /// <summary>
            /// Read-only string; each read is a fresh call into the control, with no caching in the
            /// wrapper.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5028)] public virtual string BuildNumber
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BuildNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.BuildNumber;
            }
        }


            /// <summary>
            /// Browsable(false) hides it from the property grid, and Hidden keeps the designer from
            /// writing it to code, but it can still be read and set at run time.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5003)] public virtual bool ScreenUpdating
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScreenUpdating", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ScreenUpdating;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScreenUpdating", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ScreenUpdating = value;
            }
        }


            /// <summary>
            /// Read-only; returns whatever border object the control hands back. The wrapper
            /// neither caches nor wraps the result, so each read makes a new call into ocx.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5004)] public virtual OWC10.ChBorder Border
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Border", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Border;
            }
        }


            /// <summary>
            /// Read-only access to the control's chart collection; the collection object comes
            /// straight from ocx on every read.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5005)] public virtual OWC10.ChCharts Charts
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Charts", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Charts;
            }
        }


            /// <summary>
            /// The one property that tolerates a missing control: the getter never throws and the
            /// setter only forwards when it can. The cached value is replayed in OnInPlaceActive.
            /// Bindable and, unlike its neighbours, not marked Hidden, so the designer may
            /// serialize it.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.Runtime.InteropServices.DispId(5020)] public virtual msdatasrc.DataSource DataSource
            {
            get
            {

                // Returns the cached value, never ocx.DataSource, so it works before attachment
                // and reads back null until something is assigned through this wrapper.
                return axDataSource;
            }
            set
            {

                // Cache first, so the value survives even when it cannot be forwarded yet.
                axDataSource = value;
                // Forward only when the control exists and AxHost's PropsValid reports its
                // property state usable; otherwise the cache alone holds it. Example: assigning a
                // source before the form shows leaves ocx null, so only axDataSource changes, and
                // OnInPlaceActive applies it later. Assigning null early is never forwarded,
                // because OnInPlaceActive skips a null cache.
                if (ocx != null && base.PropsValid())
                    ocx.DataSource = value;
            }
        }


            /// <summary>
            /// Bindable string forwarded to the control. Unlike DataSource it has no cache, so
            /// setting it before attachment throws instead of being deferred.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5021)] public virtual string DataMember
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataMember", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DataMember;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataMember", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DataMember = value;
            }
        }


            /// <summary>
            /// Read-only enum reported by the control; there is no setter to change it directly.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5023)] public virtual OWC10.ChartDataSourceTypeEnum DataSourceType
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DataSourceType;
            }
        }


            /// <summary>
            /// Bindable bool; the title object itself is the read-only ChartSpaceTitle property
            /// further down.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Bindable(true), System.Runtime.InteropServices.DispId(5017)] public virtual bool HasChartSpaceTitle
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceTitle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasChartSpaceTitle;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasChartSpaceTitle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasChartSpaceTitle = value;
            }
        }


            /// <summary>
            /// Read-only interior object from the control; Browsable(false) keeps it off the
            /// property grid.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false), System.Runtime.InteropServices.DispId(5007)] public virtual OWC10.ChInterior Interior
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Interior", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Interior;
            }
        }


            /// <summary>
            /// Read-only legend object from the control, separate from the HasChartSpaceLegend flag
            /// above.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5008)] public virtual OWC10.ChLegend ChartSpaceLegend
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartSpaceLegend", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ChartSpaceLegend;
            }
        }


            /// <summary>
            /// Read-only and typed as plain object, so callers must cast the result; SelectionType
            /// is a separate call on the same control that returns an enum.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5029)] public virtual object Selection
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Selection", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Selection;
            }
        }


            /// <summary>
            /// Read-only enum from the control. ObjectType further down returns the same enum type
            /// through a different member.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5030)] public virtual OWC10.ChartSelectionsEnum SelectionType
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectionType;
            }
        }


            /// <summary>
            /// Despite the Has prefix this is an enum, not a bool, and is both readable and
            /// writable.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5031)] public virtual OWC10.ChartSelectionMarksEnum HasSelectionMarks
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSelectionMarks", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasSelectionMarks;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSelectionMarks", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasSelectionMarks = value;
            }
        }


            /// <summary>
            /// Bindable bool on the control. AllowPropertyToolbox further down is a separate
            /// property; the wrapper does not link the two.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(4002)] public virtual bool DisplayPropertyToolbox
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayPropertyToolbox;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayPropertyToolbox", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayPropertyToolbox = value;
            }
        }


            /// <summary>
            /// Read-only title object; whether it is shown is the separate HasChartSpaceTitle flag.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5009)] public virtual OWC10.ChTitle ChartSpaceTitle
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChartSpaceTitle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ChartSpaceTitle;
            }
        }


            /// <summary>
            /// Read-only string, separate from MajorVersion, MinorVersion, BuildNumber and
            /// RevisionNumber; each is its own call into ocx.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5010)] public virtual string Version
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Version", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Version;
            }
        }


            /// <summary>
            /// Read/write string moved whole in both directions. The wrapper does no parsing,
            /// validation or size check; Browsable(false) keeps it off the property grid.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5022)] public virtual string XMLData
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMLData", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.XMLData;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMLData", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.XMLData = value;
            }
        }


            /// <summary>
            /// Read-only, typed as object; returned exactly as the control supplies it.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false), System.Runtime.InteropServices.DispId(1610743843)] public virtual object Constants
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Constants", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Constants;
            }
        }


            /// <summary>
            /// Read-only flag from the control. The wrapper keeps no undo state of its own; Undo,
            /// BeginUndo, EndUndo and ClearUndo below all forward directly.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5033)] public virtual bool CanUndo
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CanUndo;
            }
        }


            /// <summary>
            /// Read/write flag on the control. Subscribing to AfterLayout through this wrapper does
            /// not set it; the two are independent as far as this class is concerned.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5068)] public virtual bool AllowLayoutEvents
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowLayoutEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowLayoutEvents;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowLayoutEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowLayoutEvents = value;
            }
        }


            /// <summary>
            /// Read/write flag on the control; independent of whether BeforeRender, AfterRender or
            /// AfterFinalRender have subscribers here.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5069)] public virtual bool AllowRenderEvents
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRenderEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowRenderEvents;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRenderEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowRenderEvents = value;
            }
        }


            /// <summary>
            /// Read/write flag on the control; the wrapper sets nothing on the control when render
            /// events are subscribed.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5070)] public virtual bool AllowPointRenderEvents
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPointRenderEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowPointRenderEvents;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPointRenderEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowPointRenderEvents = value;
            }
        }


            /// <summary>
            /// Maps to ocx.Enabled. It is exposed as CtlEnabled because a member named Enabled
            /// would hide the inherited Control.Enabled, which governs the Windows Forms host
            /// rather than the COM control's own flag.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5040)] public virtual bool CtlEnabled
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Enabled;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Enabled = value;
            }
        }


            /// <summary>
            /// Read-only string from the control.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5042)] public virtual string RevisionNumber
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RevisionNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RevisionNumber;
            }
        }


            /// <summary>
            /// Double passed through without range checking; NaN, negatives or large values reach
            /// ocx as given.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5043)] public virtual double PrintQuality3D
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintQuality3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrintQuality3D;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintQuality3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintQuality3D = value;
            }
        }


            /// <summary>
            /// Read/write bool. AllowScreenTipEvents and the BeforeScreenTip event are separate
            /// members.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5062)] public virtual bool DisplayScreenTips
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayScreenTips", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayScreenTips;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayScreenTips", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayScreenTips = value;
            }
        }


            /// <summary>
            /// String forwarded verbatim in both directions; the wrapper neither stores nor
            /// inspects it.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5052)] public virtual string ConnectionString
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionString", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ConnectionString;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConnectionString", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ConnectionString = value;
            }
        }


            /// <summary>
            /// String forwarded verbatim; no cache, so it cannot be set before attachment.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5045)] public virtual string CommandText
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommandText", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CommandText;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CommandText", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CommandText = value;
            }
        }


            /// <summary>
            /// Read-only, typed as object; the caller must cast whatever the control returns.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5046)] public virtual object InternalPivotTable
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InternalPivotTable", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InternalPivotTable;
            }
        }


            /// <summary>
            /// Read/write bool on the control. SetSpreadsheetData below also takes a seriesByRows
            /// argument; the wrapper does not keep the two in step.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5048)] public virtual bool HasSeriesByRows
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSeriesByRows", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasSeriesByRows;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasSeriesByRows", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasSeriesByRows = value;
            }
        }


            /// <summary>
            /// Read/write enum forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5049)] public virtual OWC10.ChartPlotAggregatesEnum PlotAllAggregates
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlotAllAggregates", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PlotAllAggregates;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PlotAllAggregates", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PlotAllAggregates = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5050)] public virtual bool HasMultipleCharts
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasMultipleCharts", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasMultipleCharts;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasMultipleCharts", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasMultipleCharts = value;
            }
        }


            /// <summary>
            /// Bindable bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.Bindable(true), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(4001)] public virtual bool DisplayFieldList
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldList", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayFieldList;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldList", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayFieldList = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5044)] public virtual bool HasPassiveAlerts
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPassiveAlerts", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasPassiveAlerts;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPassiveAlerts", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasPassiveAlerts = value;
            }
        }


            /// <summary>
            /// Read/write string forwarded unchanged; unrelated to the cached DataSource object.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5055)] public virtual string DataSourceName
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DataSourceName;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DataSourceName", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DataSourceName = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5056)] public virtual bool DisplayFieldButtons
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldButtons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayFieldButtons;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayFieldButtons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayFieldButtons = value;
            }
        }


            /// <summary>
            /// Read-only object from the control; Browsable(false) keeps it off the property grid.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false), System.Runtime.InteropServices.DispId(5057)] public virtual object SelectionList
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectionList", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectionList;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5058)] public virtual bool HasPlotDetails
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPlotDetails", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasPlotDetails;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasPlotDetails", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasPlotDetails = value;
            }
        }


            /// <summary>
            /// Read/write flag on the control; subscribing to BeforeScreenTip here does not change
            /// it.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5061)] public virtual bool AllowScreenTipEvents
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowScreenTipEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowScreenTipEvents;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowScreenTipEvents", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowScreenTipEvents = value;
            }
        }


            /// <summary>
            /// Read-only command collection from the control, typed by OWC10; fetched fresh on
            /// every read.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false), System.Runtime.InteropServices.DispId(5064)] public virtual OWC10.OCCommands Commands
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Commands", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Commands;
            }
        }


            /// <summary>
            /// Read/write bool; separate from DisplayPropertyToolbox.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5065)] public virtual bool AllowPropertyToolbox
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPropertyToolbox", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowPropertyToolbox;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowPropertyToolbox", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowPropertyToolbox = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5066)] public virtual bool AllowGrouping
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowGrouping", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowGrouping;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowGrouping", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowGrouping = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5067)] public virtual bool AllowFiltering
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowFiltering", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AllowFiltering;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowFiltering", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AllowFiltering = value;
            }
        }


            /// <summary>
            /// Read-only; maps to ocx.Top. Named with the Ctl prefix because Top would hide
            /// Control.Top, the host's Windows Forms position, which can differ from the value the
            /// COM control reports.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743903)] public virtual int CtlTop
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlTop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Top;
            }
        }


            /// <summary>
            /// Read-only; maps to ocx.Left, kept apart from Control.Left in the same way as CtlTop.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743904)] public virtual int CtlLeft
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Left;
            }
        }


            /// <summary>
            /// Read-only; maps to ocx.Bottom, kept apart from Control.Bottom.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743905)] public virtual int CtlBottom
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlBottom", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Bottom;
            }
        }


            /// <summary>
            /// Read-only; maps to ocx.Right, kept apart from Control.Right.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743906)] public virtual int CtlRight
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Right;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5071)] public virtual bool HasUnifiedScales
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasUnifiedScales", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasUnifiedScales;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasUnifiedScales", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasUnifiedScales = value;
            }
        }


            /// <summary>
            /// Bindable bool. The toolbar object itself is the read-only Toolbar property below.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Bindable(true), System.Runtime.InteropServices.DispId(5072)] public virtual bool DisplayToolbar
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayToolbar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayToolbar;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayToolbar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayToolbar = value;
            }
        }


            /// <summary>
            /// Read-only; returns the control's toolbar typed from MSComctlLib, so callers need
            /// that interop library referenced to use it.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5076)] public virtual MSComctlLib.Toolbar Toolbar
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Toolbar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Toolbar;
            }
        }


            /// <summary>
            /// Read-only bool; the wrapper offers no way to set it.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743912)] public virtual bool ViewOnlyMode
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ViewOnlyMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ViewOnlyMode;
            }
        }


            /// <summary>
            /// Readable and writable, so code can both query and force the control's flag;
            /// Browsable(false) keeps it off the property grid.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5078)] public virtual bool IsDirty
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsDirty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.IsDirty;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsDirty", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.IsDirty = value;
            }
        }


            /// <summary>
            /// Read-only language settings object, fetched fresh on every read.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false), System.Runtime.InteropServices.DispId(1610743921)] public virtual OWC10.OWCLanguageSettings LanguageSettings
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LanguageSettings", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.LanguageSettings;
            }
        }


            /// <summary>
            /// Maps to ocx.Parent, typed as object. Control.Parent, the Windows Forms container, is
            /// a different value, which is why this one is named CtlParent.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5201)] public virtual object CtlParent
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlParent", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Parent;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(5079)] public virtual bool HasRuntimeSelection
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasRuntimeSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HasRuntimeSelection;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasRuntimeSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.HasRuntimeSelection = value;
            }
        }


            /// <summary>
            /// Read/write bool; Browsable(false) keeps it off the property grid.
            /// </summary>
            [System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743927)] public virtual bool DisplayBranding
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayBranding", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayBranding;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayBranding", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayBranding = value;
            }
        }


            /// <summary>
            /// Read/write bool forwarded unchanged.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743929)] public virtual bool DisplayOfficeLogo
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayOfficeLogo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DisplayOfficeLogo;
            }
            set
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayOfficeLogo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DisplayOfficeLogo = value;
            }
        }


            /// <summary>
            /// Read-only; returns the same enum type as SelectionType, through a separate call.
            /// </summary>
            [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.Runtime.InteropServices.DispId(1610743932)] public virtual OWC10.ChartSelectionsEnum ObjectType
            {
            get
            {
                if (ocx == null)
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObjectType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ObjectType;
            }
        }


        /// <summary>
        /// Custom accessors: each add and remove is MethodImplOptions.Synchronized, so they lock on
        /// this instance and concurrent subscriptions cannot lose a handler. Delegate.Combine with
        /// a null field just returns the new handler; Remove of a handler not present leaves the
        /// field unchanged. Adding the same handler twice runs it twice, and one remove drops one
        /// copy. All events below follow this pattern.
        /// </summary>
        public event System.EventHandler ViewChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onViewChange = (System.EventHandler)System.Delegate.Combine(onViewChange, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onViewChange = (System.EventHandler)System.Delegate.Remove(onViewChange, value);
            }
        }
        /// <summary>
        /// Subscribers receive an IChartEvents_AfterLayoutEvent argument through
        /// RaiseOnAfterLayout; the AllowLayoutEvents property is a separate setting on the control.
        /// </summary>
        public event IChartEvents_AfterLayoutEventHandler AfterLayout
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onAfterLayout = (IChartEvents_AfterLayoutEventHandler)System.Delegate.Combine(onAfterLayout, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onAfterLayout = (IChartEvents_AfterLayoutEventHandler)System.Delegate.Remove(onAfterLayout, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnAfterFinalRender with its own argument type, distinct from
        /// AfterRender.
        /// </summary>
        public event IChartEvents_AfterFinalRenderEventHandler AfterFinalRender
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onAfterFinalRender = (IChartEvents_AfterFinalRenderEventHandler)System.Delegate.Combine(onAfterFinalRender, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onAfterFinalRender = (IChartEvents_AfterFinalRenderEventHandler)System.Delegate.Remove(onAfterFinalRender, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnAfterRender; separate subscriber list from BeforeRender and
        /// AfterFinalRender.
        /// </summary>
        public event IChartEvents_AfterRenderEventHandler AfterRender
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onAfterRender = (IChartEvents_AfterRenderEventHandler)System.Delegate.Combine(onAfterRender, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onAfterRender = (IChartEvents_AfterRenderEventHandler)System.Delegate.Remove(onAfterRender, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeRender; separate from AfterRender.
        /// </summary>
        public event IChartEvents_BeforeRenderEventHandler BeforeRender
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeRender = (IChartEvents_BeforeRenderEventHandler)System.Delegate.Combine(onBeforeRender, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeRender = (IChartEvents_BeforeRenderEventHandler)System.Delegate.Remove(onBeforeRender, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeContextMenu. ShowContextMenu below is a method call into
        /// ocx, not related to this subscriber list.
        /// </summary>
        public event IChartEvents_BeforeContextMenuEventHandler BeforeContextMenu
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeContextMenu = (IChartEvents_BeforeContextMenuEventHandler)System.Delegate.Combine(onBeforeContextMenu, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeContextMenu = (IChartEvents_BeforeContextMenuEventHandler)System.Delegate.Remove(onBeforeContextMenu, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnCommandExecute; CommandBeforeExecute has its own list and
        /// argument type.
        /// </summary>
        public event IChartEvents_CommandExecuteEventHandler CommandExecute
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onCommandExecute = (IChartEvents_CommandExecuteEventHandler)System.Delegate.Combine(onCommandExecute, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onCommandExecute = (IChartEvents_CommandExecuteEventHandler)System.Delegate.Remove(onCommandExecute, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnCommandBeforeExecute; separate from CommandExecute.
        /// </summary>
        public event IChartEvents_CommandBeforeExecuteEventHandler CommandBeforeExecute
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onCommandBeforeExecute = (IChartEvents_CommandBeforeExecuteEventHandler)System.Delegate.Combine(onCommandBeforeExecute, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onCommandBeforeExecute = (IChartEvents_CommandBeforeExecuteEventHandler)System.Delegate.Remove(onCommandBeforeExecute, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnCommandTipText with its own argument type.
        /// </summary>
        public event IChartEvents_CommandTipTextEventHandler CommandTipText
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onCommandTipText = (IChartEvents_CommandTipTextEventHandler)System.Delegate.Combine(onCommandTipText, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onCommandTipText = (IChartEvents_CommandTipTextEventHandler)System.Delegate.Remove(onCommandTipText, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnCommandChecked with its own argument type.
        /// </summary>
        public event IChartEvents_CommandCheckedEventHandler CommandChecked
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onCommandChecked = (IChartEvents_CommandCheckedEventHandler)System.Delegate.Combine(onCommandChecked, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onCommandChecked = (IChartEvents_CommandCheckedEventHandler)System.Delegate.Remove(onCommandChecked, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnCommandEnabled; unrelated to the CtlEnabled property.
        /// </summary>
        public event IChartEvents_CommandEnabledEventHandler CommandEnabled
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onCommandEnabled = (IChartEvents_CommandEnabledEventHandler)System.Delegate.Combine(onCommandEnabled, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onCommandEnabled = (IChartEvents_CommandEnabledEventHandler)System.Delegate.Remove(onCommandEnabled, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeScreenTip; AllowScreenTipEvents is a separate control
        /// setting.
        /// </summary>
        public event IChartEvents_BeforeScreenTipEventHandler BeforeScreenTip
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeScreenTip = (IChartEvents_BeforeScreenTipEventHandler)System.Delegate.Combine(onBeforeScreenTip, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeScreenTip = (IChartEvents_BeforeScreenTipEventHandler)System.Delegate.Remove(onBeforeScreenTip, value);
            }
        }
        /// <summary>
        /// Uses the plain System.EventHandler signature, so handlers receive EventArgs and must
        /// query Selection or SelectionType themselves.
        /// </summary>
        public event System.EventHandler SelectionChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onSelectionChange = (System.EventHandler)System.Delegate.Combine(onSelectionChange, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onSelectionChange = (System.EventHandler)System.Delegate.Remove(onSelectionChange, value);
            }
        }
        /// <summary>
        /// Named with the Event suffix, so it does not hide Control.MouseWheel; handlers on the
        /// inherited Control event are a different list and are not fed by RaiseOnMouseWheelEvent.
        /// </summary>
        public event IChartEvents_MouseWheelEventHandler MouseWheelEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onMouseWheelEvent = (IChartEvents_MouseWheelEventHandler)System.Delegate.Combine(onMouseWheelEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onMouseWheelEvent = (IChartEvents_MouseWheelEventHandler)System.Delegate.Remove(onMouseWheelEvent, value);
            }
        }
        /// <summary>
        /// Separate from the inherited Control.MouseUp; only RaiseOnMouseUpEvent reaches these
        /// handlers.
        /// </summary>
        public event IChartEvents_MouseUpEventHandler MouseUpEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onMouseUpEvent = (IChartEvents_MouseUpEventHandler)System.Delegate.Combine(onMouseUpEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onMouseUpEvent = (IChartEvents_MouseUpEventHandler)System.Delegate.Remove(onMouseUpEvent, value);
            }
        }
        /// <summary>
        /// Separate from the inherited Control.MouseMove; only RaiseOnMouseMoveEvent reaches these
        /// handlers.
        /// </summary>
        public event IChartEvents_MouseMoveEventHandler MouseMoveEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onMouseMoveEvent = (IChartEvents_MouseMoveEventHandler)System.Delegate.Combine(onMouseMoveEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onMouseMoveEvent = (IChartEvents_MouseMoveEventHandler)System.Delegate.Remove(onMouseMoveEvent, value);
            }
        }
        /// <summary>
        /// Separate from the inherited Control.MouseDown; only RaiseOnMouseDownEvent reaches these
        /// handlers.
        /// </summary>
        public event IChartEvents_MouseDownEventHandler MouseDownEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onMouseDownEvent = (IChartEvents_MouseDownEventHandler)System.Delegate.Combine(onMouseDownEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onMouseDownEvent = (IChartEvents_MouseDownEventHandler)System.Delegate.Remove(onMouseDownEvent, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeKeyPress; separate list from KeyPressEvent.
        /// </summary>
        public event IChartEvents_BeforeKeyPressEventHandler BeforeKeyPress
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeKeyPress = (IChartEvents_BeforeKeyPressEventHandler)System.Delegate.Combine(onBeforeKeyPress, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeKeyPress = (IChartEvents_BeforeKeyPressEventHandler)System.Delegate.Remove(onBeforeKeyPress, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeKeyUp; separate list from KeyUpEvent.
        /// </summary>
        public event IChartEvents_BeforeKeyUpEventHandler BeforeKeyUp
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeKeyUp = (IChartEvents_BeforeKeyUpEventHandler)System.Delegate.Combine(onBeforeKeyUp, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeKeyUp = (IChartEvents_BeforeKeyUpEventHandler)System.Delegate.Remove(onBeforeKeyUp, value);
            }
        }
        /// <summary>
        /// Delivered through RaiseOnBeforeKeyDown; separate list from KeyDownEvent.
        /// </summary>
        public event IChartEvents_BeforeKeyDownEventHandler BeforeKeyDown
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onBeforeKeyDown = (IChartEvents_BeforeKeyDownEventHandler)System.Delegate.Combine(onBeforeKeyDown, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onBeforeKeyDown = (IChartEvents_BeforeKeyDownEventHandler)System.Delegate.Remove(onBeforeKeyDown, value);
            }
        }
        /// <summary>
        /// Kept apart from the inherited Control.KeyPress by the Event suffix; only
        /// RaiseOnKeyPressEvent reaches it.
        /// </summary>
        public event IChartEvents_KeyPressEventHandler KeyPressEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onKeyPressEvent = (IChartEvents_KeyPressEventHandler)System.Delegate.Combine(onKeyPressEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onKeyPressEvent = (IChartEvents_KeyPressEventHandler)System.Delegate.Remove(onKeyPressEvent, value);
            }
        }
        /// <summary>
        /// Kept apart from the inherited Control.KeyUp; only RaiseOnKeyUpEvent reaches it.
        /// </summary>
        public event IChartEvents_KeyUpEventHandler KeyUpEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onKeyUpEvent = (IChartEvents_KeyUpEventHandler)System.Delegate.Combine(onKeyUpEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onKeyUpEvent = (IChartEvents_KeyUpEventHandler)System.Delegate.Remove(onKeyUpEvent, value);
            }
        }
        /// <summary>
        /// Kept apart from the inherited Control.KeyDown; only RaiseOnKeyDownEvent reaches it.
        /// </summary>
        public event IChartEvents_KeyDownEventHandler KeyDownEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onKeyDownEvent = (IChartEvents_KeyDownEventHandler)System.Delegate.Combine(onKeyDownEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onKeyDownEvent = (IChartEvents_KeyDownEventHandler)System.Delegate.Remove(onKeyDownEvent, value);
            }
        }
        /// <summary>
        /// Kept apart from the inherited Control.Click; handlers attached to Click are not called
        /// by RaiseOnClickEvent, and the reverse holds too.
        /// </summary>
        public event System.EventHandler ClickEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onClickEvent = (System.EventHandler)System.Delegate.Combine(onClickEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onClickEvent = (System.EventHandler)System.Delegate.Remove(onClickEvent, value);
            }
        }
        /// <summary>
        /// Uses plain EventHandler; a different list from the inherited Control.DoubleClick.
        /// </summary>
        public event System.EventHandler DblClick
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onDblClick = (System.EventHandler)System.Delegate.Combine(onDblClick, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onDblClick = (System.EventHandler)System.Delegate.Remove(onDblClick, value);
            }
        }
        /// <summary>
        /// Plain EventHandler delivered through RaiseOnDataSetChange; no payload, so handlers query
        /// the control for details.
        /// </summary>
        public event System.EventHandler DataSetChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                onDataSetChange = (System.EventHandler)System.Delegate.Combine(onDataSetChange, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                onDataSetChange = (System.EventHandler)System.Delegate.Remove(onDataSetChange, value);
            }
        }
        /// <summary>
        /// Like every public method below, checks ocx and throws InvalidActiveXStateException
        /// tagged MethodInvoke when it is null, then forwards the call with arguments unchanged and
        /// returns the control's result, if any.
        /// </summary>
        public virtual void OkToBindToControlByName()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OkToBindToControlByName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.OkToBindToControlByName();
        }
        /// <summary>
        /// Forwards directly; the wrapper holds no undo history of its own to clear.
        /// </summary>
        public virtual void ClearUndo()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ClearUndo();
        }
        /// <summary>
        /// Returns the integer the control reports for the given dimension; the same kind of index
        /// is what SetData takes as dataSourceIndex.
        /// </summary>
        public virtual int GetDataSourceIndex(OWC10.ChartDimensionsEnum dimension)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDataSourceIndex", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.GetDataSourceIndex(dimension);
        }
        /// <summary>
        /// Forwards the index object untouched and returns the control's value as plain object.
        /// </summary>
        public virtual object get_International(object index)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_International", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.get_International(index);
        }
        /// <summary>
        /// Repaints through the COM control, as opposed to Control.Refresh or Invalidate on the
        /// Windows Forms host.
        /// </summary>
        public virtual void Repaint()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Repaint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Repaint();
        }
        /// <summary>
        /// seriesByRows is marked Optional; a C# caller that omits it passes false, which is
        /// forwarded as is. The wrapper does not update or read HasSeriesByRows.
        /// </summary>
        public virtual void SetSpreadsheetData(string dataReference, [System.Runtime.InteropServices.OptionalAttribute] bool seriesByRows)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSpreadsheetData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SetSpreadsheetData(dataReference, seriesByRows);
        }
        /// <summary>
        /// All three parameters are Optional; when omitted from C# they arrive as null, 0 and 0 and
        /// are forwarded unchanged, so the control, not the wrapper, decides what those values
        /// mean.
        /// </summary>
        public virtual object GetPicture([System.Runtime.InteropServices.OptionalAttribute] string filterName, [System.Runtime.InteropServices.OptionalAttribute] int width, [System.Runtime.InteropServices.OptionalAttribute] int height)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.GetPicture(filterName, width, height);
        }
        /// <summary>
        /// Coordinates and the menu object are forwarded without validation or translation between
        /// coordinate systems.
        /// </summary>
        public virtual void ShowContextMenu(int x, int y, object menu)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowContextMenu", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ShowContextMenu(x, y, menu);
        }
        /// <summary>
        /// Parameterless forward; unrelated to the cached axDataSource field.
        /// </summary>
        public virtual void LocateDataSource()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LocateDataSource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.LocateDataSource();
        }
        /// <summary>
        /// Forwards the object and position untouched; no type or range check here.
        /// </summary>
        public virtual void FieldListAddTo(object punk, int lPos)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FieldListAddTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.FieldListAddTo(punk, lPos);
        }
        /// <summary>
        /// A method rather than a property because it takes an argument; returns the control's drop
        /// zone object.
        /// </summary>
        public virtual OWC10.ChDropZone DropZones(OWC10.ChartDropZonesEnum dz)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DropZones", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.DropZones(dz);
        }
        /// <summary>
        /// dataReference is Optional and forwarded exactly as received; dimension and
        /// dataSourceIndex also pass through unchecked.
        /// </summary>
        public virtual void SetData(OWC10.ChartDimensionsEnum dimension, int dataSourceIndex, [System.Runtime.InteropServices.OptionalAttribute] object dataReference)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SetData(dimension, dataSourceIndex, dataReference);
        }
        /// <summary>
        /// Returns whatever object the control finds at the given point; the result is plain
        /// object, so callers must check and cast it.
        /// </summary>
        public virtual object RangeFromPoint(int x, int y)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RangeFromPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.RangeFromPoint(x, y);
        }
        /// <summary>
        /// Each undo member forwards alone; the wrapper does not track BeginUndo and EndUndo
        /// nesting or pairing.
        /// </summary>
        public virtual void Undo()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Undo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Undo();
        }
        /// <summary>
        /// Forwards directly; no state is kept here about a preceding BeginUndo.
        /// </summary>
        public virtual void EndUndo()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EndUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.EndUndo();
        }
        /// <summary>
        /// Forwards directly; pairing with EndUndo is left to the caller and the control.
        /// </summary>
        public virtual void BeginUndo()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BeginUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BeginUndo();
        }
        /// <summary>
        /// Maps to ocx.Select. Control.Select on the host, which activates the Windows Forms
        /// control, is a different method and is not called here.
        /// </summary>
        public virtual void CtlSelect()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlSelect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Select();
        }
        /// <summary>
        /// Maps to ocx.Refresh; Control.Refresh, which repaints the host window, is a different
        /// method.
        /// </summary>
        public virtual void CtlRefresh()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Refresh();
        }
        /// <summary>
        /// All four parameters are Optional; omitted strings arrive as null and omitted sizes as 0,
        /// and are passed to the control as such.
        /// </summary>
        public virtual void ExportPicture([System.Runtime.InteropServices.OptionalAttribute] string filename, [System.Runtime.InteropServices.OptionalAttribute] string filterName, [System.Runtime.InteropServices.OptionalAttribute] int width, [System.Runtime.InteropServices.OptionalAttribute] int height)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExportPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ExportPicture(filename, filterName, width, height);
        }
        /// <summary>
        /// Topic number forwarded unchanged.
        /// </summary>
        public virtual void ShowHelp(int iTopic)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowHelp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ShowHelp(iTopic);
        }
        /// <summary>
        /// Forwards directly; the cached axDataSource is not cleared by this call.
        /// </summary>
        public virtual void Clear()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Clear();
        }
        /// <summary>
        /// File name passed to the control as given; the wrapper does no path or existence check.
        /// </summary>
        public virtual void Load(string filename)
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Load", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Load(filename);
        }
        /// <summary>
        /// Parameterless forward.
        /// </summary>
        public virtual void BuildLitChart()
        {
            if (ocx == null)
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BuildLitChart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BuildLitChart();
        }

        /// <summary>
        /// Called by AxHost to hook up events. It builds the sink, then registers it on the
        /// control's IChartEvents connection point. Any exception is caught and discarded, so a
        /// failed registration leaves cookie null and no error surfaced to the caller.
        /// </summary>
        protected override void CreateSink()
        {
            // Create the event multicaster
            try
            {
                // The sink receives this host so it has a target to call back into.
                eventMulticaster = new AxChartSpaceDeprecatedEventMulticaster(this);
                // Uses ocx, so AttachInterfaces must already have run. The returned cookie is the
                // only handle DetachSink can use to undo the registration.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(OWC10.IChartEvents));
            }
            catch
            {
            }
        }

        /// <summary>
        /// Called by AxHost when events are unhooked; releases the connection-point registration
        /// made in CreateSink.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // When CreateSink failed and cookie is null, the NullReferenceException from this
                // call is absorbed by the catch below.
                cookie.Disconnect();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Called by AxHost once the COM object exists; the cast gives the typed ocx that all
        /// forwarding members rely on.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // If the cast throws, the catch discards the exception and ocx stays null, so
                // every wrapped member except DataSource keeps throwing
                // InvalidActiveXStateException.
                ocx = (OWC10.ChChartSpace)this.GetOcx();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can call it; with the delegate fields private,
        /// the RaiseOn methods are the only way to reach subscribers. A null field means no
        /// subscribers, and the call does nothing.
        /// </summary>
        internal void RaiseOnViewChange(object sender, System.EventArgs e)
        {
            if (onViewChange != null)
                onViewChange(sender, e);
        }
        /// <summary>
        /// Passes sender and the AfterLayout argument object through unchanged to every subscriber,
        /// in subscription order.
        /// </summary>
        internal void RaiseOnAfterLayout(object sender, IChartEvents_AfterLayoutEvent e)
        {
            if (onAfterLayout != null)
                onAfterLayout(sender, e);
        }
        /// <summary>
        /// Same pattern: null means no subscribers, otherwise the multicast delegate runs each
        /// handler in order.
        /// </summary>
        internal void RaiseOnAfterFinalRender(object sender, IChartEvents_AfterFinalRenderEvent e)
        {
            if (onAfterFinalRender != null)
                onAfterFinalRender(sender, e);
        }
        /// <summary>
        /// Forwards the AfterRender argument unchanged; an exception from one handler stops the
        /// remaining handlers in the chain.
        /// </summary>
        internal void RaiseOnAfterRender(object sender, IChartEvents_AfterRenderEvent e)
        {
            if (onAfterRender != null)
                onAfterRender(sender, e);
        }
        /// <summary>
        /// Forwards the BeforeRender argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnBeforeRender(object sender, IChartEvents_BeforeRenderEvent e)
        {
            if (onBeforeRender != null)
                onBeforeRender(sender, e);
        }
        /// <summary>
        /// Forwards the BeforeContextMenu argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnBeforeContextMenu(object sender, IChartEvents_BeforeContextMenuEvent e)
        {
            if (onBeforeContextMenu != null)
                onBeforeContextMenu(sender, e);
        }
        /// <summary>
        /// Forwards the CommandExecute argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnCommandExecute(object sender, IChartEvents_CommandExecuteEvent e)
        {
            if (onCommandExecute != null)
                onCommandExecute(sender, e);
        }
        /// <summary>
        /// Forwards the CommandBeforeExecute argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnCommandBeforeExecute(object sender, IChartEvents_CommandBeforeExecuteEvent e)
        {
            if (onCommandBeforeExecute != null)
                onCommandBeforeExecute(sender, e);
        }
        /// <summary>
        /// Forwards the CommandTipText argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnCommandTipText(object sender, IChartEvents_CommandTipTextEvent e)
        {
            if (onCommandTipText != null)
                onCommandTipText(sender, e);
        }
        /// <summary>
        /// Forwards the CommandChecked argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnCommandChecked(object sender, IChartEvents_CommandCheckedEvent e)
        {
            if (onCommandChecked != null)
                onCommandChecked(sender, e);
        }
        /// <summary>
        /// Forwards the CommandEnabled argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnCommandEnabled(object sender, IChartEvents_CommandEnabledEvent e)
        {
            if (onCommandEnabled != null)
                onCommandEnabled(sender, e);
        }
        /// <summary>
        /// Forwards the BeforeScreenTip argument object to subscribers unchanged.
        /// </summary>
        internal void RaiseOnBeforeScreenTip(object sender, IChartEvents_BeforeScreenTipEvent e)
        {
            if (onBeforeScreenTip != null)
                onBeforeScreenTip(sender, e);
        }
        /// <summary>
        /// Plain EventArgs event; sender and e pass through as received.
        /// </summary>
        internal void RaiseOnSelectionChange(object sender, System.EventArgs e)
        {
            if (onSelectionChange != null)
                onSelectionChange(sender, e);
        }
        /// <summary>
        /// Feeds only MouseWheelEvent subscribers, not the inherited Control.MouseWheel.
        /// </summary>
        internal void RaiseOnMouseWheelEvent(object sender, IChartEvents_MouseWheelEvent e)
        {
            if (onMouseWheelEvent != null)
                onMouseWheelEvent(sender, e);
        }
        /// <summary>
        /// Feeds only MouseUpEvent subscribers.
        /// </summary>
        internal void RaiseOnMouseUpEvent(object sender, IChartEvents_MouseUpEvent e)
        {
            if (onMouseUpEvent != null)
                onMouseUpEvent(sender, e);
        }
        /// <summary>
        /// Feeds only MouseMoveEvent subscribers.
        /// </summary>
        internal void RaiseOnMouseMoveEvent(object sender, IChartEvents_MouseMoveEvent e)
        {
            if (onMouseMoveEvent != null)
                onMouseMoveEvent(sender, e);
        }
        /// <summary>
        /// Feeds only MouseDownEvent subscribers.
        /// </summary>
        internal void RaiseOnMouseDownEvent(object sender, IChartEvents_MouseDownEvent e)
        {
            if (onMouseDownEvent != null)
                onMouseDownEvent(sender, e);
        }
        /// <summary>
        /// Feeds only BeforeKeyPress subscribers, separate from KeyPressEvent.
        /// </summary>
        internal void RaiseOnBeforeKeyPress(object sender, IChartEvents_BeforeKeyPressEvent e)
        {
            if (onBeforeKeyPress != null)
                onBeforeKeyPress(sender, e);
        }
        /// <summary>
        /// Feeds only BeforeKeyUp subscribers.
        /// </summary>
        internal void RaiseOnBeforeKeyUp(object sender, IChartEvents_BeforeKeyUpEvent e)
        {
            if (onBeforeKeyUp != null)
                onBeforeKeyUp(sender, e);
        }
        /// <summary>
        /// Feeds only BeforeKeyDown subscribers.
        /// </summary>
        internal void RaiseOnBeforeKeyDown(object sender, IChartEvents_BeforeKeyDownEvent e)
        {
            if (onBeforeKeyDown != null)
                onBeforeKeyDown(sender, e);
        }
        /// <summary>
        /// Feeds only KeyPressEvent subscribers, not Control.KeyPress.
        /// </summary>
        internal void RaiseOnKeyPressEvent(object sender, IChartEvents_KeyPressEvent e)
        {
            if (onKeyPressEvent != null)
                onKeyPressEvent(sender, e);
        }
        /// <summary>
        /// Feeds only KeyUpEvent subscribers.
        /// </summary>
        internal void RaiseOnKeyUpEvent(object sender, IChartEvents_KeyUpEvent e)
        {
            if (onKeyUpEvent != null)
                onKeyUpEvent(sender, e);
        }
        /// <summary>
        /// Feeds only KeyDownEvent subscribers.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, IChartEvents_KeyDownEvent e)
        {
            if (onKeyDownEvent != null)
                onKeyDownEvent(sender, e);
        }
        /// <summary>
        /// Feeds only ClickEvent subscribers, not Control.Click.
        /// </summary>
        internal void RaiseOnClickEvent(object sender, System.EventArgs e)
        {
            if (onClickEvent != null)
                onClickEvent(sender, e);
        }
        /// <summary>
        /// Feeds only DblClick subscribers, not Control.DoubleClick.
        /// </summary>
        internal void RaiseOnDblClick(object sender, System.EventArgs e)
        {
            if (onDblClick != null)
                onDblClick(sender, e);
        }
        /// <summary>
        /// Feeds only DataSetChange subscribers; sender and e pass through unchanged.
        /// </summary>
        internal void RaiseOnDataSetChange(object sender, System.EventArgs e)
        {
            if (onDataSetChange != null)
                onDataSetChange(sender, e);
        }

        /// <summary>
        /// Runs AxHost's own in-place activation handling first, then replays the cached DataSource
        /// into the control. A null cache leaves the control's data source untouched. Unlike the
        /// DataSource setter, this step does not consult PropsValid.
        /// </summary>
        protected override void OnInPlaceActive()
        {
            base.OnInPlaceActive();
            if (axDataSource != null)
                ocx.DataSource = axDataSource;
        }
    }
}
