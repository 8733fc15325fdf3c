''' <summary>
''' Jobs 15 to 19 of the time-series library, each through the library's own code on a geodatabase
''' file the test writes.
''' </summary>
Public Class JobTests
    Implements IDisposable

    Private ReadOnly gdb As String

    Public Sub New()
        MessageBoxes.Watch()
        gdb = TestGdb.Create()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(gdb)
    End Sub

    Private Function Flow(ByVal featureID As Long, Optional ByVal startDate As Date = #1/1/1600#, Optional ByVal endDate As Date = #1/1/3000#) As LANTEROTimeSeries
        Return New LANTEROTimeSeries(featureID, 1, gdb, "TimeSeries", "TSType", startDate, endDate)
    End Function

    ' Job 15: a series is loaded for a feature and TS type within a date range, with its type info,
    ' HydroCode, shape and statistics.
    <Fact>
    Public Sub Job15_LoadsSeriesOfFeatureAndTypeWithinRange()
        Dim ts As LANTEROTimeSeries = Flow(1, #1/2/2000#, #1/4/2000#)

        Assert.Equal("Flow", ts.Variable)
        Assert.Equal("m3/s", ts.Units)
        Assert.True(ts.IsRegular)
        Assert.Equal(LANTEROTimeSeries.TSIntervalEnum.Day, ts.TSIntervalType)
        Assert.Equal(LANTEROTimeSeries.DataTypeEnum.Instantaneous, ts.DataType)
        Assert.Equal("MP1", ts.HydroCode)
        Assert.Equal(ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint, ts.Shape.GeometryType)
        Assert.Equal(New Double() {20, 30, 40}, CType(ts.TSValues, Double()))
        Assert.Equal(3, ts.GetTSStatistic(LANTEROTimeSeries.StatisticEnum.Count))
        Assert.Equal(20.0, ts.GetTSStatistic(LANTEROTimeSeries.StatisticEnum.Minimum))
        Assert.Equal(40.0, ts.GetTSStatistic(LANTEROTimeSeries.StatisticEnum.Maximum))
        Assert.Equal(30.0, ts.GetTSStatistic(LANTEROTimeSeries.StatisticEnum.Median))
        Assert.Equal(#1/2/2000#, ts.GetTSDateTimeMin())
        Assert.Equal(#1/4/2000#, ts.GetTSDateTimeMax())
    End Sub

    ' Job 15: rescaling daily values to weeks gives one value per week, the last (here the only) week
    ' included; increments add up; years are a scale of their own.
    <Fact>
    Public Sub Job15_RescaleTimeGivesAverageMaximumMinimumAndSumPerWeek()
        Dim ts As LANTEROTimeSeries = Flow(1)
        Dim week As LANTEROTimeSeries.TSIntervalEnum = LANTEROTimeSeries.TSIntervalEnum.Week

        Dim average As LANTEROTimeSeries = ts.RescaleTime(week, 1, LANTEROTimeSeries.DataTypeEnum.Average)
        Assert.Equal(New Date() {#1/1/2000#}, CType(average.TSDateTimes, Date()))
        Assert.Equal(New Double() {30}, CType(average.TSValues, Double()))
        Assert.Equal("Upscaled TS", average.Origin)
        Assert.Equal(week, average.TSIntervalType)
        Assert.Equal(New Double() {50}, CType(ts.RescaleTime(week, 1, LANTEROTimeSeries.DataTypeEnum.Maximum).TSValues, Double()))
        Assert.Equal(New Double() {10}, CType(ts.RescaleTime(week, 1, LANTEROTimeSeries.DataTypeEnum.Minimum).TSValues, Double()))
        Assert.Equal(New Double() {150}, CType(ts.RescaleTime(week, 1, LANTEROTimeSeries.DataTypeEnum.Incremental).TSValues, Double()))
        Dim yearly As LANTEROTimeSeries = ts.RescaleTime(LANTEROTimeSeries.TSIntervalEnum.Year, 1, LANTEROTimeSeries.DataTypeEnum.Average)
        Assert.Equal(LANTEROTimeSeries.TSIntervalEnum.Year, yearly.TSIntervalType)
        Assert.NotEqual(LANTEROTimeSeries.TSIntervalEnum.Month, yearly.TSIntervalType)
    End Sub

    ' Job 15: a series written to the geodatabase gets its own TSType row and is read back.
    <Fact>
    Public Sub Job15_WriteToGDBAddsTypeRowAndValuesThatReadBack()
        Dim weekly As LANTEROTimeSeries = Flow(1).RescaleTime(LANTEROTimeSeries.TSIntervalEnum.Week, 1, LANTEROTimeSeries.DataTypeEnum.Average)

        weekly.WriteToGDB(gdb)

        Dim types As DataTable = TestGdb.ReadTable(gdb, "TSType")
        Assert.Equal(8, types.Rows.Count)
        Assert.Equal("Upscaled TS", types.Rows(7)("Origin"))
        Dim back As New LANTEROTimeSeries(1, 8, gdb)
        Assert.Equal(LANTEROTimeSeries.TSIntervalEnum.Week, back.TSIntervalType)
        Assert.Equal(New Double() {30}, CType(back.TSValues, Double()))
        Assert.Equal("MP1", TestGdb.ReadTable(gdb, "TimeSeries").Select("TSTypeID = 8")(0)("HydroCode"))
    End Sub

    ' Job 15: series go to the chart whose left axis shows their units, a new chart for new units;
    ' an average (interval) series is drawn as steps up to the end of its last interval and keeps
    ' its own values.
    <Fact>
    Public Sub Job15_AddToChartSpaceMakesOneChartPerUnit()
        Using form As New ChartForm
            form.Show()
            Dim space As AxOWC10.AxChartSpace = form.AxChartSpace1
            Dim mp1 As LANTEROTimeSeries = Flow(1)

            mp1.AddToChartSpace(space)
            Flow(2).AddToChartSpace(space)
            Dim rain As New LANTEROTimeSeries(20, 2, gdb)
            rain.AddToChartSpace(space)

            Assert.Equal(2, space.Charts.Count)
            Dim flows As OWC10.ChChart = space.Charts(0)
            Assert.Equal("m3/s", flows.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
            Assert.Equal("m/s", space.Charts(1).Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
            Assert.Equal(2, flows.SeriesCollection.Count)
            Dim first As OWC10.ChSeries = flows.SeriesCollection(0)
            Assert.Equal(mp1.UID.ToString(), first.Name)
            Assert.Equal("Flow (HydroCode: MP1)", first.Caption)
            Assert.Equal(5, first.Points.Count)
            Dim steps As OWC10.ChChart = space.Charts(1)
            Assert.Equal(10, steps.SeriesCollection(0).Points.Count)
            Assert.Equal(#1/2/2000#, steps.SeriesCollection(0).Points(1).GetValue(OWC10.ChartDimensionsEnum.chDimXValues))
            Assert.Equal(#1/6/2000#.ToOADate(), steps.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionBottom).Scaling.Maximum)
            Assert.Equal(5, rain.TSDateTimes.Length)
        End Using
    End Sub

    ' Job 16: a conversion in each route: same family, time integration, area integration and the
    ' flux routes across families; ToSeconds for the interval lengths.
    <Fact>
    Public Sub Job16_ConvertTSUnitsInEachRoute()
        Dim cfs As LANTEROTimeSeries = Flow(1, #1/1/2000#, #1/2/2000#).ChangeUnits("cfs")
        Assert.Equal("cfs", cfs.Units)
        Assert.Equal(20 / 0.028316846592, CType(cfs.TSValues, Double())(1), 9)

        Dim volume As LANTEROTimeSeries = Flow(1, #1/1/2000#, #1/3/2000#).ChangeUnits("m3")
        Assert.Equal(New Double() {0, 20 * 86400, 50 * 86400}, CType(volume.TSValues, Double()))
        Assert.Equal(LANTEROTimeSeries.DataTypeEnum.Cumulative, volume.DataType)

        Dim rain As New LANTEROTimeSeries(20, 2, gdb)
        Dim inflow As LANTEROTimeSeries = rain.ChangeUnits("m3/s")
        Assert.Equal(New Double() {4, 4, 4, 4, 4}, CType(inflow.TSValues, Double()).Select(Function(v) Math.Round(v, 9)).ToArray())

        Dim radiation As New LANTEROTimeSeries(10, 4, gdb)
        Assert.Equal(0.00004, CType(radiation.ChangeUnits("kg/m2/s").TSValues, Double())(0), 12)
        Assert.Equal(0.00000004, CType(radiation.ChangeUnits("m/s").TSValues, Double())(0), 15)
        Assert.Equal(0.04, CType(radiation.ChangeUnits("m3/s").TSValues, Double())(0), 9)
        Dim heat As LANTEROTimeSeries = New LANTEROTimeSeries(1, 7, gdb).ChangeUnits("J/m")
        Assert.Equal(New Double() {0, 5 * 86400, 10 * 86400, 15 * 86400}, CType(heat.TSValues, Double()))

        Assert.Equal(604800.0, UnitConversions.ToSeconds(LANTEROTimeSeries.TSIntervalEnum.Week, 1))
        Assert.Equal(900.0, UnitConversions.ToSeconds(LANTEROTimeSeries.TSIntervalEnum.Minute, 15))
        Assert.Equal(31557600.0, UnitConversions.ToSeconds(LANTEROTimeSeries.TSIntervalEnum.Year, 1))
    End Sub

    ' Job 17: series are added and subtracted on the base series' dates that all of them hold.
    <Fact>
    Public Sub Job17_AddsAndSubtractsSeriesOnBaseDates()
        Dim mp1 As LANTEROTimeSeries = Flow(1)
        Dim op As New LANTEROTimeSeriesOp(mp1)
        op.AddTimeSeriesToList(mp1, LANTEROTimeSeriesOp.MathOp.Add)
        op.AddTimeSeriesToList(Flow(11), LANTEROTimeSeriesOp.MathOp.Subtract)

        Dim net As LANTEROTimeSeries = op.ResultTimeSeries

        Assert.Same(mp1, op(1))
        Assert.Equal(New Date() {#1/2/2000#, #1/3/2000#, #1/4/2000#}, CType(net.TSDateTimes, Date()))
        Assert.Equal(New Double() {13, 23, 33}, CType(net.TSValues, Double()))
        Assert.Equal("Calculated by TS Window", net.Origin)
        Assert.Equal(-1L, net.TSTypeID)
    End Sub

    ' Job 18: the geodatabase look-ups of GenUtils.
    <Fact>
    Public Sub Job18_GenUtilsLookUps()
        Assert.True(GenUtils.TableExists("TSType", gdb))
        Assert.True(GenUtils.ColumnExists("HydroCode", "TimeSeries", gdb))
        Assert.Equal(2L, GenUtils.GetHydroIDFromHydroCode("MP2", gdb, "TimeSeries"))
        Assert.Equal("ControlVolume", GenUtils.GetFeatureClass(10, gdb))
        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate, GenUtils.GetUnitType("cfs"))
        Assert.Equal(1000000.0, CType(GenUtils.GetFeatureArcObjects(gdb, 10L).Shape, ESRI.ArcGIS.Geometry.IArea).Area)
        Dim mp2 As ESRI.ArcGIS.Geodatabase.IFeature = GenUtils.GetFeatureArcObjects(gdb, "MP2")
        Assert.Equal(2, mp2.Value(mp2.Fields.FindField("HydroID")))
        Assert.Equal("MonitoringPoint", CType(GenUtils.GetFeatureClassArcObjects(gdb, "MonitoringPoint"), ESRI.ArcGIS.Geodatabase.IDataset).Name)
        Assert.Equal(#1/1/2000 4:00:00 AM#, GenUtils.IncreaseDateByInterval(#1/1/2000#, 13))
        ' A class of the feature dataset is searched by HydroCode when it has that field, HydroID or not.
        TestGdb.DropColumn(gdb, "RainArea", "HydroID")
        Assert.NotNull(GenUtils.GetFeatureArcObjects(gdb, "RA20"))
        Assert.Empty(MessageBoxes.Texts())
    End Sub

    ' Job 19: the chart form holds a chart space; NorvaNo's SetDateRange sets a series' range and
    ' reloads it; UIDGen counts up; Test keeps its name.
    <Fact>
    Public Sub Job19_ChartFormSetDateRangeUIDGenAndTest()
        Using form As New ChartForm
            form.Show()
            Assert.NotNull(form.AxChartSpace1)
            Assert.Equal(0, form.AxChartSpace1.Charts.Count)
        End Using

        Dim ts As LANTEROTimeSeries = Flow(1)
        Using range As New SetDateRange
            range.TS = ts
            range.Show()
            range.dtpStartDate.Value = #1/2/2000#
            range.dtpEndDate.Value = #1/4/2000 3:00:00 PM#
            Assert.Equal("01/04/2000 15:00", range.dtpEndDate.Text)
            range.btnOK.PerformClick()
            Assert.False(range.Visible)
            Assert.Equal(DialogResult.OK, range.DialogResult)
        End Using
        Assert.Equal(#1/2/2000#, ts.StartDate)
        Assert.Equal(New Double() {20, 30, 40}, CType(ts.TSValues, Double()))

        Dim uid As Long = UIDGen.GetUID()
        Assert.Equal(uid + 1, UIDGen.GetUID())

        Dim t As New Test
        t.Name = "chart"
        Assert.Equal("chart", t.Name)
    End Sub
End Class
