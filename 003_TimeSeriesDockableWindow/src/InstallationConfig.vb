''' <summary>
''' The designer part of this class registers the assembly for COM.
''' </summary>
Public Class InstallationConfig

#Region "Methods"
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

#End Region


End Class
