''' <summary>
''' The rules and error paths jobs 15 to 19 rest on: unit families and routes, irregular series,
''' missing tables, empty date ranges, and what a conversion, an operation or a write leaves behind.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    Private ReadOnly gdb As String

    Public Sub New()
        ' A new instance is made for each test, so Watch empties the texts of earlier tests and
        ' each test gets a fresh file.
        MessageBoxes.Watch()
        gdb = TestGdb.Create()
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
        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.EnergyPerVolume, GenUtils.GetUnitType("J/m3"))
        ' J/m3 must not resolve to VolumeLineFlux, and no known unit so far shows a box.
        Assert.NotEqual(LANTEROTimeSeries.UnitTypeEnum.VolumeLineFlux, GenUtils.GetUnitType("J/m3"))
        Assert.Empty(MessageBoxes.Texts())

        Assert.Equal(LANTEROTimeSeries.UnitTypeEnum.UNKNOWN, GenUtils.GetUnitType("furlong"))
        Assert.Contains("furlong is undefined within xml document.", MessageBoxes.Texts())
    End Sub

    <Fact>
    Public Sub UnknownUnitOrUnitWithoutRouteCannotBeConvertedTo()
        Dim flow As New LANTEROTimeSeries(1, 1, gdb)

        ' MP1's flow is in m3/s; furlong has no family, the m tried next has one but no route from
        ' m3/s, and both give the same error.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() flow.ChangeUnits("furlong"))
        Assert.Equal("Unable to convert units from m3/s to furlong.", ex.Message)
        ex = Assert.ThrowsAny(Of Exception)(Sub() flow.ChangeUnits("m"))
        Assert.Equal("Unable to convert units from m3/s to m.", ex.Message)
    End Sub

    <Fact>
    Public Sub MassFlowrateIntegratesToMass()
        Dim sediment As New LANTEROTimeSeries(1, 5, gdb)

        Dim mass As LANTEROTimeSeries = sediment.ChangeUnits("kg")

        ' Type 5 is MP1's sediment, 2 kg/s; summed from zero, each day adds 2 x 86400 = 172800 kg.
        Assert.Equal(New Double() {0, 2 * 86400, 4 * 86400, 6 * 86400}, Values(mass))
    End Sub

    <Fact>
    Public Sub RegionalSettingsChangeNeitherTheRangeReadNorTheConversion()
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE puts the day first and uses a decimal comma, so anything read through the current
        ' culture would change.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim ts As New LANTEROTimeSeries(1, 1, gdb, "TimeSeries", "TSType", #1/2/2000#, #1/4/2000#)

            Assert.Equal(New Double() {20, 30, 40}, Values(ts))
            ' A cubic foot is 0.3048^3 = 0.028316846592 m3, so 20 m3/s is about 706.29 cfs.
            Assert.Equal(20 / 0.028316846592, Values(ts.ChangeUnits("cfs"))(0), 9)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub ConversionsLeaveTheSourceSeriesUnchanged()
        Dim flow As New LANTEROTimeSeries(1, 1, gdb)
        ' A copy of its own, so the comparison fails if a conversion writes into the series'
        ' array.
        Dim before As Double() = CType(Values(flow).Clone(), Double())

        flow.ChangeUnits("cfs")
        flow.ChangeUnits("m3")

        Assert.Equal(before, Values(flow))
    End Sub

    <Fact>
    Public Sub IrregularSeriesIsNotConvertedButIsPlottedPointToPoint()
        Dim stage As New LANTEROTimeSeries(1, 6, gdb)
        Assert.False(stage.IsRegular)

        ' The series is irregular (two readings of type 6), so ChangeUnits gives Nothing and shows
        ' a box rather than throwing.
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
        Dim noTypes As String = TestGdb.Create("TSType")
        Try
            Assert.False(GenUtils.TableExists("TSType", noTypes))
            Dim ts As New LANTEROTimeSeries(1, 1, gdb)
            ' The series comes from the full file; only the write targets the one without TSType.
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() ts.WriteToGDB(noTypes))
            Assert.Equal("Could not open TSType table.  Write to GDB failed.", ex.Message)
        Finally
            IO.File.Delete(noTypes)
        End Try

        ' A missing TimeSeries table doesn't throw: Variable still comes from TSType, while
        ' HydroCode stays empty and no values are read.
        Dim unread As New LANTEROTimeSeries(1, 1, gdb, "NoSuchTable", "TSType")
        Assert.Equal("Flow", unread.Variable)
        Assert.Equal("", unread.HydroCode)
        Assert.Null(unread.TSValues)
    End Sub

    <Fact>
    Public Sub EmptyRangeGivesNoValuesNoStatisticsAndNoSeries()
        ' All rows lie in 1 to 5 January, so this range reads none.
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
        full.StartDate = #1/4/2000#
        full.EndDate = #1/20/2000#
        ' ResetTSValues reads again with the new dates; 4 to 20 January yields only the rows
        ' present, 40 and 50.
        full.ResetTSValues()
        Assert.Equal(New Double() {40, 50}, Values(full))
    End Sub

    <Fact>
    Public Sub OperationKeepsTheBaseSeriesDates()
        Dim mp1 As New LANTEROTimeSeries(1, 1, gdb)
        Dim op As New LANTEROTimeSeriesOp(mp1)
        op.AddTimeSeriesToList(New LANTEROTimeSeries(11, 1, gdb), LANTEROTimeSeriesOp.MathOp.Add)

        ' CV11 (feature 11) has flow only on 2 to 4 January, hence three values, while the base
        ' series still starts on 1 January.
        Assert.Equal(3, op.ResultTimeSeries.TSValues.Length)
        Assert.Equal(#1/1/2000#, CType(mp1.TSDateTimes, Date())(0))
    End Sub

    <Fact>
    Public Sub WriteToGDBReusesTheMatchingTypeRowAndAddsTheMonitoringPoint()
        Dim ts As New LANTEROTimeSeries(1, 1, gdb, "TimeSeries", "TSType", #1/1/2000#, #1/2/2000#)

        ts.WriteToGDB(gdb, AndFeature:=True)

        ' Still seven types: the existing Flow row is reused.
        Assert.Equal(7, TestGdb.ReadTable(gdb, "TSType").Rows.Count)
        Assert.Equal(7, TestGdb.ReadTable(gdb, "TimeSeries").Select("FeatureID = 1 AND TSTypeID = 1").Length)
        ' The file had three monitoring points, so the fourth row is the one the write added for
        ' MP1.
        Dim point As DataRow = TestGdb.ReadTable(gdb, "MonitoringPoint").Rows(3)
        Assert.Equal(1, point("HydroID"))
        Assert.Equal("MP1", point("HydroCode"))
        Assert.Equal("POINT (100 100)", point("Shape"))
    End Sub
End Class
