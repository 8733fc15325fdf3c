Partial Class TSCalculator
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

    Friend WithEvents dgvSeries As System.Windows.Forms.DataGridView
    Friend WithEvents colSeries As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOperation As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvSeries = New System.Windows.Forms.DataGridView()
        Me.colSeries = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOperation = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSeries
        '
        Me.dgvSeries.AllowUserToAddRows = False
        Me.dgvSeries.AllowUserToDeleteRows = False
        Me.dgvSeries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSeries, Me.colOperation, Me.colName})
        Me.dgvSeries.Location = New System.Drawing.Point(8, 8)
        Me.dgvSeries.Name = "dgvSeries"
        Me.dgvSeries.RowHeadersVisible = False
        Me.dgvSeries.Size = New System.Drawing.Size(376, 160)
        Me.dgvSeries.TabIndex = 0
        '
        'colSeries
        '
        Me.colSeries.HeaderText = "Series"
        Me.colSeries.Name = "colSeries"
        Me.colSeries.ReadOnly = True
        Me.colSeries.Width = 260
        '
        'colOperation
        '
        Me.colOperation.HeaderText = "Operation"
        Me.colOperation.Items.AddRange(New Object() {"Add", "Subtract"})
        Me.colOperation.Name = "colOperation"
        Me.colOperation.Width = 100
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(264, 176)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(328, 176)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'TSCalculator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 210)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dgvSeries)
        Me.Name = "TSCalculator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TS Calculator"
        CType(Me.dgvSeries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
