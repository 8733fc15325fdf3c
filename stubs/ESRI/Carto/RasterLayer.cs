// Stand-in for the ArcObjects raster layer and its identify result (ESRI.ArcGIS.Carto.RasterLayer,
// RasterIdentifyObject): a layer made from one raster dataset whose identify reads the cell value
// under a point (the point itself, or the centre of another geometry).
using System.Globalization;
using ESRI.ArcGIS.DataSourcesRaster;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Carto
{
    public partial class RasterLayer : IRasterLayer, IIdentify
    {
        private RasterDataset m_raster;

        public string Name { get; set; }

        public void CreateFromDataset(IRasterDataset rasterDataset)
        {
            m_raster = (RasterDataset)rasterDataset;
            Name = m_raster.Name;
        }

        /// <summary>The cell value under the geometry, or Nothing outside the raster or on a
        /// NODATA cell.</summary>
        public IArray Identify(IGeometry geometry)
        {
            IPoint p = geometry as IPoint;
            if (p == null)
            {
                NetTopologySuite.Geometries.Point c = ((GeometryBase)geometry).Nts.Centroid;
                p = new ESRI.ArcGIS.Geometry.Point(c.X, c.Y);
            }
            double value;
            if (!m_raster.TryGetValue(p.X, p.Y, out value)) return null;
            IArray result = new ArrayClass();
            result.Add(new RasterIdentifyObject(this, p, value));
            return result;
        }
    }

    /// <summary>The value of one raster cell; its name tells the raster and the value.</summary>
    public partial class RasterIdentifyObject : IRasterIdentifyObj, IIdentifyObj
    {
        private readonly RasterLayer m_layer;
        private readonly IPoint m_location;

        public RasterIdentifyObject(RasterLayer layer, IPoint location, double value)
        {
            m_layer = layer;
            m_location = location;
            Value = value;
        }

        public double Value { get; private set; }

        public ILayer Layer { get { return m_layer; } }

        public string Name { get { return m_layer.Name + ": " + Value.ToString(CultureInfo.InvariantCulture); } }

        public void Flash(IScreenDisplay display)
        {
            AppDisplay app = display as AppDisplay;
            ScreenDisplay screen = (ScreenDisplay)(app != null ? app.FocusScreen : display);
            screen.Flash(m_location);
        }
    }
}
