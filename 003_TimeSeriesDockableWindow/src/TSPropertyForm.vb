' Displays the properties of one time series in text boxes when the form loads. The caller assigns
' the series through TimeSeries before showing the form, and the Update button returns OK to the
' caller.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.geometry
Imports NorvaNo

Partial Public Class TSPropertyForm

    Private m_TS As LANTEROTimeSeries

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property TimeSeries() As LANTEROTimeSeries

        Get
            Return m_TS
        End Get
        Set(ByVal Value As LANTEROTimeSeries)
            m_TS = Value
        End Set

    End Property

    Private Sub TSPropertyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TimeSeries must be assigned before the form is shown, because reading its members when
        ' it is Nothing throws.
        With TimeSeries()
            ' The feature class is looked up from the feature ID and geodatabase path, not read
            ' from the series.
            Me.txtFeatureClass.Text = GenUtils.GetFeatureClass(.FeatureID, .GeodatabasePath)
            Me.txtHydroCode.Text = CStr(.HydroCode)
            Me.txtFeatureID.Text = CStr(.FeatureID)
            Me.txtVariable.Text = .Variable
            Me.txtUnits.Text = .Units
            Me.txtOrigin.Text = .Origin
            Me.txtGDbPath.Text = .GeodatabasePath
            Me.txtInGDB.Text = CStr(.InGDB)
        End With
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Returning OK tells a ShowDialog caller that Update was pressed.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub
End Class
