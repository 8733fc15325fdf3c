// Stand-in for the ArcMap application library (ESRI.ArcGIS.ArcMapUI): the ArcMap application and
// document contracts, the document events, and the document itself (its maps, focus map, active
// view and page layout).
using System.Collections.Generic;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Framework;

namespace ESRI.ArcGIS.ArcMapUI
{
    public partial interface IMxApplication
    {
        IAppDisplay Display { get; }
    }

    public partial interface IMxDocument
    {
        IMap FocusMap { get; set; }
        /// <summary>The view shown: the focus map (data view).</summary>
        IActiveView ActiveView { get; }
        IPageLayout PageLayout { get; }
        IMaps Maps { get; }
    }

    public delegate void IDocumentEvents_NewDocumentEventHandler();
    public delegate void IDocumentEvents_OpenDocumentEventHandler();
    public delegate void IDocumentEvents_MapsChangedEventHandler();

    public partial interface IDocumentEvents_Event
    {
        event IDocumentEvents_NewDocumentEventHandler NewDocument;
        event IDocumentEvents_OpenDocumentEventHandler OpenDocument;
        event IDocumentEvents_MapsChangedEventHandler MapsChanged;
    }

    public partial class MxDocument : IMxDocument, IDocument, IDocumentEvents_Event
    {
        private readonly List<IMap> m_maps = new List<IMap>();
        private readonly PageLayout m_pageLayout = new PageLayout();
        private IMap m_focusMap;

        public MxDocument(IMap map)
        {
            Load(map);
        }

        public event IDocumentEvents_NewDocumentEventHandler NewDocument;
        public event IDocumentEvents_OpenDocumentEventHandler OpenDocument;
        public event IDocumentEvents_MapsChangedEventHandler MapsChanged;

        /// <summary>Setting it raises FocusMapChanged on the page layout.</summary>
        public IMap FocusMap
        {
            get { return m_focusMap; }
            set
            {
                SetFocus(value);
                m_pageLayout.RaiseFocusMapChanged();
            }
        }

        public IActiveView ActiveView { get { return (IActiveView)m_focusMap; } }

        public IPageLayout PageLayout { get { return m_pageLayout; } }

        public IMaps Maps { get { return new Maps(m_maps); } }

        /// <summary>Replaces the maps by one map, as a new document holds (raises NewDocument).</summary>
        public void New(IMap map)
        {
            Load(map);
            if (NewDocument != null) NewDocument();
        }

        /// <summary>Replaces the maps by the map of an opened document (raises OpenDocument).</summary>
        public void Open(IMap map)
        {
            Load(map);
            if (OpenDocument != null) OpenDocument();
        }

        private void Load(IMap map)
        {
            m_maps.Clear();
            SetFocus(map);
        }

        private void SetFocus(IMap map)
        {
            if (!m_maps.Contains(map)) Attach(map);
            m_focusMap = map;
        }

        private void Attach(IMap map)
        {
            m_maps.Add(map);
            Map m = map as Map;
            if (m != null) m.Document = this;
        }
    }
}
