''' <summary>
''' The rules and error paths the jobs rest on: what the setup dialogs hand their tools, what the
''' tools do on features without series or coupling, when charts are cleared, which menu each chart
''' object gets, which drags are refused, what cannot be cumulated and the calculator's result.
''' </summary>
Public Class RuleTests

    Private Shared Function Open() As Extension
        ' The layer names are listed in the same order that the setup dialog's layer list is
        ' expected to show below.
        Return New Extension(TestGdb.Create(), "ControlVolume", "MonitoringPoint", "RainArea")
    End Function

    Private Shared Function Captions(ByVal chart As OWC10.ChChart) As String()
        Return Enumerable.Range(0, chart.SeriesCollection.Count).Select(Function(i) chart.SeriesCollection(i).Caption).ToArray()
    End Function

    <Fact>
    Public Sub PlotASToolSetup_ListsLayersAndTSTypes_CancelKeepsTheTool_ADateRangeLimitsWhatIsRead()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotASTool = ext.Create(Of PlotASTool)()
            Dim layers() As Object = Nothing, types() As Object = Nothing
            ' The handler records both lists and types in a layer, then cancels, so the test can
            ' show that a cancelled choice never reaches the tool.
            d.OnNext(Of TSPlotTool_Setup)(Sub(f)
                                              layers = Ctl(Of ComboBox)(f, "cmbLayers").Items.Cast(Of Object)().ToArray()
                                              types = Ctl(Of ComboBox)(f, "cmbTSTypes").Items.Cast(Of Object)().ToArray()
                                              Ctl(Of ComboBox)(f, "cmbLayers").Text = "MonitoringPoint"
                                              Press(f, "btnCancel")
                                          End Sub)
            tool.OnClick()
            Assert.Equal(New Object() {"ControlVolume", "MonitoringPoint", "RainArea"}, layers)
            Assert.Equal(New Object() {1L, 2L, 3L, 4L, 5L, 6L, 7L}, types)
            ' After Cancel the tool still has its defaults, a Nothing layer and type 0, even
            ' though a layer was typed into the dialog.
            Assert.Null(tool.LayerName)
            Assert.Equal(0L, tool.TSTypeID)

            d.OnNext(Of TSPlotTool_Setup)(Sub(f)
                                              Ctl(Of ComboBox)(f, "cmbLayers").Text = "MonitoringPoint"
                                              Ctl(Of ComboBox)(f, "cmbTSTypes").SelectedItem = 1L
                                              ' CheckBox2 with a start of Day1+1 and an end of
                                              ' Day1+2 limits the read, so the plotted series
                                              ' holds just the two values 20 and 30.
                                              Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
                                              Ctl(Of DateTimePicker)(f, "dtpStartDate").Value = TestGdb.Day1.AddDays(1)
                                              Ctl(Of DateTimePicker)(f, "dtpEndDate").Value = TestGdb.Day1.AddDays(2)
                                              Press(f, "btnOK")
                                          End Sub)
            tool.OnClick()
            ext.Click(tool, 100, 100)
            Assert.Equal(New Object() {20.0, 30.0}, JobTests.Values(ext.Chart.Charts(0).SeriesCollection(0), OWC10.ChartDimensionsEnum.chDimYValues))
        End Using
    End Sub

    <Fact>
    Public Sub PlotASTool_FeatureWithoutSeries_MissingLayer_EmptyPlaceAndRightButton_PlotNothing()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotASTool = JobTests.PlotASTool(ext, d, "MonitoringPoint", 1)

            ' Four attempts follow: a feature without series, an empty place, a right-button press
            ' and a layer name not in the map. Only the first and last give a message, in call
            ' order, and none makes a chart.
            ext.Click(tool, 2500, 500)
            ext.Click(tool, 1500, 1500)
            Dim p As Drawing.Point = ext.Screen(100, 100)
            ' Button 2 is the right button in ArcObjects tool events, and the tool does nothing
            ' for it.
            tool.OnMouseDown(2, 0, p.X, p.Y)
            tool.LayerName = "Nowhere"
            ext.Click(tool, 100, 100)

            Assert.Equal(New String() {"Feature has no time series.", "Could not find layer Nowhere in map."}, d.Messages.ToArray())
            Assert.Equal(0, ext.Chart.Charts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PlotFluxesTool_VolumeWithoutCouplingAndDatabaseWithoutCouplingTable_AreRefused()
        Using ext As Extension = Open(), d As New Dialogs
            ' The volume at 2500,500 has no coupling, so asking for flows gives the refusal
            ' message and no chart.
            ext.Click(JobTests.PlotFluxesTool(ext, d, "chkPlotFlows"), 2500, 500)
            Assert.Equal(New String() {"Feature has no associated fluxes or flows."}, d.Messages.ToArray())
            Assert.Equal(0, ext.Chart.Charts.Count)
        End Using
        ' The message shows that this database has no CouplingTable; OnClick refuses at once, and
        ' the Unexpected list of Dialogs stays empty.
        Using ext As New Extension(TestGdb.Create("CouplingTable"), "ControlVolume"), d As New Dialogs
            ext.Create(Of PlotFluxesTool)().OnClick()
            Assert.Equal(New String() {"Tool requires that database have a table named 'CouplingTable'"}, d.Messages.ToArray())
            Assert.Empty(d.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub PlotFluxesTool_ClearCharts_YesEmptiesTheChartSpaceAndItsSeries_NoKeepsThem()
        Using ext As Extension = Open(), d As New Dialogs
            ' A stage series is plotted first so there is something to clear; its Name is kept to
            ' prove later that it is gone.
            ext.Click(JobTests.PlotASTool(ext, d, "MonitoringPoint", 3), 900, 900)
            Dim stage As String = ext.Chart.Charts(0).SeriesCollection(0).Name
            Dim tool As PlotFluxesTool = JobTests.PlotFluxesTool(ext, d, "chkPlotFluxes")

            ' With the default answer, which the test name treats as Yes, the old chart goes: one
            ' chart stays, with the fluxes' m/s axis, and the stage name no longer resolves.
            ext.Click(tool, 500, 500)
            Assert.Equal(1, ext.Chart.Charts.Count)
            Assert.Equal("m/s", ext.Chart.Charts(0).Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
            Assert.Null(ext.ChartForm.GetTSFromChartCollection(stage))

            ' Answering No keeps the existing chart, and the second fluxes plot joins it for 2
            ' series; each click asks once, hence two prompts.
            d.Answer = DialogResult.No
            ext.Click(tool, 500, 500)
            Assert.Equal(2, ext.Chart.Charts(0).SeriesCollection.Count)
            Assert.Equal(New String() {"Clear charts?", "Clear charts?"}, d.Messages.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub PlotFluxesTool_ClearCharts_AfterOnlyAStorageChart_PlotsTheFluxes()
        Using ext As Extension = Open(), d As New Dialogs
            ' Even when the only chart is a storage chart, the clear prompt is asked once, and the
            ' fluxes then get their own m/s chart.
            ext.Click(ext.Create(Of PlotStorageTool)(), 500, 500)

            ext.Click(JobTests.PlotFluxesTool(ext, d, "chkPlotFluxes"), 500, 500)

            Assert.Equal(New String() {"Clear charts?"}, d.Messages.ToArray())
            Assert.Equal(1, ext.Chart.Charts.Count)
            Assert.Equal("m/s", ext.Chart.Charts(0).Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub PlotFluxesToolSetup_ShowsTheToolsChoices_CancelKeepsThem()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotFluxesTool = JobTests.PlotFluxesTool(ext, d, "chkPlotFluxes", "chkPlotNetTotalInFlow")
            Dim shown() As Boolean = Nothing
            d.OnNext(Of TSPlotFluxesTool_Setup)(Sub(f)
                                                    ' Reads the five checks in a fixed order so the
                                                    ' array lines up with the tool's five properties
                                                    ' below.
                                                    shown = {"chkPlotFlows", "chkPlotFluxes", "chkPlotNetInFlow", "chkPlotNetInFlux", "chkPlotNetTotalInFlow"}.Select(Function(n) Ctl(Of CheckBox)(f, n).Checked).ToArray()
                                                    ' Changes made before Cancel must not reach the
                                                    ' tool: flows stays False and the layer stays
                                                    ' ControlVolume.
                                                    Ctl(Of CheckBox)(f, "chkPlotFlows").Checked = True
                                                    Ctl(Of ComboBox)(f, "cmbLayers").Text = "RainArea"
                                                    Press(f, "btnCancel")
                                                End Sub)
            tool.OnClick()

            Assert.Equal(New Boolean() {False, True, False, False, True}, shown)
            Assert.Equal(New Boolean() {False, True, False, False, True}, {tool.PlotFlows, tool.PlotFluxes, tool.PlotNetInFlow, tool.PlotNetInFlux, tool.PlotNetTotalInFlow})
            Assert.Equal("ControlVolume", tool.LayerName)
        End Using
    End Sub

    <Fact>
    Public Sub HoverFilter_IsRebuiltOnlyWhenTheVolumeUnderThePointerChanges()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotFluxesTool = JobTests.PlotFluxesTool(ext, d)
            Dim points As ESRI.ArcGIS.Carto.FeatureLayer = ext.Layer("MonitoringPoint")
            Dim a As Drawing.Point = ext.Screen(400, 400), b As Drawing.Point = ext.Screen(600, 600)

            ' The points at 400,400 and 600,600 lie in the same volume, so an expression set
            ' between the two moves survives. Moving to 2500,500, another volume, rebuilds the
            ' filter, here to Nothing.
            tool.OnMouseMove(0, 0, a.X, a.Y)
            points.DefinitionExpression = "HydroID = 1"
            tool.OnMouseMove(0, 0, b.X, b.Y)
            Assert.Equal("HydroID = 1", points.DefinitionExpression)

            Dim other As Drawing.Point = ext.Screen(2500, 500)
            tool.OnMouseMove(0, 0, other.X, other.Y)
            Assert.Null(points.DefinitionExpression)
        End Using
    End Sub

    <Fact>
    Public Sub ChartMenus_DependOnTheObjectUnderThePointer()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(JobTests.PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            Dim menus As New List(Of String)
            For Each target As Drawing.Point In {ChartInput.Find(ext.Chart, "ChPoint"),
                                                 ChartInput.Find(ext.Chart, "ChAxis", Function(a) a.Position = OWC10.ChartAxisPositionEnum.chAxisPositionLeft),
                                                 ChartInput.Find(ext.Chart, "ChAxis", Function(a) a.Position = OWC10.ChartAxisPositionEnum.chAxisPositionBottom),
                                                 ChartInput.Find(ext.Chart, "ChPlotArea")}
                ' A right press and release over each object opens its menu; the captions are
                ' joined with "|" so one string compares per object.
                ChartInput.Mouse(ext.Chart, "Down", MouseButtons.Right, target)
                ChartInput.Mouse(ext.Chart, "Up", MouseButtons.Right, target)
                menus.Add(String.Join("|", ChartInput.MenuCaptions(ext.Chart)))
            Next

            ' "Cummulate" is the caption exactly as the chart offers it; Choose below uses the
            ' same spelling to pick it.
            Assert.Equal(New String() {"Series Type...|Identify Feature|Cummulate TimeSeries|Delete Series|Properties",
                                       "Scaling...",
                                       "Temporal Scale|Range",
                                       "Export|Delete|TS Calculator"}, menus.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Drags_OntoTheSameChartOrOutsideAPlotAreaOrWithTheRightButton_AddNothing()
        Using ext As Extension = Open(), d As New Dialogs
            ext.Click(JobTests.PlotASTool(ext, d, "MonitoringPoint", 1), 100, 100)
            Dim from As Drawing.Point = ChartInput.Find(ext.Chart, "ChPoint")
            Dim sameChart As Drawing.Point = ChartInput.Find(ext.Chart, "ChPlotArea")
            Dim axis As Drawing.Point = ChartInput.Find(ext.Chart, "ChAxis")

            ' A left drag from the series point to the same chart's plot area and then to an axis,
            ' then a plain click on the point; none may add a chart, a series or a message.
            For Each drop As Drawing.Point In {sameChart, axis}
                ChartInput.Mouse(ext.Chart, "Down", MouseButtons.Left, from)
                ChartInput.Mouse(ext.Chart, "Move", MouseButtons.Left, drop)
                ChartInput.Mouse(ext.Chart, "Up", MouseButtons.Left, drop)
            Next
            ChartInput.Mouse(ext.Chart, "Down", MouseButtons.Left, from)
            ChartInput.Mouse(ext.Chart, "Up", MouseButtons.Left, from)

            Assert.Equal(1, ext.Chart.Charts.Count)
            Assert.Equal(1, ext.Chart.Charts(0).SeriesCollection.Count)
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Cumulate_RefusesUnitsThatAreNoRate_SumsEachValueOfAPlottedStepSeriesOnce()
        Using ext As Extension = Open(), d As New Dialogs
            ' Series type 3 from the monitoring point has units that are not a rate, so Cumulate
            ' refuses it and no chart is added.
            ext.Click(JobTests.PlotASTool(ext, d, "MonitoringPoint", 3), 900, 900)

            ChartInput.Choose(ext.Chart, ChartInput.Find(ext.Chart, "ChPoint"), "Cummulate TimeSeries")

            Assert.Equal(New String() {"Unable to cumulate this time series."}, d.Messages.ToArray())
            Assert.Equal(1, ext.Chart.Charts.Count)

            ' Daily average rain of 1E-6 m/s is 0.0864 m (3.4016 in) a day.
            ext.Click(JobTests.PlotASTool(ext, d, "RainArea", 2), 1400, 1400)
            ' Parent.Parent of a point is its chart, so Index 1 selects the rain chart; the
            ' cumulated result becomes a third chart, Charts(2).
            ChartInput.Choose(ext.Chart, ChartInput.Find(ext.Chart, "ChPoint", Function(p) p.Parent.Parent.Index = 1), "Cummulate TimeSeries")
            Dim inches() As Object = JobTests.Values(ext.Chart.Charts(2).SeriesCollection(0), OWC10.ChartDimensionsEnum.chDimYValues)
            ' Starting at 0, each step adds one day of 3.40157 in, so the fifth value is 4 ×
            ' 3.40157 = 13.6063; each value is summed once.
            Assert.Equal(New Double() {0, 3.4016, 6.8031, 10.2047, 13.6063}, inches.Select(Function(v) Math.Round(CDbl(v), 4)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TSCalculator_AddsAndSubtractsTheChartsSeries_CancelAddsNothing()
        Using ext As Extension = Open(), d As New Dialogs
            Dim tool As PlotASTool = JobTests.PlotASTool(ext, d, "MonitoringPoint", 1)
            ' Both clicks use the same tool, so the two flow series, MP1 and MP2 by the caption
            ' below, share chart 0.
            ext.Click(tool, 100, 100)
            ext.Click(tool, 900, 900)
            Dim chart As OWC10.ChChart = ext.Chart.Charts(0)

            Dim area As Drawing.Point = ChartInput.Find(ext.Chart, "ChPlotArea")

            ' Cancel in the calculator must leave the two series untouched.
            d.OnNext(Of TSCalculator)(Sub(f) Press(f, "btnCancel"))
            ChartInput.Choose(ext.Chart, area, "TS Calculator")
            Assert.Equal(2, chart.SeriesCollection.Count)

            d.OnNext(Of TSCalculator)(Sub(f)
                                          ' Row 1, the second series, is set to Subtract, so the
                                          ' result is named first minus second and becomes series
                                          ' index 2.
                                          Ctl(Of DataGridView)(f, "dgvSeries").Rows(1).Cells(1).Value = "Subtract"
                                          Press(f, "btnOK")
                                      End Sub)
            ChartInput.Choose(ext.Chart, area, "TS Calculator")

            Assert.Equal(3, chart.SeriesCollection.Count)
            Assert.Equal("Flow (HydroCode: MP1) - Flow (HydroCode: MP2)", chart.SeriesCollection(2).Caption)
            Assert.Equal(New Object() {9.0, 18.0, 27.0, 36.0, 45.0}, JobTests.Values(chart.SeriesCollection(2), OWC10.ChartDimensionsEnum.chDimYValues))
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Commands_OutsideArcMap_SayTheyOnlyWorkThere()
        Using d As New Dialogs
            ' A plain Object is not an ArcMap hook, so each of the three commands reports the same
            ' creation error once.
            Call New OpenDockWinCmd().OnCreate(New Object)
            Call New OpenDockWinCmd2().OnCreate(New Object)
            Call New TableSetupCmd().OnCreate(New Object)

            Assert.Equal(3, d.Messages.Count)
            Assert.All(d.Messages, Sub(m) Assert.Equal("Error when creating dockable window: Dockable window only works in ArcMap", m))
        End Using
    End Sub

    <Fact>
    Public Sub PlotRSTool_OutsideTheRasters_ShowsNothing()
        Using ext As New Extension(TestGdb.Create(), "Rasters", "ControlVolume"), d As New Dialogs
            ' 1500,500 lies outside the rasters, so the tool shows no message.
            ext.Click(ext.Create(Of PlotRSTool)(), 1500, 500)
            Assert.Empty(d.Messages)
        End Using
    End Sub
End Class
