' Combines several time series into one by adding or subtracting their values on the dates of a
' base series. The constructor copies the base series' dates, and AddTimeSeriesToList queues each
' operand with its operation. CalcResultTSValues then walks the queue in order, accumulating
' values and dropping any date that an operand lacks. ResultTimeSeries wraps the outcome in a
' clone of the base series. The date array is shared state that each calculation shrinks, which
' keeps the returned dates and values aligned.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Public Class LANTEROTimeSeriesOp
    Enum MathOp As Integer
        Add = 1
        Subtract = 2
    End Enum
    ''' <summary>
    ''' One-based Collection of two-element Object arrays: index 0 holds the series and index 1 its
    ''' MathOp.
    ''' </summary>
    Private ListOfTimeSeries As Collection
    Private BaseTS As LANTEROTimeSeries
    Private dDateTimes() As Date
    Private dResultTSValues As System.Array
    Sub New(ByVal TimeSeries As LANTEROTimeSeries)
        BaseTS = TimeSeries
        ReDim dDateTimes(BaseTS.TSDateTimes.GetLength(0))
        ' The clone replaces the array sized above, so the clearing and resizing done in
        ' CalcResultTSValues never touch the base series' own dates.
        dDateTimes = BaseTS.TSDateTimes.Clone()
    End Sub
    Public Sub AddTimeSeriesToList(ByVal TimeSeries As LANTEROTimeSeries, ByVal MathOp As MathOp)
        Dim TSWithOps(1) As Object

        If ListOfTimeSeries Is Nothing Then
            ListOfTimeSeries = New Collection
        End If
        
        TSWithOps(0) = TimeSeries
        TSWithOps(1) = MathOp
        ListOfTimeSeries.Add(TSWithOps)
    End Sub

    Default Public ReadOnly Property [TimeSeries](ByVal i As Integer) As LANTEROTimeSeries
        Get
            ' Indices start at 1 because a VB Collection is one-based.
            TimeSeries = ListOfTimeSeries.Item(i)(0)
        End Get
    End Property

    Public ReadOnly Property ResultTimeSeries() As LANTEROTimeSeries
        Get
            Dim NewTS As LANTEROTimeSeries = BaseTS.CloneTS
            NewTS.TSTypeID = -1
            ' Values are computed before the dates are assigned because the calculation shrinks
            ' dDateTimes to the surviving dates, keeping both arrays the same length.
            NewTS.TSValues = CalcResultTSValues()
            NewTS.TSDateTimes = dDateTimes

            NewTS.Origin = "Calculated by TS Window"
            ResultTimeSeries = NewTS
        End Get
    End Property

    Public Function CalcResultTSValues() As System.Array
        Dim dNumberData As Long

        ' With no operands the function shows a message and returns Nothing.
        If (ListOfTimeSeries Is Nothing) OrElse ListOfTimeSeries.Count < 1 Then
            MsgBox("list is empty")
            Exit Function
        End If
        Dim TSWithOp As System.Array
        Dim tmpTS As LANTEROTimeSeries
        ' The accumulator starts at zero for every date, so the base series' own values count only
        ' if it was also added as an operand.
        Dim TreatedValuesArray(dDateTimes.GetUpperBound(0)) As Double
        Dim TSValues() As Double
        Dim TSOps As LANTEROTimeSeriesOp.MathOp

        Dim i As Integer
        Dim k As Integer
        For k = 1 To ListOfTimeSeries.Count
            TSWithOp = ListOfTimeSeries.Item(k)
            tmpTS = TSWithOp(0)
            TSOps = TSWithOp(1)
            ' Operands in other units are converted to the base units first, and the converted
            ' values are still looked up by the operand's original date array.
            If BaseTS.Units <> tmpTS.Units Then
                TSValues = ConvertTSUnits(tmpTS, BaseTS.Units).TSValues
            Else
                TSValues = tmpTS.TSValues
            End If

            Select Case TSOps
                Case LANTEROTimeSeriesOp.MathOp.Add
                    For i = 0 To dDateTimes.GetLength(0) - 1
                        If Array.IndexOf(tmpTS.TSDateTimes, dDateTimes(i)) <> -1 Then
                            TreatedValuesArray(i) = TreatedValuesArray(i) + TSValues(Array.IndexOf(tmpTS.TSDateTimes, dDateTimes(i)))
                        Else
                            ' A date missing from an operand is reset to the default Date, which
                            ' marks it for removal. For example, base dates Jan 1 to Jan 3 with an
                            ' operand lacking Jan 2 leave two results.
                            Array.Clear(dDateTimes, i, 1)
                        End If
                    Next

                Case LANTEROTimeSeriesOp.MathOp.Subtract
                    For i = 0 To dDateTimes.GetLength(0) - 1
                        If Array.IndexOf(tmpTS.TSDateTimes, dDateTimes(i)) <> -1 Then
                            TreatedValuesArray(i) = TreatedValuesArray(i) - TSValues(Array.IndexOf(tmpTS.TSDateTimes, dDateTimes(i)))
                        Else
                            Array.Clear(dDateTimes, i, 1)
                        End If
                    Next
                ' Any other operation leaves both the values and the dates unchanged.
                Case Else
            End Select
        Next

        Dim l As Long
        l = 0
        For i = 0 To dDateTimes.GetLength(0) - 1
            If dDateTimes(i) = Nothing Then
                l = l + 1
            End If
        Next

        ' This is the upper bound of the compacted arrays: 5 dates with 1 cleared gives 5 - 1 - 1
        ' = 3, which is four slots.
        dNumberData = dDateTimes.GetLength(0) - 1 - l
        Dim tmpDateTimes(dNumberData) As Date
        Dim tmpTSValues(dNumberData) As Double
        k = 0
        For i = 0 To dDateTimes.GetLength(0) - 1
            If dDateTimes(i) <> Nothing Then
                tmpDateTimes(k) = dDateTimes(i)
                tmpTSValues(k) = TreatedValuesArray(i)
                k = k + 1
            End If
        Next

        ' dDateTimes is replaced by the compacted dates, so a second call starts from this
        ' narrowed set.
        ReDim dDateTimes(tmpDateTimes.GetLength(0) - 1)
        ReDim TreatedValuesArray(tmpTSValues.GetLength(0) - 1)
        Array.Copy(tmpDateTimes, dDateTimes, tmpDateTimes.GetLength(0))
        Array.Copy(tmpTSValues, TreatedValuesArray, tmpTSValues.GetLength(0))
        CalcResultTSValues = TreatedValuesArray
    End Function
End Class
