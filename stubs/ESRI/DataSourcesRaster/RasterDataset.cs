// Stand-in for the ArcObjects raster dataset (ESRI.ArcGIS.DataSourcesRaster.RasterDataset): one
// raster of a raster catalog, read from the ASCII grid text the catalog row holds (see GdbFile.cs).
using System;
using System.Collections.Generic;
using System.Globalization;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.DataSourcesRaster
{
    public partial class RasterDataset : IRasterDataset
    {
        private readonly double[,] _cells;

        /// <summary>Reads the grid text: the six header lines, then the rows from the top.</summary>
        public RasterDataset(string name, string gridText)
        {
            Name = name;
            var header = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
            var numbers = new List<double>();
            foreach (var line in gridText.Split(new[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length == 2 && char.IsLetter(parts[0][0]))
                    header[parts[0]] = double.Parse(parts[1], CultureInfo.InvariantCulture);
                else
                    foreach (var p in parts) numbers.Add(double.Parse(p, CultureInfo.InvariantCulture));
            }
            ColumnCount = (int)header["ncols"];
            RowCount = (int)header["nrows"];
            XMin = header["xllcorner"];
            YMin = header["yllcorner"];
            CellSize = header["cellsize"];
            NoData = header.ContainsKey("NODATA_value") ? header["NODATA_value"] : double.NaN;
            _cells = new double[RowCount, ColumnCount];
            for (int i = 0; i < numbers.Count && i < RowCount * ColumnCount; i++)
                _cells[i / ColumnCount, i % ColumnCount] = numbers[i];
        }

        public string Name { get; }
        public int ColumnCount { get; }
        public int RowCount { get; }
        public double XMin { get; }
        public double YMin { get; }
        public double CellSize { get; }
        public double NoData { get; }

        /// <summary>The value of the cell under (x, y); False outside the grid or on a NODATA cell.</summary>
        public bool TryGetValue(double x, double y, out double value)
        {
            value = double.NaN;
            var col = (int)Math.Floor((x - XMin) / CellSize);
            var row = (int)Math.Floor((YMin + RowCount * CellSize - y) / CellSize);
            if (col < 0 || row < 0 || col >= ColumnCount || row >= RowCount) return false;
            value = _cells[row, col];
            return value != NoData;
        }
    }
}
