// Stand-in for the ArcObjects feature layer and its identify results (ESRI.ArcGIS.Carto.FeatureLayer,
// FeatureIdentifyObject): a layer over a feature class of the geodatabase file whose definition
// expression limits what it searches, identifies and draws; identify returns the features whose
// shapes the geometry touches, nearest first, and flashes one on a screen display.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using NtsGeometry = NetTopologySuite.Geometries.Geometry;

namespace ESRI.ArcGIS.Carto
{
    public partial class FeatureLayer : IFeatureLayer, IFeatureLayerDefinition, IIdentify, IDataset
    {
        public string Name { get; set; }

        public IFeatureClass FeatureClass { get; set; }

        public string DefinitionExpression { get; set; }

        string IDataset.Name { get { return ((IDataset)FeatureClass).Name; } }

        esriDatasetType IDataset.Type { get { return ((IDataset)FeatureClass).Type; } }

        IWorkspace IDataset.Workspace { get { return ((IDataset)FeatureClass).Workspace; } }

        /// <summary>The features the filter selects among those of the definition expression.</summary>
        public IFeatureCursor Search(IQueryFilter queryFilter, bool recycling)
        {
            if (string.IsNullOrWhiteSpace(DefinitionExpression)) return FeatureClass.Search(queryFilter, recycling);
            QueryFilterClass filter = new QueryFilterClass();
            string where = queryFilter == null ? null : queryFilter.WhereClause;
            filter.WhereClause = string.IsNullOrWhiteSpace(where) ? DefinitionExpression : "(" + DefinitionExpression + ") AND (" + where + ")";
            if (queryFilter != null) filter.SubFields = queryFilter.SubFields;
            return FeatureClass.Search(filter, recycling);
        }

        public IArray Identify(IGeometry geometry)
        {
            NtsGeometry area = ((GeometryBase)geometry).Nts;
            NtsGeometry centre = area.Centroid;
            List<KeyValuePair<double, IFeature>> hits = new List<KeyValuePair<double, IFeature>>();
            IFeatureCursor cursor = Search(null, false);
            for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
            {
                GeometryBase shape = f.Shape as GeometryBase;
                if (shape != null && shape.Nts.Intersects(area))
                    hits.Add(new KeyValuePair<double, IFeature>(shape.Nts.Distance(centre), f));
            }
            if (hits.Count == 0) return null;
            // OrderBy is stable: features at the same distance stay in file order.
            IArray result = new ArrayClass();
            foreach (KeyValuePair<double, IFeature> h in hits.OrderBy(x => x.Key)) result.Add(new FeatureIdentifyObject(this, h.Value));
            return result;
        }

        /// <summary>The extent of the shapes the layer draws.</summary>
        internal NetTopologySuite.Geometries.Envelope DrawnExtent()
        {
            NetTopologySuite.Geometries.Envelope env = new NetTopologySuite.Geometries.Envelope();
            IFeatureCursor cursor = Search(null, false);
            for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
            {
                GeometryBase shape = f.Shape as GeometryBase;
                if (shape != null) env.ExpandToInclude(shape.Nts.EnvelopeInternal);
            }
            return env;
        }

        /// <summary>Draws the shapes of the features the definition expression lets through.</summary>
        public void Draw(Graphics g, DisplayTransformation transformation)
        {
            using (Pen pen = new Pen(Color.DimGray, 1))
            using (Brush brush = new SolidBrush(Color.FromArgb(96, Color.SteelBlue)))
            {
                IFeatureCursor cursor = Search(null, false);
                for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
                {
                    GeometryBase shape = f.Shape as GeometryBase;
                    if (shape != null) Map.DrawShape(g, transformation, shape.Nts, pen, brush);
                }
            }
        }
    }

    /// <summary>One feature found by a feature layer's identify.</summary>
    public partial class FeatureIdentifyObject : IFeatureIdentifyObj, IIdentifyObj, IRowIdentifyObject
    {
        private readonly FeatureLayer m_layer;
        private readonly IFeature m_feature;

        public FeatureIdentifyObject(FeatureLayer layer, IFeature feature)
        {
            m_layer = layer;
            m_feature = feature;
        }

        public ILayer Layer { get { return m_layer; } }

        /// <summary>The feature's object ID.</summary>
        public string Name
        {
            get
            {
                int i = m_feature.Fields.FindField("OBJECTID");
                return i < 0 ? "" : Convert.ToString(m_feature.Value[i]);
            }
        }

        public IRow Row { get { return m_feature; } }

        /// <summary>Shows the feature's shape on the display (the application's display flashes on
        /// its focus screen).</summary>
        public void Flash(IScreenDisplay display)
        {
            AppDisplay app = display as AppDisplay;
            ScreenDisplay screen = (ScreenDisplay)(app != null ? app.FocusScreen : display);
            screen.Flash(m_feature.Shape);
        }
    }
}
