''' <summary>
''' Setup dialog of PlotASTool: the layer to identify on, the TS type to load and the date range.
''' OK hands the choices to the tool; Cancel leaves the tool as it was.
''' </summary>
Partial Public Class TSPlotTool_Setup

    Private m_PlotASTool As PlotASTool
    Private m_Map As ESRI.ArcGIS.Carto.IMap

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property PlotASTool() As PlotASTool
        Get
            Return m_PlotASTool
        End Get
        Set(ByVal Value As PlotASTool)
            m_PlotASTool = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the map lists the TSTypeIDs of the TSType table in the geodatabase of its first
    ''' layer.
    ''' </summary>
    Public Property Map() As ESRI.ArcGIS.Carto.IMap
        Get
            Return m_Map
        End Get
        Set(ByVal Value As ESRI.ArcGIS.Carto.IMap)
            m_Map = Value

            Dim FL As ESRI.ArcGIS.Carto.IFeatureLayer = m_Map.Layer(0)
            Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset = FL.FeatureClass
            Dim pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = pDataset.Workspace
            Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pFeatureWorkspace.OpenTable("TSType").Search(Nothing, False)
            Dim pRow As ESRI.ArcGIS.Geodatabase.IRow = pCursor.NextRow

            cmbTSTypes.Items.Clear()
            Do Until pRow Is Nothing
                cmbTSTypes.Items.Add(CLng(pRow.Value(pRow.Fields.FindField("TSTypeID"))))
                pRow = pCursor.NextRow
            Loop
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_PlotASTool.LayerName = cmbLayers.Text
        If cmbTSTypes.SelectedIndex <> -1 Then m_PlotASTool.TSTypeID = CLng(cmbTSTypes.SelectedItem)

        ' The tool reads only the records inside its range, so without a limit it gets the
        ' series' full default range.
        If CheckBox2.Checked Then
            m_PlotASTool.StartDate = dtpStartDate.Value
            m_PlotASTool.EndDate = dtpEndDate.Value
        Else
            m_PlotASTool.StartDate = #1/1/1600#
            m_PlotASTool.EndDate = #1/1/3000#
        End If

        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

End Class
