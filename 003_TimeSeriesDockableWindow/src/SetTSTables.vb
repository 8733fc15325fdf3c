' Lets the user choose the time series and TSType tables by typing, by browsing the catalog, or
' from paths already held in shared globals, and writes both paths back to those globals on
' confirmation. On load, the text boxes take the global paths when all three globals are set, or
' when the helper that reads the tables from the first map layer succeeds. Otherwise, any text set
' through WorkspacePath stays. Only the confirm button changes the globals.
Imports System.Windows.Forms

Partial Public Class SetTSTables
    Inherits System.Windows.Forms.Form

    Dim m_workspacePath As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property WorkspacePath() As String
        Get
            Return m_workspacePath
        End Get
        Set(ByVal Value As String)
            m_workspacePath = Value
            ' Derives default table paths by appending fixed names, so a workspace path W yields
            ' W\TimeSeries and W\TSType; Load may later overwrite both.
            TSTablePath.Text = m_workspacePath & "\TimeSeries"
            TSTypePath.Text = m_workspacePath & "\TSType"
        End Set
    End Property

    Private Sub SetTSTables_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' make sure one of the globals is empty
        'then if there are any hydrohydro layers in the current map
        ' use the tables from one of those
        If g_sCouplingTablePath = "" Or g_sTimeSeriesTablePath = "" Or g_sTSTypeTablePath = "" Then
            ' The boxes are filled only when this returns True, so a failed lookup leaves their
            ' earlier text in place.
            If GenUtils.SetTablesAsGlobalObjectsUsingFirstLayerInMap() Then
                TSTablePath.Text = g_sTimeSeriesTablePath
                TSTypePath.Text = g_sTSTypeTablePath
            End If
        Else
            TSTablePath.Text = g_sTimeSeriesTablePath
            TSTypePath.Text = g_sTSTypeTablePath
        End If

    End Sub

    Private Sub BrowseTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseTS.Click
        Dim resultEnumGxObject As ESRI.ArcGIS.Catalog.IEnumGxObject
        Dim resultGxObject As ESRI.ArcGIS.Catalog.IGxObject
        Dim resultGxDataset As ESRI.ArcGIS.Catalog.IGxDataset
        Dim resultTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim gxDialog As ESRI.ArcGIS.CatalogUI.IGxDialog
        Dim gxObjectFilter As ESRI.ArcGIS.Catalog.IGxObjectFilter

        gxDialog = New ESRI.ArcGIS.CatalogUI.GxDialog
        gxObjectFilter = New ESRI.ArcGIS.Catalog.GxFilterTables
        gxDialog.ObjectFilter = gxObjectFilter
        gxDialog.Title = "Select TimeSeries Table"


        ' DoModalOpen returns False when the user cancels, which leaves resultTable unset so the
        ' path box below is not touched.
        If gxDialog.DoModalOpen(0, resultEnumGxObject) Then
            resultGxObject = resultEnumGxObject.Next
            ' The chosen catalog object is cast to IGxDataset, and its Dataset is read as a table
            ' to confirm that the choice resolved to one.
            resultGxDataset = resultGxObject
            resultTable = resultGxDataset.Dataset
        End If

        ' The branch is empty, so the text box changes only when a table was obtained.
        If resultTable Is Nothing Then
        Else
            TSTablePath.Text = resultGxObject.FullName

            'destory variables
            gxDialog = Nothing
            resultEnumGxObject = Nothing
            resultGxObject = Nothing
            gxObjectFilter = Nothing
            resultGxDataset = Nothing
            resultTable = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Follows BrowseTS_Click step for step, differing only in the dialog title and the text box it
    ''' fills.
    ''' </summary>
    Private Sub BrowseTSType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseTSType.Click
        Dim resultEnumGxObject As ESRI.ArcGIS.Catalog.IEnumGxObject
        Dim resultGxObject As ESRI.ArcGIS.Catalog.IGxObject
        Dim resultGxDataset As ESRI.ArcGIS.Catalog.IGxDataset
        Dim resultTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim gxDialog As ESRI.ArcGIS.CatalogUI.IGxDialog
        Dim gxObjectFilter As ESRI.ArcGIS.Catalog.IGxObjectFilter

        gxDialog = New ESRI.ArcGIS.CatalogUI.GxDialog
        gxObjectFilter = New ESRI.ArcGIS.Catalog.GxFilterTables
        gxDialog.ObjectFilter = gxObjectFilter
        gxDialog.Title = "Select TSType Table"


        If gxDialog.DoModalOpen(0, resultEnumGxObject) Then
            resultGxObject = resultEnumGxObject.Next
            resultGxDataset = resultGxObject
            resultTable = resultGxDataset.Dataset
        End If

        If resultTable Is Nothing Then
        Else
            TSTypePath.Text = resultGxObject.FullName

            'Destroy varibles
            gxDialog = Nothing
            resultEnumGxObject = Nothing
            resultGxObject = Nothing
            gxObjectFilter = Nothing
            resultGxDataset = Nothing
            resultTable = Nothing
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'assign the global paths to the current paths
        g_sTimeSeriesTablePath = TSTablePath.Text
        g_sTSTypeTablePath = TSTypePath.Text

        ' Setting DialogResult makes the caller's ShowDialog return OK, and Hide keeps the form
        ' object available to that caller.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

End Class
