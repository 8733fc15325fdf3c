' Toolbar command for ArcMap that shows or hides a dockable plot window. OnCreate keeps the
' application hook and looks up the window by its UID. OnClick first checks that the Office Web
' Components 10 chart control can be created, then flips the window's visibility. Checked mirrors
' that visibility, so both OnClick and Checked rely on OnCreate having found the window.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem

<ComClass(OpenDockWinCmd.ClassId, OpenDockWinCmd.InterfaceId, OpenDockWinCmd.EventsId), _
  ProgId("TimeSeriesDockableWindow.OpenDockWinCmd")> _
Public NotInheritable Class OpenDockWinCmd
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "63BA9B7C-8B9F-42B4-BC96-4E190DF719C0"
    Public Const InterfaceId As String = "07D13147-1C22-41F7-A1DD-6D44984A23A2"
    Public Const EventsId As String = "34E07084-59B9-47F2-9D6A-D42600D35B1C"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Adds the class to ArcMap's commands component category when it is registered with COM, so
    ''' ArcMap can list the command; OnUnRegister removes it again.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub OnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Register(regKey)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub OnUnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Unregister(regKey)
    End Sub

#End Region

#Region "Local Variables"
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_pDockWinMgr As ESRI.ArcGIS.Framework.IDockableWindowManager
    Private m_pDockWin As ESRI.ArcGIS.Framework.IDockableWindow
    Private m_cursor As System.Windows.Forms.Cursor
#End Region


    Public Sub New()
        Dim subBasePath As String
        Dim thisdll As String = Me.GetType().Assembly.Location
        subBasePath = thisdll.Substring(0, thisdll.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
        Try
            ' Loads the button image from a resource embedded under this type's namespace; if that
            ' fails, the command has no bitmap instead of failing to construct.
            m_bitmap = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Me.GetType(), "GRAPH15.bmp"))
        Catch
            m_bitmap = Nothing
        End Try

        m_cursor = Nothing

        m_category = "Plot"
        m_caption = "Shows Plot Window"
        m_message = "Shows/hides the plot window"
        ' Joins category and caption, giving "Plot_Shows Plot Window".
        m_name = m_category & "_" & m_caption
        m_toolTip = m_caption
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        Try
            If TypeOf hook Is IMxApplication Then
                m_pApp = CType(hook, ESRI.ArcGIS.Framework.IApplication)
                ' The same hook object is cast to both the application interface and the dockable
                ' window manager interface.
                m_pDockWinMgr = CType(hook, ESRI.ArcGIS.Framework.IDockableWindowManager)
                Dim pUID As UID = New UIDClass
                ' This UID selects the dockable window this command toggles; it has to match the
                ' ID that window is registered under.
                pUID.Value = "{2A24A7FF-6C91-40D1-820B-E4079A83F488}"
                m_pDockWin = m_pDockWinMgr.GetDockableWindow(pUID)
            Else
                MsgBox("Error when creating dockable window: Dockable window only works in ArcMap", MsgBoxStyle.Critical)
            End If
        Catch
            MsgBox("Error when creating dockable window: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overrides Sub OnClick()
        Try
            Dim pOWC As Object
            ' The chart object is created only to probe for OWC10 and is then dropped. A missing
            ' install may either return Nothing or throw, so both paths show the same message and
            ' stop before touching the window.
            pOWC = CreateObject("OWC10.ChartSpace.10", "")
            If pOWC Is Nothing Then
                MsgBox("You must have Office Web Components 10 installed for this program to work correctly.  You can download the OWC10 from microsoft.  Google for OWC10.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch
            MsgBox("You must have Office Web Components 10 installed for this program to work correctly.  You can download the OWC10 from microsoft.  Google for OWC10.", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        Try
            ' Toggles visibility: a visible window is hidden and a hidden one is shown.
            m_pDockWin.Show(Not m_pDockWin.IsVisible)
        Catch
            MsgBox("Error when showing dockable window: " & Err.Description, MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Shows the button pressed while the window is open.
            Return m_pDockWin.IsVisible
        End Get
    End Property
End Class
