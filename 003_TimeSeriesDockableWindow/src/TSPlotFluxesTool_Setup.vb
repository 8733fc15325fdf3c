''' <summary>
''' Setup dialog of PlotFluxesTool: the control volume layer and which of the five plots a click
''' makes. OK hands the choices to the tool; Cancel leaves the tool as it was.
''' </summary>
Partial Public Class TSPlotFluxesTool_Setup

    Private m_PlotFluxesTool As PlotFluxesTool

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Takes the tool the dialog sets up and shows its current choices.
    ''' </summary>
    Public Sub PlotFluxesTool(ByVal tool As PlotFluxesTool)
        m_PlotFluxesTool = tool
        chkPlotFlows.Checked = tool.PlotFlows
        chkPlotFluxes.Checked = tool.PlotFluxes
        chkPlotNetInFlow.Checked = tool.PlotNetInFlow
        chkPlotNetInFlux.Checked = tool.PlotNetInFlux
        chkPlotNetTotalInFlow.Checked = tool.PlotNetTotalInFlow
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_PlotFluxesTool.LayerName = cmbLayers.Text
        m_PlotFluxesTool.PlotFlows = chkPlotFlows.Checked
        m_PlotFluxesTool.PlotFluxes = chkPlotFluxes.Checked
        m_PlotFluxesTool.PlotNetInFlow = chkPlotNetInFlow.Checked
        m_PlotFluxesTool.PlotNetInFlux = chkPlotNetInFlux.Checked
        m_PlotFluxesTool.PlotNetTotalInFlow = chkPlotNetTotalInFlow.Checked

        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

End Class
