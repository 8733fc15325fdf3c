''' <summary>
''' The TS Table window's form, built in OnCreate.
''' </summary>
Partial Public Class DockWinDef2

    Private m_dockWinForm2 As DockWinForm2

End Class
