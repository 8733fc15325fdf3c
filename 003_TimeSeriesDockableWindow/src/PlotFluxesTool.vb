' Provides a map tool that charts time series coupled to a clicked feature and, on hover, filters
' the other layers to the features coupled to the one under the cursor. OnClick checks that the
' table named by g_sCouplingTablePath exists, then shows a setup dialog that receives this tool;
' the tool's layer name and plot flags then steer the mouse handlers. A left click reads the
' feature's HydroID and builds series through GetRelatedFlowrates and GetRelatedFluxes, which
' share GetRelatedTSInfo and GetShape, and charts them or their signed sums. m_CurrentHydroID and
' m_bOnFeature carry hover state between moves, and Deactivate clears all layer filters.
Imports TimeSeriesDockableWindow.GenUtils
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Utility.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Runtime.InteropServices.Marshal
Imports stdole
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports NorvaNo
Imports System.Data.OleDb

''' <summary>
''' Registered as a COM class under the three GUID constants and the ProgId, so the application can
''' create it by those identifiers; BaseTool supplies the command and tool behaviour that the
''' overrides below plug into.
''' </summary>
<ComClass(PlotFluxesTool.ClassId, PlotFluxesTool.InterfaceId, PlotFluxesTool.EventsId), _
 ProgId("TimeSeriesDockableWindow.PlotFluxesTool")> _
Public NotInheritable Class PlotFluxesTool
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseTool

#Region "COM GUIDs"
    ''' <summary>
    ''' Fixed COM identities for the class, its interface and its events; changing any of them gives
    ''' the tool a new COM identity.
    ''' </summary>
    Public Const ClassId As String = "EE61F38E-569E-447B-8D6F-D88ED1A2E23F"
    Public Const InterfaceId As String = "9EB3675F-BFC2-4B5D-8312-3C8FFE53C505"
    Public Const EventsId As String = "CDD5F2B7-22B0-4F0B-8FA4-3AB21C992AE6"
#End Region

    ''' <summary>
    ''' Document captured in OnCreate; OnMouseDown, OnMouseMove, OnClick and getFocusDisplay read
    ''' its active view or focus map.
    ''' </summary>
    Private m_mxDoc As IMxDocument
    ''' <summary>
    ''' Application display from OnCreate; OnMouseDown flashes the identified feature on it, and
    ''' getFocusDisplay returns its focus screen in data view.
    ''' </summary>
    Private m_appDisplay As ESRI.ArcGIS.Display.IAppDisplay ' IAppDisplay
    Private m_focusScreenDisplay As ESRI.ArcGIS.Display.IScreenDisplay ' IScreenDisplay
    Private m_inPanOperaton As Boolean ' Indicates whether Pan tool has verticies
    Private m_dragCursor As System.Windows.Forms.Cursor ' Open hand cursor
    Private m_defaultCursor As System.Windows.Forms.Cursor ' Default ArcMap cursor

    Private m_pApp As IApplication

    ' Initialize variables used to gain access to the dockable window
    Private m_pDockWinMgr As IDockableWindowManager
    Private m_pDockWin As IDockableWindow
    ''' <summary>
    ''' Name of the layer whose features are identified on click and hover; the layer loops compare
    ''' it by exact name, and OnClick preselects it in the setup dialog when it is not empty.
    ''' </summary>
    Private m_LayerName As String
    Private m_TSPlotFluxesToolSetup As TSPlotFluxesTool_Setup
    ''' <summary>
    ''' Backing fields of the plot flags; OnMouseDown tests them in a fixed order: flows, fluxes,
    ''' net inflow, net influx, total net inflow.
    ''' </summary>
    Private m_bPlotFluxes As Boolean
    Private m_bPlotNetInFlux As Boolean
    Private m_bPlotFlows As Boolean
    Private m_bPlotNetInFlow As Boolean
    Private m_bPlotTotalNetInFlow As Boolean

    ''' <summary>
    ''' Query definition created once, on the first hover that reaches the query, from the workspace
    ''' of the hovered layer; later hovers reuse it and only reset its table, where clause and
    ''' subfields.
    ''' </summary>
    Private m_pQueryDef As IQueryDef
    ''' <summary>
    ''' HydroID of the feature last used to filter the layers; 0 means none, so the next hovered
    ''' feature always triggers a query, and a move that stays on the same HydroID returns early
    ''' without querying or refreshing.
    ''' </summary>
    Private m_CurrentHydroID As Long
    ''' <summary>
    ''' Set once the cursor has been over a feature; it makes the reset of the other layers' filters
    ''' run once when the cursor leaves, not on every move over empty space.
    ''' </summary>
    Private m_bOnFeature As Boolean
#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs when the assembly is registered for COM; adding the class to the MxCommands category is
    ''' what lets the application list it among its commands.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Required for ArcGIS Component Category Registrar support
        MxCommands.Register(regKey)

    End Sub

    ''' <summary>
    ''' Counterpart of Reg, removing the class from the same category when the assembly is
    ''' unregistered.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ' Required for ArcGIS Component Category Registrar support
        MxCommands.Unregister(regKey)

    End Sub
#End Region

#Region "class-level variables"
    ''' <summary>
    ''' Public accessors for the layer name and plot flags; the mouse handlers read whatever values
    ''' are set when the events arrive.
    ''' </summary>
    Public Property LayerName() As String
        Get
            LayerName = m_LayerName
        End Get
        Set(ByVal Value As String)
            m_LayerName = Value
        End Set
    End Property

    Public Property PlotFluxes() As Boolean
        Get
            PlotFluxes = m_bPlotFluxes
        End Get
        Set(ByVal Value As Boolean)
            m_bPlotFluxes = Value
        End Set
    End Property

    Public Property PlotNetInFlux() As Boolean
        Get
            PlotNetInFlux = m_bPlotNetInFlux
        End Get
        Set(ByVal Value As Boolean)
            m_bPlotNetInFlux = Value
        End Set
    End Property

    Public Property PlotFlows() As Boolean
        Get
            PlotFlows = m_bPlotFlows
        End Get
        Set(ByVal Value As Boolean)
            m_bPlotFlows = Value
        End Set
    End Property

    Public Property PlotNetInFlow() As Boolean
        Get
            PlotNetInFlow = m_bPlotNetInFlow
        End Get
        Set(ByVal Value As Boolean)
            m_bPlotNetInFlow = Value
        End Set
    End Property

    Public Property PlotNetTotalInFlow() As Boolean
        Get
            PlotNetTotalInFlow = m_bPlotTotalNetInFlow
        End Get
        Set(ByVal Value As Boolean)
            m_bPlotTotalNetInFlow = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Sets the image and texts that BaseTool shows for the button; a missing or unreadable
    ''' GRAPH14.bmp resource leaves the tool without an image instead of failing construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim strFolderName As String
        'Folder in which the assembly resides, as returned
        'by the myAssembly.Location property
        Dim myAssembly As System.Reflection.Assembly = Me.GetType.Assembly
        Dim assemblyPath As String = myAssembly.Location

        ' Keeps everything before the last directory separator, so a location ending in
        ' \bin\Tool.dll yields the path up to \bin.
        strFolderName = assemblyPath.Substring(0, assemblyPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar))

        Try
            'the name of the bitmap resource must be in the form 
            'default_namespace(from properties in pantool solution/please make
            '0-no transparancy color)+ "."+ name_of_file.bmp
            MyBase.m_bitmap = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Me.GetType, "GRAPH14.bmp"))
        Catch
            MyBase.m_bitmap = Nothing
        End Try

        m_cursor = Nothing

        MyBase.m_category = "Fluxes" 'localizable text
        MyBase.m_caption = "Plot Fluxes" 'localizable text 
        MyBase.m_message = "Plots all fluxes for selected feature" 'localizable text 
        ' Joining category and caption gives the name "Fluxes_Plot Fluxes".
        MyBase.m_name = m_category & "_" & m_caption 'unique id, non-localizable (e.g. "MyCategory_ArcMapTool")

        MyBase.m_toolTip = m_caption 'localizable;text to tooltip
    End Sub

    ''' <summary>
    ''' Called once with the application as hook. The document and display are read through casts
    ''' made before the IMxApplication test; the dockable window manager and window are looked up
    ''' only when that test passes.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' Get reference(s) to the application
        Dim pApp As IApplication = hook
        Dim pMxApp As IMxApplication = pApp

        Me.m_mxDoc = CType(pApp.Document, IMxDocument)

        Me.m_appDisplay = pMxApp.Display
        If TypeOf (hook) Is IMxApplication Then
            m_pApp = CType(hook, IApplication)

            m_pDockWinMgr = CType(hook, IDockableWindowManager)

            ' Get reference to the dockable window(s)
            ' ---------------------------------------------------------------------------------
            ' Dockable window added to project through the "Add-->New Item...-->Project" menu.
            ' Select the "Dockable Window" Item listed under the "ArcGIS" Categories
            ' Name the Dockable Window 'ProjectWindow'
            ' ---------------------------------------------------------------------------------
            Dim pUID As UID = New UIDClass()
            pUID.Value = "{E37A794C-F661-41C1-883B-A05648131220}" ' ThisDocument.ProjectWindow
            ' Looks the dockable window up by its fixed UID; the click handler charts through
            ' g_pDockableWindowForm, not through this reference.
            m_pDockWin = m_pDockWinMgr.GetDockableWindow(pUID)

        End If
    End Sub

    ''' <summary>
    ''' Acts on left clicks only (Button 1). It identifies a feature of the m_LayerName layer near
    ''' the click, reads its HydroID and, if the coupling table has rows for it, charts the series
    ''' chosen by the plot flags. Each flag's block runs on its own; the flowrate and flux
    ''' collections are each fetched at most once and shared by later blocks. Any error raised along
    ''' the way ends in a message box showing its description.
    ''' </summary>
    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        If Button <> 1 Then
            Exit Sub
        End If

        Try
            Dim pMap As IMap
            Dim pActiveView As IActiveView
            Dim pMapPoint As IPoint
            Dim i As Integer

            'get the active view from the document
            pActiveView = m_mxDoc.ActiveView

            ' Only in data view is the active view a map; there the click is converted to map
            ' coordinates and the map under it is used.
            If TypeOf pActiveView Is IMap Then
                pMapPoint = pActiveView.ScreenDisplay.DisplayTransformation.ToMapPoint(X, Y)
                pMap = pActiveView.HitTestMap(pMapPoint)
                If pMap Is Nothing Then
                    Exit Sub
                End If
                ' Is and = share precedence and apply left to right, so this tests (pMap Is
                ' FocusMap) = False and makes the hit map the focus map only when it is not
                ' already.
                If pMap Is m_mxDoc.FocusMap = False Then
                    pActiveView.FocusMap = pMap
                End If
            End If

            Dim pTopo As ITopologicalOperator = pMapPoint
            ' Buffering turns the point into an area so a feature near the click, not only exactly
            ' under it, is found; the 50 is in map units, so its ground size depends on the map's
            ' coordinate system.
            Dim pGeo As IGeometry = pTopo.Buffer(50)

            Dim pResultsArray As IArray
            Dim pIdentify As IIdentify
            Dim pIdObj As IIdentifyObj
            Dim pFeatureIdentityObject As IFeatureIdentifyObj
            Dim pInFLayer As IFeatureLayer

            Dim pRowIdentifyObject As IRowIdentifyObject
            Dim pRow As IRow

            ' The loop does not stop at the first match, so if several layers share the name the
            ' last one is identified.
            For i = 0 To pMap.LayerCount - 1
                If m_LayerName = pMap.Layer(i).Name Then
                    pIdentify = CType(pMap.Layer(i), IIdentify)
                End If
            Next
            pResultsArray = pIdentify.Identify(pGeo)
            If pResultsArray IsNot Nothing Then
                ' Only the first identify result is used, even when several features fall within
                ' the buffer.
                pFeatureIdentityObject = CType(pResultsArray.Element(0), IFeatureIdentifyObj)

                pIdObj = CType(pFeatureIdentityObject, IIdentifyObj)
                pInFLayer = CType(pIdObj.Layer, IFeatureLayer)

                pIdObj.Flash(m_appDisplay)
                pRowIdentifyObject = CType(pIdObj, IRowIdentifyObject)

                pRow = pRowIdentifyObject.Row
            End If

            If pRow IsNot Nothing Then
                'change cursor to timeglass
                Dim pMouseCursor As IMouseCursor
                pMouseCursor = New MouseCursor
                pMouseCursor.SetCursor(2)

                g_pApplication.StatusBar.Message(0) = "Quering for related time series ..."
                Dim lVolumeID As Long
                ' This HydroID is the key matched against the FeatureID column of the coupling
                ' table in every lookup below.
                lVolumeID = pRow.Value(pRow.Fields.FindField("HydroID"))
                Dim oPath As Object

                ' The workspace path of the layer's feature dataset is the geodatabase path for
                ' all lookups; a feature class outside a feature dataset has no FeatureDataset, so
                ' this call fails and the Catch reports the error.
                oPath = pInFLayer.FeatureClass.FeatureDataset.Workspace.PathName
                Dim pRelatedTSCollection As Collection
                ' Reads only the coupling rows, to decide whether anything is related at all; the
                ' series themselves are built later, per flag.
                pRelatedTSCollection = GetRelatedTSInfo(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                      #1/1/1600#, #1/1/9999#)

                'check for zero related features and provide message and exit
                If pRelatedTSCollection.Count = 0 Then
                    MsgBox("Feature has no associated fluxes or flows.")
                    Exit Sub
                End If

                'get access to the form; set a local copy
                Dim pDockForm As DockWinForm
                pDockForm = g_pDockableWindowForm

                'does the user want to clear the chartspace first?
                If pDockForm.AxChartSpace1.Charts.Count > 0 Then
                    If MsgBox("Clear charts?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        g_pApplication.StatusBar.Message(0) = "Clearing Charts"
                        Dim axChartSpaceLClient As AxOWC10.AxChartSpace
                        Dim owcChartObject As OWC10.ChChart
                        Dim j As Integer

                        axChartSpaceLClient = pDockForm.AxChartSpace1

                        For j = 0 To axChartSpaceLClient.Charts.Count - 1
                            owcChartObject = axChartSpaceLClient.Charts.Item(j)
                            For i = 0 To owcChartObject.SeriesCollection.Count - 1
                                'remove series from TSCollection on Form
                                'as soon as the data is charted, it is out of scope and therefore can not be destroyed
                                g_pDockableWindowForm.RemoveTSFromChartCollection( _
                                      owcChartObject.SeriesCollection.Item(i).Name)
                            Next i
                        Next j
                        pDockForm.AxChartSpace1.Clear()
                        g_pApplication.StatusBar.Message(0) = Nothing
                    End If
                End If

                Dim pRelatedFlowrateCollection As Collection
                Dim pRelatedFluxCollection As Collection

                ' Each series is registered with the form's collection first and drawn only when
                ' that succeeds, so the same series is not drawn twice.
                If PlotFlows Then
                    g_pApplication.StatusBar.Message(0) = "Plotting related flows ..."
                    pRelatedFlowrateCollection = GetRelatedFlowrates(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                          #1/1/1600#, #1/1/9999#)

                    Dim oTS As NorvaNo.LANTEROTimeSeries
                    For i = 1 To pRelatedFlowrateCollection.Count
                        oTS = pRelatedFlowrateCollection(i)
                        If pDockForm.AddTSToChartCollection(oTS) Then
                            oTS.AddToChartSpace(pDockForm.AxChartSpace1)
                        Else
                            MsgBox("TS exists on chart space")
                        End If
                    Next
                End If

                If PlotFluxes Then
                    g_pApplication.StatusBar.Message(0) = "Plotting related fluxes ..."
                    pRelatedFluxCollection = GetRelatedFluxes(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                          #1/1/1600#, #1/1/9999#)
                    Dim oTS As NorvaNo.LANTEROTimeSeries
                    For i = 1 To pRelatedFluxCollection.Count
                        oTS = pRelatedFluxCollection(i)
                        If pDockForm.AddTSToChartCollection(oTS) Then
                            oTS.AddToChartSpace(pDockForm.AxChartSpace1)
                        Else
                            MsgBox("TS exists on chart space")
                        End If
                    Next
                End If

                If PlotNetInFlow Then
                    g_pApplication.StatusBar.Message(0) = "Plotting net inflow ..."
                    ' Reuses the collection fetched for PlotFlows; it is fetched here only when
                    ' that flag was off.
                    If pRelatedFlowrateCollection Is Nothing Then
                        pRelatedFlowrateCollection = GetRelatedFlowrates(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                             #1/1/1600#, #1/1/9999#)
                    End If

                    ' An empty collection ends the whole handler, so the net influx and total net
                    ' inflow blocks are skipped as well.
                    If pRelatedFlowrateCollection.Count = 0 Then
                        MsgBox("Feature has not associated flows")
                        g_pApplication.StatusBar.Message(0) = Nothing
                        Exit Sub
                    End If

                    'create cumulative sum TS
                    Dim pTS As LANTEROTimeSeries
                    Dim myOP As LANTEROTimeSeriesOp
                    myOP = Nothing
                    ' Only VolumeFlowrate series enter the sum. The first one seeds the operator,
                    ' then each, including that first one, is appended with Add for direction 1
                    ' and Subtract for direction 2; directions 1, 2, 1 give the list Add,
                    ' Subtract, Add. Any other direction shows a message and leaves that series
                    ' out.
                    For i = 1 To pRelatedFlowrateCollection.Count
                        pTS = pRelatedFlowrateCollection.Item(i)
                        If pTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate Then 'flows
                            If myOP Is Nothing Then
                                myOP = New LANTEROTimeSeriesOp(pTS)
                            End If
                            If pTS.GeneratedDescription = 1 Then
                                myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Add)
                            ElseIf pTS.GeneratedDescription = 2 Then
                                myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Subtract)
                            Else
                                MsgBox("ERROR: direction not defined")
                            End If
                        End If
                    Next
                    Dim pTS2 As LANTEROTimeSeries
                    ' When no series has VolumeFlowrate units myOP is still Nothing, this line
                    ' raises, and the Catch reports the error.
                    pTS2 = myOP.ResultTimeSeries
                    pTS2.FeatureID = lVolumeID
                    pTS2.Variable = "Net Inflow"

                    Dim pTS3 As LANTEROTimeSeries
                    ' Labels are set on the summed series before ChangeUnits produces the cfs
                    ' series that is charted.
                    pTS3 = pTS2.ChangeUnits("cfs")
                    If pDockForm.AddTSToChartCollection(pTS3) Then
                        pTS3.AddToChartSpace(pDockForm.AxChartSpace1)
                    Else
                        MsgBox("TS exists on chart space")
                    End If
                    myOP = Nothing
                End If

                If PlotNetInFlux Then
                    g_pApplication.StatusBar.Message(0) = "Plotting net influx ..."
                    ' As for net inflow, reuses the flux collection from PlotFluxes when that
                    ' block ran.
                    If pRelatedFluxCollection Is Nothing Then
                        pRelatedFluxCollection = GetRelatedFluxes(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                              #1/1/1600#, #1/1/9999#)
                    End If

                    If pRelatedFluxCollection.Count = 0 Then
                        MsgBox("Feature has not associated fluxes")
                        g_pApplication.StatusBar.Message(0) = Nothing
                        Exit Sub
                    End If

                    'create cumulative sum TS
                    Dim pTS As LANTEROTimeSeries
                    Dim myOP As LANTEROTimeSeriesOp
                    myOP = Nothing
                    ' Same signed sum as for net inflow, but over the three area-flux unit types;
                    ' the Select Case passes over every other unit type, and the result is
                    ' converted to in/h.
                    For i = 1 To pRelatedFluxCollection.Count
                        pTS = pRelatedFluxCollection.Item(i)
                        Select Case pTS.TSUnitType
                            Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux, LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux, LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux 'fluxes
                                If myOP Is Nothing Then
                                    myOP = New LANTEROTimeSeriesOp(pTS)
                                End If
                                If pTS.GeneratedDescription = 1 Then
                                    myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Add)
                                ElseIf pTS.GeneratedDescription = 2 Then
                                    myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Subtract)
                                Else
                                    MsgBox("ERROR: direction not defined")
                                End If
                        End Select
                    Next
                    Dim pTS2 As LANTEROTimeSeries
                    pTS2 = myOP.ResultTimeSeries
                    pTS2.Variable = "Net Flux In"
                    pTS2.FeatureID = lVolumeID

                    Dim pTS3 As LANTEROTimeSeries
                    pTS3 = pTS2.ChangeUnits("in/h")
                    If pDockForm.AddTSToChartCollection(pTS3) Then
                        pTS3.AddToChartSpace(pDockForm.AxChartSpace1)
                    Else
                        MsgBox("TS exists on chart space")
                    End If
                    myOP = Nothing
                End If

                ' Combines both kinds into one sum. The flux series are appended to the flowrate
                ' collection object itself, so from here on that collection holds the flows
                ' followed by the fluxes.
                If PlotNetTotalInFlow Then
                    'plot sum of all fluxes and flowrate time series from volumeid
                    g_pApplication.StatusBar.Message(0) = "Plotting total net flow ..."
                    If pRelatedFlowrateCollection Is Nothing Then pRelatedFlowrateCollection = GetRelatedFlowrates(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                            #1/1/1600#, #1/1/9999#)
                    If pRelatedFluxCollection Is Nothing Then pRelatedFluxCollection = GetRelatedFluxes(lVolumeID, oPath, "TimeSeries", "TSType", "CouplingTable", _
                       #1/1/1600#, #1/1/9999#)
                    If pRelatedFluxCollection.Count > 0 Then
                        For i = 1 To pRelatedFluxCollection.Count
                            pRelatedFlowrateCollection.Add(pRelatedFluxCollection.Item(i))
                        Next
                    End If
                    'create cumulative sum TS
                    Dim pTS As LANTEROTimeSeries
                    ' Seeded with the first combined series; when both collections are empty
                    ' Item(1) raises and the Catch reports it. No unit-type filter applies here,
                    ' so every flow and flux is added or subtracted by its direction before the
                    ' result is converted to cfs.
                    Dim myOP As New LANTEROTimeSeriesOp(pRelatedFlowrateCollection.Item(1))
                    For i = 1 To pRelatedFlowrateCollection.Count
                        pTS = pRelatedFlowrateCollection.Item(i)
                        If pTS.GeneratedDescription = 1 Then
                            myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Add)
                        ElseIf pTS.GeneratedDescription = 2 Then
                            myOP.AddTimeSeriesToList(pTS, LANTEROTimeSeriesOp.MathOp.Subtract)
                        Else
                            MsgBox("ERROR: direction not defined")
                        End If
                    Next

                    Dim pTS2 As LANTEROTimeSeries
                    pTS2 = myOP.ResultTimeSeries
                    pTS2.Variable = "Total Net Inflow"
                    pTS2.FeatureID = lVolumeID

                    Dim pTS3 As LANTEROTimeSeries
                    pTS3 = pTS2.ChangeUnits("cfs")
                    If pDockForm.AddTSToChartCollection(pTS3) Then
                        pTS3.AddToChartSpace(pDockForm.AxChartSpace1)
                    Else
                        MsgBox("TS exists on chart space")
                    End If
                    myOP = Nothing
                End If

                ' Resets the cursor reference and the status bar once all selected plots are done.
                pMouseCursor = Nothing
                g_pApplication.StatusBar.Message(0) = Nothing
            End If
        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every mouse move, whatever the button state. When the cursor is within 50 map units
    ''' of a feature of the m_LayerName layer in the focus map, every other filterable layer is
    ''' limited to the features whose HydroID appears as SourceSinkID in the coupling rows for the
    ''' hovered HydroID. Leaving all features applies a fixed filter to those layers once.
    ''' </summary>
    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        'change cursor depending on mouse position
        Dim pActiveView As IActiveView
        'get the active view from the document
        pActiveView = m_mxDoc.ActiveView

        'check if mouse is over a feature

        Dim i As Integer
        Dim ipFeatureLayer As IFeatureLayer
        Dim lCurrentHydroID As Long
        Dim ipDataset As IDataset
        Dim ipFeatureIdentityObject As IFeatureIdentifyObj
        Dim ipFeatureLayerDefinition As IFeatureLayerDefinition
        Dim ipFeatureWorkspace As IFeatureWorkspace
        Dim ipGeometry As IGeometry
        Dim ipResultsArray As IArray
        Dim ipIdentify As IIdentify
        Dim pIdObj As IIdentifyObj
        Dim ipMap As IMap
        Dim pRowIdentifyObject As IRowIdentifyObject
        Dim pRow As IRow

        Dim ipPoint As IPoint = pActiveView.ScreenDisplay.DisplayTransformation.ToMapPoint(X, Y)

        If ipPoint Is Nothing Then
            Exit Sub
        End If

        Dim pTopo As ITopologicalOperator = ipPoint
        ipGeometry = pTopo.Buffer(50)

        ipMap = g_pMxDocument.FocusMap
        For i = 0 To ipMap.LayerCount - 1
            If m_LayerName = ipMap.Layer(i).Name Then
                ipIdentify = CType(ipMap.Layer(i), IIdentify)
            End If
        Next
        ' Nothing happens until the focus map has a layer with the chosen name; as in the click
        ' handler, the last layer with that name is used.
        If ipIdentify Is Nothing Then
            Exit Sub
        End If
        ipResultsArray = ipIdentify.Identify(ipGeometry)
        ' Only the first identify hit is considered.
        If ipResultsArray IsNot Nothing Then

            ipFeatureIdentityObject = CType(ipResultsArray.Element(0), IFeatureIdentifyObj)
            pIdObj = CType(ipFeatureIdentityObject, IIdentifyObj)
            ipFeatureLayer = CType(pIdObj.Layer, IFeatureLayer)

            pRowIdentifyObject = CType(pIdObj, IRowIdentifyObject)

            pRow = pRowIdentifyObject.Row
        Else
            'reset definitionquery on all layers to all values
            If m_bOnFeature = True Then
                For i = 0 To ipMap.LayerCount - 1
                    If ipMap.Layer(i).Name = m_LayerName Then
                        '(do nothing)
                    Else
                        'set defnquery to all
                        Try
                            ' The filter field is the first field, or the second when the first is
                            ' named Shape. Its type is read only in that second case; otherwise
                            ' FieldType keeps its enum default, which is not the string type, so
                            ' the unquoted literal is used, while a string field gets a quoted
                            ' literal. Layers that are not feature layers, or whose fields cannot
                            ' be read, throw and are skipped by the empty Catch.
                            ipFeatureLayer = CType(ipMap.Layer(i), IFeatureLayer)
                            Dim FieldName As String = ipFeatureLayer.FeatureClass.Fields.Field(0).Name
                            Dim FieldType As esriFieldType
                            If FieldName = "Shape" Then
                                FieldName = ipFeatureLayer.FeatureClass.Fields.Field(1).Name
                                FieldType = ipFeatureLayer.FeatureClass.Fields.Field(1).Type
                            End If
                            ipFeatureLayerDefinition = CType(ipMap.Layer(i), IFeatureLayerDefinition)
                            If FieldType = esriFieldType.esriFieldTypeString Then
                                ipFeatureLayerDefinition.DefinitionExpression = FieldName & " = '9A9X9XEAJKADFEWCE'"
                                g_pMxDocument.ActiveView.Refresh()
                            Else
                                ipFeatureLayerDefinition.DefinitionExpression = FieldName & " = -954984431461687414648"
                                g_pMxDocument.ActiveView.Refresh()
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
                ' Clearing the remembered HydroID makes the next hovered feature always trigger a
                ' new query.
                m_CurrentHydroID = 0
                m_bOnFeature = False
            End If
            Exit Sub
        End If

        Try
            ' A layer without a HydroID field makes FindField return -1 and the read fail; the
            ' Catch then forgets the current id and stops. A HydroID of -1 is ignored, and only a
            ' change of id sets m_bOnFeature and moves on to the query.
            lCurrentHydroID = pRow.Value(pRow.Fields.FindField("HydroID"))
            If lCurrentHydroID = -1 Then
                Exit Sub
            Else
                m_bOnFeature = True
                If m_CurrentHydroID = 0 Then
                    m_CurrentHydroID = lCurrentHydroID
                Else
                    If lCurrentHydroID = m_CurrentHydroID Then
                        Exit Sub
                    Else
                        m_CurrentHydroID = lCurrentHydroID
                    End If
                End If
            End If
        Catch
            m_CurrentHydroID = 0
            Exit Sub
        End Try

        'get path of geodb and coupling tablename
        Dim sGeodatabasePath As String = g_sCouplingTablePath
        ' The table name is whatever follows the last backslash of g_sCouplingTablePath; the query
        ' def resolves it inside the workspace it was created from.
        Dim sTableName As String = g_sCouplingTablePath.Substring(g_sCouplingTablePath.LastIndexOf("\") + 1)
        'create a string to define where condition to filter coupling table
        '(e.g 'CatchID = 30')
        Dim sWhereCondition As String = "FeatureID = " & CStr(lCurrentHydroID)

        ipDataset = ipFeatureLayer

        If m_pQueryDef Is Nothing Then
            ipFeatureWorkspace = ipDataset.Workspace
            m_pQueryDef = ipFeatureWorkspace.CreateQueryDef
        End If

        If Not m_LayerName = "" Then
            With m_pQueryDef
                .Tables = sTableName
                .WhereClause = sWhereCondition
                ' DISTINCT returns each coupled SourceSinkID once, even when several coupling rows
                ' link the same pair.
                .SubFields = "DISTINCT(SourceSinkID)"
            End With
        End If

        Dim sWhereCondition2 As String

        Dim ipCursor As ICursor

        ' Each non-null SourceSinkID is joined into an OR list on HydroID, so ids 12 and 15 give
        ' "HydroID = 12 OR HydroID = 15". A null value stops the handler with a message before any
        ' layer filter changes.
        ipCursor = m_pQueryDef.Evaluate

        pRow = ipCursor.NextRow
        Dim bFirst As Boolean = True
        While pRow IsNot Nothing
            If Not pRow.Value(0) Is Nothing And Not IsDBNull(pRow.Value(0)) Then
                If bFirst = False Then
                    sWhereCondition2 = sWhereCondition2 & " OR HydroID = " & pRow.Value(0)
                Else
                    sWhereCondition2 = "HydroID = " & pRow.Value(0)
                    bFirst = False
                End If

            Else
                MsgBox("ERROR: All features in layer must have a SourceSinkID value")
                Exit Sub
            End If
            pRow = ipCursor.NextRow
        End While
        ' Releasing the cursor frees its COM resources when the loop ends instead of when the
        ' runtime finalizes the wrapper.
        If IsComObject(ipCursor) Then ReleaseComObject(ipCursor)
        ' The hovered layer keeps its own filter; every other layer that supports definition
        ' expressions gets the OR list.
        For i = 0 To ipMap.LayerCount - 1
            If Not m_LayerName = ipMap.Layer(i).Name And TypeOf ipMap.Layer(i) Is IFeatureLayerDefinition Then
                ipFeatureLayerDefinition = CType(ipMap.Layer(i), IFeatureLayerDefinition)
                'set defnquery to the related features
                ipFeatureLayerDefinition.DefinitionExpression = sWhereCondition2
            End If
        Next
        ' A single refresh after all filters are set redraws the view once per change of hovered
        ' feature.
        g_pMxDocument.ActiveView.Refresh()
    End Sub
    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub
    ''' <summary>
    ''' Outside data view the focus map is cast to IActiveView so that its own screen display can be
    ''' returned.
    ''' </summary>
    Private Function getFocusDisplay() As IScreenDisplay
        ' Handles Data View & Layout View
        Dim pActiveView As IActiveView
        pActiveView = m_mxDoc.ActiveView

        If TypeOf pActiveView Is IMap Then
            ' Got Data View
            Return m_appDisplay.FocusScreen
        Else
            ' Focused on layout/graphs/table/reports/imageview
            ' Just get ScreenDisplay from the focus map of the Document
            pActiveView = m_mxDoc.ActiveView.FocusMap
            Return pActiveView.ScreenDisplay
        End If

    End Function

    ''' <summary>
    ''' Opens the geodatabase file through an Access workspace factory and scans the coupling table
    ''' for rows whose FeatureID equals lFeatureID. Each row becomes a three-element Object array of
    ''' SourceSinkID, TSTypeID and Direction. When no row matches, the cursor is released and an
    ''' empty collection comes back, which OnMouseDown reads as nothing related.
    ''' </summary>
    Private Function GetRelatedTSInfo(ByVal lFeatureID As Long, ByVal strGeodatabase As String, _
            Optional ByVal strTSTable As String = "TimeSeries", _
            Optional ByVal strTSTypeTable As String = "TSType", _
            Optional ByVal strCouplingTable As String = "CouplingTable", _
            Optional ByVal dStartDate As Date = #1/1/1600#, _
            Optional ByVal dEndDate As Date = #1/1/9999#) As Collection
        'searches the coupling table for related times series to a given ID (e.g. CatchID, Volume ID)
        'return a collection of related time series ID numbers

        Dim i As Long
        Dim j As Long
        Dim k As Long
        Dim ipTable As ITable
        Dim ipCursor As ICursor
        Dim ipFeatureWorkspace As IFeatureWorkspace
        Dim ipQueryFilter As IQueryFilter
        Dim ipRow As IRow

        Dim ipWSF As IWorkspaceFactory
        Dim TS() As Object
        Dim TSCollection As Collection

        ipWSF = New AccessWorkspaceFactory
        ipFeatureWorkspace = ipWSF.OpenFromFile(strGeodatabase, 0)
        ipTable = ipFeatureWorkspace.OpenTable(strCouplingTable)

        ipQueryFilter = New QueryFilter
        ipQueryFilter.WhereClause = "FeatureID = " & CStr(lFeatureID)

        ipCursor = ipTable.Search(ipQueryFilter, False)
        ipRow = ipCursor.NextRow
        If ipRow Is Nothing Then
            If IsComObject(ipCursor) Then ReleaseComObject(ipCursor)
            Return New Collection
        End If
        ' Column positions are looked up once from the first row and reused for the rest.
        i = ipRow.Fields.FindField("SourceSinkID")
        j = ipRow.Fields.FindField("TSTypeID")
        k = ipRow.Fields.FindField("Direction")

        ReDim TS(2)

        TSCollection = New Collection
        Do While Not ipRow Is Nothing
            TS(0) = ipRow.Value(i) 'SourceSinkID
            TS(1) = ipRow.Value(j) 'TSType (e.g. fluxes in cfs)
            TS(2) = ipRow.Value(k) 'Direction (e.g. 1 or 2)
            ' Clone stores a separate copy for each row; the TS array is reused by every pass, so
            ' adding it directly would make every entry the same array holding the last row's
            ' values.
            TSCollection.Add(TS.Clone)
            ipRow = ipCursor.NextRow
        Loop
        If IsComObject(ipCursor) Then ReleaseComObject(ipCursor)

        Return TSCollection

    End Function

    ''' <summary>
    ''' Returns constructed series for the coupling rows whose TSTypeID maps, through
    ''' GenUtils.GetTSUnitTypeFromTSTypeID, to one of the three area-flux unit types. Each series
    ''' gets the row's Direction in GeneratedDescription and its shape clipped to the feature
    ''' geometry from GetShape. Other unit types are dropped, so a feature coupled only to flows
    ''' yields an empty collection.
    ''' </summary>
    Private Function GetRelatedFluxes(ByVal lFeatureID As Long, ByVal strGeodatabase As String, _
         Optional ByVal strTSTable As String = "TimeSeries", _
         Optional ByVal strTSTypeTable As String = "TSType", _
         Optional ByVal strCouplingTable As String = "CouplingTable", _
         Optional ByVal dStartDate As Date = #1/1/1600#, _
         Optional ByVal dEndDate As Date = #1/1/9999#) As Collection
        Dim pGeo As IGeometry
        pGeo = GetShape(lFeatureID, strGeodatabase)
        Dim pTopo As ITopologicalOperator
        pTopo = pGeo

        Dim oTSCollection As Collection
        Dim oTSInfo As Collection
        oTSInfo = GetRelatedTSInfo(lFeatureID, strGeodatabase, "TimeSeries", _
                   "TSType", "CouplingTable", #1/1/1600#, #1/1/9999#)
        oTSCollection = New Collection
        Dim oTS As LANTEROTimeSeries
        Dim pv() As Object
        Dim i As Integer
        Dim iTSUnitType As LANTEROTimeSeries.UnitTypeEnum 'or flow rates
        For i = 1 To oTSInfo.Count
            pv = oTSInfo(i)
            iTSUnitType = GenUtils.GetTSUnitTypeFromTSTypeID(CLng(pv(1)), strGeodatabase, "TSType")

            Select Case iTSUnitType
                Case LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux, LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux, LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux ' fluxes
                    oTS = New LANTEROTimeSeries(CLng(pv(0)), pv(1), strGeodatabase, "TimeSeries", _
                       "TSType", #1/1/1600#, #1/1/3000#)

                    oTS.GeneratedDescription = pv(2)

                    'clip flux TS shape by feature polygon shape
                    Try
                        ' A failed intersection is ignored and the series keeps its own shape; the
                        ' check below still requires a two-dimensional result and raises error 1
                        ' otherwise, which reaches the caller's Catch.
                        oTS.Shape = pTopo.Intersect(oTS.Shape, esriGeometryDimension.esriGeometry2Dimension)
                    Catch
                    End Try
                    If oTS.Shape.Dimension <> esriGeometryDimension.esriGeometry2Dimension Then
                        Err.Raise(1, , "Flux dimension error when intersecting features " & CStr(lFeatureID) & " and " & pv(0))
                    End If
                    oTSCollection.Add(oTS)
            End Select
        Next

        GetRelatedFluxes = oTSCollection

    End Function

    ''' <summary>
    ''' Same as GetRelatedFluxes but for the flow unit code, clipped to 0-dimensional (point)
    ''' geometry.
    ''' </summary>
    Private Function GetRelatedFlowrates(ByVal lFeatureID As Long, ByVal strGeodatabase As String, _
        Optional ByVal strTSTable As String = "TimeSeries", _
        Optional ByVal strTSTypeTable As String = "TSType", _
        Optional ByVal strCouplingTable As String = "CouplingTable", _
        Optional ByVal dStartDate As Date = #1/1/1600#, _
        Optional ByVal dEndDate As Date = #1/1/9999#) As Collection

        Dim pGeo As IGeometry
        pGeo = GetShape(lFeatureID, strGeodatabase)
        Dim pTopo As ITopologicalOperator
        pTopo = pGeo

        Dim oTSCollection As Collection
        Dim oTSInfo As Collection
        oTSInfo = GetRelatedTSInfo(lFeatureID, strGeodatabase, "TimeSeries", _
                   "TSType", "CouplingTable", #1/1/1600#, #1/1/9999#)
        oTSCollection = New Collection
        Dim oTS As LANTEROTimeSeries
        Dim pv() As Object
        Dim i As Integer
        Dim iTSUnitType As LANTEROTimeSeries.UnitTypeEnum 'or flow rates
        For i = 1 To oTSInfo.Count
            pv = oTSInfo(i)
            iTSUnitType = GenUtils.GetTSUnitTypeFromTSTypeID(CLng(pv(1)), strGeodatabase, "TSType")

            Select Case iTSUnitType
                ' Only VolumeFlowrate types are kept here; MassFlowrate and Power, which
                ' GetRelatedTS accepts for point series, are not.
                Case LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate 'flow
                    oTS = New LANTEROTimeSeries(CLng(pv(0)), pv(1), strGeodatabase, "TimeSeries", _
                       "TSType", #1/1/1600#, #1/1/3000#)

                    oTS.GeneratedDescription = pv(2)

                    'clip flowrate TS shape by feature shape
                    Try
                        ' When intersecting with the feature shape fails, the feature's own
                        ' geometry is used instead; for a polygon feature that fallback is
                        ' two-dimensional, so the point check below raises error 1.
                        oTS.Shape = pTopo.Intersect(oTS.Shape, esriGeometryDimension.esriGeometry0Dimension)
                    Catch
                        oTS.Shape = pGeo
                    End Try
                    If oTS.Shape.Dimension <> esriGeometryDimension.esriGeometry0Dimension Then
                        Err.Raise(1, , "Flux dimension error when intersecting features " & CStr(lFeatureID) & " and " & pv(0))
                    End If

                    oTSCollection.Add(oTS)


            End Select

        Next

        GetRelatedFlowrates = oTSCollection

    End Function

    ''' <summary>
    ''' Builds and checks every coupled series in one pass, reading the coupling table through the
    ''' Jet OLE DB provider rather than the geodatabase API and passing the caller's table names and
    ''' date range to each series. The feature from GetShape must be a polygon; point series must
    ''' have volume-flowrate, mass-flowrate or power units, and polygon series must have area-flux
    ''' units after being clipped to the feature. Any broken rule shows a message and leaves with
    ''' Nothing, since the result is only assigned after the loop.
    ''' </summary>
    Private Function GetRelatedTS(ByVal lFeatureID As Long, ByVal strGeodatabase As String, _
             Optional ByVal strTSTable As String = "TimeSeries", _
             Optional ByVal strTSTypeTable As String = "TSType", _
             Optional ByVal strCouplingTable As String = "CouplingTable", _
             Optional ByVal dStartDate As Date = #1/1/1600#, _
             Optional ByVal dEndDate As Date = #1/1/9999#) As Collection
        Dim pGeo As IGeometry
        pGeo = GetShape(lFeatureID, strGeodatabase)
        Dim pTopo As ITopologicalOperator
        pTopo = pGeo

        Dim oAdapt As OleDb.OleDbDataAdapter
        Dim ocn As OleDb.OleDbConnection
        ocn = New OleDb.OleDbConnection
        ocn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strGeodatabase _
            & ";User ID=Admin;Password="
        ocn.Open()

        Dim sSQL As Object
        sSQL = "SELECT * FROM " & strCouplingTable & " WHERE FeatureID = " & CStr(lFeatureID)

        oAdapt = New OleDb.OleDbDataAdapter(sSQL, ocn)
        Dim oDS As New DataSet
        oDS.Clear()
        ' The connection is closed right after Fill; the loop works on the disconnected DataSet.
        oAdapt.Fill(oDS)
        ocn.Close()

        Dim oTSCollection As Collection
        oTSCollection = New Collection

        Dim oSourceSinkID As Long
        Dim oTSTypeID As Long
        Dim oTS As LANTEROTimeSeries
        Dim i As Integer
        For i = 0 To oDS.Tables(0).Rows.Count - 1
            oSourceSinkID = oDS.Tables(0).Rows(i).Item("SourceSinkID")
            oTSTypeID = oDS.Tables(0).Rows(i).Item("TSTypeID")

            oTS = New LANTEROTimeSeries(oSourceSinkID, oTSTypeID, strGeodatabase, strTSTable, strTSTypeTable, dStartDate, dEndDate)

            Select Case pGeo.Dimension
                Case esriGeometryDimension.esriGeometry2Dimension
                    'for polygon geometries
                    Select Case oTS.Shape.Dimension
                        Case esriGeometryDimension.esriGeometry0Dimension
                            If Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate And Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.MassFlowrate And Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.Power Then
                                MsgBox("A Point TS must have flowrate units (VolumeID = " & CStr(lFeatureID) & ", SourceSinkID = " & CStr(oTS.FeatureID) & ")")
                                Exit Function
                            End If

                        Case esriGeometryDimension.esriGeometry2Dimension


                            Dim preShape As IGeometry
                            Try
                                preShape = oTS.Shape
                                oTS.Shape = pTopo.Intersect(oTS.Shape, esriGeometryDimension.esriGeometry2Dimension)
                            Catch
                                ' Here a failed intersection raises error 1 to the caller, unlike
                                ' in GetRelatedFluxes, where it is ignored.
                                Err.Raise(1, , "Error occured when attempting to intersect features " & CStr(lFeatureID) & " and " & CStr(oSourceSinkID))
                            End Try
                            If Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux And Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux And Not oTS.TSUnitType = LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux Then
                                MsgBox("An area ts must have flux units")
                                Exit Function
                            End If

                        Case Else
                            MsgBox("error in assigning a shape to a flux: control volume must be a polygon")
                            Exit Function
                    End Select

                Case Else
                    MsgBox("error in assigning a shape to a flux: control volume must be a polygon")
                    Exit Function
            End Select



            ' Direction is stored only after the shape and unit checks pass, and the reference is
            ' dropped so the next row builds a new series.
            oTS.GeneratedDescription = oDS.Tables(0).Rows(i).Item("Direction")


            oTSCollection.Add(oTS)
            oTS = Nothing

        Next

        GetRelatedTS = oTSCollection

    End Function

    ''' <summary>
    ''' Searches every dataset of the geodatabase, and the feature classes inside feature datasets,
    ''' for a class with a HydroID field, counting its features with the given id. Classes are tried
    ''' in enumeration order: a count of one returns that feature's shape, a count of two stops with
    ''' Nothing, and zero or more than two moves on. Nothing is also returned when no class matches.
    ''' </summary>
    Private Function GetShape(ByVal lHydroID As Long, ByVal sGeodatabasePath As String) As Object
        'returns the shape of the feature with the given HydroID

        Dim ipWorkspaceFactory As IWorkspaceFactory
        Dim ipWorkspace As IWorkspace
        Dim ipFeatureWorkspace As IFeatureWorkspace
        Dim ipDataset As IDataset
        Dim ipDatasets As IEnumDataset
        Dim ipFeatureClass As IFeatureClass 'or polygon feature class
        Dim ipSubDatasets As IEnumDataset
        Dim ipFeatureDataset As IFeatureDataset
        Dim ipSubDataset As IDataset


        ipWorkspaceFactory = New AccessWorkspaceFactory
        ipFeatureWorkspace = ipWorkspaceFactory.OpenFromFile(sGeodatabasePath, 0)
        ipWorkspace = ipWorkspaceFactory.OpenFromFile(sGeodatabasePath, 0)
        ipDatasets = ipWorkspace.Datasets(esriDatasetType.esriDTAny)
        ipDataset = ipDatasets.Next
        Do Until ipDataset Is Nothing
            Try
                ' Casting a feature dataset to IFeatureClass throws, which is how control reaches
                ' the Catch that walks its subsets; any other failure in this block, such as a
                ' query error, lands there too.
                ipFeatureClass = CType(ipDataset, IFeatureClass)
                If ipFeatureClass.Fields.FindField("HydroID") <> -1 Then 'if it has an ID field, if not, check subdatasets
                    Dim lCount As Object
                    Dim qf As IQueryFilter
                    qf = New QueryFilter
                    qf.WhereClause = "HydroID = " & CStr(lHydroID)
                    lCount = ipFeatureClass.FeatureCount(qf)
                    If lCount = 1 Then
                        Dim ipFC As ICursor
                        ipFC = ipFeatureClass.Search(qf, False)
                        Dim feat As IFeature
                        feat = ipFC.NextRow
                        GetShape = feat.Shape
                        Exit Function
                    ElseIf lCount = 2 Then
                        GetShape = Nothing
                        Exit Function
                    End If
                End If
            Catch
                'probably a feature dataset, look for ID field in feature classes contained in feature dataset
                Try
                    ' Only subsets of feature-class type are tested; an error while walking them
                    ' is swallowed and the outer loop moves to the next dataset.
                    ipFeatureDataset = CType(ipDataset, IFeatureDataset)
                    ipSubDatasets = ipFeatureDataset.Subsets
                    ipSubDataset = ipSubDatasets.Next
                    While Not ipSubDataset Is Nothing
                        If ipSubDataset.Type = esriDatasetType.esriDTFeatureClass Then
                            ipFeatureClass = CType(ipSubDataset, IFeatureClass)
                            If ipFeatureClass.Fields.FindField("HydroID") <> -1 Then 'if it has an ID field, if not, check subdatasets
                                Dim lCount As Object
                                Dim qf As IQueryFilter
                                qf = New QueryFilter
                                qf.WhereClause = "HydroID = " & CStr(lHydroID)
                                lCount = ipFeatureClass.FeatureCount(qf)
                                If lCount = 1 Then
                                    Dim ipFC As ICursor
                                    ipFC = ipFeatureClass.Search(qf, False)
                                    Dim feat As IFeature
                                    feat = ipFC.NextRow
                                    GetShape = feat.Shape
                                    Exit Function
                                ElseIf lCount = 2 Then
                                    GetShape = Nothing
                                    Exit Function
                                End If
                            End If
                        End If
                        ipSubDataset = ipSubDatasets.Next
                    End While
                Catch
                End Try


            End Try

            ipDataset = ipDatasets.Next

        Loop
        GetShape = Nothing
    End Function

    ''' <summary>
    ''' Runs when the tool is chosen. It needs a focus map with at least one layer and a successful
    ''' SetTablesAsGlobalObjectsUsingFirstLayerInMap call, then checks that the coupling table
    ''' exists before showing the setup dialog modally.
    ''' </summary>
    Public Overrides Sub OnClick()
        Dim i As Integer
        Dim pMap As IMap
        pMap = m_mxDoc.FocusMap
        If pMap.LayerCount = 0 Then
            MsgBox("Must have at least one layer in map for tool to work.")
            Exit Sub
        End If

        If Not SetTablesAsGlobalObjectsUsingFirstLayerInMap() Then
            Exit Sub
        End If

        ' Splits g_sCouplingTablePath at its last backslash: the part after it is the table name,
        ' the part before it is the geodatabase path passed to TableExists.
        Dim sTableName As String = g_sCouplingTablePath.Substring(g_sCouplingTablePath.LastIndexOf("\") + 1)
        Dim sGeodatabasePath As String = g_sCouplingTablePath.Substring(0, g_sCouplingTablePath.LastIndexOf("\"))
        If Not TableExists(sTableName, sGeodatabasePath) Then
            MsgBox("Tool requires that database have a table named 'CouplingTable'", MsgBoxStyle.Exclamation)
            ' Deactivate clears the definition expressions on every feature layer before the tool
            ' gives up.
            Me.Deactivate()
            Exit Sub
        End If

        Dim oTool As TSPlotFluxesTool_Setup
        oTool = New TSPlotFluxesTool_Setup
        m_TSPlotFluxesToolSetup = oTool
        ' The combo box lists the focus map's layers in map order; the last chosen layer name is
        ' preselected only if it is still present, since IndexOf returns -1 otherwise.
        For i = 0 To pMap.LayerCount - 1
            oTool.cmbLayers.Items.Add(pMap.Layer(i).Name)
        Next
        If m_LayerName = "" Then
        Else
            Dim lIndex As Long
            lIndex = oTool.cmbLayers.Items.IndexOf(m_LayerName)
            If Not lIndex = -1 Then
                oTool.cmbLayers.SelectedIndex = CInt(lIndex)
            End If
        End If

        ' Passes this tool to the dialog before ShowDialog blocks; the dialog is disposed as soon
        ' as it closes.
        oTool.PlotFluxesTool(Me)

        oTool.ShowDialog()
        oTool.Dispose()

    End Sub

    ''' <summary>
    ''' Non-feature layers are skipped by the type test, and one refresh redraws the view after
    ''' every layer is reset. Errors while clearing are swallowed and True is always returned, so
    ''' deactivation is never refused.
    ''' </summary>
    Public Overrides Function Deactivate() As Boolean
        Try
            Dim i As Integer
            Dim pLayer As IFeatureLayer
            Dim ipFeatureLayerDefinition As IFeatureLayerDefinition
            Dim pMap As IMap
            pMap = g_pMxDocument.FocusMap

            For i = 0 To pMap.LayerCount - 1
                If Not TypeOf pMap.Layer(i) Is IFeatureLayerDefinition Then Continue For
                pLayer = pMap.Layer(i)
                ipFeatureLayerDefinition = CType(pLayer, IFeatureLayerDefinition)
                ' Every feature layer's definition expression becomes empty, including any set
                ' outside this tool.
                ipFeatureLayerDefinition.DefinitionExpression = ""
            Next
            g_pMxDocument.ActiveView.Refresh()
        Catch
        End Try
        Return True
    End Function


End Class
