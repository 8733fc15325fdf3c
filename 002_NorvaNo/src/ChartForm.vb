''' <summary>
''' Constructs a form, calling the base constructor first and then InitializeComponent.
''' </summary>
Public Class ChartForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
