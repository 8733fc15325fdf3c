' Hosts an Office Web Components chart space in a dockable window and lets the user act on time
' series plotted there through right-click menus and mouse drags. BeforeContextMenu finds the
' chart element under the cursor, stores it in m_ChartObject and builds a menu for that element
' type. CommandExecute then reads that stored element to delete series or charts, change series
' type or axis scaling, group a time axis, open helper forms, cumulate a series or export a chart
' to Excel. m_ColTSOnChart holds the time series objects behind the plotted series, matched to
' chart series by comparing each series Name with a time series UID. A left-button drag from a
' point of one chart to the plot area of another chart converts that series to the target chart's
' units and plots it there.
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports msdatasrc
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Imports AxOWC10
Imports OWC10
Imports System.IO
Imports System.Configuration
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.GeoDatabaseUI
Imports ESRI.ArcGIS.GISClient
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem

Public Class DockWinForm

    ''' <summary>
    ''' Element under the cursor when the context menu opened; set in BeforeContextMenu and read by
    ''' CommandExecute, so a command always acts on the element last right-clicked.
    ''' </summary>
    Dim m_ChartObject As Object
    ''' <summary>
    ''' One-based VB Collection of the time series shown in the chart space; AddTSToChartCollection
    ''' keeps their UIDs unique, and series are found here by their UID string.
    ''' </summary>
    Dim m_ColTSOnChart As New Collection ' Collection of LANTEROTimeSeries
    ''' <summary>
    ''' Time series being dragged: set on left mouse down over a point, cleared on every mouse up;
    ''' MouseMove and MouseUp do nothing while it is Nothing.
    ''' </summary>
    Dim m_TS As NorvaNo.LANTEROTimeSeries
    ''' <summary>
    ''' Index of the chart the drag started in, so MouseMove can refuse a drop back onto the same
    ''' chart.
    ''' </summary>
    Dim m_ChartIndex As Integer
    ''' <summary>
    ''' Set by MouseMove only while the cursor is over the plot area of a different chart, and read
    ''' by MouseUp to decide whether to add the dragged series.
    ''' </summary>
    Dim m_DropTSOK As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Turns off selection marks and the Office logo on the chart control once, when the form
    ''' loads.
    ''' </summary>
    Private Sub DockWinFormVBNet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AxChartSpace1.HasSelectionMarks = OWC10.ChartSelectionMarksEnum.chSelectionMarksNone
        AxChartSpace1.DisplayOfficeLogo = False

    End Sub

    ''' <summary>
    ''' Builds the context menu from nested object arrays: each item is {caption, command string} or
    ''' {caption, array of subitems}, and the command string comes back later in CommandExecute as
    ''' e.command.
    ''' </summary>
    Private Sub AxChartSpace1_BeforeContextMenu1(ByVal sender As Object, ByVal e As AxOWC10.IChartEvents_BeforeContextMenuEvent) Handles AxChartSpace1.BeforeContextMenu
        ' The hit element is kept in the field rather than a local because CommandExecute needs it
        ' after the user chooses an item.
        m_ChartObject = g_pDockableWindowForm.AxChartSpace1.RangeFromPoint(e.x, e.y)
        ' Stays Nothing for element types not listed below, such as a legend or title.
        Dim menuGroup As Object = Nothing
        ' Dispatches on the COM type name of the element, such as ChPoint or ChAxis, because
        ' RangeFromPoint returns whatever element lies under the cursor.
        Select Case VB.TypeName(m_ChartObject)
            Case "ChChartSpace"
                Dim itemd As Object = New Object() {"&Delete", "Delete"}
                Dim groupd As Object = New Object() {itemd}
                menuGroup = groupd
            ' A click on a data point gives series-level commands; the series and chart are
            ' reached through the Parent chain point to series to chart.
            Case "ChPoint"
                Dim item0 As Object = New Object() {"&Points", "Points"}
                Dim item1 As Object = New Object() {"&Lines", "Lines"}
                Dim item01 As Object = New Object() {item0, item1}
                Dim item2 As Object = New Object() {"&Series Type...", item01}
                Dim item3 As Object = New Object() {"&Identify Feature", "IdentifyFeat"}
                Dim item4 As Object = New Object() {"&Cummulate TimeSeries", "Cummulate"}
                Dim item5 As Object = New Object() {"&Delete Series", "Delete"}
                Dim item6 As Object = New Object() {"&Properties", "Properties"}
                ' The point's Parent is its series, and the series' Parent is its chart; the axes
                ' of that chart decide which menu is shown.
                Dim pPoint As ChPoint = m_ChartObject
                Dim pSeries As ChSeries = pPoint.Parent
                Dim pChart As OWC10.ChChart = pSeries.Parent
                Dim pAxis As ChAxis
                Dim isXY As Boolean = False
                ' A chart with a value axis besides the left one, which always holds values, is
                ' treated as XY. Only time series charts get the Series Type submenu.
                For i As Integer = 0 To pChart.Axes.Count - 1
                    pAxis = pChart.Axes(i)
                    If pAxis.Type = ChartAxisTypeEnum.chValueAxis And pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionLeft Then
                        isXY = True
                        Exit For
                    End If
                Next
                ' Example: a chart with a left value axis and a bottom time axis keeps isXY False
                ' and gets five items, while one with a bottom value axis drops the Series Type
                ' submenu and gets four.
                If isXY = False Then '//time series chart
                    Dim group As Object = New Object() {item2, item3, item4, item5, item6}
                    menuGroup = group
                Else
                    Dim group As Object = New Object() {item3, item4, item5, item6}
                    menuGroup = group
                End If
            ' Axis menus differ by position: the left axis offers only Log or Linear scaling, and
            ' the bottom axis offers range and, for time axes, temporal grouping.
            Case "ChAxis"
                Dim pAxis As OWC10.ChAxis = m_ChartObject
                ' item4 (Set Range) is built but is not placed in this group, so the left axis
                ' menu holds only the Scaling submenu.
                If pAxis.Position = OWC10.ChartAxisPositionEnum.chAxisPositionLeft Then '//VertValues
                    Dim item01 As Object = New Object() {"&Log", "Log"}
                    Dim item02 As Object = New Object() {"&Linear", "Linear"}
                    Dim item2 As Object = New Object() {item01, item02}
                    Dim item3 As Object = New Object() {"&Scaling...", item2}
                    Dim item4 As Object = New Object() {"Set &Range", "SetRange"}
                    Dim group As Object = New Object() {item3}
                    menuGroup = group
                ElseIf pAxis.Position = OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then '//value
                    Dim item01 As Object = New Object() {"&Min", "Day_Min"}
                    Dim item02 As Object = New Object() {"&Max", "Day_Max"}
                    Dim item03 As Object = New Object() {"&Average", "Day_Average"}
                    Dim item04 As Object = New Object() {"&Count", "Day_Count"}
                    Dim item05 As Object = New Object() {"&Sum", "Day_Sum"}
                    Dim item0 As Object = New Object() {item01, item02, item03, item04, item05}
                    Dim item1 As Object = New Object() {"&Day", item0}
                    Dim item11 As Object = New Object() {"&Min", "Week_Min"}
                    Dim item12 As Object = New Object() {"&Max", "Week_Max"}
                    Dim item13 As Object = New Object() {"&Average", "Week_Average"}
                    Dim item14 As Object = New Object() {"&Count", "Week_Count"}
                    Dim item15 As Object = New Object() {"&Sum", "Week_Sum"}
                    Dim itemx02 As Object = New Object() {item11, item12, item13, item14, item15}
                    Dim item2 As Object = New Object() {"&Week", itemx02}
                    Dim item21 As Object = New Object() {"&Min", "Month_Min"}
                    Dim item22 As Object = New Object() {"&Max", "Month_Max"}
                    Dim item23 As Object = New Object() {"&Average", "Month_Average"}
                    Dim item24 As Object = New Object() {"&Count", "Month_Count"}
                    Dim item25 As Object = New Object() {"&Sum", "Month_Sum"}
                    Dim itemx04 As Object = New Object() {item21, item22, item23, item24, item25}
                    Dim item3 As Object = New Object() {"&Month", itemx04}
                    Dim item31 As Object = New Object() {"&Min", "Year_Min"}
                    Dim item32 As Object = New Object() {"&Max", "Year_Max"}
                    Dim item33 As Object = New Object() {"&Average", "Year_Average"}
                    Dim item34 As Object = New Object() {"&Count", "Year_Count"}
                    Dim item35 As Object = New Object() {"&Sum", "Year_Sum"}
                    Dim itemx06 As Object = New Object() {item31, item32, item33, item34, item35}

                    Dim item4 As Object = New Object() {"&Year", itemx06}
                    ' Nests four units by five functions, which gives the twenty grouping
                    ' commands.
                    Dim item5 As Object = New Object() {"&Temporal Scale", New Object() {item1, item2, item3, item4}}
                    Dim item6 As Object = New Object() {"&Range", "SetRange"}
                    ' Temporal Scale is offered only on a timescale axis; any other bottom axis
                    ' gets Range alone.
                    If pAxis.Type = ChartAxisTypeEnum.chTimescaleAxis Then '//date/time
                        Dim group1 As Object = New Object() {item5, item6}
                        menuGroup = group1
                    Else
                        Dim group As Object = New Object() {item6}
                        menuGroup = group
                    End If
                End If
            ' A click in the plot area gives chart-wide commands: export, delete the whole chart,
            ' and the TS Calculator.
            Case "ChPlotArea"
                Dim item01 As Object = New Object() {"To &Excel", "Output_Excel"}
                Dim item02 As Object = New Object() {"To &Textfile", "Output_Textfile"}
                Dim item03 As Object = New Object() {"To &XML", "Output_XML"}
                Dim item04 As Object = New Object() {"To &Geodatabase", "Output_Geodatabase"}
                Dim item1 As Object = New Object() {"&Export", New Object() {item01, item02, item03, item04}}
                Dim item2 As Object = New Object() {"&Delete", "Delete"}
                Dim item3 As Object = New Object() {"TS &Calculator", "TSCalculator"}
                Dim group As Object = New Object() {item1, item2, item3}
                menuGroup = group
        End Select
        ' Passing Nothing here leaves the element with no custom menu.
        e.menu.Value = menuGroup
    End Sub

    ''' <summary>
    ''' Runs the command chosen from the menu built in BeforeContextMenu, acting on m_ChartObject;
    ''' each branch checks the element type again and does nothing for an element type it does not
    ''' handle.
    ''' </summary>
    Private Sub AxChartSpace1_CommandExecute(ByVal sender As Object, ByVal e As AxOWC10.IChartEvents_CommandExecuteEvent) Handles AxChartSpace1.CommandExecute
        Try
            ' Any exception in a branch, including those raised with Err.Raise, reaches the outer
            ' Catch and is shown as a message box.
            Select Case e.command
                Case "Delete"
                    ' The same Delete command removes different things depending on the element
                    ' that was right-clicked.
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChChartSpace"

                        ' Deleting a point's series also drops its time series from
                        ' m_ColTSOnChart, so the same UID can be added again later.
                        Case "ChPoint"
                            Dim pPoint As ChPoint = m_ChartObject
                            Dim pSeries As ChSeries = pPoint.Parent
                            Dim pChart As OWC10.ChChart = pSeries.Parent
                            ' Runs before the delete because pSeries cannot be read once it is
                            ' removed from the chart.
                            RemoveTSFromChartCollection(pSeries.Name)
                            pChart.SeriesCollection.Delete(pSeries.Index)
                        Case "ChChart"
                            Dim pChart As OWC10.ChChart = m_ChartObject
                            Dim pChartSpace As ChChartSpace = pChart.Parent
                            ' Each series on the chart is removed from the collection first, so no
                            ' time series is left behind for a chart that no longer exists.
                            For Index As Integer = 0 To pChart.SeriesCollection.Count - 1
                                RemoveTSFromChartCollection(pChart.SeriesCollection(Index).Name)
                            Next
                            pChartSpace.Charts.Delete(pChart.Index)
                        ' Plot area delete removes the whole chart, then tidies the grid-line
                        ' units of the charts that remain.
                        Case "ChPlotArea"
                            Dim pPlotArea As ChPlotArea = m_ChartObject
                            Dim pChart As OWC10.ChChart = pPlotArea.Parent
                            ' SeriesCollection is zero-based, unlike m_ColTSOnChart.
                            For i As Integer = 0 To pChart.SeriesCollection.Count - 1
                                RemoveTSFromChartCollection(pChart.SeriesCollection(i).Name)
                            Next
                            Dim pChartSpace As ChChartSpace = pChart.Parent
                            pChartSpace.Charts.Delete(pChart.Index)
                            ' Becomes True if any remaining chart is neither column clustered nor
                            ' combo; deleting the last chart leaves it False.
                            Dim bChart As Boolean = False
                            For i As Integer = 0 To pChartSpace.Charts.Count - 1
                                pChart = pChartSpace.Charts.Item(i)
                                ' Example: if the two remaining charts are both column clustered,
                                ' bChart stays False and every axis of both is set back to
                                ' automatic units.
                                If pChart.Type <> OWC10.ChartChartTypeEnum.chChartTypeColumnClustered And pChart.Type <> OWC10.ChartChartTypeEnum.chChartTypeCombo Then
                                    bChart = True
                                End If
                            Next
                            If bChart = False Then '//must reset automatic major/minor grid line setting
                                For i As Integer = 0 To pChartSpace.Charts.Count - 1
                                    pChart = pChartSpace.Charts(i)
                                    For j As Integer = 0 To pChart.Axes.Count - 1
                                        ' Some axes reject the auto-unit properties; the empty
                                        ' Catch lets the loop carry on to the remaining axes.
                                        Try
                                            pChart.Axes(j).HasAutoMajorUnit = True
                                            pChart.Axes(j).HasAutoMinorUnit = True
                                        Catch
                                        End Try
                                    Next
                                Next
                            End If

                        Case Else
                            MsgBox("No event for: " & sender.GetType.ToString)
                    End Select
                ' Points and Lines change a single series between scatter with markers and scatter
                ' with lines; column clustered series are left as they are.
                Case "Points"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPoint"
                            Dim pPoint As ChPoint = m_ChartObject
                            Dim pSeries As ChSeries = pPoint.Parent
                            Dim pChart As OWC10.ChChart = pSeries.Parent
                            ' A type the chart cannot take raises an exception, and the user gets
                            ' a message instead of the outer error.
                            If pSeries.Type <> ChartChartTypeEnum.chChartTypeColumnClustered Then
                                Try
                                    pSeries.Type = ChartChartTypeEnum.chChartTypeScatterMarkers
                                Catch
                                    MsgBox("Chart type does not support points")
                                End Try
                            End If
                    End Select
                Case "Lines"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPoint"
                            Dim pPoint As ChPoint = m_ChartObject
                            Dim pSeries As ChSeries = pPoint.Parent
                            Dim pChart As OWC10.ChChart = pSeries.Parent
                            If pSeries.Type <> ChartChartTypeEnum.chChartTypeColumnClustered Then
                                Try
                                    pSeries.Type = ChartChartTypeEnum.chChartTypeScatterLine
                                Catch
                                    MsgBox("Chart type does not support lines")
                                End Try
                            End If
                    End Select
                ' Flashes the map feature for a series, reading the field name and value from the
                ' series caption.
                Case "IdentifyFeat"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPoint"
                            Dim pPoint As ChPoint = m_ChartObject
                            Dim pSeries As ChSeries = pPoint.Parent
                            Dim pChart As OWC10.ChChart = pSeries.Parent

                            ' Example: caption "Site (FeatureID: 42)" gives displayFieldValue
                            ' "FeatureID: 42", fieldName "FeatureID" and, skipping the colon and
                            ' the space after it, fieldValue "42"; a caption without parentheses
                            ' makes Substring throw, and the outer Catch reports it.
                            Dim indexp As Integer = pSeries.Caption.IndexOf("(")
                            Dim indexpp As Integer = pSeries.Caption.IndexOf(")")
                            Dim displayFieldValue As String = pSeries.Caption.Substring(indexp + 1, indexpp - indexp - 1)
                            Dim fieldName As String = displayFieldValue.Substring(0, displayFieldValue.IndexOf(":"))
                            Dim fieldValue As String = displayFieldValue.Substring(displayFieldValue.IndexOf(":") + 2)

                            ' HydroCode values are passed as text and FeatureID values as
                            ' integers; a FeatureID value that is not a number makes CInt throw.
                            If fieldName = "HydroCode" Then
                                GenUtils.FlashFeature(g_pMxDocument.FocusMap, fieldValue)
                            ElseIf fieldName = "FeatureID" Then
                                GenUtils.FlashFeature(g_pMxDocument.FocusMap, CInt(fieldValue))
                            Else
                                MsgBox("Can not find feature in map")
                            End If
                    End Select
                ' Opens the property form modally for the time series behind the clicked series.
                Case "Properties"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPoint"
                            Dim pPoint As ChPoint = m_ChartObject
                            Dim pSeries As ChSeries = pPoint.Parent
                            ' Returns Nothing when no stored UID equals the series Name, and the
                            ' form then receives Nothing.
                            Dim pTS As NorvaNo.LANTEROTimeSeries = GetTSFromChartCollection(pSeries.Name)
                            Dim frmPropty As New TSPropertyForm
                            frmPropty.TimeSeries = pTS
                            frmPropty.ShowDialog()
                    End Select
                ' The calculator gets the chart that owns the clicked plot area.
                Case "TSCalculator"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPlotArea"
                            Dim frmCal As New TSCalculator
                            frmCal.Chart = m_ChartObject.parent
                            frmCal.ShowDialog()
                    End Select
                ' Builds a cumulative copy of the clicked series by converting it to a volume-type
                ' unit chosen from its current unit, then plots the copy as a new series.
                Case "Cummulate"
                    Select Case VB.TypeName(m_ChartObject)
                        Case "ChPoint"
                            Try
                                Dim pPoint As ChPoint = m_ChartObject
                                Dim pSeries As ChSeries = pPoint.Parent
                                Dim pTS As NorvaNo.LANTEROTimeSeries = GetTSFromChartCollection(pSeries.Name)
                                ' Unit type comes from the stored time series, so a series missing
                                ' from m_ColTSOnChart makes this line throw into the local Catch.
                                Dim pUnitType As NorvaNo.LANTEROTimeSeries.UnitTypeEnum = pTS.TSUnitType
                                ' Series with an unknown unit are skipped with no message.
                                If pUnitType = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.UNKNOWN Then Return

                                Dim pNewTS As NorvaNo.LANTEROTimeSeries
                                ' Chosen by source unit: METERS becomes "in", M3_S becomes
                                ' "acreft", and KG_M2 and J_M2 become "kg/m2" and "J/m2"; any
                                ' other unit gets a message and no new series.
                                If pUnitType = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.METERS Then
                                    pNewTS = pTS.ChangeUnits("in")
                                ElseIf pUnitType = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.M3_S Then
                                    pNewTS = pTS.ChangeUnits("acreft")
                                Else
                                    If pUnitType = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.KG_M2 Then
                                        pNewTS = pTS.ChangeUnits("kg/m2")
                                    ElseIf pUnitType = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.J_M2 Then
                                        pNewTS = pTS.ChangeUnits("J/m2")
                                    Else
                                        MsgBox("Unable to cumulate this time series.")
                                        Return
                                    End If
                                End If

                                ' The new series is drawn only when its UID is not already in the
                                ' collection, so repeating the command for the same UID adds
                                ' nothing.
                                If Not pNewTS Is Nothing Then
                                    Dim result As Boolean = AddTSToChartCollection(pNewTS)
                                    If result Then pNewTS.AddToChartSpace(AxChartSpace1)
                                End If
                            Catch
                                MsgBox("Unable to cumulate this time series.  ERROR DESCRIPTION: " & Err.Description)
                            End Try
                    End Select
                ' Log and Linear act only on the left axis, the only axis offered a Scaling
                ' submenu.
                Case "Log"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionLeft Then Return
                    pAxis.Scaling.Type = OWC10.ChartScaleTypeEnum.chScaleTypeLogarithmic
                Case "Linear"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionLeft Then Return
                    pAxis.Scaling.Type = OWC10.ChartScaleTypeEnum.chScaleTypeLinear
                ' For the bottom axis, the dialog opens with the current axis limits, which are
                ' OLE Automation date numbers turned into DateTime values.
                Case "SetRange"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject
                    Dim frmSetRange As New SetDateRange
                    If pAxis.Position = OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then
                        With frmSetRange
                            .dtpStartDate.Value = System.DateTime.FromOADate(pAxis.Scaling.Minimum)
                            .dtpEndDate.Value = System.DateTime.FromOADate(pAxis.Scaling.Maximum)
                        End With
                    ElseIf pAxis.Position = OWC10.ChartAxisPositionEnum.chAxisPositionLeft Then '//vertical axis

                    End If
                    ' The dialog gets the chart that owns the axis, not the axis alone.
                    frmSetRange.Chart = pAxis.Parent '//we need to rescaling axis
                    frmSetRange.ShowDialog()
                ' Every temporal grouping case checks for the bottom axis, sets a total function,
                ' and groups points into spans of one day, week, month or year.
                Case "Day_Min"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    ' Example: Day_Min with unit 1 shows one point per calendar day holding the
                    ' smallest value of that day.
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMin
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitDay
                Case "Day_Max"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMax
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitDay
                Case "Day_Average"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionAvg
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitDay
                Case "Day_Count"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionCount
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitDay
                Case "Day_Sum"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionSum
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitDay
                Case "Week_Min"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMin
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitWeek
                Case "Week_Max"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMax
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitWeek
                Case "Week_Average"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    ' Week_Average alone checks the axis type; on a non-time axis the raised error
                    ' reaches the outer Catch, and the grouping is not changed.
                    If pAxis.Type <> ChartAxisTypeEnum.chTimescaleAxis Then
                        Err.Raise(1, , "Unable to change temporal scale.  Axis is not a time axis")
                    End If
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionAvg
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitWeek
                Case "Week_Count"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionCount
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitWeek
                Case "Week_Sum"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionSum
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitWeek
                Case "Month_Min"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMin
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth
                Case "Month_Max"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMax
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth
                Case "Month_Average"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionAvg
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth
                Case "Month_Count"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionCount
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth
                Case "Month_Sum"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionSum
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitMonth
                Case "Year_Min"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMin
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitYear
                Case "Year_Max"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionMax
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitYear
                Case "Year_Average"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionAvg
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitYear
                Case "Year_Count"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionCount
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitYear
                Case "Year_Sum"
                    If VB.TypeName(m_ChartObject) <> "ChAxis" Then Return
                    Dim pAxis As OWC10.ChAxis = m_ChartObject

                    If pAxis.Position <> OWC10.ChartAxisPositionEnum.chAxisPositionBottom Then Return
                    pAxis.GroupingTotalFunction = OWC10.ChartGroupingTotalFunctionEnum.chFunctionSum
                    pAxis.GroupingUnit = 1
                    pAxis.GroupingUnitType = OWC10.ChartAxisUnitTypeEnum.chAxisUnitYear
                ' Exports the chart that owns the clicked plot area; the cursor and status bar
                ' message are set around the export and reset afterwards.
                Case "Output_Excel"
                    If VB.TypeName(m_ChartObject) <> "ChPlotArea" Then Return
                    Dim pChart As OWC10.ChChart = m_ChartObject.parent

                    ' The cursor is set through the ArcObjects mouse cursor object before the
                    ' export and set back after it.
                    Dim pCursor As IMouseCursor = New MouseCursorClass
                    pCursor.SetCursor(2)

                    g_pApplication.StatusBar.Message(0) = "Creating Excel Workbook ..."
                    ' WriteXlsFile catches its own errors, so the cursor and status bar are reset
                    ' even when the export fails.
                    Call WriteXlsFile(pChart)

                    pCursor.SetCursor(0)
                    g_pApplication.StatusBar.Message(0) = vbNullString

                Case "Output_Textfile"
                    MsgBox("To come ...")
                Case "Output_XML"
                    MsgBox("To come ...")
                Case "Output_Geodatabase"
                    MsgBox("To come ...")

            End Select

        Catch ex As Exception
            ' Errors from any command end up here and are shown with the VB Err description.
            MsgBox(Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a time series unless one with the same UID is already stored; returns True only when it
    ''' was added, and callers use that to decide whether to draw the series.
    ''' </summary>
    Public Function AddTSToChartCollection(ByVal TS As NorvaNo.LANTEROTimeSeries) As Boolean
        '//See if there is a list of TS on the chart
        If m_ColTSOnChart Is Nothing Then m_ColTSOnChart = New Collection

        '//Check and see if there is a series with the same name before adding
        Dim pTS As NorvaNo.LANTEROTimeSeries
        ' Linear scan over the one-based Collection; UIDs are compared as strings.
        For i As Integer = 1 To m_ColTSOnChart.Count
            pTS = m_ColTSOnChart.Item(i)
            If pTS.UID.ToString = TS.UID.ToString Then
                Return False
            End If
        Next

        ' No key is given, so lookups by UID must scan as the functions below do.
        m_ColTSOnChart.Add(TS)
        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when no UID matches.
    ''' </summary>
    Public Function GetTSFromChartCollection(ByVal TSUID As String) As NorvaNo.LANTEROTimeSeries
        ' Matches the given string against each stored UID; callers pass a chart series Name, so a
        ' series Name must equal its time series UID for the lookup to succeed.
        Dim pTS As NorvaNo.LANTEROTimeSeries
        For i As Integer = 1 To m_ColTSOnChart.Count
            pTS = m_ColTSOnChart.Item(i)
            If pTS.UID.ToString = TSUID Then
                Return pTS
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the first stored time series whose UID string equals TSUID; an unknown UID leaves
    ''' the collection unchanged.
    ''' </summary>
    Public Sub RemoveTSFromChartCollection(ByVal TSUID As String)
        Dim pTS As NorvaNo.LANTEROTimeSeries
        For i As Integer = 1 To m_ColTSOnChart.Count
            pTS = m_ColTSOnChart.Item(i)
            If pTS.UID.ToString = TSUID Then
                ' Exit For right after Remove stops the loop before the shifted indices or the
                ' stale Count can be used.
                m_ColTSOnChart.Remove(i)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Takes a chart and a path but writes nothing.
    ''' </summary>
    Public Sub WriteTxtFile(ByVal oChart As OWC10.ChChart, ByVal path As String)
        Dim writer As StreamWriter

    End Sub

    ''****************************************************************************************
    ''Purpose: Write the series (including Dates) on the chart into an Excel worksheet
    Public Sub WriteXlsFile(ByVal oChart As OWC10.ChChart)
        ' Copies each series of the chart into a new Excel workbook, three columns per series, and
        ' rebuilds the series on a chart sheet in that workbook.
        Dim pSeries As OWC10.ChSeries
        Dim optCol As Integer
        Dim dblValueCol As Integer
        Dim j As Integer

        ' Every Excel object is held in its own variable so the Finally block can release each COM
        ' reference.
        Dim objApp As Excel.Application = Nothing
        Dim objBooks As Excel.Workbooks = Nothing
        Dim objBook As Excel.Workbook = Nothing
        Dim objSheets As Excel.Sheets = Nothing
        Dim objSheet As Excel.Worksheet = Nothing
        Dim objSheets2 As Excel.Sheets = Nothing
        Dim objChart As Excel.Chart = Nothing

        Dim objSeries As Excel.Series = Nothing

        Dim objInterior As Excel.Interior = Nothing
        Dim objBorder As Excel.Border = Nothing
        Dim objLegend As Excel.Legend = Nothing

        Dim objAxes As Excel.Axes = Nothing
        Dim objAxis As Excel.Axis = Nothing
        Dim objAxisTitle As Excel.AxisTitle = Nothing
        Dim objCharacters As Excel.Characters = Nothing
        Dim pAxis As OWC10.ChAxis

        ' The local Catch reports errors itself, so callers never see an exception from this
        ' export.
        Try  'check if there is any error creating XLS file
            objApp = New Excel.Application
            objBooks = objApp.Workbooks
            objBook = objBooks.Add
            objSheets = objBook.Worksheets
            objSheet = objSheets.Item(1)
            ' The chart is added as a separate chart sheet, while the data stays on the first
            ' worksheet.
            objSheets2 = objBook.Charts
            objChart = objSheets2.Add

            Dim pChartSeriesCollection As OWC10.ChSeriesCollection = oChart.SeriesCollection
            ' Axes are fetched by position: the left axis supplies the value-axis title, and the
            ' bottom axis reference is read but not used later.
            Dim pAxis01 As OWC10.ChAxis = oChart.Axes.Item(OWC10.ChartAxisPositionEnum.chAxisPositionLeft)
            pAxis = oChart.Axes.Item(OWC10.ChartAxisPositionEnum.chAxisPositionBottom)
            ' Loops with a one-based counter because column numbers are derived from it, and
            ' subtracts one for the zero-based SeriesCollection.
            For i As Integer = 1 To pChartSeriesCollection.Count
                pSeries = pChartSeriesCollection.Item(i - 1)
                ' Example: series 1 uses columns 1 and 2, series 2 uses 4 and 5, so every third
                ' column (3, 6, …) stays empty between series.
                optCol = i * 3 - 2
                dblValueCol = i * 3 - 1

                ' Row 1 holds headers: "DateTime" over the date column and the series caption over
                ' the value column; data starts in row 2.
                objSheet.Cells(1, optCol).Value = "DateTime"
                objSheet.Cells(1, dblValueCol).Value = pSeries.Caption

                ' The point values are read by chart type: column charts through categories and
                ' values, scatter charts through X and Y values.
                Select Case pSeries.Type
                    Case OWC10.ChartChartTypeEnum.chChartTypeColumnClustered
                        For j = 0 To pSeries.Points.Count - 1
                            ' Each point j goes into row 2 + j of the series' two columns.
                            objSheet.Cells(2 + j, optCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimCategories)
                            objSheet.Cells(2 + j, dblValueCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimValues)
                        Next

                        ' Each sheet series takes its X and Y ranges from the columns just filled,
                        ' using R1C1 references on Sheet1.
                        objSeries = objChart.SeriesCollection.NewSeries
                        With objSeries
                            ' After the loop, j equals Points.Count, so 10 points give the
                            ' reference R2 to R11 in the series' column.
                            .XValues = "=Sheet1!R2C" & optCol & ":R" & j + 1 & "C" & optCol
                            .Values = "=Sheet1!R2C" & dblValueCol & ":R" & j + 1 & "C" & dblValueCol
                            .Name = pSeries.Caption
                            objBorder = .Border
                            objBorder.LineStyle = Excel.XlLineStyle.xlLineStyleNone

                            objInterior = .Interior
                            ' Column series take their fill colour from the chart series interior.
                            objInterior.Color = pSeries.Interior.Color
                        End With


                    Case OWC10.ChartChartTypeEnum.chChartTypeScatterMarkers
                        For j = 0 To pSeries.Points.Count - 1
                            ' For scatter series, X values (the dates) go in the DateTime column and
                            ' Y values in the value column.
                            objSheet.Cells(2 + j, optCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimXValues)
                            objSheet.Cells(2 + j, dblValueCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)
                        Next

                        objSeries = objChart.SeriesCollection.NewSeries
                        With objSeries
                            .XValues = "=Sheet1!R2C" & optCol & ":R" & j + 1 & "C" & optCol
                            .Values = "=Sheet1!R2C" & dblValueCol & ":R" & j + 1 & "C" & dblValueCol
                            .Name = pSeries.Caption
                            objBorder = .Border
                            objBorder.LineStyle = Excel.XlLineStyle.xlLineStyleNone

                            objInterior = .Interior
                            ' Scatter series take their colour from the chart series line colour
                            ' rather than its interior.
                            objInterior.Color = pSeries.Line.Color
                        End With
                    Case OWC10.ChartChartTypeEnum.chChartTypeScatterLine
                        For j = 0 To pSeries.Points.Count - 1
                            objSheet.Cells(2 + j, optCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimXValues)
                            objSheet.Cells(2 + j, dblValueCol).Value = pSeries.Points.Item(j).GetValue(OWC10.ChartDimensionsEnum.chDimYValues)
                        Next

                        objSeries = objChart.SeriesCollection.NewSeries
                        With objSeries
                            .XValues = "=Sheet1!R2C" & optCol & ":R" & j + 1 & "C" & optCol
                            .Values = "=Sheet1!R2C" & dblValueCol & ":R" & j + 1 & "C" & dblValueCol
                            .Name = pSeries.Caption
                            objBorder = .Border
                            objBorder.LineStyle = Excel.XlLineStyle.xlLineStyleNone

                            objInterior = .Interior
                            objInterior.Color = pSeries.Line.Color
                        End With
                    ' An unsupported series type stops the whole export; Finally still runs, so
                    ' the workbook is shown with the series written so far.
                    Case Else '//not supported chart type
                        MsgBox("Chart type not support for output to Excel.")
                        Return
                End Select


            Next

            With objChart
                .Name = "TSChart"
                .SizeWithWindow = True

            End With

            ' The primary value axis gets the title of the chart's left axis.
            objAxes = objChart.Axes(, Excel.XlAxisGroup.xlPrimary)
            objAxis = objAxes.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)
            objAxis.HasTitle = True
            objAxisTitle = objAxis.AxisTitle

            'Get the reference of the characters
            objCharacters = objAxisTitle.Characters
            'Set the text
            objCharacters.Text = pAxis01.Title.Caption
            ' Legend at the bottom is the last step; an error before this leaves the chart partly
            ' formatted, as the error message warns.
            objLegend = objChart.Legend
            objLegend.Position = Excel.XlLegendPosition.xlLegendPositionBottom '(Legend at bottom)

        Catch
            MsgBox("An error occured when exporting chart to Excel.  Exported Workbook may not be entirely correct.  ERROR DESCRIPTION: " & Err.Description, MsgBoxStyle.Exclamation, "Output to Excel")
        Finally
            ' The workbook is made visible whether or not the export succeeded, so the user gets
            ' whatever was written.
            If Not objApp Is Nothing Then objApp.Visible = True
            ' References are released child objects first, then sheets, workbook, workbooks and
            ' the application last.
            NAR(objInterior)
            NAR(objBorder)
            NAR(objLegend)

            NAR(objCharacters)
            NAR(objAxisTitle)
            NAR(objAxis)
            NAR(objAxes)

            NAR(objSeries)
            NAR(objChart)
            NAR(objSheet)
            NAR(objSheets2)

            NAR(objSheets)
            NAR(objBook)
            NAR(objBooks)
            NAR(objApp)

            ' Forcing a collection and waiting for finalizers frees any runtime callable wrappers
            ' still holding Excel objects.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End Try

    End Sub
    ''' <summary>
    ''' Releases one COM reference; errors, such as passing Nothing for an object never created, are
    ''' swallowed so every release in the Finally block runs.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag: a left-button press on a data point records its time series and the index of
    ''' its chart.
    ''' </summary>
    Private Sub AxChartSpace1_MouseDownEvent(ByVal sender As Object, ByVal e As AxOWC10.IChartEvents_MouseDownEvent) Handles AxChartSpace1.MouseDownEvent
        ' Button value 1 is the left button; other buttons are used for the context menu.
        If e.button <> 1 Then Return

        Dim pChartObject As Object = g_pDockableWindowForm.AxChartSpace1.RangeFromPoint(e.x, e.y)
        Select Case VB.TypeName(pChartObject)
            Case "ChPoint"
                Dim pPoint As ChPoint = pChartObject
                Dim pSeries As ChSeries = pPoint.Parent
                Dim pChart As OWC10.ChChart = pSeries.Parent
                ' Nothing when the series is not in m_ColTSOnChart, and MouseMove and MouseUp then
                ' ignore the drag.
                m_TS = GetTSFromChartCollection(pSeries.Name)
                m_ChartIndex = pChart.Index
                ' Cross cursor marks that a drag is under way.
                Cursor.Current = Cursors.Cross
            Case Else
                Return
        End Select

    End Sub

    ''' <summary>
    ''' Ends a drag: when the release is over the plot area of another chart and MouseMove allowed
    ''' the drop, the series is converted to that chart's units and added there.
    ''' </summary>
    Private Sub AxChartSpace1_MouseUpEvent(ByVal sender As Object, ByVal e As AxOWC10.IChartEvents_MouseUpEvent) Handles AxChartSpace1.MouseUpEvent
        ' The release target is checked again here, because m_DropTSOK reflects only the last
        ' mouse move.
        If e.button = 1 And Not m_TS Is Nothing Then
            Dim pChartObject As Object = g_pDockableWindowForm.AxChartSpace1.RangeFromPoint(e.x, e.y)
            Select Case VB.TypeName(pChartObject)
                Case "ChPlotArea"
                    Dim pPlotArea As ChPlotArea = pChartObject
                    Dim pChart As OWC10.ChChart = pPlotArea.Parent

                    ' m_DropTSOK is True only after a move over a different chart's plot area, so
                    ' a release over the source chart adds nothing.
                    If m_DropTSOK = True Then
                        ' The left axis title is the unit text passed to ChangeUnits.
                        Dim sChartVertAixsCaption As String = pChart.Axes.Item(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption.ToString
                        Dim sUnitTo As String = NorvaNo.GenUtils.GetUnitType(sChartVertAixsCaption)

                        Dim pNewTS As NorvaNo.LANTEROTimeSeries
                        Try
                            ' Conversion failure shows up as Nothing or an exception; both give
                            ' the same message and add nothing.
                            pNewTS = m_TS.ChangeUnits(sChartVertAixsCaption)
                            If pNewTS Is Nothing Then
                                MsgBox("Unable to perform unit conversion. " & Err.Description)
                                Exit Try
                            End If

                            ' A converted series whose UID is already in the collection is refused
                            ' with a message instead of being drawn twice.
                            If AddTSToChartCollection(pNewTS) Then
                                pNewTS.AddToChartSpace(AxChartSpace1)
                            Else
                                MsgBox("TS exists on chart space")
                            End If
                        Catch ex As Exception
                            MsgBox("Unable to perform unit conversion. " & Err.Description)
                            Exit Try
                        End Try
                    End If
            End Select
        End If
        ' These resets run on every mouse up, with any button, so a cancelled or failed drag never
        ' carries over to the next one.
        m_TS = Nothing 'done with dragging, release pointer to TS (set to nothing)
        m_DropTSOK = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Updates the cursor during a left-button drag and decides whether a release at this position
    ''' may drop the series.
    ''' </summary>
    Private Sub AxChartSpace1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxOWC10.IChartEvents_MouseMoveEvent) Handles AxChartSpace1.MouseMoveEvent
        If e.button <> 1 Then Return
        If m_TS Is Nothing Then Return

        Dim pChartObject As Object = g_pDockableWindowForm.AxChartSpace1.RangeFromPoint(e.x, e.y)
        Select Case VB.TypeName(pChartObject)
            Case "ChPlotArea"
                Dim pPlotArea As ChPlotArea = pChartObject
                Dim pChart As OWC10.ChChart = pPlotArea.Parent
                ' Any chart other than the source one accepts the drop; whether the units convert
                ' is found out only on mouse up.
                If pChart.Index <> m_ChartIndex Then
                    Dim sChartVertAixsCaption As String = pChart.Axes.Item(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption
                    Dim pUnitTo As NorvaNo.LANTEROTimeSeries.UnitTypeEnum = NorvaNo.GenUtils.GetUnitType(sChartVertAixsCaption)
                    Dim pUnitFrom As NorvaNo.LANTEROTimeSeries.UnitTypeEnum = m_TS.TSUnitType

                    Select Case pUnitTo
                        Case NorvaNo.LANTEROTimeSeries.UnitTypeEnum.ACRE_FEET
                            If pUnitFrom = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.ACRE_FEET Then Cursor.Current = Cursors.UpArrow
                            If pUnitFrom = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.METERS Then Cursor.Current = Cursors.UpArrow
                            If pUnitFrom = NorvaNo.LANTEROTimeSeries.UnitTypeEnum.M3_S Then Cursor.Current = Cursors.UpArrow
                    End Select
                    ' Whatever the unit types, the cursor ends as UpArrow over another chart, and
                    ' the drop is allowed.
                    Cursor.Current = Cursors.UpArrow
                    m_DropTSOK = True
                Else
                    ' The No cursor and a cleared flag cover both the source chart and anything
                    ' outside a plot area.
                    Cursor.Current = Cursors.No
                    m_DropTSOK = False 'Don't allow drop in the same chart
                End If
            Case Else
                Cursor.Current = Cursors.No
                m_DropTSOK = False
        End Select
    End Sub
End Class
