// Stand-in for the ArcObjects geodatabase library (ESRI.ArcGIS.Geodatabase): the interfaces and
// enumerations of workspaces, datasets, tables, feature classes, cursors, rows, fields, query
// filters, query defs and raster catalog items that the code calls. The classes that implement
// them work on the geodatabase file described in GdbFile.cs.
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    /// <summary>
    /// Members are numbered 0 to 4 in this stub; ArcObjects gives esriDTAny the value 1 and the
    /// other members other values, so only the names match, not the numbers.
    /// </summary>
    public enum esriDatasetType
    {
        esriDTAny,
        esriDTFeatureDataset,
        esriDTFeatureClass,
        esriDTTable,
        esriDTRasterCatalog,
    }

    /// <summary>
    /// Members are numbered 0 to 6 here; ArcObjects puts esriFieldTypeSingle at 2, between Integer
    /// and Double, so from Double on the numbers differ.
    /// </summary>
    public enum esriFieldType
    {
        esriFieldTypeSmallInteger,
        esriFieldTypeInteger,
        esriFieldTypeDouble,
        esriFieldTypeString,
        esriFieldTypeDate,
        esriFieldTypeOID,
        esriFieldTypeGeometry,
    }

    public partial interface IWorkspaceFactory
    {
        IWorkspace OpenFromFile(string fileName, int hWnd);
    }

    public partial interface IWorkspace
    {
        string PathName { get; }
        IEnumDataset Datasets(esriDatasetType datasetType);
    }

    public partial interface IFeatureWorkspace
    {
        ITable OpenTable(string name);
        IQueryDef CreateQueryDef();
    }

    public partial interface IQueryDef
    {
        string Tables { get; set; }
        string SubFields { get; set; }
        string WhereClause { get; set; }
        ICursor Evaluate();
    }

    public partial interface IEnumDataset
    {
        IDataset Next();
    }

    public partial interface IDataset
    {
        string Name { get; }
        esriDatasetType Type { get; }
        IWorkspace Workspace { get; }
    }

    public partial interface IFeatureDataset : IDataset
    {
        IEnumDataset Subsets { get; }
    }

    public partial interface IObjectClass
    {
    }

    public partial interface ITable
    {
        IFields Fields { get; }
        ICursor Search(IQueryFilter queryFilter, bool recycling);
        ICursor Insert(bool useBuffering);
        IRowBuffer CreateRowBuffer();
        int RowCount(IQueryFilter queryFilter);
    }

    public partial interface IFeatureClass : IObjectClass
    {
        IFields Fields { get; }
        IFeatureDataset FeatureDataset { get; }
        IFeatureCursor Search(IQueryFilter filter, bool recycling);
        IFeatureCursor Insert(bool useBuffering);
        IFeatureBuffer CreateFeatureBuffer();
        int FeatureCount(IQueryFilter queryFilter);
    }

    public partial interface ICursor
    {
        IRow NextRow();
        object InsertRow(IRowBuffer buffer);
        void Flush();
    }

    public partial interface IFeatureCursor
    {
        IFeature NextFeature();
        object InsertFeature(IFeatureBuffer buffer);
        void Flush();
    }

    public partial interface IRowBuffer
    {
        /// <summary>The field values, by field index: <c>Value(i)</c> and <c>Value(i) = x</c>.</summary>
        RowValues Value { get; }
        IFields Fields { get; }
    }

    public partial interface IRow : IRowBuffer
    {
    }

    public partial interface IObject : IRow
    {
        IObjectClass Class { get; }
    }

    public partial interface IFeatureBuffer : IRowBuffer
    {
        IGeometry Shape { get; set; }
    }

    public partial interface IFeature : IObject
    {
        IGeometry Shape { get; set; }
    }

    public partial interface IFields
    {
        IField Field(int index);
        int FindField(string name);
    }

    public partial interface IField
    {
        string Name { get; }
        esriFieldType Type { get; }
    }

    public partial interface IQueryFilter
    {
        string WhereClause { get; set; }
        string SubFields { get; set; }
    }

    public partial interface IRasterCatalogItem
    {
        IRasterDataset RasterDataset { get; }
    }

    public partial interface IRasterDataset
    {
    }
}
