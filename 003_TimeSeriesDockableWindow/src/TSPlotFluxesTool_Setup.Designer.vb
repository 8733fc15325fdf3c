Partial Class TSPlotFluxesTool_Setup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbLayers As System.Windows.Forms.ComboBox
    Friend WithEvents chkPlotFlows As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlotFluxes As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlotNetInFlow As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlotNetInFlux As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlotNetTotalInFlow As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbLayers = New System.Windows.Forms.ComboBox()
        Me.chkPlotFlows = New System.Windows.Forms.CheckBox()
        Me.chkPlotFluxes = New System.Windows.Forms.CheckBox()
        Me.chkPlotNetInFlow = New System.Windows.Forms.CheckBox()
        Me.chkPlotNetInFlux = New System.Windows.Forms.CheckBox()
        Me.chkPlotNetTotalInFlow = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Control volume layer"
        '
        'cmbLayers
        '
        Me.cmbLayers.Location = New System.Drawing.Point(8, 24)
        Me.cmbLayers.Name = "cmbLayers"
        Me.cmbLayers.Size = New System.Drawing.Size(240, 21)
        Me.cmbLayers.TabIndex = 1
        '
        'chkPlotFlows
        '
        Me.chkPlotFlows.Location = New System.Drawing.Point(8, 56)
        Me.chkPlotFlows.Name = "chkPlotFlows"
        Me.chkPlotFlows.Size = New System.Drawing.Size(240, 16)
        Me.chkPlotFlows.TabIndex = 2
        Me.chkPlotFlows.Text = "Flows"
        '
        'chkPlotFluxes
        '
        Me.chkPlotFluxes.Location = New System.Drawing.Point(8, 80)
        Me.chkPlotFluxes.Name = "chkPlotFluxes"
        Me.chkPlotFluxes.Size = New System.Drawing.Size(240, 16)
        Me.chkPlotFluxes.TabIndex = 3
        Me.chkPlotFluxes.Text = "Fluxes"
        '
        'chkPlotNetInFlow
        '
        Me.chkPlotNetInFlow.Location = New System.Drawing.Point(8, 104)
        Me.chkPlotNetInFlow.Name = "chkPlotNetInFlow"
        Me.chkPlotNetInFlow.Size = New System.Drawing.Size(240, 16)
        Me.chkPlotNetInFlow.TabIndex = 4
        Me.chkPlotNetInFlow.Text = "Net inflow"
        '
        'chkPlotNetInFlux
        '
        Me.chkPlotNetInFlux.Location = New System.Drawing.Point(8, 128)
        Me.chkPlotNetInFlux.Name = "chkPlotNetInFlux"
        Me.chkPlotNetInFlux.Size = New System.Drawing.Size(240, 16)
        Me.chkPlotNetInFlux.TabIndex = 5
        Me.chkPlotNetInFlux.Text = "Net influx"
        '
        'chkPlotNetTotalInFlow
        '
        Me.chkPlotNetTotalInFlow.Location = New System.Drawing.Point(8, 152)
        Me.chkPlotNetTotalInFlow.Name = "chkPlotNetTotalInFlow"
        Me.chkPlotNetTotalInFlow.Size = New System.Drawing.Size(240, 16)
        Me.chkPlotNetTotalInFlow.TabIndex = 6
        Me.chkPlotNetTotalInFlow.Text = "Total net inflow"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(192, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'TSPlotFluxesTool_Setup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 218)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkPlotNetTotalInFlow)
        Me.Controls.Add(Me.chkPlotNetInFlux)
        Me.Controls.Add(Me.chkPlotNetInFlow)
        Me.Controls.Add(Me.chkPlotFluxes)
        Me.Controls.Add(Me.chkPlotFlows)
        Me.Controls.Add(Me.cmbLayers)
        Me.Controls.Add(Me.Label1)
        Me.Name = "TSPlotFluxesTool_Setup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plot Fluxes Setup"
        Me.ResumeLayout(False)

    End Sub

End Class
