' Lets the user fix the bottom axis of a chart to a start and end date. Apply keeps the form open,
' while OK confirms and hides it. The Chart property must be set before either button is clicked.
Imports System.Windows.Forms

Partial Public Class SetDateRange
    Inherits System.Windows.Forms.Form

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

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim scaling As OWC10.ChScaling

        'apply the settings without closing the dialog

        scaling = m_Chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionBottom).Scaling

        ' Automatic limits are switched off first, so the chart keeps the bounds set below instead
        ' of recomputing them from its data.
        scaling.HasAutoMaximum = False
        scaling.HasAutoMinimum = False

        ' ToOADate gives a day count as a double, with the fraction holding the time of day; for
        ' example, 6 AM adds .25.
        scaling.Minimum = dtpStartDate.Value.ToOADate
        scaling.Maximum = dtpEndDate.Value.ToOADate

        scaling = Nothing
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim scaling As OWC10.ChScaling

        'apply the settings and close the dialog
        scaling = m_Chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionBottom).Scaling

        scaling.HasAutoMaximum = False
        scaling.HasAutoMinimum = False

        scaling.Minimum = dtpStartDate.Value.ToOADate
        scaling.Maximum = dtpEndDate.Value.ToOADate

        scaling = Nothing

        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub
End Class
