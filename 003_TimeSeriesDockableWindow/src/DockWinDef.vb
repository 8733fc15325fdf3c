' Defines the ArcMap dockable window captioned "TS Chart", which hosts a DockWinForm. OnCreate
' builds the form and, when the hook is an ArcMap application, caches the application, document,
' focus map and page layout, and calls SetupEvents. It also publishes the application, form and
' document to the module globals. OnNewOpenDoc and OnMapsChanged re-point those cached objects and
' move the event handlers whenever the host swaps the document, focus map or layout. OnDestroy
' removes the handlers and releases the cached COM objects.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Utility.CATIDs

<ComClass("2A24A7FF-6C91-40D1-820B-E4079A83F488", "971A573E-6F17-479C-B2F3-F8C28E1F92EF", "40BA39B4-9D1E-4998-99CB-69D8159E9E36")> Partial Public Class DockWinDef
    Implements IDockableWindowDef

#Region "Component Category Registration "
    ''' <summary>
    ''' COM registration passes the class's registry key here, and the key is added to the ArcMap
    ''' dockable window category so ArcMap can list the window.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> Public Shared Sub OnRegister(ByVal regKey As String)
        'Register the object with the Mx Dockable Window category
        MxDockableWindows.Register(regKey)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> Public Shared Sub OnUnRegister(ByVal regKey As String)
        'Unregister the object with the Mx Dockable Window category
        MxDockableWindows.Unregister(regKey)
    End Sub

#End Region

    ''' <summary>
    ''' Title text shown on the window, separate from the fixed Name below.
    ''' </summary>
    Public ReadOnly Property Caption() As String Implements IDockableWindowDef.Caption
        Get
            Return "TS Chart"
        End Get
    End Property

    ''' <summary>
    ''' ArcMap embeds the form through this handle, and reading Handle creates the form's window if
    ''' it does not exist yet. m_dockWinForm is assigned only in OnCreate, so this property depends
    ''' on OnCreate having run first.
    ''' </summary>
    Public ReadOnly Property ChildHWND() As Integer Implements IDockableWindowDef.ChildHWND
        Get
            Return m_dockWinForm.Handle.ToInt32
        End Get
    End Property

    ''' <summary>
    ''' The form is created for any hook, but the cached objects, event wiring and globals are set
    ''' only when the hook is an IMxApplication.
    ''' </summary>
    Public Sub OnCreate(ByVal hook As Object) Implements IDockableWindowDef.OnCreate
        m_dockWinForm = New DockWinForm
        If TypeOf hook Is IMxApplication Then
            m_app = hook
            ' m_mxDoc and m_mxDocument end up holding the same document object; the next lines
            ' read FocusMap and PageLayout through m_mxDoc.
            m_mxDoc = m_app.Document
            m_mxDocument = m_app.Document
            m_map = m_mxDoc.FocusMap
            m_pageLayout = m_mxDoc.PageLayout
            SetupEvents()
            ' Runs the selection handler once so the window starts from the current state instead
            ' of waiting for the first event.
            OnSelectionChanged()

            ' Publishes the application, chart form and document through modGlobalObjects so code
            ' outside this class can reach them.
            g_pApplication = m_app
            g_pDockableWindowForm = m_dockWinForm
            g_pMxDocument = m_mxDoc

        End If
    End Sub

    ''' <summary>
    ''' Fixed identifier of the window, kept apart from the displayed Caption.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IDockableWindowDef.Name
        Get
            Return "TSChart"
        End Get
    End Property

    Public Sub OnDestroy() Implements IDockableWindowDef.OnDestroy

        Try
            ' Unhooks the handlers, then releases the COM references taken in OnCreate and
            ' OnNewOpenDoc. Any failure is shown in a message box rather than thrown back to the host.
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).NewDocument, DNewDocE
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).OpenDocument, DOpenDocE
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).MapsChanged, DMapsChangedE
            RemoveHandler DirectCast(m_map, IActiveViewEvents_Event).SelectionChanged, DSelChangedE
            RemoveHandler DirectCast(m_pageLayout, IActiveViewEvents_Event).FocusMapChanged, DFocusMapChangedE
            ' m_mxDocument and m_mxDoc point at one document, so that object is released through
            ' both references.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_map)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_pageLayout)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_mxDocument)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_mxDoc)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_app)
        Catch
            MsgBox("on distroy: " & Err.Description)

        End Try

    End Sub

    Public ReadOnly Property UserData() As Object Implements IDockableWindowDef.UserData
        Get

        End Get
    End Property

    Private Sub OnNewOpenDoc()

        ' Reference comparisons: handlers are moved only when the document, map or layout object
        ' differs, so repeat events on the same object add no duplicate handlers.
        If m_mxDocument IsNot m_app.Document Then
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).NewDocument, DNewDocE
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).OpenDocument, DOpenDocE
            RemoveHandler DirectCast(m_mxDocument, IDocumentEvents_Event).MapsChanged, DMapsChangedE
            m_mxDocument = m_app.Document
            m_mxDoc = m_mxDocument
            ' Keeps the shared global document in step with the newly opened document.
            g_pMxDocument = m_mxDoc
            AddHandler DirectCast(m_mxDocument, IDocumentEvents_Event).NewDocument, DNewDocE
            AddHandler DirectCast(m_mxDocument, IDocumentEvents_Event).OpenDocument, DOpenDocE
            AddHandler DirectCast(m_mxDocument, IDocumentEvents_Event).MapsChanged, DMapsChangedE
        End If
        ' FocusMap and PageLayout are read only after the document swap above, so they come from
        ' the new document rather than the old one.
        If m_map IsNot m_mxDoc.FocusMap Then
            RemoveHandler DirectCast(m_map, IActiveViewEvents_Event).SelectionChanged, DSelChangedE
            m_map = m_mxDoc.FocusMap
            AddHandler DirectCast(m_map, IActiveViewEvents_Event).SelectionChanged, DSelChangedE
        End If
        If m_pageLayout IsNot m_mxDoc.PageLayout Then
            RemoveHandler DirectCast(m_pageLayout, IActiveViewEvents_Event).FocusMapChanged, DFocusMapChangedE
            m_pageLayout = m_mxDoc.PageLayout
            AddHandler DirectCast(m_pageLayout, IActiveViewEvents_Event).FocusMapChanged, DFocusMapChangedE
        End If

        ' Refreshes the window after any swap, and also when nothing changed.
        OnSelectionChanged()

    End Sub

    ''' <summary>
    ''' Handles a change in the document's maps. Only the focus map can move here; the page layout
    ''' and document handlers stay as they are.
    ''' </summary>
    Private Sub OnMapsChanged()

        ' A maps change can replace the focus map; selection events move to the new map.
        If m_map IsNot m_mxDoc.FocusMap Then
            RemoveHandler DirectCast(m_map, IActiveViewEvents_Event).SelectionChanged, DSelChangedE
            m_map = m_mxDoc.FocusMap
            AddHandler DirectCast(m_map, IActiveViewEvents_Event).SelectionChanged, DSelChangedE
        End If

        OnSelectionChanged()

    End Sub

    Private Sub OnSelectionChanged()

    End Sub

End Class
