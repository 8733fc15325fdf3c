Partial Class SetTSTables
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

    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents BrowseTSType As System.Windows.Forms.Button
    Friend WithEvents TSTablePath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TSTypePath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BrowseTS As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BrowseTS = New System.Windows.Forms.Button()
        Me.BrowseTSType = New System.Windows.Forms.Button()
        Me.TSTablePath = New System.Windows.Forms.TextBox()
        Me.TSTypePath = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BrowseTS
        '
        Me.BrowseTS.Location = New System.Drawing.Point(400, 24)
        Me.BrowseTS.Name = "BrowseTS"
        Me.BrowseTS.Size = New System.Drawing.Size(24, 16)
        Me.BrowseTS.TabIndex = 0
        Me.BrowseTS.Text = "..."
        '
        'BrowseTSType
        '
        Me.BrowseTSType.Location = New System.Drawing.Point(400, 72)
        Me.BrowseTSType.Name = "BrowseTSType"
        Me.BrowseTSType.Size = New System.Drawing.Size(24, 16)
        Me.BrowseTSType.TabIndex = 1
        Me.BrowseTSType.Text = "..."
        '
        'TSTablePath
        '
        Me.TSTablePath.Location = New System.Drawing.Point(8, 24)
        Me.TSTablePath.Name = "TSTablePath"
        Me.TSTablePath.Size = New System.Drawing.Size(376, 20)
        Me.TSTablePath.TabIndex = 2
        Me.TSTablePath.Text = ""
        '
        'TSTypePath
        '
        Me.TSTypePath.Location = New System.Drawing.Point(8, 72)
        Me.TSTypePath.Name = "TSTypePath"
        Me.TSTypePath.Size = New System.Drawing.Size(376, 20)
        Me.TSTypePath.TabIndex = 3
        Me.TSTypePath.Text = ""
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(152, 104)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(56, 24)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Cancel"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(216, 104)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(56, 24)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Time Series Table"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "TSType Table"
        '
        'SetTSTables
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 142)
        Me.Controls.Add(Me.TSTypePath)
        Me.Controls.Add(Me.TSTablePath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.BrowseTSType)
        Me.Controls.Add(Me.BrowseTS)
        Me.Name = "SetTSTables"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set TS Tables"
        Me.ResumeLayout(False)

    End Sub

End Class
