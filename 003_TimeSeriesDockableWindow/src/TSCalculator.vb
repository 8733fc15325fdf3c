''' <summary>
''' Combines the series of one chart: each listed series is added to or subtracted from the result,
''' which takes the dates and units of the first series and is added to the chart space.
''' </summary>
Partial Public Class TSCalculator

    ''' <summary>
    ''' Must be set before the dialog is shown; Load lists its series.
    ''' </summary>
    Private m_Chart As OWC10.ChChart

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property Chart() As Object
        Get
            Chart = m_Chart
        End Get
        Set(ByVal Value As Object)
            m_Chart = Value
        End Set
    End Property

    ''' <summary>
    ''' One row per series: its caption, Add or Subtract (Add to start with) and its Name, which is
    ''' the key of its time series on the chart window.
    ''' </summary>
    Private Sub TSCalculator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgvSeries.Rows.Clear()
        For i As Integer = 0 To m_Chart.SeriesCollection.Count - 1
            dgvSeries.Rows.Add(m_Chart.SeriesCollection(i).Caption, "Add", m_Chart.SeriesCollection(i).Name)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim myOP As NorvaNo.LANTEROTimeSeriesOp = Nothing
            Dim sDescription As String = ""
            Dim pTS As NorvaNo.LANTEROTimeSeries

            For Each pRow As DataGridViewRow In dgvSeries.Rows
                pTS = g_pDockableWindowForm.GetTSFromChartCollection(pRow.Cells(2).Value)
                ' A series drawn without a time series object behind it can not be used.
                If pTS Is Nothing Then Continue For

                If myOP Is Nothing Then myOP = New NorvaNo.LANTEROTimeSeriesOp(pTS)
                If pRow.Cells(1).Value = "Subtract" Then
                    myOP.AddTimeSeriesToList(pTS, NorvaNo.LANTEROTimeSeriesOp.MathOp.Subtract)
                    sDescription = sDescription & " - " & pRow.Cells(0).Value
                Else
                    myOP.AddTimeSeriesToList(pTS, NorvaNo.LANTEROTimeSeriesOp.MathOp.Add)
                    If sDescription <> "" Then sDescription = sDescription & " + "
                    sDescription = sDescription & pRow.Cells(0).Value
                End If
            Next

            If myOP Is Nothing Then
                MsgBox("No time series to combine.")
                Return
            End If

            Dim pResult As NorvaNo.LANTEROTimeSeries = myOP.ResultTimeSeries
            pResult.GeneratedDescription = sDescription.Trim
            If g_pDockableWindowForm.AddTSToChartCollection(pResult) Then
                pResult.AddToChartSpace(g_pDockableWindowForm.AxChartSpace1)
            End If

            Me.DialogResult = DialogResult.OK
            Me.Hide()
        Catch
            MsgBox("Unable to combine the time series.  ERROR DESCRIPTION: " & Err.Description)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

End Class
