// Stand-in for the ArcObjects geometry library (ESRI.ArcGIS.Geometry): points, multipoints,
// polylines, polygons and envelopes with the members the code calls (type, dimension, area,
// centroid, buffer, intersect). The work is done by NetTopologySuite; a shape is kept in the
// geodatabase file as WKT.
using System;
using System.Collections.Generic;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO;
using NtsGeometry = NetTopologySuite.Geometries.Geometry;
using NtsPoint = NetTopologySuite.Geometries.Point;
using NtsPolygon = NetTopologySuite.Geometries.Polygon;

namespace ESRI.ArcGIS.Geometry
{
    /// <summary>
    /// Members are numbered 0 to 4 here; in ArcObjects esriGeometryNull is 0 and these run from
    /// esriGeometryPoint = 1, so only the names match.
    /// </summary>
    public enum esriGeometryType
    {
        esriGeometryPoint,
        esriGeometryMultipoint,
        esriGeometryPolyline,
        esriGeometryPolygon,
        esriGeometryEnvelope,
    }

    public enum esriGeometryDimension
    {
        esriGeometry0Dimension,
        esriGeometry1Dimension,
        esriGeometry2Dimension,
    }

    public partial interface IGeometry
    {
        esriGeometryType GeometryType { get; }
        esriGeometryDimension Dimension { get; }
    }

    public partial interface IPoint : IGeometry
    {
        double X { get; set; }
        double Y { get; set; }
    }

    public partial interface IArea
    {
        double Area { get; }
        IPoint Centroid { get; }
    }

    public partial interface ITopologicalOperator
    {
        IGeometry Buffer(double distance);
        IGeometry Intersect(IGeometry other, esriGeometryDimension resultDimension);
    }

    public partial interface IEnvelope : IGeometry
    {
        double XMin { get; set; }
        double XMax { get; set; }
        double YMin { get; set; }
        double YMax { get; set; }
    }

    /// <summary>Common part of the shapes: the NetTopologySuite geometry they wrap.</summary>
    public abstract partial class GeometryBase : IGeometry
    {
        /// <summary>
        /// The default factory carries no spatial reference and no xy resolution, so coordinates
        /// stay as given and are neither projected nor snapped, unlike ArcObjects shapes, which
        /// hold a spatial reference.
        /// </summary>
        internal static readonly GeometryFactory Factory = new GeometryFactory();

        /// <summary>The NetTopologySuite geometry this shape stands for.</summary>
        public abstract NtsGeometry Nts { get; }

        public abstract esriGeometryType GeometryType { get; }

        public abstract esriGeometryDimension Dimension { get; }

        /// <summary>Wraps a NetTopologySuite geometry in the shape class of its kind.</summary>
        public static IGeometry FromNts(NtsGeometry g)
        {
            if (g == null) return null;
            switch (g)
            {
                // An empty point comes back as an empty Multipoint, so its GeometryType is
                // esriGeometryMultipoint, where ArcObjects keeps an empty Point.
                case NtsPoint p: return p.IsEmpty ? (IGeometry)new Multipoint(Factory.CreateMultiPoint()) : new Point(p.X, p.Y);
                case MultiPoint mp: return new Multipoint(mp);
                case LineString _:
                case MultiLineString _: return new Polyline(g);
                case NtsPolygon _:
                case MultiPolygon _: return new Polygon(g);
                default:
                    switch (g.Dimension)
                    {
                        case NetTopologySuite.Geometries.Dimension.Point: return Keep(g, esriGeometryDimension.esriGeometry0Dimension);
                        case NetTopologySuite.Geometries.Dimension.Curve: return Keep(g, esriGeometryDimension.esriGeometry1Dimension);
                        default: return Keep(g, esriGeometryDimension.esriGeometry2Dimension);
                    }
            }
        }

        /// <summary>Reads a shape from WKT; empty text gives Nothing.</summary>
        public static IGeometry FromWkt(string wkt)
        {
            if (string.IsNullOrWhiteSpace(wkt)) return null;
            return FromNts(new WKTReader().Read(wkt));
        }

        /// <summary>The shape as WKT (as stored in a feature class's Shape column).</summary>
        public static string ToWkt(IGeometry shape)
        {
            var g = shape as GeometryBase;
            return g == null ? null : g.Nts.AsText();
        }

        /// <summary>The parts of g of the given dimension, as one shape of that dimension.</summary>
        internal static IGeometry Keep(NtsGeometry g, esriGeometryDimension dim)
        {
            var parts = new List<NtsGeometry>();
            Collect(g, parts);
            switch (dim)
            {
                case esriGeometryDimension.esriGeometry0Dimension:
                    return new Multipoint(Factory.CreateMultiPoint(parts.OfType<NtsPoint>().ToArray()));
                case esriGeometryDimension.esriGeometry1Dimension:
                    return new Polyline(Factory.CreateMultiLineString(parts.OfType<LineString>().ToArray()));
                default:
                    var polys = parts.OfType<NtsPolygon>().ToArray();
                    return new Polygon(polys.Length == 1 ? (NtsGeometry)polys[0] : Factory.CreateMultiPolygon(polys));
            }
        }

        private static void Collect(NtsGeometry g, List<NtsGeometry> parts)
        {
            if (g is GeometryCollection gc)
            {
                for (int i = 0; i < gc.NumGeometries; i++) Collect(gc.GetGeometryN(i), parts);
            }
            else if (!g.IsEmpty)
            {
                parts.Add(g);
            }
        }

        internal static NtsGeometry NtsOf(IGeometry shape)
        {
            var g = shape as GeometryBase;
            if (g == null) throw new ArgumentException("Geometry is not set.");
            return g.Nts;
        }
    }

    /// <summary>Shapes that can be buffered and intersected.</summary>
    public abstract partial class TopologicalGeometry : GeometryBase, ITopologicalOperator
    {
        public IGeometry Buffer(double distance)
        {
            return new Polygon(Nts.Buffer(distance));
        }

        public IGeometry Intersect(IGeometry other, esriGeometryDimension resultDimension)
        {
            return Keep(Nts.Intersection(NtsOf(other)), resultDimension);
        }
    }

    public partial class Point : TopologicalGeometry, IPoint
    {
        public Point()
        {
        }

        public Point(double x, double y)
        {
            X = x;
            Y = y;
        }

        public double X { get; set; }

        public double Y { get; set; }

        public override NtsGeometry Nts => Factory.CreatePoint(new Coordinate(X, Y));

        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPoint;

        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry0Dimension;
    }

    public partial class Multipoint : TopologicalGeometry
    {
        private readonly NtsGeometry _g;

        public Multipoint(NtsGeometry g)
        {
            _g = g;
        }

        public override NtsGeometry Nts => _g;

        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryMultipoint;

        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry0Dimension;
    }

    public partial class Polyline : TopologicalGeometry
    {
        private readonly NtsGeometry _g;

        public Polyline(NtsGeometry g)
        {
            _g = g;
        }

        public override NtsGeometry Nts => _g;

        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPolyline;

        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry1Dimension;
    }

    public partial class Polygon : TopologicalGeometry, IArea
    {
        private readonly NtsGeometry _g;

        public Polygon(NtsGeometry g)
        {
            _g = g;
        }

        public override NtsGeometry Nts => _g;

        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPolygon;

        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry2Dimension;

        public double Area => _g.Area;

        public IPoint Centroid
        {
            get
            {
                var c = _g.Centroid;
                return new Point(c.X, c.Y);
            }
        }
    }

    public partial class Envelope : GeometryBase, IEnvelope
    {
        public double XMin { get; set; }

        public double XMax { get; set; }

        public double YMin { get; set; }

        public double YMax { get; set; }

        public override NtsGeometry Nts => Factory.ToGeometry(new NetTopologySuite.Geometries.Envelope(XMin, XMax, YMin, YMax));

        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryEnvelope;

        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry2Dimension;
    }
}
