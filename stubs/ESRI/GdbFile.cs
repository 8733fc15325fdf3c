// Stand-in for the personal geodatabase (an Access .mdb) that ArcObjects and the Jet engine open.
//
// THE FILE. A geodatabase is one XML file written by DataSet.WriteXml(path, XmlWriteMode.WriteSchema)
// and read by DataSet.ReadXml(path, XmlReadMode.ReadSchema). The file path is the workspace path
// (AccessWorkspaceFactory.OpenFromFile) and the "Data Source" of the OLE DB connection string.
// - One DataTable per table, feature class or raster catalog; TableName is its name.
// - Column types give the field types: Int32 / Int64 -> Long Integer (esriFieldTypeInteger),
//   Int16 / Byte / Boolean -> Short Integer, Double / Single / Decimal -> Double, String -> Text,
//   DateTime -> Date. Yes/No values kept in a Long Integer column are -1 (yes) and 0 (no), as Access
//   keeps them (e.g. TSType.IsRegular).
// - A feature class is a table with a "Shape" column (String) holding the shape as WKT (POINT,
//   MULTIPOINT, LINESTRING, MULTILINESTRING, POLYGON, MULTIPOLYGON; map units, e.g. metres) and an
//   "OBJECTID" column (Int32), numbered from 1. A table without a Shape column is a plain table.
// - A feature class inside a feature dataset names it in DataTable.ExtendedProperties("FeatureDataset").
//   The feature dataset has no table of its own; it exists while a feature class names it.
// - A RASTER CATALOG is a feature class with ExtendedProperties("RasterCatalog") = "true" and the
//   columns OBJECTID (Int32), Shape (String: WKT polygon, the raster's footprint), Name (String) and
//   Raster (String). Each row is one raster; the Raster column holds it as text in the ASCII grid
//   layout: six header lines "ncols <n>", "nrows <n>", "xllcorner <x>", "yllcorner <y>",
//   "cellsize <size>", "NODATA_value <v>", then nrows lines of ncols numbers separated by blanks,
//   the northern (top) row first. The cell of a point (x, y) is column floor((x - xllcorner) / cellsize)
//   and row floor((yllcorner + nrows * cellsize - y) / cellsize) counted from the top row; a point
//   outside the grid or on a NODATA cell has no value. Numbers use the invariant culture ('.').
// - The time-series code reads these tables: TimeSeries (FeatureID Int32, TSTypeID Int32,
//   TSDateTime DateTime, TSValue Double, optional HydroCode String), TSType (TSTypeID Int32,
//   Variable String, Units String, IsRegular Int32, TSIntervalType Int32, TSIntervalUnit Double,
//   DataType Int32, Origin String), CouplingTable (FeatureID, SourceSinkID, TSTypeID, Direction:
//   Int32), and feature classes with HydroID (Int32) and HydroCode (String) columns.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;

namespace ESRI.ArcGIS.Geodatabase
{
    /// <summary>Loads and saves a geodatabase file (format above).</summary>
    public static partial class GdbFile
    {
        private sealed class Entry
        {
            public DataSet Data;
            public DateTime Written;
            public long Length;
        }

        private static readonly Dictionary<string, Entry> Open = new Dictionary<string, Entry>(StringComparer.Ordinal);

        /// <summary>
        /// The file's tables. Every workspace on the same file shares one DataSet, read again
        /// when the file has been written by someone else since.
        /// </summary>
        public static DataSet Load(string path)
        {
            var full = Path.GetFullPath(path);
            lock (Open)
            {
                var info = new FileInfo(full);
                if (!info.Exists) throw new FileNotFoundException("Geodatabase not found: " + path, path);
                Entry e;
                if (Open.TryGetValue(full, out e) && e.Written == info.LastWriteTimeUtc && e.Length == info.Length)
                    return e.Data;
                var ds = new DataSet();
                ds.ReadXml(full, XmlReadMode.ReadSchema);
                Open[full] = new Entry { Data = ds, Written = info.LastWriteTimeUtc, Length = info.Length };
                return ds;
            }
        }

        /// <summary>Writes the tables back to the file.</summary>
        public static void Save(string path, DataSet ds)
        {
            var full = Path.GetFullPath(path);
            lock (Open)
            {
                ds.WriteXml(full, XmlWriteMode.WriteSchema);
                var info = new FileInfo(full);
                Open[full] = new Entry { Data = ds, Written = info.LastWriteTimeUtc, Length = info.Length };
            }
        }

        public static bool IsFeatureClass(DataTable t)
        {
            return t.Columns.Contains("Shape") && t.Columns["Shape"].DataType == typeof(string);
        }

        public static bool IsRasterCatalog(DataTable t)
        {
            return IsFeatureClass(t) && string.Equals(Property(t, "RasterCatalog"), "true", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>The feature dataset a feature class sits in, or Nothing.</summary>
        public static string FeatureDatasetOf(DataTable t)
        {
            var name = Property(t, "FeatureDataset");
            return string.IsNullOrEmpty(name) ? null : name;
        }

        private static string Property(DataTable t, string key)
        {
            return t.ExtendedProperties.ContainsKey(key) ? Convert.ToString(t.ExtendedProperties[key], CultureInfo.InvariantCulture) : null;
        }
    }
}
