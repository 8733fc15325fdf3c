''' <summary>
''' Jobs 2 to 14 of the extension, each through its own commands, tools, dialogs and chart events,
''' on the application stand-in with the test geodatabase (layers ControlVolume, MonitoringPoint,
''' RainArea unless a test says otherwise).
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Each test gets a geodatabase file of its own; the layers are added to the map in the order
    ''' named.
    ''' </summary>
    Private Shared Function Open() As Extension
        Return New Extension(TestGdb.Create(), "ControlVolume", "MonitoringPoint", "RainArea")
    End Function

    ''' <summary>Sets up PlotASTool on a layer and TS type through its dialog.</summary>
    Friend Shared Function PlotASTool(ByVal ext As Extension, ByVal d As Dialogs, ByVal layer As String, ByVal tsType As Long) As PlotASTool
        ' The setup action is queued before OnClick because OnClick opens the dialog modally; the
        ' Dialogs timer hands the dialog to the action inside that modal loop, so queueing it
        ' afterwards would come too late.
        Dim tool As PlotASTool = ext.Create(Of PlotASTool)()
        d.OnNext(Of TSPlotTool_Setup)(Sub(f)
                                          Ctl(Of ComboBox)(f, "cmbLayers").Text = layer
                                          Ctl(Of ComboBox)(f, "cmbTSTypes").SelectedItem = tsType
                                          Press(f, "btnOK")
                                      End Sub)
        tool.OnClick()
        Return tool
    End Function

    ''' <summary>Sets up PlotFluxesTool on ControlVolume with the given choices through its dialog.</summary>
    Friend Shared Function PlotFluxesTool(ByVal ext As Extension, ByVal d As Dialogs, ByVal ParamArray choices() As String) As PlotFluxesTool
        Dim tool As PlotFluxesTool = ext.Create(Of PlotFluxesTool)()
        d.OnNext(Of TSPlotFluxesTool_Setup)(Sub(f)
                                                Ctl(Of ComboBox)(f, "cmbLayers").Text = "ControlVolume"
                                                For Each choice As String In choices
                                                    ' Each choice names a CheckBox of the dialog; with
                                                    ' no choices the boxes stay as the dialog opens
                                                    ' them.
                                                    Ctl(Of CheckBox)(f, choice).Checked = True
                                                Next
                                                Press(f, "btnOK")
                                            End Sub)
        tool.OnClick()
        Return tool
    End Function

    Friend Shared Function Values(ByVal series As OWC10.ChSeries, ByVal dimension As OWC10.ChartDimensionsEnum) As Object()
        ' Reads one dimension of every point in point order, as boxed objects, so callers compare
        ' with Object arrays.
        Return Enumerable.Range(0, series.Points.Count).Select(Function(i) series.Points(i).GetValue(dimension)).ToArray()
    End Function

    <Fact>
    Public Sub Job02_Start_TheToolbarsItemsAreRegisteredCommands_BothWindowsAreCreatedByClsid()
        Using ext As Extension = Open()
            ' The only class in the MxCommandBars category, created by its CLSID through the
            ' registry file Install wrote.
            Dim bar As ESRI.ArcGIS.SystemUI.IToolBarDef = ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.CreateByClsid(ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.ClassesOf("MxCommandBars").Single())
            Dim commands As List(Of String) = ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.ClassesOf("MxCommands")
            Dim item As New ESRI.ArcGIS.SystemUI.ItemDef

            Assert.Equal("TS Window Tools", bar.Caption)
            Assert.Equal(4, bar.ItemCount)
            For i As Integer = 0 To bar.ItemCount - 1
                bar.GetItemInfo(i, item)
                ' The item's ID is a ProgID; Single requires exactly one type of the extension's
                ' assembly to carry it, so a missing or repeated ProgID fails here.
                Dim command As Type = GetType(ToolBarDef).Assembly.GetTypes().Single(Function(t) t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False).Cast(Of Runtime.InteropServices.ProgIdAttribute)().Any(Function(a) a.Value = item.ID))
                ' That type's GUID, in braces and upper case, must be registered as a command.
                Assert.Contains(command.GUID.ToString("B").ToUpperInvariant(), commands)
            Next
            Assert.IsType(Of DockWinForm)(ext.ChartWindow.Control)
            Assert.IsType(Of DockWinForm2)(ext.TableWindow.Control)
        End Using
    End Sub

    <Fact>
    Public Sub Job03_OpenDockWinCommands_ShowAndHideTheirWindows()
        Using ext As Extension = Open(), d As New Dialogs
            Dim chartCmd As OpenDockWinCmd = ext.Create(Of OpenDockWinCmd)()
            Dim tableCmd As OpenDockWinCmd2 = ext.Create(Of OpenDockWinCmd2)()

            ' Clicking switches the command's Checked state along with its window's visibility.
            chartCmd.OnClick()
            Assert.True(chartCmd.Checked)
            Assert.True(ext.ChartWindow.IsVisible())
            tableCmd.OnClick()
            Assert.True(tableCmd.Checked)
            Assert.IsType(Of DockWinForm2)(ext.TableWindow.Control)
            ' Each command works its own window: hiding the chart window leaves the table window
            ' visible.
            chartCmd.OnClick()
            Assert.False(chartCmd.Checked)
            Assert.True(ext.TableWindow.IsVisible())
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Job04_SetTSTables_DefaultsFromTheFirstLayer_BrowseAndOkStore_CancelDrops()
        Using ext As Extension = Open(), d As New Dialogs
            Dim cmd As TableSetupCmd = ext.Create(Of TableSetupCmd)()
            ' Stands in for the browse dialog: the TSType browse gets the TSType table and every
            ' other browse the CouplingTable, so the TS path becomes CouplingTable.
            ESRI.ArcGIS.CatalogUI.GxDialog.Chooser = Function(dialog) If(dialog.Title = "Select TSType Table", ext.Gdb & "\TSType", ext.Gdb & "\CouplingTable")
            Dim defaults As String = Nothing, stored As String = Nothing, afterCancel As String = Nothing

            d.OnNext(Of SetTSTables)(Sub(f)
                                         defaults = Ctl(Of TextBox)(f, "TSTablePath").Text
                                         Press(f, "BrowseTS")
                                         Press(f, "BrowseTSType")
                                         ' Button4 keeps the browsed paths, as the next opening
                                         ' shows.
                                         Press(f, "Button4")
                                     End Sub)
            cmd.OnClick()
            d.OnNext(Of SetTSTables)(Sub(f)
                                         stored = Ctl(Of TextBox)(f, "TSTablePath").Text & "|" & Ctl(Of TextBox)(f, "TSTypePath").Text
                                         Ctl(Of TextBox)(f, "TSTablePath").Text = "edited"
                                         ' Button3 closes without storing, so the edited path is
                                         ' gone the next time.
                                         Press(f, "Button3")
                                     End Sub)
            cmd.OnClick()
            d.OnNext(Of SetTSTables)(Sub(f)
                                         afterCancel = Ctl(Of TextBox)(f, "TSTablePath").Text
                                         Press(f, "Button3")
                                     End Sub)
            cmd.OnClick()

            ' The default is the TimeSeries table of the layers' geodatabase.
            Assert.Equal(ext.Gdb & "\TimeSeries", defaults)
            Assert.Equal(ext.Gdb & "\CouplingTable|" & ext.Gdb & "\TSType", stored)
            Assert.Equal(ext.Gdb & "\CouplingTable", afterCancel)
            Assert.Empty(d.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub Job05_PlotASTool_PlotsTheClickedFeaturesSeries_OneChartPerUnit()
        Using ext As Extension = Open(), d As New Dialogs
            ' MonitoringPoint with TS type 1, flow.
            Dim tool As PlotASTool = PlotASTool(ext, d, "MonitoringPoint", 1)
            Assert.Equal("MonitoringPoint", tool.LayerName)
            Assert.Equal(1L, tool.TSTypeID)
            Dim shown As String = Nothing
            ' Opening the setup again shows the stored layer and type; Cancel leaves them.
            d.OnNext(Of TSPlotTool_Setup)(Sub(f)
                                              shown = Ctl(Of ComboBox)(f, "cmbLayers").Text & " " & CStr(Ctl(Of ComboBox)(f, "cmbTSTypes").SelectedItem)
                                              Press(f, "btnCancel")
                                          End Sub)
            tool.OnClick()
            Assert.Equal("MonitoringPoint 1", shown)

            ' Clicks a map unit or so beside MP1 (100 100) and MP2 (900 900); both are still hit.
            ext.Click(tool, 101, 99)
            ext.Click(tool, 900, 902)

            ' Both flows are in m3/s, so they share one chart and its axis title.
            Assert.Equal(1, ext.Chart.Charts.Count)
            Dim chart As OWC10.ChChart = ext.Chart.Charts(0)
            Assert.Equal("m3/s", chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
            Assert.Equal(New String() {"Flow (HydroCode: MP1)", "Flow (HydroCode: MP2)"}, {chart.SeriesCollection(0).Caption, chart.SeriesCollection(1).Caption})
            Assert.Equal(New Object() {10.0, 20.0, 30.0, 40.0, 50.0}, Values(chart.SeriesCollection(0), OWC10.ChartDimensionsEnum.chDimYValues))
            ' The form maps a chart series back to its series object; FeatureID 1 is MP1's
            ' HydroID.
            Dim ts As NorvaNo.LANTEROTimeSeries = ext.ChartForm.GetTSFromChartCollection(chart.SeriesCollection(0).Name)
            Assert.Equal(1L, ts.FeatureID)
            Assert.Empty(d.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Worked from CV10's couplings on 1 January: MP1 flows in 10 m3/s, MP2 out 1 m3/s, RA20 rains
    ''' in 1E-6 m/s. Net inflow 10 - 1 = 9 m3/s is about 317.8 cfs; 1E-6 m/s over 0.0254 m / 3600 s
    ''' per in/h is about 0.142 in/h; the total of 10 m3/s is about 353.1 cfs.
    ''' </summary>
    <Theory>
    <InlineData("chkPlotFlows", "m3/s", 2, 10.0)>
    <InlineData("chkPlotFluxes", "m/s", 1, 0.000001)>
    <InlineData("chkPlotNetInFlow", "cfs", 1, 9 / 0.028316846592)>
    <InlineData("chkPlotNetInFlux", "in/h", 1, 0.000001 / 0.0000070555555555555556)>
    <InlineData("chkPlotNetTotalInFlow", "cfs", 1, 10 / 0.028316846592)>
    Public Sub Job06_PlotFluxesTool_PlotsEachChoiceForTheClickedVolume(ByVal choice As String, ByVal units As String, ByVal seriesCount As Integer, ByVal firstValue As Double)
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotFluxesTool = PlotFluxesTool(ext, d, choice)

            ' 500 500 is the middle of CV10.
            ext.Click(tool, 500, 500)

            Assert.Empty(d.Messages)
            Assert.Equal(1, ext.Chart.Charts.Count)
            Dim chart As OWC10.ChChart = ext.Chart.Charts(0)
            Assert.Equal(units, chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
            Assert.Equal(seriesCount, chart.SeriesCollection.Count)
            Assert.Equal(firstValue, CDbl(chart.SeriesCollection(0).Points(0).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)), 6)
        End Using
    End Sub

    <Fact>
    Public Sub Job07_HoverFilter_ShowsTheCoupledSources_ResetsOnLeaving_ClearsOnDeactivate()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotFluxesTool = PlotFluxesTool(ext, d)
            Dim others() As ESRI.ArcGIS.Carto.FeatureLayer = {ext.Layer("MonitoringPoint"), ext.Layer("RainArea")}
            ' A raster layer on top of the map is no feature layer and is passed over.
            Dim withRaster As New ESRI.ArcGIS.Carto.Map(ext.App.Screen)
            withRaster.AddLayer(New ESRI.ArcGIS.Carto.RasterLayer())
            For i As Integer = 0 To ext.Map.LayerCount - 1
                withRaster.AddLayer(ext.Map.Layer(i))
            Next
            DirectCast(ext.App.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument).FocusMap = withRaster

            Dim over As Drawing.Point = ext.Screen(500, 500)
            ' Hovering over CV10 filters the other feature layers to the HydroIDs its
            ' CouplingTable rows name: MP1, MP2 and RA20.
            tool.OnMouseMove(0, 0, over.X, over.Y)
            Dim onVolume() As String = others.Select(Function(l) l.DefinitionExpression).ToArray()
            Dim ownLayer As String = ext.Layer("ControlVolume").DefinitionExpression
            ' 1500 500 lies outside both control volumes, CV10 (0..1000) and CV11 (2000..3000).
            Dim away As Drawing.Point = ext.Screen(1500, 500)
            tool.OnMouseMove(0, 0, away.X, away.Y)
            Dim offVolume() As String = others.Select(Function(l) l.DefinitionExpression).ToArray()
            ' Deactivate clears the filters of the other layers to empty text.
            tool.Deactivate()

            Assert.All(onVolume, Sub(e) Assert.Equal("HydroID = 1 OR HydroID = 2 OR HydroID = 20", e))
            ' Away from any volume both layers get the same fixed expression.
            Assert.All(offVolume, Sub(e) Assert.Equal("OBJECTID = -954984431461687414648", e))
            ' The hovered layer itself is never filtered, so its expression stays Nothing, unlike
            ' the empty text Deactivate leaves on the others.
            Assert.Null(ownLayer)
            Assert.All(others, Sub(l) Assert.Equal("", l.DefinitionExpression))
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Job08_PlotStorageTool_ChartsTheCumulativeStorageAloneInAFreshChart()
        Using ext As Extension = Open(), d As New Dialogs
            ' A chart already exists, so the test shows that the storage tool leaves only its own
            ' chart.
            Dim earlier As PlotASTool = PlotASTool(ext, d, "MonitoringPoint", 1)
            ext.Click(earlier, 100, 100)
            Dim tool As PlotStorageTool = ext.Create(Of PlotStorageTool)()

            ext.Click(tool, 500, 500)

            Assert.Empty(d.Messages)
            Assert.Equal(1, ext.Chart.Charts.Count)
            Dim series As OWC10.ChSeriesCollection = ext.Chart.Charts(0).SeriesCollection
            Assert.Equal(1, series.Count)
            Assert.Equal("Cumulative Storage", series(0).Caption)
            ' Net flow 10 - 1 m3/s plus the rain on the rain area (1E-6 m/s on 4 km2): 22 then 31 m3/s
            ' on the 2nd and 3rd day, summed over a day each and given in ft3.
            Dim ft3 As Double = 0.3048 ^ 3
            ' Points(1) is 2 January: 22 m3/s x 86400 s = 1900800 m3, about 6.71E7 ft3; the third
            ' point adds the 31 m3/s day.
            Assert.Equal(22 * 86400 / ft3, CDbl(series(0).Points(1).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)), 1)
            Assert.Equal((22 + 31) * 86400 / ft3, CDbl(series(0).Points(2).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)), 1)
        End Using
    End Sub

    <Fact>
    Public Sub Job09_PlotRSTool_ShowsTheValueOfEveryRasterAtTheClickedPoint()
        ' Only the raster catalog and the control volumes are on this map.
        Using ext As New Extension(TestGdb.Create(), "Rasters", "ControlVolume"), d As New Dialogs
            Dim tool As PlotRSTool = ext.Create(Of PlotRSTool)()

            ' 250 750 falls in the left cell of the top row (x 0..500, y 500..1000), the first
            ' value in each raster's text: 1 and 10.
            ext.Click(tool, 250, 750)

            Assert.Equal(New String() {"R1: 1", "R2: 10"}, d.Messages.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Job10_SeriesMenu_PointsLinesIdentifyCumulatePropertiesAndDelete()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            Dim series As OWC10.ChSeries = ext.Chart.Charts(0).SeriesCollection(0)
            ' The first point found row by row; only MP1's series exists yet.
            Dim p As Drawing.Point = ChartInput.Find(ext.Chart, "ChPoint")

            ChartInput.Choose(ext.Chart, p, "Series Type...", "Points")
            Assert.Equal(OWC10.ChartChartTypeEnum.chChartTypeScatterMarkers, series.Type)
            ChartInput.Choose(ext.Chart, p, "Series Type...", "Lines")
            Assert.Equal(OWC10.ChartChartTypeEnum.chChartTypeScatterLine, series.Type)

            ' Cleared so the assertion sees only what Identify Feature flashes.
            ext.App.Screen.FlashGeometry = Nothing
            ChartInput.Choose(ext.Chart, p, "Identify Feature")
            Dim flashed As ESRI.ArcGIS.Geometry.IPoint = ext.App.Screen.FlashGeometry
            Assert.Equal({100.0, 100.0}, {flashed.X, flashed.Y})

            Dim shown As String = Nothing, properties As Form = Nothing
            d.OnNext(Of TSPropertyForm)(Sub(f)
                                            properties = f
                                            shown = Ctl(Of TextBox)(f, "txtVariable").Text & " " & Ctl(Of TextBox)(f, "txtUnits").Text & " " & Ctl(Of TextBox)(f, "txtHydroCode").Text
                                            ' btnUpdate closes the dialog with OK, checked below.
                                            Press(f, "btnUpdate")
                                        End Sub)
            ChartInput.Choose(ext.Chart, p, "Properties")
            Assert.Equal("Flow m3/s MP1", shown)
            Assert.Equal(DialogResult.OK, properties.DialogResult)

            ' The cumulative series opens a second chart, in acreft.
            ChartInput.Choose(ext.Chart, p, "Cummulate TimeSeries")
            Assert.Equal(2, ext.Chart.Charts.Count)
            Assert.Equal("acreft", ext.Chart.Charts(1).Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)

            Dim name As String = series.Name
            ' A point whose series belongs to the first chart (point, series, chart by Parent),
            ' since the cumulative chart now has points too.
            p = ChartInput.Find(ext.Chart, "ChPoint", Function(o) o.Parent.Parent.Index = 0)
            ChartInput.Choose(ext.Chart, p, "Delete Series")
            Assert.Equal(0, ext.Chart.Charts(0).SeriesCollection.Count)
            ' Deleting also drops the series from the form's lookup.
            Assert.Null(ext.ChartForm.GetTSFromChartCollection(name))

            ' A feature that no layer of the map holds is not flashed.
            ext.App.OpenDocument(ext.Gdb, "ControlVolume")
            ext.App.Screen.FlashGeometry = Nothing
            ' The map just opened holds only ControlVolume, so MP1, behind the remaining
            ' cumulative series, is in no layer.
            ChartInput.Choose(ext.Chart, ChartInput.Find(ext.Chart, "ChPoint"), "Identify Feature")
            Assert.Null(ext.App.Screen.FlashGeometry)
            Assert.Empty(d.Messages)
            Assert.Empty(d.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub Job11_AxisMenu_LogAndLinear_SetRange_TemporalScale()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            Dim chart As OWC10.ChChart = ext.Chart.Charts(0)
            Dim left As OWC10.ChAxis = chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft)
            Dim bottom As OWC10.ChAxis = chart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionBottom)
            ' Axes are told apart by their Position.
            Dim onLeft As Drawing.Point = ChartInput.Find(ext.Chart, "ChAxis", Function(a) a.Position = OWC10.ChartAxisPositionEnum.chAxisPositionLeft)
            Dim onBottom As Drawing.Point = ChartInput.Find(ext.Chart, "ChAxis", Function(a) a.Position = OWC10.ChartAxisPositionEnum.chAxisPositionBottom)

            ChartInput.Choose(ext.Chart, onLeft, "Scaling...", "Log")
            Assert.Equal(OWC10.ChartScaleTypeEnum.chScaleTypeLogarithmic, left.Scaling.Type)
            ChartInput.Choose(ext.Chart, onLeft, "Scaling...", "Linear")
            Assert.Equal(OWC10.ChartScaleTypeEnum.chScaleTypeLinear, left.Scaling.Type)

            Dim applied As Double, range As Form = Nothing, afternoon As String = Nothing
            d.OnNext(Of SetDateRange)(Sub(f)
                                          range = f
                                          Ctl(Of DateTimePicker)(f, "dtpStartDate").Value = TestGdb.Day1.AddDays(1)
                                          Ctl(Of DateTimePicker)(f, "dtpEndDate").Value = TestGdb.Day1.AddDays(3).AddHours(15)
                                          ' The end picker shows date and time, so its text keeps
                                          ' the 15:00.
                                          afternoon = Ctl(Of DateTimePicker)(f, "dtpEndDate").Text
                                          ' Apply changes the axis while the dialog stays open;
                                          ' the minimum read right after it is what Apply set.
                                          Press(f, "btnApply")
                                          applied = bottom.Scaling.Minimum
                                          ' The end is changed again, and OK applies this second
                                          ' value.
                                          Ctl(Of DateTimePicker)(f, "dtpEndDate").Value = TestGdb.Day1.AddDays(2)
                                          Press(f, "btnOK")
                                      End Sub)
            ChartInput.Choose(ext.Chart, onBottom, "Range")
            ' Axis scaling holds OLE Automation dates, days since 30 December 1899: 2 January 2000
            ' is 36527.
            Assert.Equal(TestGdb.Day1.AddDays(1).ToOADate(), applied)
            Assert.Equal("01/04/2000 15:00", afternoon)
            ' OK kept the second end, 3 January, 36528.
            Assert.Equal(TestGdb.Day1.AddDays(2).ToOADate(), bottom.Scaling.Maximum)
            Assert.Equal(DialogResult.OK, range.DialogResult)

            ' Month then Average groups the time axis by single months and averages each group.
            ChartInput.Choose(ext.Chart, onBottom, "Temporal Scale", "Month", "Average")
            Assert.Equal(OWC10.ChartGroupingTotalFunctionEnum.chFunctionAvg, bottom.GroupingTotalFunction)
            Assert.Equal(OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth, bottom.GroupingUnitType)
            Assert.Equal(1, bottom.GroupingUnit)
            Assert.Empty(d.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub Job12_PlotAreaMenu_ExportToExcel_OtherExportsToCome_DeleteTheChart()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            Dim name As String = ext.Chart.Charts(0).SeriesCollection(0).Name
            Dim area As Drawing.Point = ChartInput.Find(ext.Chart, "ChPlotArea")

            Dim csv() As String = Workbook(Sub() ChartInput.Choose(ext.Chart, area, "Export", "To Excel"))
            Assert.Equal("DateTime,Flow (HydroCode: MP1)", csv(0))
            Assert.Equal("2000-01-01 00:00:00,10", csv(1))
            Assert.Equal("2000-01-05 00:00:00,50", csv(5))
            ' Nothing is left on the status bar after the export.
            Assert.Null(ext.App.StatusBar.Message(0))

            ChartInput.Choose(ext.Chart, area, "Export", "To Textfile")
            ' Text file export only shows a box.
            Assert.Equal(New String() {"To come ..."}, d.Messages.ToArray())

            ' Deleting the plot area's chart removes it and its series from the lookup.
            ChartInput.Choose(ext.Chart, area, "Delete")
            Assert.Equal(0, ext.Chart.Charts.Count)
            Assert.Null(ext.ChartForm.GetTSFromChartCollection(name))
        End Using
    End Sub

    ''' <summary>Runs an export and reads the CSV file whose path the Excel stand-in prints.</summary>
    Friend Shared Function Workbook(ByVal export As Action) As String()
        ' The export prints the path of the CSV it writes; console output is caught for the call
        ' and put back in Finally even when the export throws.
        Dim saved As IO.TextWriter = Console.Out
        Dim printed As New IO.StringWriter
        Console.SetOut(printed)
        Try
            export()
        Finally
            Console.SetOut(saved)
        End Try
        ' Trim drops the line break after the printed path.
        Dim path As String = printed.ToString().Trim()
        Dim lines() As String = IO.File.ReadAllLines(path)
        ' The file is deleted once read, so no test leaves it behind.
        IO.File.Delete(path)
        Return lines
    End Function

    <Fact>
    Public Sub Job13_DraggingASeriesOntoAnotherChart_AddsItInThatChartsUnits()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            ' The second tool asks whether to clear the charts; No keeps the first chart, so it
            ' gets a second one.
            d.Answer = DialogResult.No
            ext.Click(PlotFluxesTool(ext, d, "chkPlotNetInFlow"), 500, 500)
            Dim target As OWC10.ChChart = ext.Chart.Charts(1)
            Assert.Equal("cfs", target.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)

            ' The drag starts on a point of the first chart (MP1's flow in m3/s) and ends on the
            ' plot area of the second, in cfs.
            Dim from As Drawing.Point = ChartInput.Find(ext.Chart, "ChPoint", Function(p) p.Parent.Parent.Index = 0)
            Dim onto As Drawing.Point = ChartInput.Find(ext.Chart, "ChPlotArea", Function(a) a.Parent.Index = 1)
            ChartInput.Mouse(ext.Chart, "Down", MouseButtons.Left, from)
            ChartInput.Mouse(ext.Chart, "Move", MouseButtons.Left, onto)
            ChartInput.Mouse(ext.Chart, "Up", MouseButtons.Left, onto)

            Assert.Equal(2, target.SeriesCollection.Count)
            ' MP1's 10 m3/s on 1 January arrives converted to the target's cfs, about 353.15.
            Assert.Equal(10 / 0.028316846592, CDbl(target.SeriesCollection(1).Points(0).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)), 6)
            ' The source chart keeps its series: the drag copies.
            Assert.Equal(1, ext.Chart.Charts(0).SeriesCollection.Count)
            Assert.Equal(New String() {"Clear charts?"}, d.Messages.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Job14_DocumentEvents_RehookTheChartWindowOnNewMaps()
        Using ext As Extension = Open(), d As New Dialogs
            ' The window definition is the object whose handlers the events call.
            Dim window As Object = ext.ChartWindow.Definition
            Dim doc As ESRI.ArcGIS.ArcMapUI.MxDocument = ext.App.Document
            Dim first As ESRI.ArcGIS.Carto.IMap = ext.Map

            ' Counts how many handlers of a map's SelectionChanged call into the window.
            Dim hooks As Func(Of Object, Integer) = Function(map) Subscribers(map, "SelectionChanged").Count(Function(t) t Is window)
            ' Opening a document, starting a new one and setting the focus map directly are the
            ' three ways a new map appears.
            ext.App.OpenDocument(ext.Gdb, "MonitoringPoint")
            Dim opened As ESRI.ArcGIS.Carto.IMap = ext.Map
            Dim onOpened As Integer = hooks(opened)
            ext.App.NewDocument()
            Dim made As ESRI.ArcGIS.Carto.IMap = ext.Map
            Dim onMade As Integer = hooks(made)
            Dim added As New ESRI.ArcGIS.Carto.Map(ext.App.Screen)
            doc.FocusMap = added

            ' Each map is hooked while it is the focus map, and unhooked when another takes its place.
            Assert.Equal({1, 1, 1}, {onOpened, onMade, hooks(added)})
            Assert.Equal({0, 0, 0}, {hooks(first), hooks(opened), hooks(made)})
            ' The document and page layout events are hooked once, not again on each new map.
            Assert.Equal(1, Subscribers(doc, "OpenDocument").Count(Function(t) t Is window))
            Assert.Equal(1, Subscribers(doc.PageLayout, "FocusMapChanged").Count(Function(t) t Is window))
        End Using
    End Sub

    ' Job 18: the extension's copy of GenUtils: tables, the feature class and the features of a HydroID
    ' or HydroCode (a class of the feature dataset is searched by HydroCode when it has that field),
    ' the unit type of a TS type.
    <Fact>
    Public Sub Job18_GenUtilsLookUps()
        Dim gdb As String = TestGdb.Create()
        Try
            Assert.True(GenUtils.TableExists("CouplingTable", gdb))
            ' HydroID 10 is CV10, a control volume.
            Assert.Equal("ControlVolume", GenUtils.GetFeatureClass(10, gdb))
            Assert.Equal(NorvaNo.LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate, GenUtils.GetTSUnitTypeFromTSTypeID(1, gdb))
            ' One feature holds HydroID 2, MP2.
            Assert.Equal(1L, GenUtils.CheckForDuplicateFeatures(gdb, 2))
            Dim mp2 As ESRI.ArcGIS.Geodatabase.IFeature = GenUtils.FindFeature(gdb, 2L)
            Assert.Equal("MP2", mp2.Value(mp2.Fields.FindField("HydroCode")))
            ' Without its HydroID column RA20 is still found, by HydroCode.
            TestGdb.DropColumn(gdb, "RainArea", "HydroID")
            Assert.NotNull(GenUtils.FindFeature(gdb, "RA20"))
        Finally
            IO.File.Delete(gdb)
        End Try
    End Sub

    ''' <summary>The objects whose handlers an event of the object calls.</summary>
    Private Shared Function Subscribers(ByVal source As Object, ByVal eventName As String) As Object()
        ' The handlers sit in a private instance field named like the event; a source without it
        ' makes field Nothing and the next line throws.
        Dim field As Reflection.FieldInfo = source.GetType().GetField(eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim handlers As [Delegate] = DirectCast(field.GetValue(source), [Delegate])
        ' No handler gives an empty array, so counts are zero.
        If handlers Is Nothing Then Return New Object() {}
        ' Each handler's Target is the object its method runs on.
        Return handlers.GetInvocationList().Select(Function(h) h.Target).ToArray()
    End Function
End Class
