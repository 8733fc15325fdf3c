// Stand-in for the ArcObjects mapping library (ESRI.ArcGIS.Carto): the contracts of maps, layers,
// the active view, identify results, the page layout and the active-view events. The classes are
// in Map.cs, FeatureLayer.cs and RasterLayer.cs.
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Carto
{
    public partial interface ILayer
    {
        string Name { get; set; }
    }

    public partial interface IFeatureLayer : ILayer
    {
        IFeatureClass FeatureClass { get; set; }
        IFeatureCursor Search(IQueryFilter queryFilter, bool recycling);
    }

    public partial interface IFeatureLayerDefinition
    {
        /// <summary>The WHERE clause that limits what the layer draws, identifies and searches.</summary>
        string DefinitionExpression { get; set; }
    }

    public partial interface IRasterLayer : ILayer
    {
        void CreateFromDataset(IRasterDataset rasterDataset);
    }

    public partial interface IIdentify
    {
        /// <summary>What lies under the geometry, or Nothing when nothing does.</summary>
        IArray Identify(IGeometry geometry);
    }

    public partial interface IIdentifyObj
    {
        ILayer Layer { get; }
        string Name { get; }
        void Flash(IScreenDisplay display);
    }

    public partial interface IFeatureIdentifyObj
    {
    }

    public partial interface IRowIdentifyObject
    {
        IRow Row { get; }
    }

    public partial interface IRasterIdentifyObj
    {
        string Name { get; }
    }

    public partial interface IMap
    {
        string Name { get; set; }
        int LayerCount { get; }
        ILayer Layer(int index);
        void AddLayer(ILayer layer);
    }

    public partial interface IMaps
    {
        int Count { get; }
        IMap Item(int index);
    }

    public partial interface IActiveView
    {
        IScreenDisplay ScreenDisplay { get; }
        /// <summary>The map area shown.</summary>
        IEnvelope Extent { get; set; }
        IMap FocusMap { get; set; }
        IMap HitTestMap(IPoint location);
        void Refresh();
    }

    public partial interface IPageLayout
    {
    }

    public delegate void IActiveViewEvents_SelectionChangedEventHandler();
    public delegate void IActiveViewEvents_FocusMapChangedEventHandler();

    public partial interface IActiveViewEvents_Event
    {
        event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged;
        event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged;
    }
}
