''' <summary>
''' The TS Table dockable window's form. Nothing fills it yet.
''' </summary>
Public Class DockWinForm2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
