// Stand-in for the Excel automation library: the members DockWinForm.WriteXlsFile calls. A workbook
// keeps its cells, chart series and titles in memory; making the application visible writes the
// first worksheet as a CSV file in the temp folder and prints that file's path.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace Excel
{
    public enum XlLineStyle { xlLineStyleNone = 0, xlContinuous = 1 }
    public enum XlAxisGroup { xlPrimary = 1 }
    public enum XlAxisType { xlValue = 2 }
    public enum XlLegendPosition { xlLegendPositionBottom = 0, xlLegendPositionRight = 1 }

    public class Application
    {
        private bool _visible;
        public Workbooks Workbooks { get; } = new Workbooks();

        public bool Visible
        {
            get { return _visible; }
            set
            {
                _visible = value;
                if (!value || Workbooks.Count == 0) return;
                var path = Path.Combine(Path.GetTempPath(), "Workbook_" + Guid.NewGuid().ToString("N") + ".csv");
                File.WriteAllText(path, Workbooks[0].FirstWorksheet().ToCsv());
                Console.WriteLine(path);
            }
        }
    }

    public class Workbooks
    {
        private readonly List<Workbook> _books = new List<Workbook>();
        internal int Count { get { return _books.Count; } }
        internal Workbook this[int i] { get { return _books[i]; } }

        /// <summary>
        /// Template is ignored here and the new workbook always starts with one empty worksheet,
        /// whereas Excel uses a template argument to base the new workbook on a file or a sheet
        /// type.
        /// </summary>
        public Workbook Add(object Template = null)
        {
            var book = new Workbook();
            _books.Add(book);
            return book;
        }
    }

    public class Workbook
    {
        public Sheets Worksheets { get; }
        public Sheets Charts { get; }

        public Workbook()
        {
            Worksheets = new Sheets(() => new Worksheet());
            Charts = new Sheets(() => new Chart());
            Worksheets.Add();
        }

        internal Worksheet FirstWorksheet() { return (Worksheet)Worksheets.Item(1); }
    }

    /// <summary>A sheet collection (worksheets or chart sheets); Item is 1-based.</summary>
    public class Sheets
    {
        private readonly List<object> _sheets = new List<object>();
        private readonly Func<object> _create;
        internal Sheets(Func<object> create) { _create = create; }

        /// <summary>
        /// Index must convert to a number here, so a sheet name throws, while Excel also accepts a
        /// sheet name.
        /// </summary>
        public object Item(object Index) { return _sheets[Convert.ToInt32(Index) - 1]; }

        /// <summary>
        /// Before, After, Count and Type are ignored, and exactly one sheet is appended at the end,
        /// whereas Excel adds Count sheets placed before or after the given sheet.
        /// </summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            var sheet = _create();
            _sheets.Add(sheet);
            return sheet;
        }
    }

    public class Worksheet
    {
        private readonly Dictionary<(int, int), object> _cells = new Dictionary<(int, int), object>();
        public Range Cells { get { return new Range(this, 0, 0); } }

        internal object GetCell(int row, int col)
        {
            object v;
            return _cells.TryGetValue((row, col), out v) ? v : null;
        }

        internal void SetCell(int row, int col, object value) { _cells[(row, col)] = value; }

        /// <summary>Rows 1..last used row, columns 1..last used column, comma separated.</summary>
        internal string ToCsv()
        {
            var sb = new StringBuilder();
            if (_cells.Count == 0) return "";
            int rows = _cells.Keys.Max(k => k.Item1), cols = _cells.Keys.Max(k => k.Item2);
            for (int r = 1; r <= rows; r++)
            {
                for (int c = 1; c <= cols; c++)
                {
                    if (c > 1) sb.Append(',');
                    sb.Append(Format(GetCell(r, c)));
                }
                sb.Append('\n');
            }
            return sb.ToString();
        }

        private static string Format(object v)
        {
            if (v == null) return "";
            string s = v is DateTime d ? d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                : Convert.ToString(v, CultureInfo.InvariantCulture);
            return s.IndexOfAny(new[] { ',', '"', '\n' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
        }
    }

    /// <summary>A cell of a worksheet; Cells(row, column) gives the cell at that place.</summary>
    public class Range
    {
        private readonly Worksheet _sheet;
        private readonly int _row, _col;
        internal Range(Worksheet sheet, int row, int col) { _sheet = sheet; _row = row; _col = col; }

        public Range this[object RowIndex, object ColumnIndex]
        {
            get { return new Range(_sheet, _row + Convert.ToInt32(RowIndex), _col + Convert.ToInt32(ColumnIndex)); }
        }

        public object Value
        {
            get { return _sheet.GetCell(_row, _col); }
            set { _sheet.SetCell(_row, _col, value); }
        }
    }

    public class Chart
    {
        public string Name { get; set; }
        public bool SizeWithWindow { get; set; }
        public SeriesCollection SeriesCollection { get; } = new SeriesCollection();
        public Legend Legend { get; } = new Legend();
        private readonly Axes _axes = new Axes();

        /// <summary>
        /// Both arguments are ignored and the whole collection is returned, whereas Excel returns a
        /// single Axis when Type is given.
        /// </summary>
        public Axes Axes(object Type = null, XlAxisGroup AxisGroup = XlAxisGroup.xlPrimary) { return _axes; }
    }

    public class SeriesCollection
    {
        private readonly List<Series> _series = new List<Series>();

        public Series NewSeries()
        {
            var s = new Series();
            _series.Add(s);
            return s;
        }
    }

    public class Series
    {
        public object XValues { get; set; }
        public object Values { get; set; }
        public string Name { get; set; }
        public Border Border { get; } = new Border();
        public Interior Interior { get; } = new Interior();
    }

    public class Border { public XlLineStyle LineStyle { get; set; } = XlLineStyle.xlContinuous; }
    public class Interior { public object Color { get; set; } }
    public class Legend { public XlLegendPosition Position { get; set; } = XlLegendPosition.xlLegendPositionRight; }

    public class Axes
    {
        private readonly Dictionary<(XlAxisType, XlAxisGroup), Axis> _axes = new Dictionary<(XlAxisType, XlAxisGroup), Axis>();

        public Axis Item(XlAxisType Type, XlAxisGroup AxisGroup = XlAxisGroup.xlPrimary)
        {
            Axis a;
            if (!_axes.TryGetValue((Type, AxisGroup), out a)) _axes[(Type, AxisGroup)] = a = new Axis();
            return a;
        }
    }

    public class Axis
    {
        public bool HasTitle { get; set; }
        public AxisTitle AxisTitle { get; } = new AxisTitle();
    }

    public class AxisTitle { public Characters Characters { get; } = new Characters(); }
    public class Characters { public string Text { get; set; } }
}
