// Stand-in for the ArcObjects catalog library (ESRI.ArcGIS.Catalog): catalog objects for the
// datasets of a geodatabase file (named "<file>\<dataset>"), their enumeration, and the filter
// that lets the catalog dialog offer tables only.
using System.Collections.Generic;
using ESRI.ArcGIS.DataSourcesGDB;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.Catalog
{
    public partial interface IGxObject
    {
        string Name { get; }
        /// <summary>The catalog path: the geodatabase file, a backslash, the dataset name.</summary>
        string FullName { get; }
    }

    public partial interface IGxDataset
    {
        esriDatasetType Type { get; }
        IDataset Dataset { get; }
    }

    public partial interface IEnumGxObject
    {
        IGxObject Next();
    }

    public partial interface IGxObjectFilter
    {
        /// <summary>Whether the dialog may return this object.</summary>
        bool CanChooseObject(IGxObject obj);
    }

    /// <summary>A dataset of a geodatabase file as the catalog shows it.</summary>
    public partial class GxDataset : IGxObject, IGxDataset
    {
        private readonly string m_workspacePath;
        private readonly esriDatasetType m_type;

        public GxDataset(string workspacePath, string name, esriDatasetType type)
        {
            m_workspacePath = workspacePath;
            Name = name;
            m_type = type;
        }

        public string Name { get; private set; }

        public string FullName { get { return m_workspacePath + "\\" + Name; } }

        public esriDatasetType Type { get { return m_type; } }

        /// <summary>The dataset opened from its file.</summary>
        public IDataset Dataset
        {
            get
            {
                IFeatureWorkspace ws = (IFeatureWorkspace)new AccessWorkspaceFactoryClass().OpenFromFile(m_workspacePath, 0);
                return (IDataset)ws.OpenTable(Name);
            }
        }

        /// <summary>The datasets of a file: its tables, feature classes and raster catalogs, those
        /// inside feature datasets included.</summary>
        public static List<GxDataset> Of(string workspacePath)
        {
            List<GxDataset> list = new List<GxDataset>();
            IEnumDataset datasets = new AccessWorkspaceFactoryClass().OpenFromFile(workspacePath, 0).Datasets(esriDatasetType.esriDTAny);
            for (IDataset ds = datasets.Next(); ds != null; ds = datasets.Next())
            {
                IFeatureDataset fds = ds as IFeatureDataset;
                if (fds == null)
                {
                    list.Add(new GxDataset(workspacePath, ds.Name, ds.Type));
                    continue;
                }
                IEnumDataset subsets = fds.Subsets;
                for (IDataset sub = subsets.Next(); sub != null; sub = subsets.Next())
                    list.Add(new GxDataset(workspacePath, sub.Name, sub.Type));
            }
            return list;
        }
    }

    public partial class EnumGxObject : IEnumGxObject
    {
        private readonly IList<IGxObject> m_items;
        private int m_next;

        public EnumGxObject(IList<IGxObject> items)
        {
            m_items = items;
        }

        public IGxObject Next()
        {
            return m_next < m_items.Count ? m_items[m_next++] : null;
        }
    }

    /// <summary>Lets plain tables (no feature classes) be chosen.</summary>
    public partial class GxFilterTables : IGxObjectFilter
    {
        public bool CanChooseObject(IGxObject obj)
        {
            IGxDataset ds = obj as IGxDataset;
            return ds != null && ds.Type == esriDatasetType.esriDTTable;
        }
    }
}
