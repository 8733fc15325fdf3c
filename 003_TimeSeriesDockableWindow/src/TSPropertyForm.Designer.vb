Partial Public Class TSPropertyForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtVariable As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents txtUnits As System.Windows.Forms.TextBox
    Friend WithEvents txtOrigin As System.Windows.Forms.TextBox
    Friend WithEvents txtInGDB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHydroCode As System.Windows.Forms.TextBox
    Friend WithEvents txtGDbPath As System.Windows.Forms.TextBox
    Friend WithEvents txtFeatureID As System.Windows.Forms.TextBox
    Friend WithEvents txtFeatureClass As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtVariable = New System.Windows.Forms.TextBox
        Me.txtUnits = New System.Windows.Forms.TextBox
        Me.txtOrigin = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtInGDB = New System.Windows.Forms.TextBox
        Me.txtHydroCode = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtGDbPath = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFeatureID = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtFeatureClass = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Variable"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Units"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Origin"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtVariable
        '
        Me.txtVariable.Location = New System.Drawing.Point(104, 112)
        Me.txtVariable.Name = "txtVariable"
        Me.txtVariable.ReadOnly = True
        Me.txtVariable.Size = New System.Drawing.Size(128, 20)
        Me.txtVariable.TabIndex = 5
        Me.txtVariable.Text = ""
        '
        'txtUnits
        '
        Me.txtUnits.Location = New System.Drawing.Point(104, 144)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.ReadOnly = True
        Me.txtUnits.Size = New System.Drawing.Size(128, 20)
        Me.txtUnits.TabIndex = 6
        Me.txtUnits.Text = ""
        '
        'txtOrigin
        '
        Me.txtOrigin.Location = New System.Drawing.Point(104, 176)
        Me.txtOrigin.Name = "txtOrigin"
        Me.txtOrigin.ReadOnly = True
        Me.txtOrigin.Size = New System.Drawing.Size(128, 20)
        Me.txtOrigin.TabIndex = 7
        Me.txtOrigin.Text = ""
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(176, 272)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(56, 32)
        Me.btnUpdate.TabIndex = 8
        Me.btnUpdate.Text = "OK"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 240)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "In GDB"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInGDB
        '
        Me.txtInGDB.Location = New System.Drawing.Point(104, 240)
        Me.txtInGDB.Name = "txtInGDB"
        Me.txtInGDB.ReadOnly = True
        Me.txtInGDB.Size = New System.Drawing.Size(128, 20)
        Me.txtInGDB.TabIndex = 10
        Me.txtInGDB.Text = ""
        '
        'txtHydroCode
        '
        Me.txtHydroCode.Location = New System.Drawing.Point(104, 48)
        Me.txtHydroCode.Name = "txtHydroCode"
        Me.txtHydroCode.ReadOnly = True
        Me.txtHydroCode.Size = New System.Drawing.Size(128, 20)
        Me.txtHydroCode.TabIndex = 13
        Me.txtHydroCode.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "HydroCode"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGDbPath
        '
        Me.txtGDbPath.Location = New System.Drawing.Point(104, 208)
        Me.txtGDbPath.Name = "txtGDbPath"
        Me.txtGDbPath.ReadOnly = True
        Me.txtGDbPath.Size = New System.Drawing.Size(128, 20)
        Me.txtGDbPath.TabIndex = 15
        Me.txtGDbPath.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "GDB Path"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFeatureID
        '
        Me.txtFeatureID.Location = New System.Drawing.Point(104, 80)
        Me.txtFeatureID.Name = "txtFeatureID"
        Me.txtFeatureID.ReadOnly = True
        Me.txtFeatureID.Size = New System.Drawing.Size(128, 20)
        Me.txtFeatureID.TabIndex = 17
        Me.txtFeatureID.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "FeatureID"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFeatureClass
        '
        Me.txtFeatureClass.Location = New System.Drawing.Point(104, 16)
        Me.txtFeatureClass.Name = "txtFeatureClass"
        Me.txtFeatureClass.ReadOnly = True
        Me.txtFeatureClass.Size = New System.Drawing.Size(128, 20)
        Me.txtFeatureClass.TabIndex = 19
        Me.txtFeatureClass.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Feature Class"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TSPropertyForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 310)
        Me.Controls.Add(Me.txtFeatureClass)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtFeatureID)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtGDbPath)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtHydroCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtInGDB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtOrigin)
        Me.Controls.Add(Me.txtUnits)
        Me.Controls.Add(Me.txtVariable)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "TSPropertyForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TS Properties"
        Me.ResumeLayout(False)

    End Sub

End Class
