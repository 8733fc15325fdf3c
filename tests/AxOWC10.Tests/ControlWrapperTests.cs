/*
 * Tests that host the ActiveX wrappers on a shown form and drive them with simulated mouse presses
 * sent through the protected Windows Forms handlers. Each test checks that events and menu choices
 * come back out through the wrapper's .NET events. Host must run before a wrapper's members are
 * used, because until then they throw InvalidActiveXStateException, as the last test shows. The
 * chart test also uses AddTimeSeries and Pixel to build a series and find a point's screen
 * position.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AxOWC10;
using OWC10;
using Xunit;

namespace AxOWC10.Tests
{
	public class ControlWrapperTests
	{
		/// <summary>Puts a wrapper on a shown form, created the way designer code does.</summary>
		private static Form Host(Control wrapper)
		{
			// BeginInit and EndInit bracket the property setting and Add, as designer code does.
			// Show and DoEvents let the window and control be created before the caller touches
			// its members.
			Form form = new Form { ClientSize = new Size(400, 300) };
			((ISupportInitialize)wrapper).BeginInit();
			wrapper.Dock = DockStyle.Fill;
			form.Controls.Add(wrapper);
			((ISupportInitialize)wrapper).EndInit();
			form.Show();
			Application.DoEvents();
			return form;
		}

		/// <summary>Sends a mouse press and release through the control's Windows Forms events.</summary>
		private static void Click(Control control, MouseButtons button, int x, int y)
		{
			MouseEventArgs e = new MouseEventArgs(button, 1, x, y, 0);
			// Reflection reaches the protected OnMouseDown and OnMouseUp, so no window message is
			// sent and the wrapper sees only these two calls. Both calls share one args object
			// with a click count of 1.
			typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { e });
			typeof(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { e });
		}

		private static ChChart AddTimeSeries(ChCharts charts, string color, params double[] values)
		{
			ChChart chart = charts.Add();
			ChSeries series = chart.SeriesCollection.Add();
			series.Type = ChartChartTypeEnum.chChartTypeScatterLine;
			// X values are consecutive days from a fixed start, one per value; for example, four
			// values give four days in a row.
			series.SetData(ChartDimensionsEnum.chDimXValues, -1, values.Select((v, i) => (object)new DateTime(2005, 1, 1).AddDays(i)).ToArray());
			series.SetData(ChartDimensionsEnum.chDimYValues, -1, values.Cast<object>().ToArray());
			series.Line.Color = color;
			return chart;
		}

		private static PointF Pixel(ChPoint point)
		{
			ChSeries series = point.Parent;
			// Plots the series against the type of the axis at index 1, takes the entry at the
			// point's Index and converts that to pixels.
			return series.Pixel(series.Plot(series.Parent.Axes[1].Type)[point.Index]).Value;
		}

		// Job 20: a chart space on a form takes what is added through the wrapper; a right click
		// asks for the menu, shows it, and the chosen entry comes back as CommandExecute.
		[Theory]
		[InlineData(typeof(AxChartSpace))]
		[InlineData(typeof(AxChartSpaceDeprecated))]
		public void ChartSpaceTakesItsSeriesAndRunsTheChosenMenuCommand(Type wrapperType)
		{
			// dynamic lets the one test body call the same members on either wrapper type.
			dynamic chartSpace = Activator.CreateInstance(wrapperType);
			using (Form form = Host(chartSpace))
			{
				ChChart chart = AddTimeSeries(chartSpace.Charts, "Red", 1.0, 5.0, 3.0, 4.0);
				chart.HasLegend = true;
				chartSpace.Refresh();

				object clicked = null;
				object command = null;
				chartSpace.BeforeContextMenu += new IChartEvents_BeforeContextMenuEventHandler((sender, e) =>
				{
					clicked = chartSpace.RangeFromPoint(e.x, e.y);
					// Each entry pairs a caption with either a command name or a nested array for
					// a submenu. Index 1, Export, holds one entry whose command is "Output_Excel",
					// which is the item clicked below.
					e.menu.Value = new object[] { new object[] { "&Log", "Log" }, new object[] { "&Export", new object[] { new object[] { "To &Excel", "Output_Excel" } } } };
				});
				chartSpace.CommandExecute += new IChartEvents_CommandExecuteEventHandler((sender, e) => command = e.command);
				// This is the third point, whose Y value is 3.0. The cast to int drops the
				// fraction of each coordinate.
				PointF p = Pixel(chart.SeriesCollection[0].Points[2]);
				Click(chartSpace, MouseButtons.Right, (int)p.X, (int)p.Y);

				Assert.Equal("ChPoint", clicked.GetType().Name);
				// The menu is the ContextMenuStrip that GetOcx's control built from the array set
				// in the handler.
				ContextMenuStrip menu = ((OcxControl)chartSpace.GetOcx()).Menu;
				Assert.True(menu.Visible);
				ToolStripMenuItem export = (ToolStripMenuItem)menu.Items[1];
				export.DropDownItems[0].PerformClick();
				Assert.Equal("Output_Excel", command);
			}
		}

		// Job 21: the pivot table, spreadsheet, navigation bar and data source control are
		// created on a form and pass their events on through their wrappers.
		[Fact]
		public void OtherControlsPassTheirEventsOn()
		{
			AxPivotTable pivot = new AxPivotTable();
			AxSpreadsheet sheet = new AxSpreadsheet();
			AxRecordNavigationControl navigation = new AxRecordNavigationControl();
			AxDataSourceControl source = new AxDataSourceControl();
			int pivotDowns = 0, sheetLoads = 0, sourceBinds = 0;
			object button = null;
			// pivotDowns sums the button values, so the later check for 1 needs exactly one event,
			// and that event must report a button value of 1.
			pivot.MouseDownEvent += (sender, e) => pivotDowns += e.button;
			sheet.LoadCompleted += (sender, e) => sheetLoads++;
			source.BeforeInitialBind += (sender, e) => Assert.Same(source, sender);
			source.DataPageComplete += (sender, e) => sourceBinds++;
			navigation.ButtonClick += (sender, e) => button = e.navButton;

			using (Form pivotForm = Host(pivot))
			using (Form sheetForm = Host(sheet))
			using (Form navigationForm = Host(navigation))
			using (Form sourceForm = Host(source))
			{
				Click(pivot, MouseButtons.Left, 10, 10);
				// The first button is hidden before the click at (30, 5), which is expected to
				// land on move-next.
				navigation.ShowFirstButton = false;
				Click(navigation, MouseButtons.Left, 30, 5);

				Assert.Equal(1, pivotDowns);
				// The load and bind counts rise only during Host, since nothing else in this test
				// triggers them.
				Assert.Equal(1, sheetLoads);
				Assert.Equal(1, sourceBinds);
				Assert.Equal(NavButtonEnum.navbtnMoveNext, button);
				Assert.False(navigation.IsButtonEnabled(NavButtonEnum.navbtnMoveFirst));
			}
		}

		[Fact]
		public void MembersThrowInvalidActiveXStateUntilTheControlExists()
		{
			// Each wrapper is used straight after construction, without Host.
			Assert.ThrowsAny<System.Windows.Forms.AxHost.InvalidActiveXStateException>(() => new AxChartSpace().Charts);
			Assert.ThrowsAny<System.Windows.Forms.AxHost.InvalidActiveXStateException>(() => new AxPivotTable().Version);
			Assert.ThrowsAny<System.Windows.Forms.AxHost.InvalidActiveXStateException>(() => new AxRecordNavigationControl().IsButtonEnabled(NavButtonEnum.navbtnHelp));
		}
	}
}
