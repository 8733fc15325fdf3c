''' <summary>
''' Command that shows or hides the plot window. The button appears checked while the window is
''' visible.
''' </summary>
<ComClass(OpenDockWinCmd2.ClassId, OpenDockWinCmd2.InterfaceId, OpenDockWinCmd2.EventsId)> _
<Runtime.InteropServices.ProgId("TimeSeriesDockableWindow.OpenDockWinCmd2")> _
Public NotInheritable Class OpenDockWinCmd2
    Inherits ESRI.ArcGIS.Utility.BaseClasses.BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "FC5A9816-FCFB-4BA5-A011-73708B8DCAD9"
    Public Const InterfaceId As String = "79312738-E04C-4DAC-B310-3112E7840BB5"
    Public Const EventsId As String = "96E5EAAD-9357-4E40-B986-881D0BC4A20A"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' ComVisible False keeps these registration helpers off the COM interface. They register the
    ''' command under the ArcMap commands category.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute(), System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Shared Sub OnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Register(regKey)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute(), System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Shared Sub OnUnRegister(ByVal regKey As String)
        ESRI.ArcGIS.Utility.CATIDs.MxCommands.Unregister(regKey)
    End Sub
#End Region


    ' A reference to the application framework
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    ' A reference to the dockable window manager
    Private m_pDockWinMgr As ESRI.ArcGIS.Framework.IDockableWindowManager
    ' A reference to the dockable window we are to open
    Private m_pDockWin As ESRI.ArcGIS.Framework.IDockableWindow

    Private m_cursor As System.Windows.Forms.Cursor

    Public Sub New()
        MyBase.New()
        ' Base class BaseCommand implements most of the ICommand methods.
        ' Set the protected members during construction.

        Dim bmpPath As String
        Dim thisDllName As String
        thisDllName = Me.GetType.Assembly.Location
        bmpPath = thisDllName.Substring(0, thisDllName.LastIndexOf(System.IO.Path.DirectorySeparatorChar))

        Try
            m_bitmap = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Me.GetType(), "GRAPH15.bmp"))
        Catch ex As Exception
            m_bitmap = Nothing
        End Try
        m_cursor = Nothing
        m_category = "Plot"
        m_caption = "Shows Table Window"
        m_message = "Shows/hides the plot window"
        m_name = m_category & "_" & m_caption 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        m_toolTip = m_caption

    End Sub

    ''' <summary>
    ''' The window is found by UID. Outside ArcMap, m_pDockWin stays Nothing and only a message is
    ''' shown.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        Try
            'Need to retrieve the dockable window that this command is tied to
            If TypeOf hook Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
                ' Get references to the application object and the dockable window manager
                ' using the IDockableWindowManager interface on the hook object
                m_pApp = CType(hook, ESRI.ArcGIS.Framework.IApplication)
                m_pDockWinMgr = CType(hook, ESRI.ArcGIS.Framework.IDockableWindowManager)

                ' Get a reference to the dockable window we are to open
                Dim uid As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UIDClass
                ' This value must match the UID of the dockable window this command opens.
                uid.Value = "{6B40C27C-9F3A-4CA3-8757-FF7885439DA7}"
                m_pDockWin = m_pDockWinMgr.GetDockableWindow(uid)

            Else
                MsgBox("Error when creating dockable window: Dockable window only works in ArcMap", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox("Error when creating dockable window: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Creating the OWC10 ChartSpace only tests whether the component is installed, and the object
    ''' is not kept. An unregistered ProgID makes CreateObject throw, so the Catch shows the same
    ''' message.
    ''' </summary>
    Public Overrides Sub OnClick()
        'Check for existence of owc10
        Try
            Dim oComponent As Object = CreateObject("OWC10.ChartSpace.10")
            If oComponent Is Nothing Then
                MsgBox("You must have Office Web Components 10 installed for this program to work correctly.  You can download the OWC10 from microsoft.  Google for OWC10.", vbCritical)
                Exit Sub
            End If
        Catch
            MsgBox("You must have Office Web Components 10 installed for this program to work correctly.  You can download the OWC10 from microsoft.  Google for OWC10.", vbCritical)
            Exit Sub
        End Try

        Try
            ' Toggles the window: a hidden window is shown, and a visible one is hidden.
            m_pDockWin.Show(Not m_pDockWin.IsVisible())

        Catch ex As Exception
            MsgBox("Error when showing dockable window: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overloads Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Read on each query, so the button state follows the window even when it is closed elsewhere.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Checked() As Boolean
        Get
            Return m_pDockWin.IsVisible()
        End Get
    End Property

End Class
