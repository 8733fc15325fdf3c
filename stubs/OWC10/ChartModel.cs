// Stands in for the chart object model of the Office Web Components 10 chart space: charts,
// series with their literal data, points, axes with scaling and titles, legend and plot area.
// Every change redraws the chart space's window; ChChart lays itself out, draws itself with
// GDI+ and answers which object lies under a point.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;

namespace OWC10
{
	public class ChCharts
	{
		private readonly List<ChChart> charts = new List<ChChart>();

		internal ChCharts(ChChartSpace parent)
		{
			Parent = parent;
		}

		public ChChartSpace Parent { get; }

		public int Count => charts.Count;

		public ChChart this[object index] => charts[Convert.ToInt32(index)];

		internal List<ChChart> List => charts;

		public ChChart Add()
		{
			ChChart chart = new ChChart(Parent);
			charts.Add(chart);
			Parent.Changed(true);
			return chart;
		}

		public void Delete(object index)
		{
			charts.RemoveAt(Convert.ToInt32(index));
			Parent.Changed(true);
		}
	}

	public class ChChart
	{
		private ChartChartTypeEnum type = ChartChartTypeEnum.chChartTypeColumnClustered;

		internal ChChart(ChChartSpace parent)
		{
			Parent = parent;
			SeriesCollection = new ChSeriesCollection(this);
			Axes = new ChAxes(this);
			Legend = new ChLegend(this);
			PlotArea = new ChPlotArea(this);
		}

		public ChChartSpace Parent { get; }

		public int Index => Parent.Charts.List.IndexOf(this);

		public ChSeriesCollection SeriesCollection { get; }

		public ChAxes Axes { get; }

		public ChLegend Legend { get; }

		public ChPlotArea PlotArea { get; }

		public bool HasLegend
		{
			get => hasLegend;
			set { hasLegend = value; Parent.Changed(false); }
		}
		private bool hasLegend;

		/// <summary>Gap between column groups, in percent of a column group's width.</summary>
		public int GapWidth
		{
			get => gapWidth;
			set { gapWidth = value; Parent.Changed(false); }
		}
		private int gapWidth = 150;

		/// <summary>
		/// The type all series share, or combo when they differ. Setting it sets every series;
		/// series added later take it too.
		/// </summary>
		public ChartChartTypeEnum Type
		{
			get
			{
				List<ChSeries> series = SeriesCollection.List;
				if (series.Count == 0)
					return type;
				return series.All(s => s.Type == series[0].Type) ? series[0].Type : ChartChartTypeEnum.chChartTypeCombo;
			}
			set
			{
				type = value;
				foreach (ChSeries series in SeriesCollection.List)
					series.Type = value;
				Parent.Changed(false);
			}
		}

		internal ChartChartTypeEnum NewSeriesType => type;

		// Layout of the last drawing, in the window's pixels.
		internal Rectangle Bounds;
		internal Rectangle PlotBounds;
		internal Rectangle LegendBounds;

		internal static readonly Font TextFont = new Font(FontFamily.GenericSansSerif, 8f);

		private static readonly Color[] Palette =
		{
			Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.DarkOrange, Color.Purple,
			Color.Teal, Color.Olive, Color.SaddleBrown, Color.DeepPink, Color.SlateGray
		};

		internal Color SeriesColor(ChSeries series)
		{
			object color = series.Type == ChartChartTypeEnum.chChartTypeColumnClustered ? series.Interior.Color : series.Line.Color;
			return ChInterior.ToColor(color, Palette[series.Index % Palette.Length]);
		}

		/// <summary>Places the legend, the plot area and the axes inside the given bounds.</summary>
		internal void Layout(Graphics g, Rectangle bounds)
		{
			Bounds = bounds;
			int lineHeight = TextFont.Height + 2;
			int legendHeight = 0;
			if (HasLegend && SeriesCollection.Count > 0)
			{
				legendHeight = LegendRows(g, bounds.Width - 10) * lineHeight + 4;
			}
			LegendBounds = new Rectangle(bounds.Left + 5, bounds.Bottom - legendHeight - 2, bounds.Width - 10, legendHeight);
			int left = bounds.Left + 12 + (Axes.Left.HasTitle ? lineHeight : 0) + (int)g.MeasureString("-0000.00", TextFont).Width;
			int bottom = bounds.Bottom - legendHeight - 6 - lineHeight - (Axes.Bottom.HasTitle ? lineHeight : 0);
			int top = bounds.Top + 8;
			int right = bounds.Right - 35;
			PlotBounds = Rectangle.FromLTRB(left, top, Math.Max(left + 1, right), Math.Max(top + 1, bottom));
			Axes.Left.Prepare();
			Axes.Bottom.Prepare();
		}

		private int LegendRows(Graphics g, int width)
		{
			int rows = 1, x = 0;
			foreach (ChSeries series in SeriesCollection.List)
			{
				int w = 22 + (int)g.MeasureString(series.Label, TextFont).Width;
				if (x > 0 && x + w > width)
				{
					rows++;
					x = 0;
				}
				x += w;
			}
			return rows;
		}

		internal void Draw(Graphics g)
		{
			using (Pen border = new Pen(Color.Gray))
				g.DrawRectangle(border, Bounds.Left, Bounds.Top, Bounds.Width - 1, Bounds.Height - 1);
			using (Brush fill = new SolidBrush(ChInterior.ToColor(PlotArea.Interior.Color, Color.White)))
				g.FillRectangle(fill, PlotBounds);
			Axes.Left.Draw(g);
			Axes.Bottom.Draw(g);
			Region clip = g.Clip;
			g.SetClip(PlotBounds);
			foreach (ChSeries series in SeriesCollection.List)
				series.Draw(g);
			g.Clip = clip;
			if (HasLegend && SeriesCollection.Count > 0)
				DrawLegend(g);
		}

		private void DrawLegend(Graphics g)
		{
			int x = LegendBounds.Left, y = LegendBounds.Top + 2, lineHeight = TextFont.Height + 2;
			foreach (ChSeries series in SeriesCollection.List)
			{
				int w = 22 + (int)g.MeasureString(series.Label, TextFont).Width;
				if (x > LegendBounds.Left && x + w > LegendBounds.Right)
				{
					x = LegendBounds.Left;
					y += lineHeight;
				}
				using (Brush swatch = new SolidBrush(SeriesColor(series)))
					g.FillRectangle(swatch, x + 2, y + lineHeight / 2 - 4, 14, 8);
				g.DrawString(series.Label, TextFont, Brushes.Black, x + 18, y);
				x += w;
			}
		}

		/// <summary>The object under (x, y): a point of a series, an axis, the legend, the plot area or the chart.</summary>
		internal object HitTest(Point p)
		{
			for (int i = SeriesCollection.Count - 1; i >= 0; i--)
			{
				ChPoint point = SeriesCollection.List[i].HitTest(p);
				if (point != null)
					return point;
			}
			if (PlotBounds.Contains(p))
				return PlotArea;
			if (p.X < PlotBounds.Left && p.Y >= PlotBounds.Top && p.Y <= PlotBounds.Bottom)
				return Axes.Left;
			if (p.Y > PlotBounds.Bottom && p.Y < LegendBounds.Top && p.X >= PlotBounds.Left && p.X <= PlotBounds.Right)
				return Axes.Bottom;
			if (HasLegend && LegendBounds.Contains(p))
				return Legend;
			return this;
		}
	}

	public class ChSeriesCollection
	{
		private readonly List<ChSeries> series = new List<ChSeries>();

		internal ChSeriesCollection(ChChart parent)
		{
			Parent = parent;
		}

		public ChChart Parent { get; }

		public int Count => series.Count;

		public ChSeries this[object index] => series[Convert.ToInt32(index)];

		internal List<ChSeries> List => series;

		public ChSeries Add()
		{
			ChSeries added = new ChSeries(Parent);
			series.Add(added);
			Parent.Parent.Changed(true);
			return added;
		}

		public void Delete(object index)
		{
			series.RemoveAt(Convert.ToInt32(index));
			Parent.Parent.Changed(true);
		}
	}

	public class ChSeries
	{
		private readonly Dictionary<ChartDimensionsEnum, object[]> data = new Dictionary<ChartDimensionsEnum, object[]>();
		private ChartChartTypeEnum type;
		private string caption;

		internal ChSeries(ChChart parent)
		{
			Parent = parent;
			type = parent.NewSeriesType;
			Line = new ChLine(parent.Parent);
			Interior = new ChInterior(parent.Parent);
			Points = new ChPoints(this);
		}

		public ChChart Parent { get; }

		public int Index => Parent.SeriesCollection.List.IndexOf(this);

		public string Name { get; set; }

		public string Caption
		{
			get => caption;
			set { caption = value; Parent.Parent.Changed(false); }
		}

		public ChartChartTypeEnum Type
		{
			get => type;
			set { type = value; Parent.Parent.Changed(false); }
		}

		public ChLine Line { get; }

		public ChInterior Interior { get; }

		public ChPoints Points { get; }

		internal string Label => caption ?? Name ?? "Series" + (Index + 1);

		/// <summary>
		/// Sets the series' data of one dimension from a literal: an array, or a string of
		/// tab-separated values. Other data sources are not part of the stand-in.
		/// </summary>
		public void SetData(ChartDimensionsEnum dimension, int dataSourceIndex, object dataReference)
		{
			// Only literal data is accepted here. Any other data source index throws
			// NotSupportedException, whereas the real library also binds series to the data
			// sources of the chart space.
			if (dataSourceIndex != (int)ChartSpecialDataSourcesEnum.chDataLiteral)
				throw new NotSupportedException("The chart stand-in takes literal data only.");
			object[] values;
			if (dataReference is string text)
				values = text.Split('\t');
			else if (dataReference is Array array)
				values = array.Cast<object>().ToArray();
			else
				values = new[] { dataReference };
			data[dimension] = values;
			Parent.Parent.Changed(true);
		}

		internal object[] Data(ChartDimensionsEnum dimension)
		{
			return data.TryGetValue(dimension, out object[] values) ? values : null;
		}

		internal object[] Categories => Data(ChartDimensionsEnum.chDimXValues) ?? Data(ChartDimensionsEnum.chDimCategories);

		internal object[] Values => Data(ChartDimensionsEnum.chDimYValues) ?? Data(ChartDimensionsEnum.chDimValues);

		internal int Count => Values?.Length ?? 0;

		/// <summary>A number, a date as its OLE Automation date, or NaN.</summary>
		internal static double ToNumber(object value)
		{
			if (value is DateTime date)
				return date.ToOADate();
			if (value is string text)
				return double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out double parsed) ? parsed : double.NaN;
			try
			{
				return value == null || value is DBNull ? double.NaN : Convert.ToDouble(value, CultureInfo.InvariantCulture);
			}
			catch (InvalidCastException)
			{
				return double.NaN;
			}
		}

		/// <summary>The x of point i: its category's place on a category axis, else its number.</summary>
		internal double X(int i, ChartAxisTypeEnum bottomType)
		{
			object[] categories = Categories;
			if (bottomType == ChartAxisTypeEnum.chCategoryAxis || categories == null || i >= categories.Length)
				return i;
			return ToNumber(categories[i]);
		}

		internal double Y(int i)
		{
			return ToNumber(Values[i]);
		}

		/// <summary>A point as drawn: its numbers on the axes and the index of its (first) data point.</summary>
		internal struct Plotted
		{
			public double X, Y;
			public int Index;
		}

		/// <summary>
		/// The points to draw. On a time axis with a grouping unit, the points of each span of
		/// days, weeks, months or years are folded into one by the axis' total function.
		/// </summary>
		internal List<Plotted> Plot(ChartAxisTypeEnum bottomType)
		{
			List<Plotted> points = new List<Plotted>();
			for (int i = 0; i < Count; i++)
			{
				Plotted point = new Plotted { X = X(i, bottomType), Y = Y(i), Index = i };
				if (!double.IsNaN(point.X) && !double.IsNaN(point.Y))
					points.Add(point);
			}
			ChAxis axis = Parent.Axes.Bottom;
			if (bottomType != ChartAxisTypeEnum.chTimescaleAxis || axis.GroupingUnit <= 0)
				return points;
			return points.GroupBy(p => axis.GroupStart(p.X)).Select(g => new Plotted
			{
				X = g.Key,
				Y = axis.Total(g.Select(p => p.Y).ToList()),
				Index = g.First().Index
			}).ToList();
		}

		/// <summary>Window pixels of a plotted point, or null when it has no place on the axes.</summary>
		internal PointF? Pixel(Plotted point)
		{
			float? x = Parent.Axes.Bottom.ToPixel(point.X);
			float? y = Parent.Axes.Left.ToPixel(point.Y);
			if (x == null || y == null)
				return null;
			return new PointF(x.Value, y.Value);
		}

		private RectangleF Column(PointF p)
		{
			List<ChSeries> columns = Parent.SeriesCollection.List.Where(s => s.Type == ChartChartTypeEnum.chChartTypeColumnClustered).ToList();
			float slot = Parent.PlotBounds.Width / (float)Math.Max(1, Parent.SeriesCollection.List.Max(s => s.Count));
			float group = slot / (1f + Parent.GapWidth / 100f);
			float width = group / Math.Max(1, columns.Count);
			float left = p.X - group / 2 + columns.IndexOf(this) * width;
			float zero = Parent.Axes.Left.ToPixel(0) ?? Parent.PlotBounds.Bottom;
			zero = Math.Min(Math.Max(zero, Parent.PlotBounds.Top), Parent.PlotBounds.Bottom);
			return RectangleF.FromLTRB(left, Math.Min(p.Y, zero), left + width, Math.Max(p.Y, zero));
		}

		internal void Draw(Graphics g)
		{
			Color color = Parent.SeriesColor(this);
			List<PointF> line = new List<PointF>();
			using (Pen pen = new Pen(color, 2f))
			using (Brush brush = new SolidBrush(color))
			{
				foreach (Plotted point in Plot(Parent.Axes.Bottom.DrawType))
				{
					PointF? p = Pixel(point);
					if (p == null)
					{
						continue;
					}
					// Only clustered columns and scatter markers get their own drawing. Every
					// other type, pie or area for example, is drawn as a polyline through its
					// points, whereas the real library renders each chart type in its own form.
					switch (Type)
					{
						case ChartChartTypeEnum.chChartTypeColumnClustered:
							RectangleF bar = Column(p.Value);
							g.FillRectangle(brush, bar.X, bar.Y, bar.Width, bar.Height);
							break;
						case ChartChartTypeEnum.chChartTypeScatterMarkers:
							g.FillRectangle(brush, p.Value.X - 3, p.Value.Y - 3, 6, 6);
							break;
						default:
							line.Add(p.Value);
							break;
					}
				}
				if (line.Count > 1)
					g.DrawLines(pen, line.ToArray());
			}
		}

		internal ChPoint HitTest(Point p)
		{
			PointF? previous = null;
			int previousIndex = 0;
			foreach (Plotted point in Plot(Parent.Axes.Bottom.DrawType))
			{
				PointF? q = Pixel(point);
				if (q == null)
					continue;
				if (Type == ChartChartTypeEnum.chChartTypeColumnClustered)
				{
					if (Column(q.Value).Contains(p))
						return new ChPoint(this, point.Index);
					continue;
				}
				if (Distance(p, q.Value, q.Value) <= 5)
					return new ChPoint(this, point.Index);
				if (Type == ChartChartTypeEnum.chChartTypeScatterLine && previous != null && Distance(p, previous.Value, q.Value) <= 3)
					return new ChPoint(this, Distance(p, q.Value, q.Value) < Distance(p, previous.Value, previous.Value) ? point.Index : previousIndex);
				previous = q;
				previousIndex = point.Index;
			}
			return null;
		}

		/// <summary>Distance of p from the segment a-b.</summary>
		private static double Distance(Point p, PointF a, PointF b)
		{
			double dx = b.X - a.X, dy = b.Y - a.Y;
			double t = dx == 0 && dy == 0 ? 0 : ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy);
			t = Math.Max(0, Math.Min(1, t));
			double x = a.X + t * dx - p.X, y = a.Y + t * dy - p.Y;
			return Math.Sqrt(x * x + y * y);
		}
	}

	public class ChPoints
	{
		internal ChPoints(ChSeries parent)
		{
			Parent = parent;
		}

		public ChSeries Parent { get; }

		public int Count => Parent.Count;

		public ChPoint this[object index]
		{
			get
			{
				int i = Convert.ToInt32(index);
				if (i < 0 || i >= Count)
					throw new ArgumentOutOfRangeException(nameof(index));
				return new ChPoint(Parent, i);
			}
		}
	}

	public class ChPoint
	{
		internal ChPoint(ChSeries parent, int index)
		{
			Parent = parent;
			Index = index;
		}

		public ChSeries Parent { get; }

		public int Index { get; }

		/// <summary>The point's value in a dimension, as it was set.</summary>
		public object GetValue(ChartDimensionsEnum dimension)
		{
			object[] values = Parent.Data(dimension);
			if (values == null || Index >= values.Length)
				throw new ArgumentException("The series has no " + dimension + " data for this point.");
			return values[Index];
		}
	}

	public class ChAxes : IEnumerable
	{
		internal ChAxes(ChChart parent)
		{
			Left = new ChAxis(parent, ChartAxisPositionEnum.chAxisPositionLeft);
			Bottom = new ChAxis(parent, ChartAxisPositionEnum.chAxisPositionBottom);
		}

		internal ChAxis Left { get; }

		internal ChAxis Bottom { get; }

		/// <summary>Axis 0 is the left (value) axis, axis 1 the bottom one.</summary>
		public int Count => 2;

		/// <summary>An axis by its index, or by its place when given a ChartAxisPositionEnum.</summary>
		public ChAxis this[object index]
		{
			get
			{
				// This stub holds just the left and bottom axes, so any position other than left
				// yields the bottom axis. A real chart can carry further axes, such as secondary
				// value axes, and looks each one up by its own position.
				if (index is ChartAxisPositionEnum position)
					return position == ChartAxisPositionEnum.chAxisPositionLeft ? Left : Bottom;
				switch (Convert.ToInt32(index))
				{
					case 0: return Left;
					case 1: return Bottom;
					default: throw new ArgumentOutOfRangeException(nameof(index));
				}
			}
		}

		public IEnumerator GetEnumerator()
		{
			return new[] { Left, Bottom }.GetEnumerator();
		}
	}

	public class ChAxis
	{
		private bool hasTitle;
		private string numberFormat;

		internal ChAxis(ChChart parent, ChartAxisPositionEnum position)
		{
			Parent = parent;
			Position = position;
			Scaling = new ChScaling(this);
			Title = new ChTitle(parent.Parent);
			HasMajorGridlines = position == ChartAxisPositionEnum.chAxisPositionLeft;
		}

		public ChChart Parent { get; }

		public ChartAxisPositionEnum Position { get; }

		public ChScaling Scaling { get; }

		public ChTitle Title { get; }

		public bool HasTitle
		{
			get => hasTitle;
			set { hasTitle = value; Parent.Parent.Changed(false); }
		}

		public string NumberFormat
		{
			get => numberFormat;
			set { numberFormat = value; Parent.Parent.Changed(false); }
		}

		public bool HasMajorGridlines { get; set; }

		/// <summary>
		/// HasAutoMajorUnit and HasAutoMinorUnit are stored but never read. The stub has no
		/// MajorUnit or MinorUnit, and a linear axis always gets six evenly spaced labels; in the
		/// real library these flags decide whether the unit spacing follows the data.
		/// </summary>
		public bool HasAutoMajorUnit { get; set; } = true;

		public bool HasAutoMinorUnit { get; set; } = true;

		public ChartTickMarkEnum MajorTickMarks { get; set; }

		/// <summary>
		/// MinorTickMarks is stored but never drawn; only major ticks appear. The real library
		/// draws minor tick marks when this is set.
		/// </summary>
		public ChartTickMarkEnum MinorTickMarks { get; set; }

		/// <summary>On a category axis, every how many categories a label is drawn.</summary>
		public int TickLabelSpacing { get; set; } = 1;

		/// <summary>
		/// TickMarkSpacing is ignored. Tick marks are drawn only at label positions, so on a
		/// category axis TickLabelSpacing alone sets both, unlike the real library, where the two
		/// spacings are separate.
		/// </summary>
		public int TickMarkSpacing { get; set; } = 1;

		public int Orientation { get; set; }

		public ChartGroupingTotalFunctionEnum GroupingTotalFunction
		{
			get => groupingTotalFunction;
			set { groupingTotalFunction = value; Parent.Parent.Changed(false); }
		}
		private ChartGroupingTotalFunctionEnum groupingTotalFunction;

		/// <summary>How many days, weeks, months or years a time axis folds into one point; 0 for none.</summary>
		public int GroupingUnit
		{
			get => groupingUnit;
			set { groupingUnit = value; Parent.Parent.Changed(false); }
		}
		private int groupingUnit;

		public ChartAxisUnitTypeEnum GroupingUnitType
		{
			get => groupingUnitType;
			set { groupingUnitType = value; Parent.Parent.Changed(false); }
		}
		private ChartAxisUnitTypeEnum groupingUnitType = ChartAxisUnitTypeEnum.chAxisUnitDay;

		/// <summary>
		/// The left axis holds values. The bottom one is a category axis when the series have
		/// categories that are not dates, a time axis when their categories or x values are dates,
		/// and a value axis otherwise.
		/// </summary>
		public ChartAxisTypeEnum Type
		{
			get
			{
				if (Position == ChartAxisPositionEnum.chAxisPositionLeft)
					return ChartAxisTypeEnum.chValueAxis;
				List<ChSeries> series = Parent.SeriesCollection.List;
				if (series.Any(s => s.Categories != null && s.Categories.Length > 0 && s.Categories[0] is DateTime))
					return ChartAxisTypeEnum.chTimescaleAxis;
				if (series.Any(s => s.Data(ChartDimensionsEnum.chDimCategories) != null && s.Data(ChartDimensionsEnum.chDimXValues) == null))
					return ChartAxisTypeEnum.chCategoryAxis;
				return ChartAxisTypeEnum.chValueAxis;
			}
		}

		internal bool Vertical => Position == ChartAxisPositionEnum.chAxisPositionLeft;

		/// <summary>Start (as an OLE Automation date) of the grouping span a date falls in; weeks start on Sunday.</summary>
		internal double GroupStart(double date)
		{
			DateTime day = DateTime.FromOADate(date).Date;
			int n = Math.Max(1, GroupingUnit);
			switch (GroupingUnitType)
			{
				case ChartAxisUnitTypeEnum.chAxisUnitYear:
					return new DateTime(day.Year - (day.Year - 1) % n, 1, 1).ToOADate();
				case ChartAxisUnitTypeEnum.chAxisUnitMonth:
					int month = (day.Year * 12 + day.Month - 1) / n * n;
					return new DateTime(month / 12, month % 12 + 1, 1).ToOADate();
				case ChartAxisUnitTypeEnum.chAxisUnitWeek:
					double sunday = day.AddDays(-(int)day.DayOfWeek).ToOADate();
					return 1 + Math.Floor((sunday - 1) / (7 * n)) * 7 * n;
			}
			return Math.Floor(day.ToOADate() / n) * n;
		}

		/// <summary>The grouping total function applied to the values of one span.</summary>
		internal double Total(List<double> values)
		{
			switch (GroupingTotalFunction)
			{
				case ChartGroupingTotalFunctionEnum.chFunctionAvg: return values.Average();
				case ChartGroupingTotalFunctionEnum.chFunctionMin: return values.Min();
				case ChartGroupingTotalFunctionEnum.chFunctionMax: return values.Max();
				case ChartGroupingTotalFunctionEnum.chFunctionCount: return values.Count;
				default: return values.Sum();
			}
		}

		/// <summary>The numbers the series put on this axis.</summary>
		internal IEnumerable<double> DataValues()
		{
			ChartAxisTypeEnum bottomType = Parent.Axes.Bottom.Type;
			foreach (ChSeries series in Parent.SeriesCollection.List)
				foreach (ChSeries.Plotted point in series.Plot(bottomType))
				{
					double v = Vertical ? point.Y : point.X;
					if (!double.IsNaN(v) && (Scaling.Type != ChartScaleTypeEnum.chScaleTypeLogarithmic || v > 0))
						yield return v;
				}
		}

		// Type and range as of the last layout, which drawing and hit tests use.
		internal ChartAxisTypeEnum DrawType;
		internal double DrawMin, DrawMax;
		internal bool DrawLog;

		internal void Prepare()
		{
			DrawType = Type;
			DrawMin = Scaling.Minimum;
			DrawMax = Scaling.Maximum;
			DrawLog = Scaling.Type == ChartScaleTypeEnum.chScaleTypeLogarithmic;
		}

		/// <summary>Pixel of a value along this axis, or null when the scale cannot show it.</summary>
		internal float? ToPixel(double value)
		{
			if (double.IsNaN(value))
				return null;
			double min = DrawMin, max = DrawMax;
			if (DrawType == ChartAxisTypeEnum.chCategoryAxis)
			{
				min -= 0.5;
				max += 0.5;
			}
			if (DrawLog)
			{
				if (value <= 0 || min <= 0)
					return null;
				value = Math.Log10(value);
				min = Math.Log10(min);
				max = Math.Log10(max);
			}
			double t = max == min ? 0.5 : (value - min) / (max - min);
			Rectangle plot = Parent.PlotBounds;
			return Vertical ? (float)(plot.Bottom - t * plot.Height) : (float)(plot.Left + t * plot.Width);
		}

		/// <summary>The values at which labels are drawn.</summary>
		private IEnumerable<double> Ticks()
		{
			double min = DrawMin, max = DrawMax;
			if (DrawType == ChartAxisTypeEnum.chCategoryAxis)
			{
				for (int i = (int)min; i <= max; i += Math.Max(1, TickLabelSpacing))
					yield return i;
			}
			else if (DrawLog)
			{
				for (double p = Math.Pow(10, Math.Floor(Math.Log10(min))); p <= max * 1.000001; p *= 10)
					if (p >= min * 0.999999)
						yield return p;
			}
			else
			{
				for (int i = 0; i <= 5; i++)
					yield return min + i * (max - min) / 5;
			}
		}

		private string Label(double value)
		{
			if (DrawType == ChartAxisTypeEnum.chCategoryAxis)
			{
				object[] categories = Parent.SeriesCollection.List.Select(s => s.Data(ChartDimensionsEnum.chDimCategories)).FirstOrDefault(c => c != null);
				int i = (int)value;
				return categories != null && i >= 0 && i < categories.Length ? Convert.ToString(categories[i], CultureInfo.InvariantCulture) : "";
			}
			if (DrawType == ChartAxisTypeEnum.chTimescaleAxis)
				return DateTime.FromOADate(value).ToString(string.IsNullOrEmpty(NumberFormat) ? "d" : NumberFormat, CultureInfo.InvariantCulture);
			return value.ToString("G4", CultureInfo.InvariantCulture);
		}

		internal void Draw(Graphics g)
		{
			Rectangle plot = Parent.PlotBounds;
			Font font = ChChart.TextFont;
			int tick = MajorTickMarks == ChartTickMarkEnum.chTickMarkInside ? -4 : 4;
			using (Pen grid = new Pen(Color.Gainsboro))
			{
				if (Vertical)
					g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom);
				else
					g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
				foreach (double value in Ticks())
				{
					float? at = ToPixel(value);
					if (at == null)
						continue;
					string label = Label(value);
					SizeF size = g.MeasureString(label, font);
					if (Vertical)
					{
						if (HasMajorGridlines)
							g.DrawLine(grid, plot.Left + 1, at.Value, plot.Right, at.Value);
						g.DrawLine(Pens.Black, plot.Left - tick, at.Value, plot.Left, at.Value);
						g.DrawString(label, font, Brushes.Black, plot.Left - 5 - size.Width, at.Value - size.Height / 2);
					}
					else
					{
						if (HasMajorGridlines)
							g.DrawLine(grid, at.Value, plot.Top, at.Value, plot.Bottom - 1);
						g.DrawLine(Pens.Black, at.Value, plot.Bottom, at.Value, plot.Bottom + tick);
						g.DrawString(label, font, Brushes.Black, at.Value - size.Width / 2, plot.Bottom + 5);
					}
				}
			}
			if (!HasTitle || string.IsNullOrEmpty(Title.Caption))
				return;
			SizeF caption = g.MeasureString(Title.Caption, font);
			if (Vertical)
			{
				GraphicsState state = g.Save();
				g.TranslateTransform(Parent.Bounds.Left + 4, plot.Top + plot.Height / 2 + caption.Width / 2);
				g.RotateTransform(-90);
				g.DrawString(Title.Caption, font, Brushes.Black, 0, 0);
				g.Restore(state);
			}
			else
			{
				g.DrawString(Title.Caption, font, Brushes.Black, plot.Left + plot.Width / 2 - caption.Width / 2, plot.Bottom + 6 + font.Height);
			}
		}
	}

	/// <summary>
	/// The range of an axis. A limit that is set holds until HasAuto... is set again; an
	/// automatic limit follows the data (on a log scale, to the enclosing powers of ten).
	/// </summary>
	public class ChScaling
	{
		private readonly ChAxis axis;
		private double minimum, maximum;
		private bool hasAutoMinimum = true, hasAutoMaximum = true;
		private ChartScaleTypeEnum type;

		internal ChScaling(ChAxis axis)
		{
			this.axis = axis;
		}

		public ChartScaleTypeEnum Type
		{
			get => type;
			set { type = value; axis.Parent.Parent.Changed(false); }
		}

		public bool HasAutoMinimum
		{
			get => hasAutoMinimum;
			set { hasAutoMinimum = value; axis.Parent.Parent.Changed(false); }
		}

		public bool HasAutoMaximum
		{
			get => hasAutoMaximum;
			set { hasAutoMaximum = value; axis.Parent.Parent.Changed(false); }
		}

		public double Minimum
		{
			get => hasAutoMinimum ? Auto(true) : minimum;
			set { minimum = value; HasAutoMinimum = false; }
		}

		public double Maximum
		{
			get => hasAutoMaximum ? Auto(false) : maximum;
			set { maximum = value; HasAutoMaximum = false; }
		}

		private double Auto(bool lower)
		{
			List<double> values = axis.DataValues().ToList();
			if (axis.Type == ChartAxisTypeEnum.chCategoryAxis)
				return lower ? 0 : Math.Max(0, axis.Parent.SeriesCollection.List.Select(s => s.Count).DefaultIfEmpty(0).Max() - 1);
			if (axis.Vertical && type == ChartScaleTypeEnum.chScaleTypeLinear
				&& axis.Parent.SeriesCollection.List.Any(s => s.Type == ChartChartTypeEnum.chChartTypeColumnClustered))
				values.Add(0);
			if (values.Count == 0)
				return lower ? (type == ChartScaleTypeEnum.chScaleTypeLogarithmic ? 1 : 0) : 10;
			double min = values.Min(), max = values.Max();
			if (type == ChartScaleTypeEnum.chScaleTypeLogarithmic)
				return lower ? Math.Pow(10, Math.Floor(Math.Log10(min))) : Math.Pow(10, Math.Ceiling(Math.Log10(max) + (min == max ? 1 : 0)));
			if (min == max)
				return lower ? min - 1 : max + 1;
			return lower ? min : max;
		}
	}

	public class ChTitle
	{
		private readonly ChChartSpace space;
		private string caption = "";

		internal ChTitle(ChChartSpace space)
		{
			this.space = space;
		}

		public string Caption
		{
			get => caption;
			set { caption = value; space.Changed(false); }
		}
	}

	public class ChLegend
	{
		internal ChLegend(object parent)
		{
			Parent = parent;
		}

		/// <summary>The chart, or the chart space for its own legend.</summary>
		public object Parent { get; }

		/// <summary>The stand-in draws every legend below its plot area.</summary>
		public ChartLegendPositionEnum Position { get; set; } = ChartLegendPositionEnum.chLegendPositionBottom;
	}

	public class ChPlotArea
	{
		internal ChPlotArea(ChChart parent)
		{
			Parent = parent;
			Interior = new ChInterior(parent.Parent);
		}

		public ChChart Parent { get; }

		public ChInterior Interior { get; }
	}

	/// <summary>A fill. Its color is a color name, an "#RRGGBB" string or an OLE color number.</summary>
	public class ChInterior
	{
		private readonly ChChartSpace space;
		private object color;

		internal ChInterior(ChChartSpace space)
		{
			this.space = space;
		}

		public object Color
		{
			get => color;
			set { color = value; space.Changed(false); }
		}

		internal static Color ToColor(object value, Color unset)
		{
			if (value is string name)
			{
				if (Enum.TryParse(name, true, out KnownColor known))
					return System.Drawing.Color.FromKnownColor(known);
				return name.StartsWith("#") ? ColorTranslator.FromHtml(name) : unset;
			}
			return value == null ? unset : ColorTranslator.FromOle(Convert.ToInt32(value));
		}
	}

	public class ChLine
	{
		private readonly ChChartSpace space;
		private object color;

		internal ChLine(ChChartSpace space)
		{
			this.space = space;
		}

		public object Color
		{
			get => color;
			set { color = value; space.Changed(false); }
		}
	}

	/// <summary>
	/// This class is empty here, whereas the real border object carries settings such as its color
	/// and weight.
	/// </summary>
	public class ChBorder
	{
	}

	public class ChDropZone
	{
	}
}
