// Stand-in for the ArcMap application object that ArcMap hands its commands, tools and dockable
// windows as their hook: it holds the document (a map of the feature classes of a geodatabase
// file), the display, the status bar and the dockable window manager, and raises the document
// events when a document is made or opened. The extension's tests and the ArcMap stand-in program
// create it.
using System;
using System.Collections.Generic;
using System.Drawing;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.DataSourcesGDB;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Utility.CATIDs;

namespace ESRI.ArcGIS.Framework
{
    public partial class ApplicationStandIn : IApplication, IMxApplication, IDockableWindowManager
    {
        private readonly ScreenDisplay m_screen = new ScreenDisplay();
        private readonly MxDocument m_document;
        private readonly AppDisplay m_display;
        private readonly StatusBarPanes m_statusBar = new StatusBarPanes();
        private readonly Dictionary<string, DockableWindow> m_windows = new Dictionary<string, DockableWindow>();

        /// <summary>An application with a new, empty document.</summary>
        public ApplicationStandIn()
        {
            m_document = new MxDocument(new Map(m_screen));
            m_display = new AppDisplay(() => m_document.ActiveView.ScreenDisplay);
        }

        /// <summary>An application with the document of a geodatabase file: a map of the given
        /// feature classes in that order (layer 0 on top), or of all of them in file order.</summary>
        public ApplicationStandIn(string geodatabasePath, params string[] layerNames)
        {
            m_document = new MxDocument(OpenMap(geodatabasePath, layerNames));
            m_display = new AppDisplay(() => m_document.ActiveView.ScreenDisplay);
        }

        public IDocument Document { get { return m_document; } }

        public IStatusBar StatusBar { get { return m_statusBar; } }

        public IAppDisplay Display { get { return m_display; } }

        /// <summary>The screen every map of this application is drawn on: the host draws the focus
        /// map when it is invalidated, and sets its transformation's device frame.</summary>
        public ScreenDisplay Screen { get { return m_screen; } }

        /// <summary>The dockable window of a CLSID, created with its definition's OnCreate the first
        /// time; Nothing when no dockable window is registered under that CLSID.</summary>
        public IDockableWindow GetDockableWindow(UID dockWinID)
        {
            Guid guid;
            if (dockWinID == null || !Guid.TryParse(Convert.ToString(dockWinID.Value), out guid)) return null;
            string clsid = guid.ToString("B").ToUpperInvariant();
            DockableWindow window;
            if (m_windows.TryGetValue(clsid, out window)) return window;

            if (!CategoryRegistry.ClassesOf("MxDockableWindows").Contains(clsid)) return null;
            IDockableWindowDef definition = (IDockableWindowDef)CategoryRegistry.CreateByClsid(clsid);
            if (definition == null) return null;

            definition.OnCreate(this);
            window = new DockableWindow(definition);
            m_windows[clsid] = window;
            return window;
        }

        /// <summary>Makes a new document of one empty map and raises NewDocument.</summary>
        public void NewDocument()
        {
            m_document.New(new Map(m_screen));
        }

        /// <summary>Opens the document of a geodatabase file (as the constructor) and raises
        /// OpenDocument.</summary>
        public void OpenDocument(string geodatabasePath, params string[] layerNames)
        {
            m_document.Open(OpenMap(geodatabasePath, layerNames));
        }

        /// <summary>Draws the focus map (see Map.Draw).</summary>
        public void Draw(Graphics g)
        {
            ((Map)m_document.FocusMap).Draw(g);
        }

        /// <summary>A map of feature layers over the feature classes (and raster catalogs) of the
        /// file, showing their full extent.</summary>
        private Map OpenMap(string geodatabasePath, string[] layerNames)
        {
            IWorkspace workspace = new AccessWorkspaceFactoryClass().OpenFromFile(geodatabasePath, 0);
            List<IFeatureClass> classes = new List<IFeatureClass>();
            IEnumDataset datasets = workspace.Datasets(esriDatasetType.esriDTAny);
            for (IDataset ds = datasets.Next(); ds != null; ds = datasets.Next())
            {
                IFeatureDataset fds = ds as IFeatureDataset;
                if (fds != null)
                {
                    IEnumDataset subsets = fds.Subsets;
                    for (IDataset sub = subsets.Next(); sub != null; sub = subsets.Next())
                        if (sub is IFeatureClass) classes.Add((IFeatureClass)sub);
                }
                else if (ds is IFeatureClass)
                {
                    classes.Add((IFeatureClass)ds);
                }
            }

            Map map = new Map(m_screen);
            if (layerNames == null || layerNames.Length == 0)
            {
                foreach (IFeatureClass fc in classes) map.AddLayer(new FeatureLayer { FeatureClass = fc, Name = ((IDataset)fc).Name });
            }
            else
            {
                foreach (string name in layerNames)
                {
                    IFeatureClass fc = classes.Find(c => string.Equals(((IDataset)c).Name, name, StringComparison.OrdinalIgnoreCase));
                    if (fc == null) throw new ArgumentException("No feature class named " + name + " in " + geodatabasePath);
                    map.AddLayer(new FeatureLayer { FeatureClass = fc, Name = ((IDataset)fc).Name });
                }
            }

            ESRI.ArcGIS.Geometry.IEnvelope extent = map.FullExtent;
            if (extent != null)
            {
                // A margin of a twentieth on each side (one unit where the extent has no width or height).
                double dx = extent.XMax > extent.XMin ? (extent.XMax - extent.XMin) / 20 : 1;
                double dy = extent.YMax > extent.YMin ? (extent.YMax - extent.YMin) / 20 : 1;
                map.Extent = new ESRI.ArcGIS.Geometry.Envelope { XMin = extent.XMin - dx, XMax = extent.XMax + dx, YMin = extent.YMin - dy, YMax = extent.YMax + dy };
            }
            return map;
        }
    }
}
