' Implements an ArcMap map tool. On a left click it identifies a feature in the first layer of the
' clicked map, reads the feature's HydroID and draws a storage series for it in a chart on the
' dockable window form. OnCreate must run first, because it caches the document and display that
' OnMouseDown and getFocusDisplay read. OnMouseDown calls GetStorage, which reads the feature's
' coupling table rows from the geodatabase file and builds one time series per row. GetStorage
' then combines those series by Direction through a time series operation object and returns a
' collection holding the converted net series. Each item in that collection is passed to
' AddTSToChart, which loads its values and dates into a scatter-line chart and formats the legend
' and axes.
Option Strict Off
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

'***************************************************************************************
'Name: PlotStorageTool
'
'Date Created: 6/8/2004
'
'Description: Plots the storage of the identified feature
'***************************************************************************************
<ComClass(PlotStorageTool.ClassId, PlotStorageTool.InterfaceId, PlotStorageTool.EventsId), _
 ProgId("TimeSeriesDockableWindow.PlotStorageTool")> _
Public NotInheritable Class PlotStorageTool
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseTool


#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Registers the class in the ArcMap commands component category when the assembly is
    ''' registered for COM, so the application can list the tool; Unreg below removes that entry
    ''' again.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Required for ArcGIS Component Category Registrar support
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ' Required for ArcGIS Component Category Registrar support
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Unregister(regKey)
    End Sub

#End Region

    'The GUIDs are used to identify this class and its interfaces

    Public Const ClassId As String = "99316D03-6E92-48F8-990C-7E34390DC624"
    Public Const InterfaceId As String = "D222514F-A0EE-4407-94D2-A39F7FB6772A"
    Public Const EventsId As String = "ACBDFA72-87B3-40FC-B441-B0FBB3391736"

    'Defines the members of the class
    Private m_mxDoc As IMxDocument
    ''' <summary>
    ''' Application display used to flash the identified feature and, when the active view is a map,
    ''' to supply the focus screen.
    ''' </summary>
    Private m_appDisplay As IAppDisplay
    Private m_focusScreenDisplay As IScreenDisplay
    Private m_inPanOperaton As Boolean
    Private m_dragCursor As Cursor
    Private m_defaultCursor As Cursor
    Private m_pApp As IApplication
    Private m_pDockWinMgr As IDockableWindowManager
    ''' <summary>
    ''' Dockable window found by its UID in OnCreate; it stays Nothing when the hook is not an
    ''' IMxApplication.
    ''' </summary>
    Private m_pDockWin As IDockableWindow

    Public Sub New()
        MyBase.New()


        Dim bitmapResourceName As String
        Dim asm1 As String
        Dim s As String
        asm1 = Me.GetType().Assembly.Location
        s = asm1.Substring(0, asm1.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
        Try
            ' Bitmap, cursors and text come from embedded resources; any exception while loading
            ' them drops into the Catch, which leaves no bitmap or cursor and supplies fixed
            ' category, caption and message strings.
            Dim resources As New System.Resources.ResourceManager("EsriSamples.PanToolVBNet", Me.GetType().Assembly)

            MyBase.m_bitmap = CType(resources.GetObject("Pan_Bmp"), Bitmap)
            m_defaultCursor = CType(resources.GetObject("Default_Cursor"), Cursor)
            MyBase.m_cursor = m_defaultCursor
            m_dragCursor = CType(resources.GetObject("Drag_Cursor"), Cursor)
            MyBase.m_category = resources.GetObject("Pan_Category")
            MyBase.m_caption = resources.GetObject("Pan_Caption")
            MyBase.m_message = resources.GetObject("Pan_Message")

        Catch ex As Exception
            MyBase.m_bitmap = Nothing
            MyBase.m_cursor = Nothing
            MyBase.m_category = "Fluxes" 'Must be coded
            MyBase.m_caption = "Plot Storage" 'Must be coded
            MyBase.m_message = "Plots storage of feature" 'Must be coded
        End Try

        ' With the fallback strings the name becomes "Fluxes_Plot Storage" and the tooltip "Plot
        ' Storage".
        MyBase.m_name = m_category + "_" + m_caption
        MyBase.m_toolTip = MyBase.m_caption
    End Sub
    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' The hook is cast to IApplication and IMxApplication before the type check below, so the
        ' document and display are cached for any hook that supports both; only the dockable
        ' window lookup depends on the check.
        Dim pAppHook As IApplication = hook
        Dim pMxApp As IMxApplication = pAppHook
        m_mxDoc = pAppHook.Document
        m_appDisplay = pMxApp.Display

        If TypeOf hook Is IMxApplication Then
            m_pApp = hook
            m_pDockWinMgr = hook
            Dim uid As New UID
            uid.Value = "{E37A794C-F661-41C1-883B-A05648131220}"
            m_pDockWin = m_pDockWinMgr.GetDockableWindow(uid)
        End If

    End Sub

    Public Overrides Sub OnMouseDown(ByVal Button As Int32, ByVal Shift As Int32, ByVal X As Int32, ByVal Y As Int32)

        ' Only the left button (value 1) starts an identify; other buttons return at once.
        If Button <> 1 Then Exit Sub

        Try

            Dim pActiveView As IActiveView = m_mxDoc.ActiveView
            Dim ptLL As IPoint
            Dim pMap As IMap

            ' When the active view is a map, the click is hit-tested and the map hit becomes the
            ' focus map, and a click outside any map exits. Otherwise the point is converted
            ' through the focus display and the current focus map is used.
            If TypeOf pActiveView Is IMap Then
                ptLL = pActiveView.ScreenDisplay.DisplayTransformation.ToMapPoint(X, Y)
                pMap = pActiveView.HitTestMap(ptLL)
                If pMap Is Nothing Then
                    Exit Sub
                Else
                    If pMap IsNot m_mxDoc.FocusMap Then
                        pActiveView.FocusMap = pMap
                    End If
                End If
            Else
                ptLL = getFocusDisplay().DisplayTransformation.ToMapPoint(X, Y)
                pMap = m_mxDoc.FocusMap
            End If

            ' Set up an identify event
            Dim pTopo As ITopologicalOperator = ptLL
            ' A 50 map-unit buffer around the clicked point gives the identify a search area
            ' rather than a single point.
            Dim pGeom As IGeometry = pTopo.Buffer(50)

            Dim pIdentify As IIdentify
            Dim pIDs As IArray

            ' Identify the features that the identify geometry touches
            pIdentify = pMap.Layer(0)
            ' Only the first layer of the map is searched, and that layer must support IIdentify
            ' for this cast to work.
            pIDs = pIdentify.Identify(pGeom)

            ' If some features were identified, flash the first one
            Dim pFIDObj As IFeatureIdentifyObj
            Dim pIDObj As IIdentifyObj
            Dim pRowIDObj As IRowIdentifyObject
            Dim pFeatureLayer As IFeatureLayer
            Dim pRow As IRow
            Dim pFeature As IFeature

            ' Only the first identified object is used: it is flashed on screen, and its layer and
            ' row are kept for the lookups below.
            If Not pIDs Is Nothing Then
                pFIDObj = pIDs.Element(0)
                pIDObj = pFIDObj
                pFeatureLayer = pIDObj.Layer
                pIDObj.Flash(m_appDisplay)

                pRowIDObj = pIDObj
                pRow = pRowIDObj.Row
            End If

            If Not pRow Is Nothing Then

                'Variable declarations and database connection
                Dim accConnection As New System.Data.OleDb.OleDbConnection
                accConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                                "Data Source=" & _
                                                pFeatureLayer.FeatureClass.FeatureDataset.Workspace.PathName & _
                                                ";User ID=Admin;Password="



                ' The feature's HydroID, converted to Long, is the key passed to the series
                ' constructor below and used for the coupling table query in GetStorage.
                Dim lFeatureID As Long = CType(pRow.Value(pRow.Fields.FindField("HydroID")), Long)
                Dim iTSTypeID As Object = 1

                ' Built with type ID 1 from the TimeSeries and TSType tables over a 1600 to 3000
                ' date range; the chart itself is filled from GetStorage's result.
                Dim TestTS As New NorvaNo.LANTEROTimeSeries(lFeatureID, _
                                                                        iTSTypeID, _
                                                                        pFeatureLayer.FeatureClass.FeatureDataset.Workspace.PathName, _
                                                                        "TimeSeries", _
                                                                        "TSType", _
                                                                        #1/1/1600#, _
                                                                        #1/1/3000#)


                If TestTS Is Nothing Then
                    MsgBox("ts doesn't exist", MsgBoxStyle.OkOnly, Nothing)
                End If

                Dim iCounter As Integer
                Dim FTSStorage As Collection
                ' GetStorage returns Nothing when the feature has no Direction 1 coupling row or
                ' has an unknown direction, and the click then ends without touching the chart.
                FTSStorage = GetStorage(lFeatureID, pFeatureLayer.FeatureClass.FeatureDataset.Workspace.PathName)
                If FTSStorage Is Nothing Then Exit Sub


                'Chart add, plotting, legend and other formatting
                Dim cont As DockWinForm
                ' The form is reached through the shared g_pDockableWindowForm variable, so it has
                ' to exist before the tool is clicked.
                cont = g_pDockableWindowForm

                ' Any chart left from a previous click is cleared, so only the current feature is
                ' shown.
                If cont.AxChartSpace1.Charts.Count >= 1 Then
                    cont.AxChartSpace1.Clear()
                End If


                Dim cht
                cht = cont.AxChartSpace1.Charts.Add
                ' Collection items are 1-based; GetStorage returns a one-item collection, so a
                ' single series is added.
                For iCounter = 1 To FTSStorage.Count
                    AddTSToChart(FTSStorage.Item(iCounter), cht)
                Next

            End If

        Catch
            ' Any error from the identify, the database reads or the chart calls is shown through
            ' the Err object's description.
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mouse moves and releases do nothing; all the work happens on mouse down.
    ''' </summary>
    Public Overrides Sub OnMouseMove(ByVal Button As Int32, ByVal Shift As Int32, ByVal X As Int32, ByVal Y As Int32)


    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Int32, ByVal Shift As Int32, ByVal X As Int32, ByVal Y As Int32)

    End Sub


    Private Function getFocusDisplay() As IScreenDisplay
        ' When the active view is a map, the application's focus screen is used; otherwise the
        ' focus map is cast back to IActiveView to get its own screen display.
        Dim pAV As IActiveView = m_mxDoc.ActiveView
        If TypeOf pAV Is IMap Then
            Return m_appDisplay.FocusScreen
        Else
            pAV = m_mxDoc.ActiveView.FocusMap
            Return pAV.ScreenDisplay
        End If
    End Function

    ''' <summary>
    ''' Adds one series and then sets the chart-wide formatting, so when it is called for several
    ''' series the last call's axis settings win.
    ''' </summary>
    Private Sub AddTSToChart(ByVal ts As NorvaNo.LANTEROTimeSeries, ByVal chart As Object)

        'Chart type (line graph)
        chart.Type = OWC10.ChartChartTypeEnum.chChartTypeScatterLine

        Dim dblTSData() As Object
        Dim dtTSDateTimes() As Object
        Dim dtDateTime As System.DateTime
        ' Values and dates are copied into Object arrays, which are what SetData receives below;
        ' ReDim to the upper bound gives the same length, and an empty source (upper bound -1)
        ' gives an empty array.
        ReDim dblTSData(ts.TSValues.GetUpperBound(0))
        ReDim dtTSDateTimes(ts.TSDateTimes.GetUpperBound(0))
        System.Array.Copy(ts.TSValues, dblTSData, ts.TSValues.GetLength(0))
        System.Array.Copy(ts.TSDateTimes, dtTSDateTimes, ts.TSDateTimes.GetLength(0))

        ' If either array is empty, no series is added and the user is told the feature has no
        ' records.
        If dblTSData.GetLength(0) = 0 Or dtTSDateTimes.GetLength(0) = 0 Then
            MsgBox("Feature has no time series records", MsgBoxStyle.Information, "")
        Else
            Dim line1
            line1 = chart.SeriesCollection.Add
            line1.SetData(OWC10.ChartDimensionsEnum.chDimYValues, OWC10.ChartSpecialDataSourcesEnum.chDataLiteral, dblTSData)
            line1.SetData(OWC10.ChartDimensionsEnum.chDimXValues, OWC10.ChartSpecialDataSourcesEnum.chDataLiteral, dtTSDateTimes)
            ' Series with Origin 1 get their variable and hydro code appended to the caption;
            ' GetStorage marks its computed series with Origin 2, so those show only their
            ' description, such as "Cumulative Storage".
            If ts.Origin = 1 Then
                line1.Caption = ts.GeneratedDescription & " " & ts.Variable & "(" & ts.HydroCode & ")"
            Else
                line1.Caption = ts.GeneratedDescription
            End If
            line1 = Nothing

            With chart
                .HasLegend = True
                .Legend.Position = OWC10.ChartLegendPositionEnum.chLegendPositionBottom
                .PlotArea.Interior.Color = "White"
                ' Axes(1) is formatted as the date axis and Axes(0) as the value axis. ToOADate
                ' turns the series' earliest and latest dates into OLE Automation date numbers for
                ' the axis limits.
                .Axes(1).NumberFormat = "MM/dd/yyyy"
                .Axes(1).HasTitle = True
                .Axes(1).Title.Caption = "Date"
                .Axes(1).HasMajorGridlines = False
                .Axes(1).Scaling.HasAutoMaximum = True
                .Axes(1).Scaling.HasAutoMinimum = True
                .Axes(1).Scaling.Minimum = ts.GetTSDateTimeMin.ToOADate
                .Axes(1).Scaling.Maximum = ts.GetTSDateTimeMax.ToOADate
                .Axes(0).HasTitle = True
                ' For example, a Variable of Storage with Units of ft3 gives the title "Storage
                ' (ft3)".
                .Axes(0).Title.Caption = ts.Variable & " (" & ts.Units & ")"
                .Axes(0).Scaling.Type = OWC10.ChartScaleTypeEnum.chScaleTypeLinear
            End With

        End If

    End Sub

    ''' <summary>
    ''' Selecting the tool needs no setup; the click handling is in OnMouseDown.
    ''' </summary>
    Public Overrides Sub OnClick()

    End Sub

    ''' <summary>
    ''' OnMouseDown passes only the feature ID and geodatabase path, so the default table names and
    ''' the 1600 to 9999 date window are what it runs with.
    ''' </summary>
    Private Function GetStorage(ByVal lFeatureID As Long, ByVal strGeodatabase As String, Optional ByVal strTSTable As String = "TimeSeries", Optional ByVal strTSTypeTable As String = "TSType", Optional ByVal strCouplingTable As String = "CouplingTable", Optional ByVal dStartDate As Date = #1/1/1600#, Optional ByVal dEndDate As Date = #1/1/9999#) As Collection

        'Setting up the database connection
        Dim oleDBCoupler As New System.Data.OleDb.OleDbConnection
        oleDBCoupler.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                        "Data Source=" & _
                                        strGeodatabase & _
                                        ";User ID=Admin;Password="
        ' The connection opens before the adapter is built, and the Finally closes it whether or
        ' not Fill throws.
        oleDBCoupler.Open()

        'Streamflow data query from CouplingTable
        Dim strSQL As Object
        ' Selects every coupling row whose FeatureID equals the HydroID read in OnMouseDown.
        strSQL = "SELECT * FROM " & strCouplingTable & " WHERE FeatureID = " & lFeatureID
        Dim oleDBDACoupler As New System.Data.OleDb.OleDbDataAdapter(strSQL, oleDBCoupler)

        Dim dataset As New System.Data.DataSet
        dataset.Clear()
        Try
            oleDBDACoupler.Fill(dataset)
        Finally
            oleDBCoupler.Close()
        End Try


        'Loop over all records in the coupling table for this identified feature
        'and initialize each streamflow object (s-flow object) associated with record. Add the s-flow objects to the list (collection).
        Dim collFeatureTSList As New Collection
        Dim lSourceSinkID As Long
        Dim lTSTypeID As Long
        Dim TS As NorvaNo.LANTEROTimeSeries
        Dim TSout As NorvaNo.LANTEROTimeSeries
        Dim i As Integer
        Dim iFirstIndex As Integer
        With dataset.Tables.Item(0)
            ' Each row yields one series, keyed by SourceSinkID and TSTypeID; the row's Direction
            ' is stored in GeneratedDescription so the loops below can read it back with CDbl.
            For i = 0 To .Rows.Count - 1
                lSourceSinkID = .Rows(i).Item("SourceSinkID")
                lTSTypeID = .Rows(i).Item("TSTypeID")
                TS = New NorvaNo.LANTEROTimeSeries(lSourceSinkID, lTSTypeID, strGeodatabase, strTSTable, strTSTypeTable, dStartDate, dEndDate)
                TS.GeneratedDescription = .Rows(i).Item("Direction")
                collFeatureTSList.Add(TS)
                TS = Nothing
            Next
        End With

        Dim TSOp As NorvaNo.LANTEROTimeSeriesOp

        ' The first series with Direction 1 seeds the operation object; for example, with rows of
        ' Direction 2, 1, 1 the second row becomes the seed.
        For i = 1 To collFeatureTSList.Count
            TSout = CType(collFeatureTSList.Item(i), NorvaNo.LANTEROTimeSeries)
            If CDbl(TSout.GeneratedDescription) = 1 Then
                TSOp = New NorvaNo.LANTEROTimeSeriesOp(CType(collFeatureTSList.Item(i), NorvaNo.LANTEROTimeSeries))
                iFirstIndex = i
                Exit For
            End If
        Next
        ' Without a Direction 1 record there is no series to start from, and nothing is plotted.
        If TSOp Is Nothing Then Return Nothing

        'Additions and subtractions of s-flow objects with direction attributes, one 
        'object at a time, and substitute missing records with daily average values in tsop.binaryOp.
        For i = 1 To collFeatureTSList.Count
            ' Every series, the seed included, is queued: Direction 1 as an addition and 2 as a
            ' subtraction. Any other number shows a message and returns Nothing, and a value CDbl
            ' cannot parse throws to OnMouseDown's handler.
            TSout = CType(collFeatureTSList.Item(i), NorvaNo.LANTEROTimeSeries)
            If CDbl(TSout.GeneratedDescription) = 1 Then
                TSOp.AddTimeSeriesToList(CType(collFeatureTSList.Item(i), _
                                                    NorvaNo.LANTEROTimeSeries), _
                                            NorvaNo.LANTEROTimeSeriesOp.MathOp.Add)
            ElseIf CDbl(TSout.GeneratedDescription) = 2 Then
                TSOp.AddTimeSeriesToList(CType(collFeatureTSList.Item(i), _
                                                    NorvaNo.LANTEROTimeSeries), _
                                            NorvaNo.LANTEROTimeSeriesOp.MathOp.Subtract)
            Else
                MsgBox("ERROR: direction not defined", Nothing)
                Return Nothing
            End If
        Next


        'Store the resulting time series from the addition and subtraction operations in the NetTS object
        Dim NetTS As NorvaNo.LANTEROTimeSeries
        Dim CumNetTS As NorvaNo.LANTEROTimeSeries
        ' The combined series is labelled Net Flow with Origin 2 and the feature's ID and is
        ' appended to the working list, which itself is not returned.
        NetTS = TSOp.ResultTimeSeries
        NetTS.Origin = 2
        NetTS.GeneratedDescription = "Net Flow"
        NetTS.FeatureID = lFeatureID
        collFeatureTSList.Add(NetTS)

        'Cumulative Net Flow
        CumNetTS = NetTS.ChangeUnits("ft3")
        With CumNetTS
            .Origin = 2
            .GeneratedDescription = "Cumulative Storage"
            .Variable = "Storage"
        End With
        NetTS.FeatureID = lFeatureID

        'Adding the cumulative net flow object to the list of time series
        Dim collStorage As New Collection

        ' Only this converted series goes into the returned collection, so the chart shows a
        ' single line.
        collStorage.Add(CumNetTS)

        'Return the list holding the cumulative storage object
        Return collStorage

    End Function

End Class
