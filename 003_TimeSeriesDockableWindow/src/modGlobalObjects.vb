' Holds references shared across the add-in: the application, both window forms, the current
' document, an app display and three table path strings.
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display

Module modGlobalObjects
    Public g_pApplication As IApplication
    Public g_pDockableWindowForm As DockWinForm
    Public g_pDockableWindowForm2 As DockWinForm2
    Public g_pMxDocument As IMxDocument
    Public g_appDisplay As IAppDisplay
    Public g_sTimeSeriesTablePath, g_sTSTypeTablePath, g_sCouplingTablePath As String
End Module
