' Defines a second ArcMap dockable window, captioned "TS Table", that hosts a DockWinForm2. It
' registers in the same dockable window category as the chart window. It ignores the hook,
' subscribes to no events and does nothing on destroy; other code reaches its form only through
' g_pDockableWindowForm2.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Utility.CATIDs


<ComClass("6B40C27C-9F3A-4CA3-8757-FF7885439DA7", "42B54ED8-175A-4B59-8306-B2FE388F7E0E", "637CCAB9-2FDF-4DF6-B731-8AC65FD035E2")> Partial Public Class DockWinDef2
    Implements IDockableWindowDef

#Region "Component Category Registration "
    <ComRegisterFunction(), ComVisible(False)> Public Shared Sub OnRegister(ByVal regKey As String)
        'Register the object with the Mx Dockable Window category
        MxDockableWindows.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> Public Shared Sub OnUnRegister(ByVal regKey As String)
        'Unregister the object with the Mx Dockable Window category
        MxDockableWindows.Unregister(regKey)
    End Sub

#End Region

    Public ReadOnly Property Caption() As String Implements IDockableWindowDef.Caption
        Get
            Return "TS Table"
        End Get
    End Property

    Public ReadOnly Property ChildHWND() As Integer Implements IDockableWindowDef.ChildHWND
        Get
            ' m_dockWinForm2 is assigned only in OnCreate, so ArcMap must call OnCreate before
            ' reading this handle.
            Return m_dockWinForm2.Handle.ToInt32
        End Get
    End Property

    ''' <summary>
    ''' Unlike the chart window, this one caches no ArcMap objects.
    ''' </summary>
    Public Sub OnCreate(ByVal hook As Object) Implements IDockableWindowDef.OnCreate
        m_dockWinForm2 = New DockWinForm2
        g_pDockableWindowForm2 = m_dockWinForm2
    End Sub

    Public ReadOnly Property Name() As String Implements IDockableWindowDef.Name
        Get
            Return "TSTable"
        End Get
    End Property

    Public Sub OnDestroy() Implements IDockableWindowDef.OnDestroy

    End Sub

    Public ReadOnly Property UserData() As Object Implements IDockableWindowDef.UserData
        Get

        End Get
    End Property

End Class
