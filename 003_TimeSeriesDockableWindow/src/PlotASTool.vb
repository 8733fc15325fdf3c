''' <summary>
''' Plots the time series of a feature the user clicks in ArcMap, adding it to the chart in the
''' tool's dockable window. OnCreate keeps the document, the display and the dockable window, and
''' saves the display in g_appDisplay. OnClick opens a modal setup dialog that receives this tool
''' and offers the focus map's layers and the TS types. The layer name, TS type and date range held
''' in this tool's properties are then read by each left click in OnMouseDown. OnMouseDown finds the
''' nearest feature in the chosen layer, reads its HydroID and builds a NorvaNo.LANTEROTimeSeries,
''' which is added to the chart only if the chart collection accepts it.
''' </summary>
<ComClass(PlotASTool.ClassId, PlotASTool.InterfaceId, PlotASTool.EventsId)> _
<Runtime.InteropServices.ProgId("TimeSeriesDockableWindow.PlotASTool")> _
Public NotInheritable Class PlotASTool
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseTool

#Region "COM GUIDs"
    Public Const ClassId As String = "6DDA3651-7745-419C-84CF-CE863AD2FF09"
    Public Const InterfaceId As String = "7E36E41A-AFE9-4FC9-9465-75E7CA86A3AB"
    Public Const EventsId As String = "865BC3D5-D976-435D-A186-D90543F445E0"
#End Region

#Region "COM Registration Function(s)"
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Register(regKey)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Unregister(regKey)
    End Sub

#End Region

    Private m_mxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
    Private m_appDisplay As ESRI.ArcGIS.Display.IAppDisplay
    Private m_focusScreenDisplay As ESRI.ArcGIS.Display.IScreenDisplay
    Private m_inPanOperaton As Boolean
    Private m_dragCursor As System.Windows.Forms.Cursor
    Private m_defaultCursor As System.Windows.Forms.Cursor
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_pDockWinMgr As ESRI.ArcGIS.Framework.IDockableWindowManager
    Private m_pDockWin As ESRI.ArcGIS.Framework.IDockableWindow
    Private m_LayerName As String
    Private m_TSTypeID As Long
    ''' <summary>
    ''' Set to the dialog created in OnClick and set back to Nothing at the start of each
    ''' OnMouseDown.
    ''' </summary>
    Private m_TSPlotToolSetup As TSPlotTool_Setup
    ''' <summary>
    ''' If no date is ever set, these keep the default DateTime value and are passed unchanged to
    ''' the time series constructor.
    ''' </summary>
    Private m_StartDate As DateTime
    Private m_EndDate As DateTime
    Private m_NarrVariableName As String

    Public Sub New()
        MyBase.New()

        Dim bmpPath As String
        Dim thisDllName As String
        thisDllName = Me.GetType.Assembly.Location
        bmpPath = thisDllName.Substring(0, thisDllName.LastIndexOf(System.IO.Path.DirectorySeparatorChar))

        ' Base class BaseCommand implements most of the ICommand methods.
        ' Set the protected members during construction.
        Try
            m_bitmap = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Me.GetType(), "GRAPH16.bmp"))

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap bitmap")
            m_bitmap = Nothing
        End Try
        m_cursor = Nothing
        m_category = "Fluxes"
        m_caption = "Plots a feature's time series"
        m_message = "Plots time series for selected feature"

        m_name = m_category & "_" & m_caption 'unique id, non-localizable (e.g. "MyCategory_ArcMapTool")
        m_toolTip = m_caption 'localizable text
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        Dim application As ESRI.ArcGIS.Framework.IApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
        ' cast it to the higher version
        Dim mxApp As ESRI.ArcGIS.ArcMapUI.IMxApplication = CType(hook, ESRI.ArcGIS.ArcMapUI.IMxApplication)
        ' application.Document Is the same object as mxApp.Document, both are references to the same ArcMap
        m_mxDoc = CType(application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
        m_appDisplay = mxApp.Display
        ' OnMouseDown later flashes the identified feature on this global display.
        g_appDisplay = m_appDisplay 'Save on global object

        If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
            m_pApp = CType(hook, ESRI.ArcGIS.Framework.IApplication)
            m_pDockWinMgr = CType(hook, ESRI.ArcGIS.Framework.IDockableWindowManager)
            Dim uid As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UIDClass
            ' The dockable window is found by its registered class ID through the application's
            ' dockable window manager.
            uid.Value = "{E37A794C-F661-41C1-883B-A05648131220}"
            m_pDockWin = m_pDockWinMgr.GetDockableWindow(uid)
        End If
    End Sub

    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

        ' Only the primary (left) button, value 1, starts a plot; any other button is ignored.
        If Button <> 1 Then
            Exit Sub
        End If

        ' Both table paths must be known; if either is unset, they are first taken from the first
        ' layer in the map, and the click is abandoned if that fails.
        If g_sTSTypeTablePath = Nothing Or g_sTimeSeriesTablePath = Nothing Then
            If SetTablesAsGlobalObjectsUsingFirstLayerInMap() = False Then
                MsgBox("Unkown TimeSeries and TSType Table Paths")
                Exit Sub
            End If
        End If

        Try

            If m_TSPlotToolSetup IsNot Nothing Then
                m_TSPlotToolSetup = Nothing
            End If

            Dim pActiveView As ESRI.ArcGIS.Carto.IActiveView = m_mxDoc.ActiveView

            ' Points are only identified when the active view is a map, so clicks in a
            ' layout-style view fall through with no action.
            If TypeOf pActiveView Is ESRI.ArcGIS.Carto.IMap Then
                Dim newPt As ESRI.ArcGIS.Geometry.IPoint
                newPt = pActiveView.ScreenDisplay.DisplayTransformation.ToMapPoint(X, Y)
                Dim pmap As ESRI.ArcGIS.Carto.IMap

                ' HitTestMap gives the map under the click point; a different map than the current
                ' focus map becomes the focus map before layers are searched.
                pmap = pActiveView.HitTestMap(newPt)

                If pmap Is Nothing Then
                    Exit Sub
                ElseIf pmap Is m_mxDoc.FocusMap Then
                    'do nothing
                Else
                    pActiveView.FocusMap = pmap
                End If

                Dim idx As Integer
                Dim pID As ESRI.ArcGIS.Carto.IIdentify

                ' The loop does not stop at a match, so if several layers share the chosen name,
                ' the last one is the layer identified.
                For idx = 0 To pmap.LayerCount - 1
                    If m_LayerName = pmap.Layer(idx).Name Then
                        pID = pmap.Layer(idx)
                    End If
                Next

                If pID Is Nothing Then
                    MsgBox("Could not find layer " & m_LayerName & " in map.")
                    Exit Sub
                End If

                ' The search radius grows in steps of one ten-thousandth of the visible map width,
                ' so the tolerance scales with the zoom level.
                Dim ext As System.Double
                ext = pActiveView.Extent.XMax - pActiveView.Extent.XMin
                Dim searchDist As Double = ext / 10000
                Dim pBuffEnv As ESRI.ArcGIS.Geometry.IEnvelope
                Dim pGeom As ESRI.ArcGIS.Geometry.IGeometry
                Dim pTopo As ESRI.ArcGIS.Geometry.ITopologicalOperator = CType(newPt, ESRI.ArcGIS.Geometry.ITopologicalOperator)
                Dim dist As Double = searchDist
                Dim j As Long
                Dim pIDArray As ESRI.ArcGIS.esriSystem.IArray

                j = 0
                ' The first buffer already has a radius of two steps, because dist starts at one
                ' step and is increased before the first Identify. Example: a visible width of
                ' 10000 gives steps of 1 and buffers of radius 2, 3, … up to 52, which is at most
                ' 51 tries. The loop stops at the first buffer that returns any identify result.
                While pIDArray Is Nothing And j <= 50
                    dist += searchDist
                    pGeom = pTopo.Buffer(dist)
                    pIDArray = pID.Identify(pGeom)
                    j += 1
                End While

                Dim pRow As ESRI.ArcGIS.Geodatabase.IRow
                Dim pFL As ESRI.ArcGIS.Carto.IFeatureLayer
                If Not pIDArray Is Nothing Then
                    ' Only the first identified element is used, even when the buffer reaches
                    ' several features.
                    Dim pFI As ESRI.ArcGIS.Carto.IFeatureIdentifyObj = pIDArray.Element(0)
                    Dim pIDObj As ESRI.ArcGIS.Carto.IIdentifyObj = pFI
                    pFL = pIDObj.Layer
                    pIDObj.Flash(g_appDisplay)

                    Dim pRowIdentifyObject As ESRI.ArcGIS.Carto.IRowIdentifyObject = pFI
                    pRow = pRowIdentifyObject.Row
                End If

                If pRow Is Nothing Then
                    Exit Sub
                End If

                Dim pMouseCursor As ESRI.ArcGIS.Framework.IMouseCursor = New ESRI.ArcGIS.Framework.MouseCursor
                pMouseCursor.SetCursor(2)
                g_pApplication.StatusBar.Message(0) = "Creating Plot ..."

                Dim id As Long
                ' The feature's HydroID value becomes the id that selects its rows in the time
                ' series table.
                id = pRow.Value(pRow.Fields.FindField("HydroID"))

                Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset
                ' The feature layer is read as a dataset so that its workspace path can be passed
                ' to the time series and to SetTSTables.
                pDataset = pFL
                Dim sWorkspacePath As String = pDataset.Workspace.PathName.ToString

                Dim SetTSTables As SetTSTables

                ' A second chance for the table paths: SetTSTables is given the clicked layer's
                ' workspace, and the paths are read from its two text boxes.
                If g_sTimeSeriesTablePath = Nothing Or g_sTSTypeTablePath = Nothing Then
                    SetTSTables = New SetTSTables
                    SetTSTables.WorkspacePath = sWorkspacePath
                    g_sTimeSeriesTablePath = SetTSTables.TSTablePath.Text
                    g_sTSTypeTablePath = SetTSTables.TSTypePath.Text
                End If

                ' The series is built from the feature id and from the TS type and date range that
                ' the setup dialog put on this tool's properties.
                Dim myTimeSeries As NorvaNo.LANTEROTimeSeries = New NorvaNo.LANTEROTimeSeries(id, m_TSTypeID, sWorkspacePath, g_sTimeSeriesTablePath, g_sTSTypeTablePath, m_StartDate, _
                                                                m_EndDate)

                ' An empty value array counts as no data; the status bar message is cleared before
                ' leaving.
                If myTimeSeries Is Nothing Or myTimeSeries.TSValues.GetLength(0) = 0 Then
                    MsgBox("Feature has no time series.")
                    g_pApplication.StatusBar.Message(0) = Nothing
                    Exit Sub
                End If

                Dim ChartForm As DockWinForm

                ChartForm = g_pDockableWindowForm

                ' The series is drawn on the dockable window's chart only when the chart
                ' collection accepts it; a False result means it is already shown.
                If (ChartForm.AddTSToChartCollection(myTimeSeries)) Then
                    myTimeSeries.AddToChartSpace(g_pDockableWindowForm.AxChartSpace1)
                Else
                    MsgBox("TS exists on chart space")
                End If

                pMouseCursor = Nothing
                g_pApplication.StatusBar.Message(0) = Nothing

            End If

        Catch ex As Exception
            ' Any failure in the plot path is reported, and the status bar is cleared only if the
            ' global application reference exists.
            MsgBox(Err.Description)
            If Not g_pApplication Is Nothing Then g_pApplication.StatusBar.Message(0) = Nothing
        End Try

    End Sub

    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
    End Sub

    Private Function getFocusDisplay() As ESRI.ArcGIS.Display.IScreenDisplay
        ' If the ArcMap display is an IMap, return the ScreenDisplay, otherwise return the ScreenDisplay of the Focus Map
        Dim pActiveView As ESRI.ArcGIS.Carto.IActiveView = m_mxDoc.ActiveView

        If TypeOf pActiveView Is ESRI.ArcGIS.Carto.IMap Then
            Return m_appDisplay.FocusScreen
        Else
            pActiveView = m_mxDoc.ActiveView.FocusMap
            Return pActiveView.ScreenDisplay
        End If
    End Function

    Public Overrides Sub OnClick()
        'Build the User interface here, add a listbox with the layer names, add a combobox w/ the possible TS Types

        Dim pMap As ESRI.ArcGIS.Carto.IMap = m_mxDoc.FocusMap

        ' With an empty focus map the dialog is never shown, and the tool deactivates itself.
        If pMap.LayerCount = 0 Then
            MsgBox("Must have at least one layer in map for tool to work.")
            Deactivate()
        Else
            Dim plotForm As TSPlotTool_Setup
            plotForm = New TSPlotTool_Setup
            m_TSPlotToolSetup = plotForm
            Dim i As Integer
            'Populate the layers in the listbox
            For i = 0 To pMap.LayerCount - 1
                ' The layer names are listed in the focus map's order, which is also the order
                ' OnMouseDown and Deactivate search by name.
                plotForm.cmbLayers.Items.Add(pMap.Layer(i).Name)
            Next

            ' The layer chosen last time is preselected; IndexOf returns -1 when that name is no
            ' longer in the map, and the selection is then left alone.
            If m_LayerName <> "" Then
                Dim inx As Long = plotForm.cmbLayers.Items.IndexOf(m_LayerName)
                If inx <> -1 Then plotForm.cmbLayers.SelectedIndex = CInt(inx)
            End If

            ' The Map setter fills the TS type list, so it comes before the remembered type is selected.
            plotForm.Map = m_mxDoc.FocusMap
            ' For a Long, Nothing equals 0, so a TS type ID of 0 is treated as no earlier choice.
            If m_TSTypeID <> Nothing Then
                Dim TSTypeInx As Long = plotForm.cmbTSTypes.Items.IndexOf(m_TSTypeID)
                If TSTypeInx <> -1 Then plotForm.cmbTSTypes.SelectedIndex = CInt(TSTypeInx)
                ' Else leave it to whatever it is, null...
            End If

            Dim FL As ESRI.ArcGIS.Carto.IFeatureLayer = pMap.Layer(0)
            Dim fc As ESRI.ArcGIS.Geodatabase.IFeatureClass = FL.FeatureClass
            Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset = fc
            Dim pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = pDataset.Workspace
            Dim TSTypeTable As ESRI.ArcGIS.Geodatabase.ITable = pFeatureWorkspace.OpenTable("TSType")

            ' The dialog receives this tool; the properties below hold the layer, type and dates
            ' that OnMouseDown reads.
            plotForm.PlotASTool = Me
            plotForm.CheckBox2.Checked = False

            ' ShowDialog is modal, so OnClick returns only after the dialog closes, and the form
            ' is disposed at that point.
            plotForm.ShowDialog()
            plotForm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Matched by exact, case-sensitive name against the focus map's layers in OnMouseDown and
    ''' Deactivate.
    ''' </summary>
    Property LayerName() As String
        Get
            Return m_LayerName
        End Get

        Set(ByVal value As String)
            m_LayerName = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the TS type to the NorvaNo.LANTEROTimeSeries constructor, and preselected in the
    ''' dialog when it is non-zero.
    ''' </summary>
    Property TSTypeID() As Long
        Get
            Return m_TSTypeID
        End Get

        Set(ByVal value As Long)
            m_TSTypeID = value
        End Set
    End Property

    Property NarrVariableName() As String
        Get
            Return m_NarrVariableName
        End Get

        Set(ByVal value As String)
            m_NarrVariableName = value
        End Set
    End Property

    ''' <summary>
    ''' StartDate and EndDate bound the period passed to the time series constructor on each click.
    ''' </summary>
    Property StartDate() As DateTime
        Get
            Return m_StartDate
        End Get
        Set(ByVal value As DateTime)
            m_StartDate = value
        End Set
    End Property

    Property EndDate() As DateTime
        Get
            Return m_EndDate
        End Get
        Set(ByVal value As DateTime)
            m_EndDate = value
        End Set
    End Property

    ''' <summary>
    ''' The definition expression on the layer named by LayerName is cleared and the view refreshed.
    ''' Any exception, including no matching layer, is swallowed, and the result is True in every
    ''' case, so deactivation is never refused.
    ''' </summary>
    Public Overrides Function Deactivate() As Boolean
        'Need to remove any layer def queries that this tool may have applied.
        Try
            Dim pFL As ESRI.ArcGIS.Carto.IFeatureLayer
            Dim i As Integer

            For i = 0 To m_mxDoc.FocusMap.LayerCount - 1
                If m_LayerName = m_mxDoc.FocusMap.Layer(i).Name Then
                    pFL = m_mxDoc.FocusMap.Layer(i)
                End If
            Next

            Dim pFLDef As ESRI.ArcGIS.Carto.IFeatureLayerDefinition = pFL
            ' An empty definition expression removes any attribute filter, so all features of the
            ' layer are drawn again.
            pFLDef.DefinitionExpression = ""
            g_pMxDocument.ActiveView.Refresh()

            Deactivate = True
        Catch
            Deactivate = True
        End Try

    End Function

    Public Overloads Overrides ReadOnly Property Cursor() As Integer
        Get
        End Get
    End Property

    Public Overrides Function OnContextMenu(ByVal X As Integer, ByVal Y As Integer) As Boolean
    End Function
End Class
