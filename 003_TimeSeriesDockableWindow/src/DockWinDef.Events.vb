''' <summary>
''' The state and event wiring of the TS Chart window: the form, the application and the document,
''' map and page layout whose events keep the window's handlers hooked.
''' </summary>
Partial Public Class DockWinDef

    Private m_dockWinForm As DockWinForm
    Private m_app As ESRI.ArcGIS.Framework.IApplication
    Private m_mxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
    Private m_mxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
    Private m_map As ESRI.ArcGIS.Carto.IMap
    Private m_pageLayout As ESRI.ArcGIS.Carto.IPageLayout

    ' The delegates are kept so the same handler objects are added to each new document, map and
    ' page layout.
    Private DNewDocE As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_NewDocumentEventHandler
    Private DOpenDocE As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_OpenDocumentEventHandler
    Private DMapsChangedE As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_MapsChangedEventHandler
    Private DSelChangedE As ESRI.ArcGIS.Carto.IActiveViewEvents_SelectionChangedEventHandler
    Private DFocusMapChangedE As ESRI.ArcGIS.Carto.IActiveViewEvents_FocusMapChangedEventHandler

    ''' <summary>
    ''' Binds the handlers and hooks them on the document, the focus map and the page layout taken
    ''' in OnCreate.
    ''' </summary>
    Private Sub SetupEvents()
        DNewDocE = New ESRI.ArcGIS.ArcMapUI.IDocumentEvents_NewDocumentEventHandler(AddressOf OnNewOpenDoc)
        DOpenDocE = New ESRI.ArcGIS.ArcMapUI.IDocumentEvents_OpenDocumentEventHandler(AddressOf OnNewOpenDoc)
        DMapsChangedE = New ESRI.ArcGIS.ArcMapUI.IDocumentEvents_MapsChangedEventHandler(AddressOf OnMapsChanged)
        DSelChangedE = New ESRI.ArcGIS.Carto.IActiveViewEvents_SelectionChangedEventHandler(AddressOf OnSelectionChanged)
        ' A new focus map is hooked as after a maps change.
        DFocusMapChangedE = New ESRI.ArcGIS.Carto.IActiveViewEvents_FocusMapChangedEventHandler(AddressOf OnMapsChanged)

        AddHandler DirectCast(m_mxDocument, ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event).NewDocument, DNewDocE
        AddHandler DirectCast(m_mxDocument, ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event).OpenDocument, DOpenDocE
        AddHandler DirectCast(m_mxDocument, ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event).MapsChanged, DMapsChangedE
        AddHandler DirectCast(m_map, ESRI.ArcGIS.Carto.IActiveViewEvents_Event).SelectionChanged, DSelChangedE
        AddHandler DirectCast(m_pageLayout, ESRI.ArcGIS.Carto.IActiveViewEvents_Event).FocusMapChanged, DFocusMapChangedE
    End Sub

End Class
