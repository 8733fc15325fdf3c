' Implements an ArcMap tool that, on a left click, converts the clicked screen point to map
' coordinates and walks every feature of the focus map's first layer as a raster catalog item. For
' each item it identifies that item's raster at the point and shows the name of the first identify
' result in a message box. OnCreate must run before any click, because it stores the document, app
' display and application that OnMouseDown and getFocusDisplay read. A helper formats a time
' series as a scatter-line chart with date-axis bounds, and two properties hold a layer name and a
' series type ID.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Utility
Imports ESRI.ArcGIS.Utility.BaseClasses
Imports ESRI.ArcGIS.Utility.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' ComClass and ProgId expose the tool to COM so ArcMap can create it by ProgId; Reg and Unreg add
''' it to or remove it from the ArcMap command category.
''' </summary>
<ComClass(PlotRSTool.ClassId, PlotRSTool.InterfaceId, PlotRSTool.EventsId), ProgId("TimeSeriesDockableWindow.PlotRSTool")> _
Public NotInheritable Class PlotRSTool
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseTool

#Region "Class Constants"
    ''' <summary>
    ''' These IDs must stay equal to the ComClass arguments above, or COM
    ''' registration will not match the class.
    ''' </summary>
    Public Const ClassId As String = "7F36B82F-D597-4EDD-B2B0-8FC7CCF56DCE"
    Public Const InterfaceId As String = "2F6CA472-668A-4BA6-A775-700E21D24419"
    Public Const EventsId As String = "160C11D8-1987-4C34-A6E3-54583B0D1C41"
#End Region

#Region "Class Members"
    ''' <summary>
    ''' These three references are captured in OnCreate and read on every click to reach the focus
    ''' map and its screen display.
    ''' </summary>
    Private m_mxDoc As IMxDocument
    Private m_appDisplay As IAppDisplay
    Private m_focusScreenDisplay As IScreenDisplay

    Private m_inPanOperaton As Boolean
    Private m_dragCursor As System.Windows.Forms.Cursor
    Private m_defaultCursor As System.Windows.Forms.Cursor
    Private m_pApp As IApplication
    ''' <summary>
    ''' The dockable window manager comes from the same hook object as the application; the window
    ''' itself is looked up once by GUID in OnCreate.
    ''' </summary>
    Private m_pDockWinMgr As IDockableWindowManager
    Private m_pDockWin As IDockableWindow
    Private m_LayerName As String
    Private m_TSTypeID As Long
    Private m_TSPlotToolSetup As TSPlotTool_Setup

#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs during COM registration of the assembly, so the tool appears in ArcMap's command list.
    ''' </summary>
    <ComRegisterFunction()> _
    Overloads Shared Sub Reg(ByVal regKey As String)
        MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Overloads Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        Dim s As String

        Dim t As String = Me.GetType.Assembly.Location
        s = t.Substring(0, t.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
        Try 'Look for resources in the assembly where the class is defined.
            Dim resources As New System.Resources.ResourceManager("EsriSamples.PanToolVBNet", Me.GetType.Assembly)
            MyBase.m_bitmap = CType(resources.GetObject("Pan_Bmp"), System.Drawing.Bitmap)
            m_defaultCursor = CType(resources.GetObject("Default_Cursor"), System.Windows.Forms.Cursor)
            m_cursor = m_defaultCursor
            m_dragCursor = CType(resources.GetObject("Drag_Cursor"), System.Windows.Forms.Cursor)
            MyBase.m_category = CType(resources.GetObject("Pan_Category"), String)
            MyBase.m_caption = CType(resources.GetObject("Pan_Caption"), String)
            MyBase.m_message = CType(resources.GetObject("Pan_Message"), String)
        Catch ex As Exception
            MyBase.m_bitmap = Nothing
            m_cursor = Nothing
            MyBase.m_category = "Fluxes"
            MyBase.m_caption = "Plot RS"
            MyBase.m_message = "Plots raster series at selected point"
        End Try

        ' With the fallback values the name becomes "Fluxes_Plot RS".
        MyBase.m_name = MyBase.m_category & "_" & MyBase.m_caption

        MyBase.m_toolTip = MyBase.m_caption

    End Sub
#End Region

    ''' <summary>
    ''' The hook is expected to be the ArcMap application, which is cast to IApplication and
    ''' IMxApplication before the type check below.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        Dim pI As IApplication = hook
        Dim mxApp As IMxApplication = hook
        m_mxDoc = pI.Document
        m_appDisplay = mxApp.Display

        'Set the hook
        If TypeOf hook Is IMxApplication Then
            m_pApp = CType(hook, IApplication)
            m_pDockWinMgr = CType(hook, IDockableWindowManager)
            'Get the DockableWindow based on Guid
            Dim pUID As UID = New UIDClass()
            ' GetDockableWindow returns the window registered under this GUID.
            pUID.Value = "{E37A794C-F661-41C1-883B-A05648131220}"
            m_pDockWin = m_pDockWinMgr.GetDockableWindow(pUID)
        End If

    End Sub

#Region "Member Methods"
    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        ' Only the left button, reported as 1, starts a plot.
        If Button <> 1 Then Return
        If m_TSPlotToolSetup Is Nothing = False Then m_TSPlotToolSetup = Nothing

        ''''''''''This was copied from the original attempt to plot raster time series'''''''''''''''''

        Dim qFilt As IQueryFilter
        Dim fCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pRasterCatItem As IRasterCatalogItem
        Dim pRasterDataset As IRasterDataset
        Dim pLayer As IFeatureLayer
        Dim pNewRasterLayer As IRasterLayer
        Dim pID As IIdentify
        Dim pIDArray As IArray
        Dim pIDObj As IRasterIdentifyObj
        Dim pMap As IMap
        Dim strVal As String

        ' Any COM or cast failure in the lookup below is reported through Err.Description instead
        ' of propagating to ArcMap.
        Try
            'Translate clicked point to the map coordinate
            pMap = m_mxDoc.FocusMap
            With CType(m_pApp, IMxApplication)
                ' The pixel X, Y are converted through the display transformation of whichever
                ' display getFocusDisplay picks.
                Dim pPoint As IPoint = getFocusDisplay().DisplayTransformation.ToMapPoint(X, Y)
                ' Layer 0 must be a feature layer of raster catalog items; any other layer fails
                ' the cast and lands in the Catch.
                pLayer = CType(pMap.Layer(0), IFeatureLayer)
                ' A Nothing filter returns all features; False asks for a non-recycling cursor, so
                ' each fetched feature stays valid after NextFeature.
                fCursor = pLayer.Search(Nothing, False)
                pRasterCatItem = fCursor.NextFeature
                ' One RasterLayer is reused for every item; CreateFromDataset rebinds it to each
                ' item's raster on each pass.
                pNewRasterLayer = New RasterLayer
                Do Until pRasterCatItem Is Nothing
                    pRasterDataset = pRasterCatItem.RasterDataset
                    pNewRasterLayer.CreateFromDataset(pRasterDataset)
                    pID = pNewRasterLayer
                    pIDArray = pID.Identify(pPoint)
                    If (pIDArray Is Nothing = False) Then
                        ' Only the first identify result is shown for each raster.
                        pIDObj = pIDArray.Element(0)
                        MsgBox(pIDObj.Name)
                    End If
                    pRasterCatItem = fCursor.NextFeature
                Loop
                ' Releasing the cursor frees the COM object now instead of when the garbage
                ' collector runs.
                If Marshal.IsComObject(fCursor) Then Marshal.ReleaseComObject(fCursor)
            End With
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub

    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
    End Sub

    ''' <summary>
    ''' In data view the active view is the map, so the application's focus screen is used; in
    ''' layout view the focus map's own screen display is used so clicks map through the data frame.
    ''' </summary>
    Private Function getFocusDisplay() As IScreenDisplay
        Dim av As IActiveView = m_mxDoc.ActiveView
        If TypeOf av Is IMap Then
            Return m_appDisplay.FocusScreen
        Else
            av = CType(m_mxDoc.ActiveView.FocusMap, IActiveView)
            Return av.ScreenDisplay
        End If
    End Function
#End Region

    ''' <summary>
    ''' The chart is late bound, so every property and call below is resolved at run time.
    ''' </summary>
    Private Sub AddTSToChart(ByVal ts As NorvaNo.LANTEROTimeSeries, ByVal chart As Object)
        chart.Type = OWC10.ChartChartTypeEnum.chChartTypeScatterLine

        Dim ValArray() As Object
        Dim DateArray() As Object

        ' ReDim to the upper bound gives arrays of the same length; an empty series has upper
        ' bound -1 and yields zero-length arrays.
        ReDim ValArray(ts.TSValues.GetUpperBound(0))
        ReDim DateArray(ts.TSDateTimes.GetUpperBound(0))
        ' The values are copied into Object arrays so they are passed to the chart's SetData as
        ' arrays of Variants.
        Array.Copy(ts.TSValues, ValArray, ts.TSValues.GetLength(0))
        Array.Copy(ts.TSDateTimes, DateArray, ts.TSDateTimes.GetLength(0))

        ' If either array is empty, the method returns before any series is added to the chart.
        If ValArray.GetLength(0) = 0 Or DateArray.GetLength(0) = 0 Then
            MsgBox("Feature has no time series records", MsgBoxStyle.Information, "")
            Return
        End If

        Dim chartSeries As Object
        chartSeries = chart.SeriesCollection.Add
        chartSeries.SetData(OWC10.ChartDimensionsEnum.chDimYValues, OWC10.ChartSpecialDataSourcesEnum.chDataLiteral, ValArray)
        chartSeries.SetData(OWC10.ChartDimensionsEnum.chDimXValues, OWC10.ChartSpecialDataSourcesEnum.chDataLiteral, DateArray)
        ' Series with Origin 1 get a caption that adds the variable and hydro code to the
        ' description.
        If ts.Origin = 1 Then
            chartSeries.Caption = ts.GeneratedDescription & " " & ts.Variable & "(" & ts.HydroCode & ")"
        Else
            chartSeries.Caption = ts.GeneratedDescription
        End If
        chartSeries = Nothing
        With chart
            .HasLegend = True
            .Legend.Position = OWC10.ChartLegendPositionEnum.chLegendPositionBottom
            .PlotArea.Interior.Color = "White"
            ' Axes(1) receives the date format and the time bounds; Axes(0) receives the variable
            ' and units title.
            .Axes(1).NumberFormat = "MM/dd/yyyy"
            .Axes(1).HasMajorGridlines = False
            .Axes(1).Scaling.HasAutoMaximum = True
            .Axes(1).Scaling.HasAutoMinimum = True
            ' The bounds are passed as OLE Automation date doubles, matching how the chart scales
            ' date values.
            .Axes(1).Scaling.Minimum = ts.GetTSDateTimeMin().ToOADate
            .Axes(1).Scaling.Maximum = ts.GetTSDateTimeMax().ToOADate

            .Axes(0).HasTitle = True
            .Axes(0).Title.Caption = ts.Variable & " (" & ts.Units & ")"
            .Axes(0).Scaling.Type = OWC10.ChartScaleTypeEnum.chScaleTypeLinear
        End With
    End Sub

    Public Overrides Sub OnClick()
    End Sub

    Public Property LayerName() As String
        Get
            Return m_LayerName
        End Get
        Set(ByVal Value As String)
            m_LayerName = Value
        End Set

    End Property

    Public Property TSTypeID() As Long
        Get
            Return m_TSTypeID
        End Get
        Set(ByVal Value As Long)
            m_TSTypeID = Value
        End Set
    End Property
End Class
