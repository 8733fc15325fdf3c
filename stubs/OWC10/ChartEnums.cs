// Stands in for the chart enumerations of the Office Web Components 10 library: the members the
// wrappers and the time-series code name.
namespace OWC10
{
	public enum ChartChartTypeEnum
	{
		chChartTypeCombo = -1,
		chChartTypeColumnClustered = 0,
		chChartTypeScatterMarkers = 24,
		chChartTypeScatterLine = 25
	}

	public enum ChartDimensionsEnum
	{
		chDimSeriesNames = 0,
		chDimCategories = 1,
		chDimValues = 2,
		chDimYValues = 3,
		chDimXValues = 4
	}

	public enum ChartSpecialDataSourcesEnum
	{
		chDataLiteral = -1
	}

	/// <summary>Passed to ChAxes.Item to take an axis by its place instead of its index.</summary>
	public enum ChartAxisPositionEnum
	{
		chAxisPositionBottom = -2,
		chAxisPositionLeft = -3
	}

	public enum ChartAxisTypeEnum
	{
		chCategoryAxis = 0,
		chValueAxis = 1,
		chTimescaleAxis = 2
	}

	public enum ChartScaleTypeEnum
	{
		chScaleTypeLinear = 0,
		chScaleTypeLogarithmic = 1
	}

	public enum ChartLegendPositionEnum
	{
		chLegendPositionBottom = 2
	}

	/// <summary>Tick marks are drawn outside the plot area unless set inside.</summary>
	public enum ChartTickMarkEnum
	{
		chTickMarkInside = 1
	}

	public enum ChartGroupingTotalFunctionEnum
	{
		chFunctionSum = 0,
		chFunctionAvg = 1,
		chFunctionMin = 2,
		chFunctionMax = 3,
		chFunctionCount = 4
	}

	public enum ChartAxisUnitTypeEnum
	{
		chAxisUnitDay = 1,
		chAxisUnitWeek = 2,
		chAxisUnitMonth = 3,
		chAxisUnitYear = 4
	}

	public enum ChartSelectionMarksEnum
	{
		chSelectionMarksNone = 0
	}

	public enum ChartChartLayoutEnum
	{
	}

	public enum ChartDataSourceTypeEnum
	{
	}

	public enum ChartPlotAggregatesEnum
	{
	}

	public enum ChartSelectionsEnum
	{
	}

	public enum ChartDropZonesEnum
	{
	}
}
