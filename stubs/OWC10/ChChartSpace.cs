// Stands in for the Office Web Components 10 chart space control (and, as
// ChChartSpaceDeprecated, its older CLSID): its charts, drawing in the window the host lends it,
// RangeFromPoint, the IChartEvents it raises on mouse and key input, and the context menu that a
// BeforeContextMenu handler returns, whose choice raises CommandExecute. CreateObject finds it by
// its ProgId.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.InteropServices;

namespace OWC10
{
	[Guid("0002e546-0000-0000-c000-000000000046"), ProgId("OWC10.ChartSpace.10")]
	public class ChChartSpace : OcxControl
	{
		private msdatasrc.DataSource dataSource;

		public ChChartSpace() : base(typeof(IChartEvents))
		{
			Charts = new ChCharts(this);
			ChartSpaceTitle = new ChTitle(this);
			ChartSpaceLegend = new ChLegend(this);
			Interior = new ChInterior(this);
		}

		public ChCharts Charts { get; }

		public ChTitle ChartSpaceTitle { get; }

		public bool HasChartSpaceTitle { get; set; }

		public bool EnableEvents { get; set; } = true;

		public object Selection { get; private set; }

		public msdatasrc.DataSource DataSource
		{
			get => dataSource;
			set
			{
				dataSource = value;
				Raise(s => s.DataSetChange());
			}
		}

		public int Left => Window?.Left ?? 0;
		public int Top => Window?.Top ?? 0;
		public int Right => Window?.Right ?? 0;
		public int Bottom => Window?.Bottom ?? 0;
		public object Parent => Window?.Parent;

		public int MajorVersion => 10;
		public string MinorVersion => "0";
		public string Version => "10.0";
		public string BuildNumber => "0";
		public string RevisionNumber => "0";

		// Settings the stand-in keeps without acting on them.
		public ChartChartLayoutEnum ChartLayout { get; set; }
		public int ChartWrapCount { get; set; }
		public bool HasChartSpaceLegend { get; set; }
		public ChLegend ChartSpaceLegend { get; }
		public bool ScreenUpdating { get; set; } = true;
		public ChBorder Border { get; } = new ChBorder();
		public ChInterior Interior { get; }
		public string DataMember { get; set; }
		public ChartDataSourceTypeEnum DataSourceType { get; set; }
		public ChartSelectionsEnum SelectionType { get; set; }
		public ChartSelectionMarksEnum HasSelectionMarks { get; set; }
		public bool DisplayPropertyToolbox { get; set; }
		public string XMLData { get; set; }
		public object Constants { get; set; }
		public bool CanUndo { get; set; }
		public bool AllowLayoutEvents { get; set; }
		public bool AllowRenderEvents { get; set; }
		public bool AllowPointRenderEvents { get; set; }
		public bool Enabled { get; set; } = true;
		public double PrintQuality3D { get; set; }
		public bool DisplayScreenTips { get; set; }
		public string ConnectionString { get; set; }
		public string CommandText { get; set; }
		public object InternalPivotTable { get; set; }
		public bool HasSeriesByRows { get; set; }
		public ChartPlotAggregatesEnum PlotAllAggregates { get; set; }
		public bool HasMultipleCharts { get; set; }
		public bool DisplayFieldList { get; set; }
		public bool HasPassiveAlerts { get; set; }
		public string DataSourceName { get; set; }
		public bool DisplayFieldButtons { get; set; }
		public object SelectionList { get; set; }
		public bool HasPlotDetails { get; set; }
		public bool AllowScreenTipEvents { get; set; }
		public OCCommands Commands { get; set; }
		public bool AllowPropertyToolbox { get; set; }
		public bool AllowGrouping { get; set; }
		public bool AllowFiltering { get; set; }
		public bool HasUnifiedScales { get; set; }
		public bool DisplayToolbar { get; set; }
		public MSComctlLib.Toolbar Toolbar { get; set; }
		public bool ViewOnlyMode { get; set; }
		public bool IsDirty { get; set; }
		public OWCLanguageSettings LanguageSettings { get; set; }
		public bool HasRuntimeSelection { get; set; }
		public bool DisplayBranding { get; set; }
		public bool DisplayOfficeLogo { get; set; }
		public ChartSelectionsEnum ObjectType { get; set; }

		/// <summary>A change of the model: redraw, and report a change of what is charted.</summary>
		internal void Changed(bool viewChanged)
		{
			IsDirty = true;
			Invalidate();
			if (viewChanged)
				Raise(s => s.ViewChange());
		}

		internal override bool EventsEnabled => EnableEvents;

		private void Raise(Action<IChartEvents> raise)
		{
			if (!EnableEvents)
				return;
			foreach (IChartEvents sink in Sinks<IChartEvents>())
				raise(sink);
		}

		public void Clear()
		{
			Charts.List.Clear();
			Changed(true);
		}

		public void Repaint()
		{
			Invalidate();
		}

		public void Refresh()
		{
			Window?.Refresh();
		}

		public void Select()
		{
			Window?.Focus();
		}

		/// <summary>
		/// Literal data for the chart space goes to its first chart (made when missing): series
		/// names make one series each, other dimensions go to the first series.
		/// </summary>
		public void SetData(ChartDimensionsEnum dimension, int dataSourceIndex, object dataReference)
		{
			ChChart chart = Charts.Count > 0 ? Charts[0] : Charts.Add();
			if (dimension == ChartDimensionsEnum.chDimSeriesNames && dataSourceIndex == (int)ChartSpecialDataSourcesEnum.chDataLiteral)
			{
				object[] names = dataReference is Array array ? array.Cast<object>().ToArray() : new[] { dataReference };
				for (int i = 0; i < names.Length; i++)
					(i < chart.SeriesCollection.Count ? chart.SeriesCollection[i] : chart.SeriesCollection.Add()).Caption = Convert.ToString(names[i]);
				return;
			}
			(chart.SeriesCollection.Count > 0 ? chart.SeriesCollection[0] : chart.SeriesCollection.Add()).SetData(dimension, dataSourceIndex, dataReference);
		}

		/// <summary>Literal data is the only data source the stand-in keeps.</summary>
		public int GetDataSourceIndex(ChartDimensionsEnum dimension)
		{
			if (Charts.List.Any(c => c.SeriesCollection.List.Any(s => s.Data(dimension) != null)))
				return (int)ChartSpecialDataSourcesEnum.chDataLiteral;
			throw new ArgumentException("No data is set for " + dimension + ".");
		}

		/// <summary>The chart object drawn at (x, y) in the window.</summary>
		public object RangeFromPoint(int x, int y)
		{
			using (Bitmap measure = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(measure))
				Layout(g, Window?.ClientRectangle ?? Rectangle.Empty);
			Point p = new Point(x, y);
			ChChart chart = Charts.List.FirstOrDefault(c => c.Bounds.Contains(p));
			return chart == null ? this : chart.HitTest(p);
		}

		public void ShowContextMenu(int x, int y, object menu)
		{
			ShowMenu(x, y, menu);
		}

		/// <summary>Draws the chart space into a picture of the given size (the window's size when 0).</summary>
		public object GetPicture(string filterName, int width, int height)
		{
			Bitmap picture = new Bitmap(width > 0 ? width : Math.Max(1, Window?.Width ?? 400), height > 0 ? height : Math.Max(1, Window?.Height ?? 300));
			using (Graphics g = Graphics.FromImage(picture))
				Paint(g, new Rectangle(Point.Empty, picture.Size));
			return picture;
		}

		/// <summary>Saves the drawing as a file in the format the filter names (gif, png, jpg, bmp).</summary>
		public void ExportPicture(string filename, string filterName, int width, int height)
		{
			ImageFormat format;
			switch ((filterName ?? "gif").ToLowerInvariant())
			{
				case "png": format = ImageFormat.Png; break;
				case "jpg": case "jpeg": format = ImageFormat.Jpeg; break;
				case "bmp": format = ImageFormat.Bmp; break;
				default: format = ImageFormat.Gif; break;
			}
			using (Bitmap picture = (Bitmap)GetPicture(filterName, width, height))
				picture.Save(filename, format);
		}

		/// <summary>The stand-in keeps no undo history, so there is nothing to undo.</summary>
		public void Undo()
		{
		}

		public void BeginUndo()
		{
		}

		public void EndUndo()
		{
		}

		public void ClearUndo()
		{
		}

		public void OkToBindToControlByName()
		{
		}

		public object get_International(object index)
		{
			throw new NotSupportedException("The chart stand-in has no international settings.");
		}

		public void SetSpreadsheetData(string dataReference, bool seriesByRows)
		{
			throw new NotSupportedException("The chart stand-in takes literal data only.");
		}

		public void LocateDataSource()
		{
			throw new NotSupportedException("The chart stand-in has no data sources.");
		}

		public void FieldListAddTo(object punk, int lPos)
		{
			throw new NotSupportedException("The chart stand-in has no field list.");
		}

		public ChDropZone DropZones(ChartDropZonesEnum dz)
		{
			throw new NotSupportedException("The chart stand-in has no drop zones.");
		}

		public void ShowHelp(int iTopic)
		{
			throw new NotSupportedException("The chart stand-in has no help.");
		}

		public void Load(string filename)
		{
			throw new NotSupportedException("The chart stand-in reads no chart files.");
		}

		public void BuildLitChart()
		{
			throw new NotSupportedException("The chart stand-in takes literal data only.");
		}

		/// <summary>Charts are stacked from top to bottom, below the chart space title.</summary>
		private void Layout(Graphics g, Rectangle bounds)
		{
			int top = bounds.Top;
			if (HasChartSpaceTitle)
				top += ChChart.TextFont.Height + 8;
			int count = Charts.Count;
			for (int i = 0; i < count; i++)
			{
				int y0 = top + (bounds.Bottom - top) * i / count, y1 = top + (bounds.Bottom - top) * (i + 1) / count;
				Charts[i].Layout(g, new Rectangle(bounds.Left, y0, bounds.Width, y1 - y0));
			}
		}

		internal override void Paint(Graphics g, Rectangle bounds)
		{
			g.Clear(ChInterior.ToColor(Interior.Color, Color.White));
			Layout(g, bounds);
			if (AllowLayoutEvents)
				Raise(s => s.AfterLayout(g));
			if (HasChartSpaceTitle)
			{
				SizeF size = g.MeasureString(ChartSpaceTitle.Caption, ChChart.TextFont);
				g.DrawString(ChartSpaceTitle.Caption, ChChart.TextFont, Brushes.Black, bounds.Left + (bounds.Width - size.Width) / 2, bounds.Top + 4);
			}
			foreach (ChChart chart in Charts.List)
			{
				ByRef cancel = new ByRef(false);
				if (AllowRenderEvents)
					Raise(s => s.BeforeRender(g, chart, cancel));
				if ((bool)cancel.Value)
					continue;
				chart.Draw(g);
				if (AllowRenderEvents)
					Raise(s => s.AfterRender(g, chart));
			}
			if (AllowRenderEvents)
				Raise(s => s.AfterFinalRender(g));
		}

		internal override void MouseMove(int button, int shift, int x, int y)
		{
			Raise(s => s.MouseMove(button, shift, x, y));
		}

		/// <summary>A left button press selects the object under the pointer.</summary>
		internal override void MouseDown(int button, int shift, int x, int y)
		{
			if (button == 1)
			{
				Selection = RangeFromPoint(x, y);
				Raise(s => s.SelectionChange());
			}
			base.MouseDown(button, shift, x, y);
		}
	}

	/// <summary>The chart space under the CLSID of the deprecated chart wrapper.</summary>
	[Guid("0002e556-0000-0000-c000-000000000046")]
	public class ChChartSpaceDeprecated : ChChartSpace
	{
	}
}
