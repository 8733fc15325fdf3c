''' <summary>
''' The rules and error paths jobs 15 to 19 rest on: unit families and routes, irregular series,
''' missing tables, empty date ranges, and what a conversion, an operation or a write leaves behind.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    Private ReadOnly gdb As String

    Public Sub New()
        MessageBoxes.Watch()
        gdb = SampleGdb.Create()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(gdb)
    End Sub

    Private Function Values(ByVal ts As LANTEROTimeSeries) As Double()
        Return CType(ts.TSValues, Double())
    End Function

    <Fact>
    Public Sub UnitTypeComesFromTheFamilyInConversionsXml()
        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.KG_M2, GenUtils.GetUnitType("kg/(m2 s)"))
        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.ACRE_FEET, GenUtils.GetUnitType("acreft"))
        Assert.Empty(MessageBoxes.Texts())

        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.UNKNOWN, GenUtils.GetUnitType("furlong"))
        Assert.Contains("furlong is undefined within xml document.", MessageBoxes.Texts())
    End Sub

    <Fact>
    Public Sub UnknownUnitOrUnitWithoutRouteCannotBeConvertedTo()
        Dim flow As New LANTEROTimeSeries(1, 1, gdb)

        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() flow.ChangeUnits("furlong"))
        Assert.Equal("Unable to convert units from m3/s to furlong.", ex.Message)
        ex = Assert.ThrowsAny(Of Exception)(Sub() flow.ChangeUnits("m"))
        Assert.Equal("Unable to convert units from m3/s to m.", ex.Message)
    End Sub

    ' The names the extension's cumulate menu uses stand for the rates it integrates over time.
    <Theory>
    <InlineData(1L, 1L, "m3/s", "acreft", LANTEROTimeSeries.UnitTypeEnum.M3_S)>
    <InlineData(10L, 2L, "m/s", "in", LANTEROTimeSeries.UnitTypeEnum.METERS)>
    <InlineData(10L, 4L, "W/m2", "J/m2", LANTEROTimeSeries.UnitTypeEnum.J_M2)>
    Public Sub CumulateNamesAreRatesThatIntegrateOverTime(ByVal featureID As Long, ByVal tsTypeID As Long, ByVal rate As String, _
                                                          ByVal total As String, ByVal unitType As LANTEROTimeSeries.UnitTypeEnum)
        Dim ts As New LANTEROTimeSeries(featureID, tsTypeID, gdb)
        Assert.Equal(rate, ts.Units)
        Assert.Equal(unitType, ts.TSUnitType)

        Dim cumulated As LANTEROTimeSeries = ts.ChangeUnits(total)

        Assert.Equal(LANTEROTimeSeries.DataTypeEnum.Cumulative, cumulated.DataType)
        Assert.Equal(0.0, Values(cumulated)(0))
        Assert.True(Values(cumulated)(1) > 0)
    End Sub

    <Fact>
    Public Sub MassFlowrateIntegratesToMass()
        Dim sediment As New LANTEROTimeSeries(1, 5, gdb)

        Dim mass As LANTEROTimeSeries = sediment.ChangeUnits("kg")

        Assert.Equal(New Double() {0, 2 * 86400, 4 * 86400, 6 * 86400}, Values(mass))
    End Sub

    <Fact>
    Public Sub ConversionsLeaveTheSourceSeriesUnchanged()
        Dim flow As New LANTEROTimeSeries(1, 1, gdb)
        Dim before As Double() = CType(Values(flow).Clone(), Double())

        flow.ChangeUnits("cfs")
        flow.ChangeUnits("m3")

        Assert.Equal(before, Values(flow))
    End Sub

    <Fact>
    Public Sub IrregularSeriesIsNotConvertedButIsPlottedPointToPoint()
        Dim stage As New LANTEROTimeSeries(1, 3, gdb)
        Assert.False(stage.IsRegular)

        Assert.Null(stage.ChangeUnits("in"))
        Assert.Contains("ERROR: Unable to convert units because time series is irregular", MessageBoxes.Texts())

        Using form As New ChartForm
            form.Show()
            stage.AddToChartSpace(form.AxChartSpace1)
            Assert.Equal(2, form.AxChartSpace1.Charts(0).SeriesCollection(0).Points.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MissingTableFailsTheReadAndTheWrite()
        Dim noTypes As String = SampleGdb.Create(withTSType:=False)
        Try
            Assert.False(GenUtils.TableExists("TSType", noTypes))
            Dim ts As New LANTEROTimeSeries(1, 1, gdb)
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() ts.WriteToGDB(noTypes))
            Assert.Equal("Could not open TSType table.  Write to GDB failed.", ex.Message)
        Finally
            IO.File.Delete(noTypes)
        End Try

        Dim unread As New LANTEROTimeSeries(1, 1, gdb, "NoSuchTable", "TSType")
        Assert.Equal("Flow", unread.Variable)
        Assert.Equal("", unread.HydroCode)
        Assert.Null(unread.TSValues)
    End Sub

    <Fact>
    Public Sub EmptyRangeGivesNoValuesNoStatisticsAndNoSeries()
        Dim ts As New LANTEROTimeSeries(1, 1, gdb, "TimeSeries", "TSType", #2/1/2000#, #3/1/2000#)

        Assert.Empty(Values(ts))
        Assert.Null(ts.GetTSStatistic(LANTEROTimeSeries.StatisticEnum.Count))
        Assert.Equal(Date.MinValue, ts.GetTSDateTimeMin())
        Using form As New ChartForm
            form.Show()
            Dim chart As OWC10.ChChart = form.AxChartSpace1.Charts.Add()
            ts.AddToChart(chart)
            Assert.Equal(0, chart.SeriesCollection.Count)
        End Using
        Assert.Contains("Feature 1 has no Flow time series records.", MessageBoxes.Texts())

        Dim full As New LANTEROTimeSeries(1, 1, gdb)
        full.StartDate = #1/13/2000#
        full.EndDate = #1/20/2000#
        full.ResetTSValues()
        Assert.Equal(New Double() {13, 14}, Values(full))
    End Sub

    <Fact>
    Public Sub OperationKeepsTheBaseSeriesDates()
        Dim mp1 As New LANTEROTimeSeries(1, 1, gdb)
        Dim op As New LANTEROTimeSeriesOp(mp1)
        op.AddTimeSeriesToList(New LANTEROTimeSeries(2, 1, gdb), LANTEROTimeSeriesOp.MathOp.Add)

        Assert.Equal(12, op.ResultTimeSeries.TSValues.Length)
        Assert.Equal(#1/1/2000#, CType(mp1.TSDateTimes, Date())(0))
    End Sub

    <Fact>
    Public Sub WriteToGDBReusesTheMatchingTypeRowAndAddsTheMonitoringPoint()
        Dim ts As New LANTEROTimeSeries(1, 1, gdb, "TimeSeries", "TSType", #1/1/2000#, #1/2/2000#)

        ts.WriteToGDB(gdb, AndFeature:=True)

        Assert.Equal(5, SampleGdb.ReadTable(gdb, "TSType").Rows.Count)
        Assert.Equal(16, SampleGdb.ReadTable(gdb, "TimeSeries").Select("FeatureID = 1 AND TSTypeID = 1").Length)
        Dim point As DataRow = SampleGdb.ReadTable(gdb, "MonitoringPoint").Rows(2)
        Assert.Equal(1, point("HydroID"))
        Assert.Equal("MP1", point("HydroCode"))
        Assert.Equal("POINT (100 100)", point("Shape"))
    End Sub
End Class
