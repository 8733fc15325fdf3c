' Registers an ArcMap command that opens the table setup dialog. On creation it checks that the
' hook is ArcMap and looks up a dockable window from the application. Each click shows a new
' SetTSTables dialog modally, and the command is always enabled.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
<ComClass(TableSetupCmd.ClassId, TableSetupCmd.InterfaceId, TableSetupCmd.EventsId), _
 ProgId("TimeSeriesDockableWindow.TableSetupCmd")> _
Public NotInheritable Class TableSetupCmd
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseCommand

#Region "COM Registration Function(s)"

    ''' <summary>
    ''' Registration adds the class to the ArcMap command category so ArcMap can list it;
    ''' unregistration removes it.
    ''' </summary>
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub OnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub OnUnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Unregister(regKey)
    End Sub

#End Region

#Region "Constants"
    ''' <summary>
    ''' These GUIDs fix the class's COM identity; changing them gives it a new identity.
    ''' </summary>
    Public Const ClassId As String = "58FF5107-34A4-4744-BCC7-0EC7F696B911"
    Public Const InterfaceId As String = "DDBE6A0B-84DB-45C9-8C69-A5733B0A4264"
    Public Const EventsId As String = "3D0A65A1-B0CC-4121-A53E-F3754430CBE7"
#End Region

#Region "Class Variables"
    Private m_pApp As IApplication
    Private m_pDockWinMgr As IDockableWindowManager
    Private m_pDockWin As IDockableWindow
    Private m_cursor As Cursor

#End Region

#Region "Constructor"
    Public Sub New()
        ' parent constructor defines the Name and Caption of command

        Dim strPath As String
        Dim iloc As Integer

        strPath = Me.GetType.Assembly.Location

        iloc = strPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
        strPath = strPath.Substring(0, iloc)

        'Add code to create the bitmap
        Try
            ' The bitmap is read from a resource embedded under this type's namespace; if the read
            ' fails, the command is built without an icon instead of throwing.
            m_bitmap = New System.Drawing.Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Me.GetType, "GRAPH01.bmp"))
        Catch
            m_bitmap = Nothing
        End Try

        m_cursor = Nothing
        m_category = "Plot" 'localizable text
        m_caption = "Setup Tables" 'localizable text
        m_message = "Change TimeSeries and TSType Tables" 'localizable text 
        ' Yields "Plot_Setup Tables" as the command name.
        m_name = m_category & "_" & m_caption   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        m_toolTip = m_caption

    End Sub
#End Region

    Public Overrides Sub OnCreate(ByVal hook As Object)
        Try
            ' Only ArcMap hooks implement IMxApplication; in any other host the fields stay
            ' Nothing and only a message is shown.
            If TypeOf hook Is IMxApplication Then
                m_pApp = hook

                ' The same hook object is used through a second interface, the dockable window
                ' manager.
                m_pDockWinMgr = hook

                Dim uid As New ESRI.ArcGIS.esriSystem.UIDClass
                uid.Value = "{2A24A7FF-6C91-40D1-820B-E4079A83F488}"
                m_pDockWin = m_pDockWinMgr.GetDockableWindow(uid)
            Else
                MsgBox("Error when creating dockable window: Dockable window only works in ArcMap", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox("Error when creating dockable window: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overrides Sub OnClick()

        Dim setTSTDlg As New SetTSTables
        ' No WorkspacePath is set, so the dialog's boxes come only from its Load logic, and the
        ' returned result is not inspected.
        setTSTDlg.ShowDialog()

    End Sub

    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
