' Dialog that writes a chosen start and end date into the supplied time series, reloads its values
' and closes with OK. TS must be set before OK is pressed.
Option Strict Off
Option Explicit On 
Public Class SetDateRange
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim m_TS As LANTEROTimeSeries
    Public Property TS() As LANTEROTimeSeries
        Get
            TS = m_TS
        End Get
        Set(ByVal Value As LANTEROTimeSeries)
            m_TS = Value
        End Set
    End Property
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            m_TS.StartDate = dtpStartDate.Value
        Catch ex As Exception
            ' If the picker value cannot be applied, a wide default bound is used instead.
            m_TS.StartDate = DateSerial(1600, 1, 1)
        End Try
        Try
            m_TS.EndDate = dtpEndDate.Value
        Catch ex As Exception
            m_TS.EndDate = DateSerial(3000, 1, 1)
        End Try
        m_TS.SetTSValues()
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub
End Class
