// Stand-in for the ArcObjects personal geodatabase workspace, its datasets, tables, feature
// classes, cursors, rows, fields, query filters and query defs, working on the geodatabase file
// described in GdbFile.cs. WHERE clauses are evaluated by DataTable.Select.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial class Workspace : IWorkspace, IFeatureWorkspace
    {
        public Workspace(string pathName)
        {
            PathName = pathName;
            GdbFile.Load(pathName);
        }

        public string PathName { get; }

        internal DataSet Data => GdbFile.Load(PathName);

        /// <summary>The object for a table of the file: a feature class, a raster catalog or a plain table.</summary>
        internal Table Wrap(DataTable t)
        {
            if (GdbFile.IsRasterCatalog(t)) return new RasterCatalog(this, t);
            if (GdbFile.IsFeatureClass(t)) return new FeatureClass(this, t);
            return new Table(this, t);
        }

        /// <summary>Top-level datasets: feature datasets, feature classes and raster catalogs outside them, tables.</summary>
        public IEnumDataset Datasets(esriDatasetType datasetType)
        {
            var list = new List<IDataset>();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (DataTable t in Data.Tables)
            {
                var fds = GdbFile.IsFeatureClass(t) ? GdbFile.FeatureDatasetOf(t) : null;
                IDataset ds = fds == null ? (IDataset)Wrap(t) : (seen.Add(fds) ? new FeatureDataset(this, fds) : null);
                if (ds != null && (datasetType == esriDatasetType.esriDTAny || ds.Type == datasetType)) list.Add(ds);
            }
            return new EnumDataset(list);
        }

        public ITable OpenTable(string name)
        {
            var t = Find(name);
            if (t == null) throw new COMException("Table not found: " + name);
            return Wrap(t);
        }

        public IQueryDef CreateQueryDef()
        {
            return new QueryDef(this);
        }

        internal DataTable Find(string name)
        {
            foreach (DataTable t in Data.Tables)
                if (string.Equals(t.TableName, name, StringComparison.OrdinalIgnoreCase)) return t;
            return null;
        }
    }

    public partial class EnumDataset : IEnumDataset
    {
        private readonly IList<IDataset> _items;
        private int _next;

        public EnumDataset(IList<IDataset> items)
        {
            _items = items;
        }

        public IDataset Next()
        {
            return _next < _items.Count ? _items[_next++] : null;
        }
    }

    public partial class FeatureDataset : IFeatureDataset
    {
        private readonly Workspace _ws;

        public FeatureDataset(Workspace ws, string name)
        {
            _ws = ws;
            Name = name;
        }

        public string Name { get; }

        public esriDatasetType Type => esriDatasetType.esriDTFeatureDataset;

        public IWorkspace Workspace => _ws;

        public IEnumDataset Subsets
        {
            get
            {
                var list = new List<IDataset>();
                foreach (DataTable t in _ws.Data.Tables)
                    if (GdbFile.IsFeatureClass(t) && string.Equals(GdbFile.FeatureDatasetOf(t), Name, StringComparison.OrdinalIgnoreCase))
                        list.Add(_ws.Wrap(t));
                return new EnumDataset(list);
            }
        }
    }

    public partial class Table : ITable, IDataset, IObjectClass
    {
        internal readonly Workspace Owner;
        internal readonly DataTable Data;

        public Table(Workspace ws, DataTable table)
        {
            Owner = ws;
            Data = table;
        }

        public string Name => Data.TableName;

        public virtual esriDatasetType Type => esriDatasetType.esriDTTable;

        public IWorkspace Workspace => Owner;

        public IFields Fields => new Fields(Data);

        /// <summary>The rows the filter's WhereClause selects (all rows without a filter), in file order.</summary>
        internal DataRow[] Select(IQueryFilter filter)
        {
            var where = filter == null ? null : filter.WhereClause;
            // A WHERE clause that the DataTable expression parser rejects throws a System.Data
            // exception, such as SyntaxErrorException or EvaluateException, not the COMException
            // that ArcObjects raises.
            return string.IsNullOrWhiteSpace(where) ? Data.Select() : Data.Select(where);
        }

        /// <summary>The row object of a stored row.</summary>
        internal virtual Row MakeRow(DataRow r)
        {
            return new Row(r, this);
        }

        /// <summary>
        /// The recycling argument and the filter's SubFields are ignored. Each NextRow gives a new
        /// row object over all columns, whereas ArcObjects with recycling reuses one row object and
        /// fetches only the listed fields.
        /// </summary>
        ICursor ITable.Search(IQueryFilter queryFilter, bool recycling)
        {
            return new RowCursor(this, Select(queryFilter));
        }

        /// <summary>
        /// useBuffering is ignored: each InsertRow adds the row and rewrites the whole file at
        /// once, where an ArcObjects buffered insert cursor may hold rows until Flush.
        /// </summary>
        ICursor ITable.Insert(bool useBuffering)
        {
            return new RowCursor(this, null);
        }

        public IRowBuffer CreateRowBuffer()
        {
            return MakeRow(Data.NewRow());
        }

        public int RowCount(IQueryFilter queryFilter)
        {
            return Select(queryFilter).Length;
        }

        /// <summary>Adds a row with the buffer's values (and the next OBJECTID) and saves the file.</summary>
        internal object Insert(IRowBuffer buffer)
        {
            var source = ((RowBuffer)buffer).Data;
            var row = Data.NewRow();
            row.ItemArray = source.ItemArray;
            object oid = null;
            if (Data.Columns.Contains("OBJECTID"))
            {
                int max = 0;
                foreach (DataRow r in Data.Rows)
                    if (r["OBJECTID"] != DBNull.Value) max = Math.Max(max, Convert.ToInt32(r["OBJECTID"]));
                row["OBJECTID"] = oid = max + 1;
            }
            Data.Rows.Add(row);
            Save();
            return oid;
        }

        internal void Save()
        {
            GdbFile.Save(Owner.PathName, Data.DataSet);
        }
    }

    public partial class FeatureClass : Table, IFeatureClass
    {
        public FeatureClass(Workspace ws, DataTable table) : base(ws, table)
        {
        }

        public override esriDatasetType Type => esriDatasetType.esriDTFeatureClass;

        public IFeatureDataset FeatureDataset
        {
            get
            {
                var name = GdbFile.FeatureDatasetOf(Data);
                return name == null ? null : new FeatureDataset(Owner, name);
            }
        }

        internal override Row MakeRow(DataRow r)
        {
            return new Feature(r, this);
        }

        IFeatureCursor IFeatureClass.Search(IQueryFilter filter, bool recycling)
        {
            return new RowCursor(this, Select(filter));
        }

        IFeatureCursor IFeatureClass.Insert(bool useBuffering)
        {
            return new RowCursor(this, null);
        }

        public IFeatureBuffer CreateFeatureBuffer()
        {
            return (Feature)MakeRow(Data.NewRow());
        }

        public int FeatureCount(IQueryFilter queryFilter)
        {
            return Select(queryFilter).Length;
        }
    }

    /// <summary>A raster catalog: a feature class whose features are rasters (see GdbFile.cs).</summary>
    public partial class RasterCatalog : FeatureClass
    {
        public RasterCatalog(Workspace ws, DataTable table) : base(ws, table)
        {
        }

        public override esriDatasetType Type => esriDatasetType.esriDTRasterCatalog;

        internal override Row MakeRow(DataRow r)
        {
            return new RasterCatalogItem(r, this);
        }
    }

    /// <summary>A search cursor over selected rows, or an insert cursor into a table.</summary>
    public partial class RowCursor : ICursor, IFeatureCursor
    {
        private readonly Table _table;
        private readonly DataRow[] _rows;
        private readonly Func<DataRow, Row> _make;
        private int _next;

        internal RowCursor(Table table, DataRow[] rows)
        {
            _table = table;
            _rows = rows;
            _make = table.MakeRow;
        }

        internal RowCursor(DataTable result)
        {
            _rows = result.Select();
            _make = r => new Row(r, null);
        }

        public IRow NextRow()
        {
            if (_rows == null || _next >= _rows.Length) return null;
            return _make(_rows[_next++]);
        }

        public IFeature NextFeature()
        {
            return (IFeature)NextRow();
        }

        public object InsertRow(IRowBuffer buffer)
        {
            return _table.Insert(buffer);
        }

        public object InsertFeature(IFeatureBuffer buffer)
        {
            return _table.Insert(buffer);
        }

        public void Flush()
        {
            if (_table != null) _table.Save();
        }
    }

    /// <summary>Field values by index, read and written through <see cref="RowBuffer.Value"/>.</summary>
    public partial class RowValues
    {
        private readonly DataRow _row;

        internal RowValues(DataRow row)
        {
            _row = row;
        }

        public object this[int index]
        {
            get { return _row[index]; }
            set
            {
                var column = _row.Table.Columns[index];
                if (value == null) value = DBNull.Value;
                // A Yes/No value put into a number field becomes -1 or 0, as COM converts it.
                if (value is bool && column.DataType != typeof(bool)) value = (bool)value ? -1 : 0;
                if (value is IGeometry) value = GeometryBase.ToWkt((IGeometry)value);
                _row[index] = value;
            }
        }
    }

    public partial class RowBuffer : IRowBuffer
    {
        internal readonly DataRow Data;
        internal readonly Table Owner;

        internal RowBuffer(DataRow row, Table owner)
        {
            Data = row;
            Owner = owner;
        }

        public RowValues Value => new RowValues(Data);

        public IFields Fields => new Fields(Data.Table);
    }

    public partial class Row : RowBuffer, IRow
    {
        internal Row(DataRow row, Table owner) : base(row, owner)
        {
        }
    }

    public partial class Feature : Row, IFeature, IFeatureBuffer
    {
        internal Feature(DataRow row, Table owner) : base(row, owner)
        {
        }

        public IObjectClass Class => Owner;

        public IGeometry Shape
        {
            // Each read parses the stored WKT into a new shape, so changing the returned shape
            // changes nothing stored until it is assigned back to Shape; in ArcObjects, Shape
            // gives a reference to the feature's own geometry.
            get { return GeometryBase.FromWkt(Data["Shape"] as string); }
            set { Data["Shape"] = (object)GeometryBase.ToWkt(value) ?? DBNull.Value; }
        }
    }

    public partial class RasterCatalogItem : Feature, IRasterCatalogItem
    {
        internal RasterCatalogItem(DataRow row, Table owner) : base(row, owner)
        {
        }

        public IRasterDataset RasterDataset =>
            new ESRI.ArcGIS.DataSourcesRaster.RasterDataset(Convert.ToString(Data["Name"]), Convert.ToString(Data["Raster"]));
    }

    public partial class Fields : IFields
    {
        private readonly DataTable _table;

        public Fields(DataTable table)
        {
            _table = table;
        }

        public IField Field(int index)
        {
            return new Field(_table.Columns[index]);
        }

        public int FindField(string name)
        {
            for (int i = 0; i < _table.Columns.Count; i++)
                if (string.Equals(_table.Columns[i].ColumnName, name, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
    }

    public partial class Field : IField
    {
        private readonly DataColumn _column;

        public Field(DataColumn column)
        {
            _column = column;
        }

        public string Name => _column.ColumnName;

        public esriFieldType Type
        {
            get
            {
                var t = _column.DataType;
                // The type comes from the column's name and .NET type rather than a stored field
                // definition, so a column named OBJECTID reads as an OID field whatever its data
                // type.
                if (string.Equals(Name, "OBJECTID", StringComparison.OrdinalIgnoreCase)) return esriFieldType.esriFieldTypeOID;
                if (string.Equals(Name, "Shape", StringComparison.OrdinalIgnoreCase) && GdbFile.IsFeatureClass(_column.Table)) return esriFieldType.esriFieldTypeGeometry;
                if (t == typeof(int) || t == typeof(long)) return esriFieldType.esriFieldTypeInteger;
                if (t == typeof(short) || t == typeof(byte) || t == typeof(bool)) return esriFieldType.esriFieldTypeSmallInteger;
                if (t == typeof(double) || t == typeof(float) || t == typeof(decimal)) return esriFieldType.esriFieldTypeDouble;
                if (t == typeof(DateTime)) return esriFieldType.esriFieldTypeDate;
                return esriFieldType.esriFieldTypeString;
            }
        }
    }

    public partial class QueryFilter : IQueryFilter
    {
        public string WhereClause { get; set; }

        public string SubFields { get; set; }
    }

    public partial class QueryFilterClass : QueryFilter
    {
    }

    /// <summary>
    /// A query on one table of the workspace: Tables names it, WhereClause selects rows and
    /// SubFields lists the columns ("*", "a, b", or "DISTINCT(a, ...)" for distinct rows).
    /// </summary>
    public partial class QueryDef : IQueryDef
    {
        private readonly Workspace _ws;

        public QueryDef(Workspace ws)
        {
            _ws = ws;
        }

        public string Tables { get; set; }

        public string SubFields { get; set; }

        public string WhereClause { get; set; }

        public ICursor Evaluate()
        {
            // Tables must name one table. A comma-separated list, which an ArcObjects query def
            // joins, is looked up as a single name and fails with "Table not found".
            var source = _ws.Find((Tables ?? "").Trim());
            if (source == null) throw new COMException("Table not found: " + Tables);
            var rows = string.IsNullOrWhiteSpace(WhereClause) ? source.Select() : source.Select(WhereClause);
            var selected = source.Clone();
            foreach (var r in rows) selected.ImportRow(r);

            var fields = (SubFields ?? "*").Trim();
            bool distinct = fields.StartsWith("DISTINCT", StringComparison.OrdinalIgnoreCase);
            if (distinct) fields = fields.Substring("DISTINCT".Length).Trim().TrimStart('(').TrimEnd(')');
            var columns = fields == "*" || fields == ""
                ? selected.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray()
                : fields.Split(',').Select(f => f.Trim()).ToArray();
            return new RowCursor(selected.DefaultView.ToTable(distinct, columns));
        }
    }
}
