// Stand-in for the ArcObjects map, map list and page layout (ESRI.ArcGIS.Carto.Map, Maps,
// PageLayout): a map holds its layers in order (layer 0 on top), is the active view of the data
// view with its screen display, draws its feature layers plainly on a Graphics through the display
// transformation, and raises the active-view events.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Geometry;
using NetTopologySuite.Geometries;
using NtsGeometry = NetTopologySuite.Geometries.Geometry;

namespace ESRI.ArcGIS.Carto
{
    public partial class Map : IMap, IActiveView, IActiveViewEvents_Event
    {
        private readonly List<ILayer> m_layers = new List<ILayer>();
        private readonly ScreenDisplay m_screen;

        public Map() : this(new ScreenDisplay())
        {
        }

        /// <summary>A map shown on the given screen.</summary>
        public Map(ScreenDisplay screen)
        {
            m_screen = screen;
            Name = "Layers";
        }

        public event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged;
        public event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged;

        /// <summary>The document holding the map, if any.</summary>
        internal MxDocument Document { get; set; }

        public string Name { get; set; }

        public int LayerCount { get { return m_layers.Count; } }

        public ILayer Layer(int index)
        {
            return m_layers[index];
        }

        public void AddLayer(ILayer layer)
        {
            m_layers.Add(layer);
        }

        public IScreenDisplay ScreenDisplay { get { return m_screen; } }

        public IEnvelope Extent
        {
            get { return m_screen.DisplayTransformation.VisibleBounds; }
            set { m_screen.DisplayTransformation.VisibleBounds = value; }
        }

        /// <summary>In the data view the map is its own focus map; setting another one makes that
        /// the document's focus map.</summary>
        public IMap FocusMap
        {
            get { return this; }
            set { if (value != this && Document != null) Document.FocusMap = value; }
        }

        /// <summary>The data view shows this one map wherever the point lies.</summary>
        public IMap HitTestMap(IPoint location)
        {
            return this;
        }

        /// <summary>Asks the host to draw the map again.</summary>
        public void Refresh()
        {
            m_screen.Invalidate();
        }

        /// <summary>The extent of all feature layers as drawn (Nothing when they hold no shape).</summary>
        public IEnvelope FullExtent
        {
            get
            {
                var all = new NetTopologySuite.Geometries.Envelope();
                foreach (ILayer layer in m_layers)
                {
                    FeatureLayer fl = layer as FeatureLayer;
                    if (fl != null) all.ExpandToInclude(fl.DrawnExtent());
                }
                if (all.IsNull) return null;
                return new ESRI.ArcGIS.Geometry.Envelope { XMin = all.MinX, XMax = all.MaxX, YMin = all.MinY, YMax = all.MaxY };
            }
        }

        /// <summary>Draws the feature layers (the last one first, so layer 0 ends on top), then the
        /// geometry flashed since the last drawing, once.</summary>
        public void Draw(Graphics g)
        {
            DisplayTransformation t = (DisplayTransformation)m_screen.DisplayTransformation;
            for (int i = m_layers.Count - 1; i >= 0; i--)
            {
                FeatureLayer fl = m_layers[i] as FeatureLayer;
                if (fl != null) fl.Draw(g, t);
            }
            if (m_screen.FlashGeometry != null)
            {
                using (Pen pen = new Pen(Color.Red, 3))
                using (Brush brush = new SolidBrush(Color.FromArgb(128, Color.Yellow)))
                    DrawShape(g, t, ((GeometryBase)m_screen.FlashGeometry).Nts, pen, brush);
                m_screen.FlashGeometry = null;
            }
        }

        /// <summary>Draws a shape: points as small squares, lines, polygons filled and outlined.</summary>
        internal static void DrawShape(Graphics g, DisplayTransformation t, NtsGeometry shape, Pen pen, Brush fill)
        {
            if (shape is GeometryCollection)
            {
                for (int i = 0; i < shape.NumGeometries; i++) DrawShape(g, t, shape.GetGeometryN(i), pen, fill);
            }
            else if (shape is NetTopologySuite.Geometries.Point)
            {
                PointF p = t.ToScreen(shape.Coordinate.X, shape.Coordinate.Y);
                g.FillRectangle(fill, p.X - 3, p.Y - 3, 7, 7);
                g.DrawRectangle(pen, p.X - 3, p.Y - 3, 7, 7);
            }
            else if (shape is LineString)
            {
                PointF[] pts = ToScreen(t, shape.Coordinates);
                if (pts.Length > 1) g.DrawLines(pen, pts);
            }
            else if (shape is NetTopologySuite.Geometries.Polygon)
            {
                NetTopologySuite.Geometries.Polygon poly = (NetTopologySuite.Geometries.Polygon)shape;
                using (GraphicsPath path = new GraphicsPath(FillMode.Alternate))
                {
                    path.AddPolygon(ToScreen(t, poly.ExteriorRing.Coordinates));
                    foreach (LineString hole in poly.InteriorRings) path.AddPolygon(ToScreen(t, hole.Coordinates));
                    g.FillPath(fill, path);
                    g.DrawPath(pen, path);
                }
            }
        }

        private static PointF[] ToScreen(DisplayTransformation t, Coordinate[] coordinates)
        {
            PointF[] pts = new PointF[coordinates.Length];
            for (int i = 0; i < coordinates.Length; i++) pts[i] = t.ToScreen(coordinates[i].X, coordinates[i].Y);
            return pts;
        }
    }

    /// <summary>The maps of a document.</summary>
    public partial class Maps : IMaps
    {
        private readonly IList<IMap> m_maps;

        public Maps(IList<IMap> maps)
        {
            m_maps = maps;
        }

        public int Count { get { return m_maps.Count; } }

        public IMap Item(int index)
        {
            return m_maps[index];
        }
    }

    /// <summary>The page layout of a document: here only the source of the focus-map event.</summary>
    public partial class PageLayout : IPageLayout, IActiveViewEvents_Event
    {
        public event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged;
        public event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged;

        internal void RaiseFocusMapChanged()
        {
            if (FocusMapChanged != null) FocusMapChanged();
        }

    }
}
