Imports ESRI.ArcGIS.Geodatabase
Imports System.Data.OleDb

''' <summary>
''' This Class implements a time series object to house, calculate, and manipulate 
''' time series data within ArcGIS.
''' Class objects assume the following structure of a time series relational database:
''' 'TimeSeries' table w/ fields:
'''            Feature ID - Long (Primary Key)
'''            TS Type ID - Long (Primary Key)
'''            TS Date Time - Date (Primary Key)
'''            TS Value - Double
''' 
''' 'TSType' table w/ fields:
'''            TS Type ID - Long (Primary Key)
'''            Variable - String
'''            Units - String
'''            DataType - Integer (Value-List element)
'''            Origin - String
'''            TSIntervalType - Integer (Value-List element)
'''            TSIntervalUnit - Double
'''            ISRegular - Boolean
''' </summary>
Public Class LANTEROTimeSeries
#Region "Enumerations"
    ''' <summary>
    ''' These positive integers represent standard TSInterval Types for regular TS objects.
    ''' </summary>
    Public Enum TSIntervalEnum
        ''' <summary>
        ''' These numbers are stored in the TSIntervalType column of the TSType table, so changing
        ''' one changes the meaning of existing rows.
        ''' </summary>
        Second = 1
        Minute = 2
        Hour = 3
        Day = 4
        Week = 5
        Month = 6
        Year = 8
        Other = 7
    End Enum
    ''' <summary>
    ''' These positive integers represent the DataTypes of TSValues
    ''' </summary>
    Public Enum DataTypeEnum
        ''' <summary>
        ''' These numbers are stored in the DataType column. Instantaneous and Cumulative plot point
        ''' to point, and the others plot as steps.
        ''' </summary>
        Instantaneous = 1
        Cumulative = 2
        Incremental = 3
        Average = 4
        Maximum = 5
        Minimum = 6
    End Enum
    ''' <summary>
    ''' Used only by GetTSStatistic and never stored.
    ''' </summary>
    Public Enum StatisticEnum
        Count = 1
        Minimum = 2
        Maximum = 3
        Median = 4
    End Enum

    ''' <summary>
    ''' (Length, Area, Volume, Time, Mass, Energy, Concentration, MassPerArea, MassPerLength, 
    ''' MassFlowrate, MassAreaFlux, MassLineFlux, VolumeFlowrate, VolumeAreaFlux, VolumeLineFlux, 
    ''' EnergyPerVolume, EnergyPerArea, EnergyPerLength, Power, EnergyAreaFlux, EnergyLineFlux)
    ''' </summary>
    Public Enum UnitTypeEnum
        Length = 1
        Area = 2
        Volume = 3
        Time = 4
        Mass = 5
        Energy = 6
        Concentration = 7
        MassPerArea = 8
        MassPerLength = 9
        MassFlowrate = 10
        MassAreaFlux = 11
        MassLineFlux = 12
        VolumeFlowrate = 13
        VolumeAreaFlux = 14
        VolumeLineFlux = 15
        EnergyPerVolume = 21
        EnergyPerArea = 16
        EnergyPerLength = 17
        Power = 18
        EnergyAreaFlux = 19
        EnergyLineFlux = 20
        ' Names the extension reads: UNKNOWN is what GetUnitType returns for an undefined unit, and
        ' each rate below is named by the unit its time integral is shown in (cumulate menu).
        UNKNOWN = -999
        METERS = VolumeAreaFlux
        M3_S = VolumeFlowrate
        KG_M2 = MassAreaFlux
        J_M2 = EnergyAreaFlux
        ACRE_FEET = Volume
    End Enum

    ''' <summary>
    ''' Valid code entries for narr variable name
    ''' </summary>
    Public Enum enumNarrVariableName
        DLWRFsfc = 1
    End Enum

#End Region

#Region "Private Variables"
    Private lTSTypeID As Long                  'each property is data from TSType table
    Private sVariable As String
    Private sUnits As String
    Private bIsRegular As Boolean
    Private lTSIntervalType As TSIntervalEnum
    Private lTSIntervalUnit As Double
    Private lDataType As DataTypeEnum
    Private sOrigin As String

    ''' <summary>
    ''' dTSValues and dTSDateTimes are parallel arrays: index i of one belongs to index i of the
    ''' other. Any code that drops, adds or reorders entries must do the same to both.
    ''' </summary>
    Private dTSValues() As Double              'each property is data from TimeSeries table
    ''' <summary>
    ''' The sorted copies are sorted independently, values by value and dates by date. Index i of
    ''' dTSValuesSorted therefore does not belong to index i of dTSDateTimesSorted.
    ''' </summary>
    Private dTSValuesSorted() As Double
    Private dTSDateTimes() As DateTime

    Private dTSDateTimesSorted() As DateTime

    Private lFeatureID As Long                 'each property is from other tables or is calculated

    Private sHydroCode As String

    Private sTimeSeriesTable As String         'each property is class specific or defined during class-object instantiation
    Private sTSTypeTable As String

    Private sGeoDatabasePath As String
    Private sGeoDatabasePathTSTypeTable As String
    Private sGeoDatabasePathTSTable As String

    ''' <summary>
    ''' Both bounds are inclusive in SetTSValues and ResetTSValues. AddToChart overwrites them with
    ''' the range of the chart's time axis.
    ''' </summary>
    Private dStartDate As DateTime
    Private dEndDate As DateTime

    Private sGeneratedDescription As String
    Private m_Shape As ESRI.ArcGIS.Geometry.IGeometry

    Private lUID As Long
    ''' <summary>
    ''' A new value is created for every object, clones included. AddToChart uses it as the chart
    ''' series name.
    ''' </summary>
    Private TSGuid As Guid
    Private sSourceName As String
    Private sTextFilePath As String
    Private TSInChartSpace As Collection
    Private bInGDB As Boolean
#End Region


    ''' <summary>
    ''' Class declaration
    ''' </summary>
    Sub New(ByVal FeatureID As Long, ByVal TSTypeID As Long, ByVal GeoDatabasePath As String, _
            Optional ByVal TimeSeriesTable As String = "TimeSeries", _
            Optional ByVal TSTypeTable As String = "TSType", _
        Optional ByVal StartDate As DateTime = #1/1/1600#, _
        Optional ByVal EndDate As DateTime = #1/1/3000#)

        'set initialized values...general class info
        lTSTypeID = TSTypeID
        lFeatureID = FeatureID

        'five lines of code account for a full path or token entry in the TimeSeries and 
        'TSType table input variables and allow queries in different geodatabases
        If TimeSeriesTable.IndexOf("\") = -1 Then
            sTimeSeriesTable = TimeSeriesTable
            sTSTypeTable = TSTypeTable
            sGeoDatabasePath = GeoDatabasePath
            sGeoDatabasePathTSTable = GeoDatabasePath
            sGeoDatabasePathTSTypeTable = GeoDatabasePath
        Else
            sTimeSeriesTable = TimeSeriesTable.Substring(TimeSeriesTable.LastIndexOf("\") + 1)
            sTSTypeTable = TSTypeTable.Substring(TSTypeTable.LastIndexOf("\") + 1)
            sGeoDatabasePath = GeoDatabasePath
            sGeoDatabasePathTSTable = TimeSeriesTable.Substring(0, TimeSeriesTable.LastIndexOf("\"))
            sGeoDatabasePathTSTypeTable = TSTypeTable.Substring(0, TSTypeTable.LastIndexOf("\"))
        End If
        'set a variable to represent the current study time range
        'that will be used as defaults for setting TSValuesArrays
        dStartDate = StartDate
        dEndDate = EndDate
        sSourceName = "Arc Hydro"

        ' InGDB True makes AddToChart reload values from the database for a new time range.
        ' Objects built without it are filtered in memory instead.
        bInGDB = True
        TSGuid = System.Guid.NewGuid()
        'set time series data properties (all but HydroCode will be populated during initialization)
        SetTSTypeInfo()
        SetHydroCode()

        ' A feature that cannot be read leaves Shape as Nothing without failing construction.
        SetShapeFromFeatureID()
    End Sub
    Sub New()
        TSGuid = System.Guid.NewGuid()
        bInGDB = False
    End Sub


    Public ReadOnly Property InGDB() As Boolean
        Get
            Return bInGDB
        End Get
    End Property
    Public Property GeodatabasePath() As String
        Get
            Return sGeoDatabasePath
        End Get
        Set(ByVal value As String)
            sGeoDatabasePath = value
        End Set
    End Property
    Public ReadOnly Property UID() As Guid
        Get
            Return TSGuid
        End Get
    End Property
    Public Property HydroCode() As Object
        Get
            ' In VB an empty string equals Nothing, so an empty HydroCode also triggers a new
            ' lookup on every read. A failed lookup returns "" without storing it.
            If sHydroCode = Nothing Then
                Try
                    SetHydroCode()
                Catch
                    Return ""
                End Try
            End If
            Return sHydroCode
        End Get
        Set(ByVal value As Object)
            sHydroCode = value
        End Set
    End Property
    Public Property FeatureID() As Long
        Get
            Return lFeatureID
        End Get
        Set(ByVal Value As Long)
            lFeatureID = Value
        End Set
    End Property
    Public Property TSTypeID() As Long
        Get
            Return lTSTypeID
        End Get
        Set(ByVal Value As Long)
            lTSTypeID = Value
        End Set
    End Property
    Public Property Variable() As String
        Get
            Return sVariable
        End Get
        Set(ByVal Value As String)
            sVariable = Value
        End Set
    End Property
    Public Property Units() As String
        Get
            Return sUnits
        End Get
        Set(ByVal Value As String)
            sUnits = Value
        End Set
    End Property
    Public Property IsRegular() As Boolean
        Get
            Return bIsRegular
        End Get
        Set(ByVal Value As Boolean)
            bIsRegular = Value
        End Set
    End Property
    Public Property TSIntervalType() As TSIntervalEnum
        Get
            Return lTSIntervalType
        End Get
        Set(ByVal Value As TSIntervalEnum)
            lTSIntervalType = Value
        End Set
    End Property
    Public Property TSIntervalUnit() As Double
        Get
            Return lTSIntervalUnit
        End Get
        Set(ByVal Value As Double)
            lTSIntervalUnit = Value
        End Set
    End Property
    Public Property DataType() As DataTypeEnum
        Get
            Return lDataType
        End Get
        Set(ByVal Value As DataTypeEnum)
            lDataType = Value
        End Set
    End Property
    Public Property Origin() As String
        Get
            ' An empty Origin compares equal to Nothing, so the getter returns Nothing for both ""
            ' and an unset value.
            If sOrigin <> Nothing Then
                Return sOrigin
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As String)
            sOrigin = Value
        End Set
    End Property
    Public Property GeneratedDescription() As String
        Get
            Return sGeneratedDescription
        End Get
        Set(ByVal Value As String)
            sGeneratedDescription = Value
        End Set
    End Property

#Region " Object time series value properties "

    Public Property TSValues() As System.Array
        Get
            ' A zero-length array is not Nothing and is returned as is; only a missing array
            ' starts a load. Any load failure is swallowed and returns Nothing, so callers must
            ' test for both cases.
            If dTSValues IsNot Nothing Then
                Return dTSValues
            Else
                Try
                    SetTSValues()
                    Return dTSValues
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal value As System.Array)
            ' The setter keeps the passed array itself, not a copy, so a change to an element
            ' through the caller's array shows in this object. A non-Double array makes the
            ' CType throw.
            ReDim dTSValues(value.GetLength(0) - 1)
            dTSValues = CType(value, Double())
        End Set
    End Property

    Public Property TSDateTimes() As System.Array
        Get
            If dTSDateTimes IsNot Nothing Then
                Return dTSDateTimes
            Else
                Try
                    SetTSValues()
                    Return dTSDateTimes
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal value As System.Array)

            ReDim dTSDateTimes(value.GetLength(0) - 1)
            ' The same ownership rule as TSValues applies: the caller's DateTime array is kept by
            ' reference.
            dTSDateTimes = CType(value, DateTime())
        End Set
    End Property
    Public Property StartDate() As DateTime
        Get
            Return dStartDate
        End Get
        Set(ByVal value As DateTime)
            dStartDate = value
        End Set
    End Property
    Public Property EndDate() As DateTime
        Get
            Return dEndDate
        End Get
        Set(ByVal value As DateTime)
            dEndDate = value
        End Set
    End Property
#End Region

    Public ReadOnly Property TSUnitType() As UnitTypeEnum
        Get
            Try
                Return GenUtils.GetUnitType(Units)
            Catch
                ' -1 is outside UnitTypeEnum and marks a unit string that could not be classified.
                Return CType(-1, UnitTypeEnum)  'value that's out of scope of UnitTypeEnum
            End Try
        End Get
    End Property
    Public Property Shape() As ESRI.ArcGIS.Geometry.IGeometry
        Get
            ' The shape is fetched again on each read for as long as it stays Nothing.
            If m_Shape Is Nothing Then
                Try
                    SetShapeFromFeatureID()
                Catch
                    Return Nothing
                End Try
            End If
            Return m_Shape
        End Get
        Set(ByVal Value As ESRI.ArcGIS.Geometry.IGeometry)
            m_Shape = Value
        End Set
    End Property

#Region " Public Methods "

    ''' <summary>
    ''' TS Object...ChangeUnits...
    ''' </summary>
    Public Function ChangeUnits( _
    ByVal NewUnits As String) As LANTEROTimeSeries

        Return UnitConversions.ConvertTSUnits(Me, NewUnits)

    End Function

    ''' <summary>
    ''' Related to the ChartSpace Controls for time series visualization
    ''' </summary>
    Public Sub SetTSValues()
        ' Create a new connection to the Microsoft Access database
        Dim objAccessOLEDBconnection As New System.Data.OleDb.OleDbConnection

        ' Set the connection string
        objAccessOLEDBconnection.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source=" & _
        sGeoDatabasePathTSTable & _
        ";User ID=Admin;Password="

        'Open the connection
        objAccessOLEDBconnection.Open()

        'dimension datarow, dataadapter, and datasets
        Dim objOLEDBdataadapter As System.Data.OleDb.OleDbDataAdapter
        Dim intColumnCount As Integer
        Dim objdatarowTSTypeInfo As System.Data.OleDb.OleDbDataAdapter
        Dim strSELECT As Object
        Dim objdatasetTSTypeInfo As System.Data.DataSet
        Dim intTSIndex As Integer
        Dim intRowIndex As Integer
        Dim intTSCount As Integer

        'get count of rows/categories for the TS object
        strSELECT = "SELECT TSValue, TSDateTime FROM " & _
        sTimeSeriesTable & " WHERE TSTypeID = " & lTSTypeID & _
        " AND FeatureID = " & lFeatureID & " AND (TSDateTime >= ? AND TSDateTime <= ?)" & _
        " ORDER BY TSDateTime"
        objdatarowTSTypeInfo = New System.Data.OleDb.OleDbDataAdapter(CType(strSELECT, String), objAccessOLEDBconnection)
        ' The dates are bound as parameters, so the regional date format does not change the range.
        objdatarowTSTypeInfo.SelectCommand.Parameters.AddWithValue("StartDate", dStartDate)
        objdatarowTSTypeInfo.SelectCommand.Parameters.AddWithValue("EndDate", dEndDate)


        'set dataset
        objdatasetTSTypeInfo = New System.Data.DataSet
        objdatasetTSTypeInfo.Clear()

        'fill dataset
        Try
            objdatarowTSTypeInfo.Fill(objdatasetTSTypeInfo)
        Finally
            objAccessOLEDBconnection.Close()
        End Try

        'set temp datatable from dataset
        Dim objtabletemp As DataTable
        objtabletemp = objdatasetTSTypeInfo.Tables(0)

        ' Cycle through the datatable rows, testing data value
        ' to determine if its null or has data
        intTSCount = 0
        For intTSIndex = 0 _
            To (objtabletemp.Rows.Count - 1)
            If TypeOf objtabletemp.Rows(intTSIndex).Item(0) _
                Is DBNull Then
                intTSCount = intTSCount + 1
            End If
        Next intTSIndex

        ' Resize the array based on the number of entries in
        ' the datatable
        ReDim dTSValues( _
            (objtabletemp.Rows.Count - intTSCount - 1))
        ReDim dTSDateTimes( _
            (objtabletemp.Rows.Count - intTSCount - 1))

        ' Reset inner loop counter variable
        intRowIndex = 0

        ' Cycle through the datatable rows, testing data value
        ' to determine if its null or has data...if has data copy
        ' the value and date time into the arrays
        For intTSIndex = 0 _
            To (objtabletemp.Rows.Count - 1)
            If Not (TypeOf objtabletemp.Rows(intTSIndex).Item(0) _
                    Is DBNull) Then
                dTSValues(intRowIndex) = _
                    CType(objtabletemp.Rows(intTSIndex).Item(0), Double)
                dTSDateTimes(intRowIndex) = _
                    CType(objtabletemp.Rows(intTSIndex).Item(1), DateTime)
                intRowIndex = intRowIndex + 1
            End If
        Next intTSIndex

        objtabletemp = Nothing
        ' The sorted copies are rebuilt after every load because the statistics and the date
        ' minimum and maximum read them.
        SortTSValues()
        SortTSDateTimes()
    End Sub


    ''' <summary>
    ''' Returns copy of calling object
    ''' </summary>
    Public Function CloneTS() As LANTEROTimeSeries
        Try
            ' The parameterless constructor gives the copy a new UID and InGDB = False. The copy
            ' is charted under its own series name, and its range is filtered in memory rather
            ' than reloaded. StartDate and EndDate are not copied and stay at their defaults.
            Dim NewTS As New LANTEROTimeSeries
            With NewTS
                .FeatureID = FeatureID
                .GeneratedDescription = GeneratedDescription
                .HydroCode = HydroCode
                .IsRegular = IsRegular
                .Origin = Origin
                .TSDateTimes = TSDateTimes
                .TSIntervalType = TSIntervalType
                .TSIntervalUnit = TSIntervalUnit
                .TSTypeID = TSTypeID
                ' Reading TSValues or TSDateTimes here loads them from the database if the source
                ' has none yet.
                .TSValues = TSValues.Clone()
                .Units = Units
                .Variable = Variable
                .DataType = DataType
                .GeodatabasePath = GeodatabasePath
                .Shape = Shape
            End With
            Return NewTS
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a copy of the time series rescaled to a new time interval and data type
    ''' </summary>
    Public Function RescaleTime( _
      ByVal NewTSIntervalType As LANTEROTimeSeries.TSIntervalEnum, _
      ByVal NewTSIntervalUnit As Double, _
      ByVal newDataType As DataTypeEnum) As LANTEROTimeSeries

        Dim dateCheck, dateUpperBound As DateTime
        Dim myTimeSpan As System.TimeSpan
        Dim myTimeInterval As String

        Try

            'set timespan variable that can be added to dateClose to determine
            '   dateUpperBound for next dataset
#Region "Set fixed time increments"
            Select Case NewTSIntervalType
                Case TSIntervalEnum.Second
                    ' TimeSpan takes whole numbers, so the Double unit is converted with banker's
                    ' rounding: 1.5 becomes 2, and 2.5 also becomes 2.
                    myTimeSpan = New TimeSpan(0, 0, 0, NewTSIntervalUnit, 0)
                    myTimeInterval = "Ticks"
                Case TSIntervalEnum.Minute
                    myTimeSpan = New TimeSpan(0, 0, NewTSIntervalUnit, 0, 0)
                    myTimeInterval = "Ticks"
                Case TSIntervalEnum.Hour
                    myTimeSpan = New TimeSpan(0, NewTSIntervalUnit, 0, 0, 0)
                    myTimeInterval = "Ticks"
                Case TSIntervalEnum.Day
                    myTimeSpan = New TimeSpan(NewTSIntervalUnit, 0, 0, 0, 0)
                    myTimeInterval = "Ticks"
                Case TSIntervalEnum.Week
                    ' One week is seven days, so a unit of 2 gives a 14-day span.
                    myTimeSpan = New TimeSpan(7 * NewTSIntervalUnit, 0, 0, 0, 0)
                    myTimeInterval = "Ticks"
                Case TSIntervalEnum.Month
                    ' Months vary in length, so no fixed span is used here; the step is applied
                    ' with AddMonths instead.
                    myTimeSpan = New TimeSpan(0)
                    myTimeInterval = "Months"
                Case TSIntervalEnum.Year
                    myTimeSpan = New TimeSpan(0)
                    myTimeInterval = "Years"
                Case TSIntervalEnum.Other
                    Err.Raise(-999, "Unable to rescale a ts object with TSInterval = Other.")
                Case Else
                    Err.Raise(-999, "Invalid TSInterval in TSType table for TSTypeID = " & lTSTypeID)
            End Select

            If (myTimeInterval = "Months" Or myTimeInterval = "Years") Then
                ' Only whole month counts are accepted, since AddMonths takes an Integer. Example:
                ' 1.5 rounds to 2, which differs from 1.5, so it raises.
                If (CInt(NewTSIntervalUnit) <> NewTSIntervalUnit) Then
                    Err.Raise(-1, , myTimeInterval & " intervals must have an integer length")
                End If
            End If

#End Region

            'set initial dateCheck value, always a January 1 or first of month for regular data
            '   useful that dateCheck is a DateTime object because it models regular (unit type) time intervals
            With GetTSDateTimeMin()
                Select Case myTimeInterval
                    Case "Ticks"
                        ' For second to week intervals the bins start at midnight of the earliest
                        ' date. Example: an earliest time of 14:30 with 6-hour bins gives bins
                        ' starting at 00:00, 06:00, 12:00 and so on.
                        dateCheck = New DateTime(.Year, .Month, .Day)
                    Case "Months"
                        ' Month bins start on the first of the earliest month. Each later bin adds
                        ' NewTSIntervalUnit calendar months, so bin lengths follow the calendar.
                        dateCheck = New DateTime(.Year, .Month, 1)
                    Case "Years"
                        dateCheck = New DateTime(.Year, 1, 1)
                    Case Else
                        Err.Raise(-1, , "unspecified error")
                End Select
            End With

            'initialize incremental TSValues statistics collections and loop variable
            Dim Values As New Collection     'Collection of ObjValues
            Dim IncrValues As New Collection    'Collection of Collection of NewTSValues statistics
            Dim i, z As Long, ObjValues As Collection

            'set intervals of new rescaled TimeInterval
            Select Case myTimeInterval
                Case "Ticks"
                    dateUpperBound = dateCheck.AddTicks(myTimeSpan.Ticks())
                Case "Months"
                    dateUpperBound = dateCheck.AddMonths(CInt(NewTSIntervalUnit))
                Case "Years"
                    dateUpperBound = dateCheck.AddYears(CInt(NewTSIntervalUnit))
                Case Else
                    Err.Raise(-1, , "unspecified error")
            End Select

            'Add dateCheck in the Values Collection for IncrValues(1)
            Values.Add(dateCheck)

            For i = 0 To Me.dTSDateTimesSorted.GetLength(0) - 1
                Dim checkBool As Boolean = False

                'while loop to add ObjValues to IncrValues and build next increment Values 
                'until one holds datetime for ObjValues....only 1 while iteration should ever occur
                While Not checkBool

                    'loop through dateTimes to find first instance that is greater or equal to
                    'the lower bound of the current unit interval and less than the next unit interval
                    If (dTSDateTimesSorted(i) >= dateCheck) Then
                        If (dTSDateTimesSorted(i) < dateUpperBound) Then
                            ' The sorted dates are not aligned with the values, so each date is
                            ' looked up in the unsorted array to find its value. With duplicate
                            ' timestamps, IndexOf returns the first match, so every duplicate
                            ' contributes that first value.
                            Values.Add(dTSValues(Array.IndexOf(dTSDateTimes, dTSDateTimesSorted(i))))
                            checkBool = True
                        Else

                            'move dateCheck and dateUpperBound ahead for one unit interval of time
                            dateCheck = dateUpperBound
                            Select Case myTimeInterval
                                Case "Ticks"
                                    dateUpperBound = dateCheck.AddTicks(myTimeSpan.Ticks())
                                Case "Months"
                                    dateUpperBound = dateCheck.AddMonths(CInt(NewTSIntervalUnit))
                                Case "Years"
                                    dateUpperBound = dateCheck.AddYears(CInt(NewTSIntervalUnit))
                                Case Else
                                    Err.Raise(-1, , "unspecified error")
                            End Select
                            'add current values collection to the incremental collection, set new
                            'values collection, add dateCheck as first item of the new values collection

                            IncrValues.Add(Values)
                            Values = New Collection
                            Values.Add(dateCheck)
                        End If
                    End If
                End While
            Next
            IncrValues.Add(Values)

            'initialize objectValues array and loop variable
            Dim objectValues As Collection
            Dim NewTSValues() As Double
            Dim NewTSDateTimes() As DateTime
            ReDim NewTSValues(IncrValues.Count - 1)
            ReDim NewTSDateTimes(IncrValues.Count - 1)
            Dim j As Long, incrTotal As Long
            Dim top As Double

            For z = 0 To IncrValues.Count - 1

                '---set a local incrementals variable as a collection of the next incremental Values collection
                '   then remove the first entry of the Values collection
                objectValues = CType(IncrValues(z + 1), Collection)
                ' Item 1 of every bin is its start date, added when the bin was opened. It becomes
                ' the new time stamp and is removed so that only values remain.
                NewTSDateTimes(CInt(z)) = CType(objectValues.Item(1), DateTime)
                objectValues.Remove(1)

                '---Redim local objectSubValues double array and set loop variables i and incrTotal
                '   incrTotal sums the number of objectValue entries for average calculations below
                Dim objectSubValues() As Double
                ' A bin holding only its start date gives a zero-length array here. Average then
                ' yields NaN, since 0 / 0 in Double is NaN. Maximum and Minimum index outside the
                ' array, and the outer Catch turns the whole call into Nothing.
                ReDim objectSubValues(objectValues.Count - 1)
                incrTotal = 0
                top = 0

                '---loop through unit interval values connection and add values to subInterval doubles array
                For j = 1 To objectValues.Count
                    objectSubValues(j - 1) = CType(objectValues.Item(j), Double)
                    incrTotal = incrTotal + 1
                    top = top + objectValues.Item(j)
                Next

                '---Depending upon the dataType specified within the function, calculate the 
                '   corresponding unit interval value from all of the values for that unit interval
                '   and add it to the NewTSValues() doubles array
                Select Case newDataType

                    Case DataTypeEnum.Average
                        ' Example: bin values 2, 4 and 9 give 15 / 3 = 5.
                        NewTSValues(CInt(z)) = top / incrTotal


                    Case DataTypeEnum.Maximum
                        ' The bin array is a copy, so sorting it leaves the source order intact.
                        ' After the sort the last element is the maximum and the first is the
                        ' minimum.
                        Array.Sort(objectSubValues)
                        NewTSValues(CInt(z)) = objectSubValues(objectSubValues.GetLength(0) - 1)

                    Case DataTypeEnum.Minimum
                        Array.Sort(objectSubValues)
                        NewTSValues(CInt(z)) = objectSubValues(0)

                    Case DataTypeEnum.Incremental
                        ' The increments of a bin add up: 2, 4 and 9 give 15.
                        NewTSValues(CInt(z)) = top

                End Select

            Next

            ' The clone supplies all type attributes; only the arrays, interval, data type and
            ' origin are replaced below.
            Dim NewTimeSeries As LANTEROTimeSeries = CloneTS()

            With NewTimeSeries
                .TSValues = NewTSValues
                .TSDateTimes = NewTSDateTimes
                .TSIntervalType = NewTSIntervalType
                .TSIntervalUnit = NewTSIntervalUnit
                .DataType = newDataType
                ' WriteToGDB reuses a TSType row only when Origin also matches. This marker
                ' therefore gives rescaled series their own TSType row instead of the source's.
                .Origin = "Upscaled TS"
            End With

            Return NewTimeSeries

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' TS...Write to GDB method...
    ''' </summary>
    Public Sub WriteToGDB(ByVal GeoDatabasePath As String, _
    Optional ByVal AndFeature As Boolean = False, _
    Optional ByVal TimeSeriesTable As String = "TimeSeries", _
        Optional ByVal TSTypeTable As String = "TSType", _
        Optional ByVal FeatureClassName As String = "MonitoringPoint")


        Dim i As Integer, j As Long, rowBool As Boolean, newTSTypeID As Long, existTSTypeID As Long
        Dim TSTypeInfo, lastTSTypeInfo, TSValueInfo As ICursor
        ' The workspace is opened from the GeoDatabasePath argument, which need not be the path
        ' the object was loaded from.
        Dim pWF As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory
        Dim pFWS As IFeatureWorkspace = pWF.OpenFromFile(GeoDatabasePath, 0)
        Dim TimeSeriesTableGDB As ITable
        Dim TSTypeTableGDB As ITable

        'Open time series database tables
        Try
            TimeSeriesTableGDB = pFWS.OpenTable(TimeSeriesTable)
        Catch
            Err.Raise(1, , "Could not open TimeSeries table.  Write to GDB failed.")
        End Try

        Try
            TSTypeTableGDB = pFWS.OpenTable(TSTypeTable)
        Catch
            Err.Raise(1, , "Could not open TSType table.  Write to GDB failed.")
        End Try

        'ValidateTSTable
        If Not ValidateTSTable(TimeSeriesTableGDB) Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        'ValidateTSTypeTable
        If Not ValidateTSTypeTable(TSTypeTableGDB) Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        'Starting with the TSTypeObt table in the GDB
        '...for TSTypeID of current TSType...
        '...cycle through all TSTypeTable records...
        '...rowBool = true when a matching TSTypeID is found based upon its time series attributes...
        '...if rowBool is false...add a new record to the TSTypeTable in the GDB
        'search the TSTypeTable in the geodatabase with this TS Object TSTypeID
        TSTypeInfo = TSTypeTableGDB.Search(Nothing, False)
        Dim TSTypeInfoRow As IRow = TSTypeInfo.NextRow()
        rowBool = False
        j = 0

        ' Loop through all of the rows for the current TSinterest
        'match all attributes with search TS to find TSTypeID of match....otherwise Add TSType row in FDB TSTypeTable
        While TSTypeInfoRow IsNot Nothing
            With TSTypeInfoRow
                If .Value(.Fields.FindField("Variable")) = Variable Then
                    If .Value(.Fields.FindField("Units")) = Units Then
                        If .Value(.Fields.FindField("IsRegular")) = IsRegular Then
                            If .Value(.Fields.FindField("TSIntervalType")) = TSIntervalType Then
                                If .Value(.Fields.FindField("TSIntervalUnit")) = TSIntervalUnit Then
                                    If .Value(.Fields.FindField("DataType")) = DataType Then
                                        If .Value(.Fields.FindField("Origin")) = Origin Then
                                            rowBool = True
                                            existTSTypeID = .Value(.Fields.FindField("TSTypeID"))
                                            ' Leaving on a match stops the scan for the maximum
                                            ' early. j is only used when no row matched.
                                            Exit While
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If .Value(.Fields.FindField("TSTypeID")) > j Then
                    j = .Value(.Fields.FindField("TSTypeID"))
                End If
            End With
            TSTypeInfoRow = TSTypeInfo.NextRow
        End While

        'rowBool will be false if no similar TSTypeID was found
        If Not (rowBool) Or TSTypeTableGDB.RowCount(Nothing) = 0 Then

            newTSTypeID = j + 1

            'Add rows to TSType Table in FDB
            Dim TSTypeTableGDBRowBuffer As RowBuffer = TSTypeTableGDB.CreateRowBuffer()
            lastTSTypeInfo = TSTypeTableGDB.Insert(False)
            With TSTypeTableGDBRowBuffer
                .Value(.Fields.FindField("TSTypeID")) = newTSTypeID
                .Value(.Fields.FindField("Variable")) = Variable
                .Value(.Fields.FindField("Units")) = Units
                .Value(.Fields.FindField("IsRegular")) = IsRegular
                .Value(.Fields.FindField("TSIntervalType")) = TSIntervalType
                .Value(.Fields.FindField("TSIntervalUnit")) = TSIntervalUnit
                .Value(.Fields.FindField("DataType")) = DataType
                .Value(.Fields.FindField("Origin")) = Origin
            End With

            lastTSTypeInfo.InsertRow(TSTypeTableGDBRowBuffer)
            lastTSTypeInfo.Flush()

        Else
            newTSTypeID = existTSTypeID

        End If


        'FeatureID
        If FeatureID = 0 Then
            Try
                FeatureID = GenUtils.GetHydroIDFromHydroCode(HydroCode, GeoDatabasePath, TimeSeriesTable)
            Catch ex As Exception
                FeatureID = -1
            End Try
        End If

        'reset TSValuesArrays etc...
        If (TSDateTimes Is Nothing) Or (TSValues Is Nothing) Then SetTSValues()

        'create new row buffer to store stage values
        Dim TimeSeriesTableGDBRowBuffer As RowBuffer
        'set cursor to beginning of stage table
        TimeSeriesTableGDBRowBuffer = TimeSeriesTableGDB.CreateRowBuffer()
        Dim lastTSValue As ICursor = TimeSeriesTableGDB.Insert(False)

        'write values to last time value cursor location
        'foreach TS value....add value for current FeatureID and TSTypeID to the FDB
        For i = 0 To TSValues.GetLength(0) - 1
            If TSValues(i) IsNot Nothing Then
                With TimeSeriesTableGDBRowBuffer
                    .Value(.Fields.FindField("FeatureID")) = FeatureID
                    .Value(.Fields.FindField("TSTypeID")) = newTSTypeID
                    .Value(.Fields.FindField("TSValue")) = TSValues(i)
                    .Value(.Fields.FindField("TSDateTime")) = TSDateTimes(i)
                    ' A table without a HydroCode field makes FindField return -1, and the
                    ' assignment fails. The Catch lets the row be written without it.
                    Try
                        .Value(.Fields.FindField("HydroCode")) = HydroCode
                    Catch ex As Exception
                        'found existing value
                    End Try
                End With
                lastTSValue.InsertRow(TimeSeriesTableGDBRowBuffer)
            End If
        Next

        'garbage collection
        TimeSeriesTableGDB = Nothing
        TSTypeTableGDB = Nothing
        TimeSeriesTableGDBRowBuffer = Nothing
        ' The cursors are released here so their COM references are freed at once rather than at
        ' garbage collection.
        If System.Runtime.InteropServices.Marshal.IsComObject(TSTypeInfo) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(TSTypeInfo)
        If System.Runtime.InteropServices.Marshal.IsComObject(lastTSValue) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lastTSValue)
        If System.Runtime.InteropServices.Marshal.IsComObject(lastTSTypeInfo) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lastTSTypeInfo)
        lastTSValue = Nothing
        TSTypeInfo = Nothing

        'write new measuring point using new read-in shape and other attributes as entered in window
        Dim pMFClass As IFeatureClass
        Dim pMFFBuffer As IFeatureBuffer
        Dim pMFFCursor As IFeatureCursor
        Dim pGeom As ESRI.ArcGIS.Geometry.IGeometry
        'Create new monitoring point including geometry and hydroID and hydroCode
        If AndFeature Then
            pMFClass = GenUtils.GetFeatureClassArcObjects(GeoDatabasePath, FeatureClassName)
            pMFFBuffer = pMFClass.CreateFeatureBuffer()
            pMFFCursor = pMFClass.Insert(False)
            With pMFFBuffer
                Try
                    .Value(.Fields.FindField("HydroID")) = FeatureID
                Catch ex As Exception
                End Try
                Try
                    .Value(.Fields.FindField("HydroCode")) = HydroCode
                Catch
                End Try
                Try
                    pGeom = Shape
                    .Shape = pGeom
                Catch
                End Try
                pMFFCursor.InsertFeature(pMFFBuffer)
            End With
            pMFFCursor.Flush()
            pMFClass = Nothing
            pMFFBuffer = Nothing
            If System.Runtime.InteropServices.Marshal.IsComObject(pMFFCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pMFFCursor)
            pMFFCursor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Add time series to a chart within the active chart space
    ''' </summary>
    Public Sub AddToChartSpace(ByVal oChartSpace As AxOWC10.AxChartSpace)

        Dim myChart As Object
        Dim chartCount As Long
        Dim Axis As String
        Dim myModel As New ChartForm
        chartCount = oChartSpace.Charts.Count
        Dim myInt As Integer
        Dim bExists As Boolean = False

        Try
            If chartCount > 0 Then

                'loop variable for chartspace charts
                'variable to loop through axes of the charts collection for the current chart and
                '   determine if it has same unit;  if so, add current TSobject to that chart
                For myInt = 0 To chartCount - 1
                    myChart = oChartSpace.Charts(myInt)
                    Axis = myChart.Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft).Title.Caption.ToString
                    If (Axis = Units) Then
                        AddToChart(myChart)
                        bExists = True
                        Exit For
                    Else
                        bExists = False
                    End If
                Next
                'if an existing chart does not have the same units as the TS, then create a new 
                'chart and add the TS to that chart
                If Not (bExists) Then
                    Dim myNewChart As OWC10.ChChart
                    myNewChart = oChartSpace.Charts.Add()
                    ' A gap width of 0 removes the space between categories.
                    myNewChart.GapWidth = 0

                    AddToChart(myNewChart)
                End If
            Else
                Dim myNewChart As OWC10.ChChart
                myNewChart = oChartSpace.Charts.Add()
                myNewChart.GapWidth = 0

                AddToChart(myNewChart)
            End If

            oChartSpace.Refresh()
        Catch
            Err.Raise(0, , "Unable to add TS to chart space")
        End Try

    End Sub
    Public Sub AddToChart(ByVal oChart As OWC10.ChChart)


        Dim myInt, myYInt, myZInt, myCount As Integer
        Dim blnStart As Boolean
        Dim tmpAxis As OWC10.ChAxis
        Dim oChartSpace As OWC10.ChChartSpace
        Dim myAxis As OWC10.ChAxis
        Dim AxisCount As Long
        Dim mySeries As OWC10.ChSeries
        Dim dateArray() As Object
        Dim valueArray() As Object
        Dim tempValues() As Object
        Dim tempDates() As Object
        Dim tempChart As OWC10.ChChart

        For myInt = 0 To (oChart.Axes.Count - 1)
            tmpAxis = oChart.Axes(myInt)
            If tmpAxis.Type = OWC10.ChartAxisTypeEnum.chTimescaleAxis Then
                blnStart = True
                Exit For
            End If
        Next

        ' A chart that already has a time axis narrows this series to that axis range. The axis
        ' stores OLE Automation dates, hence FromOADate.
        If blnStart Then
            dStartDate = DateTime.FromOADate(tmpAxis.Scaling.Minimum)
            dEndDate = DateTime.FromOADate(tmpAxis.Scaling.Maximum)
            If Me.bInGDB Then
                Me.SetTSValues()
            Else
                ' The in-memory filter removes entries outside the range from the arrays. For an
                ' object not in the geodatabase, a later and wider range cannot bring them back.
                Me.ResetTSValues()
            End If
            If (Me.TSDateTimes Is Nothing) Or (Me.TSValues Is Nothing) Then SetTSValues()
        End If

        oChartSpace = oChart.Parent

        ' get the values from the call
        If (Me.TSValues Is Nothing) Or (Me.TSDateTimes Is Nothing) Then
            SetTSValues()
            'if still have no ts value or date time array, then exit 
            'sub and display TS entered doesn't have any records within 
            'the study time range...
            If (Me.TSValues Is Nothing) Or (Me.TSDateTimes Is Nothing) Then
                MsgBox("Can not set TS Values or Dates.  Unable to plot TS.")
                Exit Sub
            End If
        End If

        ' Verify we have an array of values
        ' if not, display feature has no records within range of chart space
        'Don't system halt out in web based mode
        If (Me.TSValues.GetLength(0) = 0 Or _
                Me.TSDateTimes.GetLength(0) = 0) Then
            MsgBox("Feature " & Me.FeatureID & " has no " & Me.Variable & _
                " time series records.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' Add a new chart and set object reference
        mySeries = oChart.SeriesCollection.Add()
        With mySeries

            ' Specify the type of chart
            If ((Me.DataType = DataTypeEnum.Instantaneous) Or (Me.DataType = DataTypeEnum.Cumulative)) Then

                ' And the data we want to display
                ReDim valueArray( _
                (Me.TSValues.GetUpperBound(0)))
                ReDim dateArray( _
                  (Me.TSDateTimes.GetUpperBound(0)))
                Array.Copy(Me.TSValues, valueArray, Me.TSValues.GetLength(0))
                Array.Copy(Me.TSDateTimes, dateArray, Me.TSDateTimes.GetLength(0))

                .Type = OWC10.ChartChartTypeEnum.chChartTypeScatterLine
                .SetData(OWC10.ChartDimensionsEnum.chDimXValues, _
                         -1, dateArray)
                .SetData(OWC10.ChartDimensionsEnum.chDimYValues, _
                         -1, valueArray)

                ' Colors follow the series position in the chart. From the eleventh series on, the
                ' default color is kept.
                Select Case .Index
                    Case 0
                        .Line.Color = "Green"
                    Case 1
                        .Line.Color = "Blue"
                    Case 2
                        .Line.Color = "Brown"
                    Case 3
                        .Line.Color = "Rosybrown"
                    Case 4
                        .Line.Color = "DarkOrange"
                    Case 5
                        .Line.Color = "Moccasin"
                    Case 6
                        .Line.Color = "Purple"
                    Case 7
                        .Line.Color = "Peru"
                    Case 8
                        .Line.Color = "Navy"
                    Case 9
                        .Line.Color = "MintCream"
                End Select

            ElseIf ((Me.DataType = DataTypeEnum.Incremental) Or (Me.DataType = DataTypeEnum.Average) Or _
                (Me.DataType = DataTypeEnum.Maximum) Or (Me.DataType = DataTypeEnum.Minimum)) Then


                ' Only the plotted arrays hold the steps; the object keeps its own values and dates.
                Me.CreateIntervalArrays(valueArray, dateArray)
                Me.SortTSDateTimes()

                .Type = OWC10.ChartChartTypeEnum.chChartTypeScatterLine
                .SetData(OWC10.ChartDimensionsEnum.chDimXValues, _
                        -1, dateArray)
                .SetData(OWC10.ChartDimensionsEnum.chDimYValues, _
                         -1, valueArray)

                Select Case .Index
                    Case 0
                        .Line.Color = "Green"
                    Case 1
                        .Line.Color = "Blue"
                    Case 2
                        .Line.Color = "Brown"
                    Case 3
                        .Line.Color = "Rosybrown"
                    Case 4
                        .Line.Color = "DarkOrange"
                    Case 5
                        .Line.Color = "Moccasin"
                    Case 6
                        .Line.Color = "Purple"
                    Case 7
                        .Line.Color = "Peru"
                    Case 8
                        .Line.Color = "Navy"
                    Case 9
                        .Line.Color = "MintCream"
                End Select
            Else
                MsgBox("TSDataType Undefined")
                Exit Sub
            End If

            ' HydroCode is preferred over FeatureID in the caption. A GeneratedDescription of "1"
            ' adds IN and "2" adds OUT, while any other non-empty text replaces the whole caption.
            If Me.HydroCode <> "" Then
                'write description in parenthesis...IN or OUT depending upon DescriptionFlag...
                If Me.GeneratedDescription <> "" Then
                    If Me.GeneratedDescription = "1" Then
                        .Caption = Me.Variable & " (HydroCode: " & _
                            Me.HydroCode & ") " & "IN"
                    ElseIf Me.GeneratedDescription = "2" Then
                        .Caption = Me.Variable & " (HydroCode: " & _
                            Me.HydroCode & ") " & "OUT"
                    Else
                        .Caption = Me.GeneratedDescription
                    End If
                Else
                    .Caption = Me.Variable & " (HydroCode: " & Me.HydroCode & ")"
                End If
            Else
                If Me.FeatureID > 0 Then
                    'write description in parenthesis...IN or OUT depending upon DescriptionFlag...
                    If Me.GeneratedDescription <> "" Then
                        If Me.GeneratedDescription = "1" Then
                            .Caption = Me.Variable & " (FeatureID: " & _
                                Me.FeatureID & ") " & "IN"
                        ElseIf Me.GeneratedDescription = "2" Then
                            .Caption = Me.Variable & " (FeatureID: " & _
                                Me.FeatureID & ") " & "OUT"
                        Else
                            .Caption = Me.GeneratedDescription
                        End If
                    Else
                        .Caption = Me.Variable & " (FeatureID: " & _
                            Me.FeatureID & ")"
                    End If
                Else
                    ' With neither a HydroCode nor a positive FeatureID, only the variable name is
                    ' shown.
                    .Caption = " " & Me.Variable
                End If

            End If

            ' The series name is the object's UID, which stays unique even when two series share a
            ' caption.
            .Name = Me.UID.ToString
        End With


        With oChart
            .HasLegend = True
            .Legend.Position = _
               OWC10.ChartLegendPositionEnum.chLegendPositionBottom
            .PlotArea.Interior.Color = "White"
            myAxis = .Axes(OWC10.ChartAxisPositionEnum.chAxisPositionBottom)
            With myAxis
                .HasMajorGridlines = False
                Try
                    .NumberFormat = "MM/dd/yyyy"
                    ' Only the first series sets the date axis range; later series are drawn
                    ' within it.
                    If oChart.SeriesCollection.Count = 1 Then
                        .Scaling.HasAutoMaximum = True
                        .Scaling.HasAutoMinimum = True
                        .Scaling.Minimum = Me.GetTSDateTimeMin.ToOADate()
                        .Scaling.Maximum = Math.Max(Me.GetTSDateTimeMax.ToOADate(), CDate(dateArray(dateArray.GetUpperBound(0))).ToOADate())
                    End If
                Catch
                End Try

            End With
            myAxis = .Axes(OWC10.ChartAxisPositionEnum.chAxisPositionLeft)
            With myAxis
                .HasTitle = True
                ' AddToChartSpace matches charts by this title, so series with the same Units
                ' string share a chart.
                .Title.Caption = Me.Units
                .Scaling.Type = OWC10.ChartScaleTypeEnum.chScaleTypeLinear
            End With
        End With

        oChartSpace = oChart.Parent
        AxisCount = oChartSpace.Charts.Count
        ' Every category axis of every chart gets its tick spacing from this series' date count,
        ' one label per tenth of the dates. Example: 250 dates give a label every 25 categories.
        For myZInt = 0 To CInt(AxisCount - 1)
            tempChart = oChartSpace.Charts(myZInt)
            Dim myDateCount As Long = Me.TSDateTimes.GetLength(0)
            For myYInt = 0 To tempChart.Axes.Count - 1
                For Each myAxis In tempChart.Axes
                    With myAxis
                        Try
                            If myAxis.Type = OWC10.ChartAxisTypeEnum.chCategoryAxis Then
                                .HasAutoMajorUnit = False
                                .HasAutoMinorUnit = False
                                .MinorTickMarks = OWC10.ChartTickMarkEnum.chTickMarkInside
                                .MajorTickMarks = OWC10.ChartTickMarkEnum.chTickMarkInside
                                .TickLabelSpacing = myDateCount / 10
                                .TickMarkSpacing = myDateCount / 10

                                .Orientation = 90

                            End If
                        Catch thisException As System.Exception
                            Err.Raise(0, , "Unable to plot TS")
                        End Try
                    End With
                Next
            Next
        Next

    End Sub

    Public Function ResetTSValues()
        Dim myCount As Long = 0
        Dim i As Long
        ' Entries inside the inclusive range keep their relative order. The first pass counts them
        ' so the new arrays are sized exactly. Example: dates on days 1 to 10 with a range of days
        ' 3 to 5 keep three entries.
        For i = 0 To Me.TSDateTimes.GetLength(0) - 1
            If (Me.dTSDateTimes(i) >= Me.dStartDate) And (Me.dTSDateTimes(i) <= Me.dEndDate) Then
                myCount = myCount + 1
            End If
        Next
        ' A count of 0 declares zero-length arrays, so an empty range leaves both arrays empty.
        Dim myDateTime(myCount - 1) As Date
        Dim myValues(myCount - 1) As Double

        Dim addCount As Long = 0

        For i = 0 To Me.TSDateTimes.GetLength(0) - 1
            If (Me.dTSDateTimes(i) >= Me.dStartDate) And (Me.dTSDateTimes(i) <= Me.dEndDate) Then
                myDateTime(addCount) = Me.dTSDateTimes(i)
                myValues(addCount) = Me.dTSValues(i)
                addCount = addCount + 1
            End If
        Next

        If addCount <> myCount Then Err.Raise(1, , "Error occured when reseting the TS Values and DateTime arrays")

        ' The sorted copies are left as they were.
        ReDim dTSDateTimes(addCount - 1)
        ReDim dTSValues(addCount - 1)
        Array.Copy(myDateTime, dTSDateTimes, addCount)
        Array.Copy(myValues, dTSValues, addCount)
    End Function
    ''' <summary>
    ''' accepts a TS Statistic enumeration constant and returns the sorted time series 
    ''' value array property
    ''' </summary>
    ''' <remarks>sorted values are good for only the current state of a TS object...if a time
    ''' series property such as DateTime min or max is called after a TS attribute is changed
    ''' (such as time interval or start date or end date), then the TS values Array and
    ''' TS DateTime array properties should be reset...can be reset by calling the SetTSValues method</remarks>
    Public Function GetTSStatistic(ByVal StatType As StatisticEnum)
        ' An empty series triggers a database reload; if it is still empty, the result is Nothing.
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then SetTSValues()
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then Return Nothing
        ' The sorted copy is built only when absent, so it reflects the arrays as they were at its
        ' last build.
        If dTSValuesSorted Is Nothing Then SortTSValues()

        Select Case StatType
            Case StatisticEnum.Count

                Return dTSValuesSorted.GetLength(0)

            Case StatisticEnum.Maximum

                Return dTSValuesSorted(dTSValuesSorted.GetUpperBound(0))

            Case StatisticEnum.Minimum

                Return dTSValuesSorted(dTSValuesSorted.GetLowerBound(0))

            Case StatisticEnum.Median

                If dTSValuesSorted.GetLength(0) Mod 2 = 0 Then
                    ' Example: sorted values 1, 3, 5 and 9 give (3 + 5) / 2 = 4. An even count
                    ' makes the index division exact.
                    Return (dTSValuesSorted(dTSValuesSorted.GetLength(0) / 2 - 1) + _
                            dTSValuesSorted(dTSValuesSorted.GetLength(0) / 2)) / 2
                ElseIf dTSValuesSorted.GetLength(0) Mod 2 = 1 Then
                    ' Example: sorted values 1, 3 and 5 give the element at index 1, which is 3.
                    Return dTSValuesSorted((dTSValuesSorted.GetLength(0) - 1) \ 2)
                Else
                    MsgBox("ERROR in GetTSStatistic Median")
                End If


        End Select


    End Function
    ''' <summary>
    ''' accepts no parameters and returns earliest datetime within the current time range
    ''' </summary>
    ''' <remarks>sorted values are good for only the current state of a TS object...if a time
    ''' series property such as DateTime min or max is called after a TS attribute is changed
    ''' (such as time interval or start date or end date), then the TS values Array and
    ''' TS DateTime array properties should be reset...can be reset by calling the SetTSValues method</remarks>
    Public Function GetTSDateTimeMin() As DateTime
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then SetTSValues()
        ' Returning Nothing from a DateTime function gives DateTime.MinValue, so an empty series
        ' reports that value.
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then Return Nothing
        If Me.dTSDateTimesSorted Is Nothing Then SortTSDateTimes()

        GetTSDateTimeMin = Me.dTSDateTimesSorted(0)

    End Function
    ''' <summary>
    ''' accepts no parameters and returns the latest datetime within the current time range
    ''' </summary>
    ''' <remarks>sorted values are good for only the current state of a TS object...if a time
    ''' series property such as DateTime min or max is called after a TS attribute is changed
    ''' (such as time interval or start date or end date), then the TS values Array and
    ''' TS DateTime array properties should be reset...can be reset by calling the SetTSValues method</remarks>
    Public Function GetTSDateTimeMax() As DateTime
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then SetTSValues()
        If (Me.TSDateTimes.GetLength(0) = 0 Or Me.TSValues.GetLength(0) = 0) Then Return Nothing
        If Me.dTSDateTimesSorted Is Nothing Then SortTSDateTimes()

        GetTSDateTimeMax = Me.dTSDateTimesSorted(Me.dTSDateTimesSorted.GetUpperBound(0))

    End Function
    ''' <summary>
    ''' creates deep copy of time series value array and sets to new sorted time series value
    ''' array
    ''' </summary>
    Public Sub SortTSValues()
        ' The value array is copied before sorting so dTSValues keeps its time order and stays
        ' aligned with dTSDateTimes. An empty array has an upper bound of -1 and gives an empty
        ' copy.
        ReDim dTSValuesSorted(Me.dTSValues.GetUpperBound(0))
        Array.Copy(dTSValues, dTSValuesSorted, Me.dTSValues.GetLength(0))
        Array.Sort(dTSValuesSorted)

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Accepts TS object with base unit (HectoEacres, ##, etc), class element TSDataType that 
    ''' represents Interval (or interpolative), and TSTimeInterval value (like 3 if every 3 hours)...
    ''' ...and returns two object arrays for NewValue(time1, time1, time2, time2, time3, etc..) and
    ''' NewTime(Time1, interval midPoint, Time2, interval midPoint, Time3, etc ...) that has the correct
    ''' time values needed to plot the DataType in the 'TimeSeriesChart1' 
    ''' DataMember: TimeSeries, Source: TSTableGroup, Type: Chart
    ''' </summary>
    ''' <remarks>WILL NOT WORK IF TSVALUES AND TSDATES ARE USER SPECIFIED ARRAYS, 
    ''' ONLY WORKS FROM DB CALLS</remarks>
    Private Sub CreateIntervalArrays(ByRef NewValues As Object, ByRef NewDates As Object)

        ' Steps need a fixed interval length and regular spacing, so -1, Other and irregular
        ' series are rejected.
        If TSIntervalType = CType(-1, TSIntervalEnum) Or _
                TSIntervalType = TSIntervalEnum.Other Then
            Err.Raise(0, , "TS DataType property requires a TSInterval for plotting.  Please populate this " + vbCrLf + "attribute in the TSType Table and try again.")
        End If
        If Not (IsRegular) Then
            Err.Raise(0, , "TS must be regular to plot as an interval data type.")
        End If
        Dim objectNewValues(TSValues.GetUpperBound(0)) As Object
        Dim objectNewDates(TSDateTimes.GetUpperBound(0)) As Object

        Array.Copy(TSValues, objectNewValues, TSValues.GetLength(0))
        Array.Copy(TSDateTimes, objectNewDates, TSDateTimes.GetLength(0))

        ' Each value becomes two points, one at its own date and one an interval later, which
        ' gives a flat segment. Example: daily values 5 on day 1 and 7 on day 2 give values 5, 5,
        ' 7, 7 at days 1, 2, 2, 3.
        ReDim NewValues(objectNewValues.GetLength(0) * 2 - 1)
        ReDim NewDates(objectNewDates.GetLength(0) * 2 - 1)

        Dim StartDate As DateTime
        Dim j As Integer
        Dim Counter As Integer = 0

        ' An interval type with no matching Case leaves both arrays filled with Nothing.
        Select Case TSIntervalType

            Case TSIntervalEnum.Second

                For j = 0 To objectNewValues.GetLength(0) - 1

                    'First put in a value that coincides with the continuous time series value of the
                    'newvalue at the same date time, then adds the value at a date time that is
                    'one sampling interval of time later.  This is done so to get a horizontal
                    'line at the y value for a specific interval of time.
                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    NewDates(Counter + 1) = StartDate.AddSeconds(TSIntervalUnit)

                    Counter += 2

                Next

            Case TSIntervalEnum.Minute

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    NewDates(Counter + 1) = StartDate.AddMinutes(TSIntervalUnit)

                    Counter += 2

                Next

            Case TSIntervalEnum.Hour

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    NewDates(Counter + 1) = StartDate.AddHours(TSIntervalUnit)

                    Counter += 2

                Next

            Case TSIntervalEnum.Day

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    ' AddDays takes a Double, so a fractional unit works: 0.5 adds twelve hours.
                    NewDates(Counter + 1) = StartDate.AddDays(TSIntervalUnit)

                    Counter += 2

                Next

            Case TSIntervalEnum.Week

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    NewDates(Counter + 1) = StartDate.AddDays(TSIntervalUnit * 7)

                    Counter += 2

                Next

            Case TSIntervalEnum.Month

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    ' AddMonths takes an Integer, so the unit is rounded with CInt.
                    NewDates(Counter + 1) = StartDate.AddMonths(CInt(TSIntervalUnit))

                    Counter += 2

                Next

            Case TSIntervalEnum.Year

                For j = 0 To objectNewValues.GetLength(0) - 1

                    NewValues(Counter) = objectNewValues(j)
                    NewValues(Counter + 1) = objectNewValues(j)
                    NewDates(Counter) = objectNewDates(j)

                    StartDate = CType(objectNewDates(j), System.DateTime)
                    NewDates(Counter + 1) = StartDate.AddYears(CInt(TSIntervalUnit))

                    Counter += 2

                Next

            Case TSIntervalEnum.Other

        End Select


    End Sub
    ''' <summary>
    ''' similar to create interval arrays, except will set the chart datetimes for y-value
    ''' at the middle interval of the time, either the day, week, month, for the date;
    ''' added to include D, W, M, and Y distances
    ''' </summary>
    Private Sub CreateMidPointArrays(ByRef NewValues As Object, ByVal NewDates As Object)

        If TSIntervalType = CType(-1, TSIntervalEnum) Or _
        TSIntervalType = TSIntervalEnum.Other Then
            Err.Raise(0, , "TS DataType property requires a TSInterval for plotting.  Please populate this " + vbCrLf + "attribute in the TSType Table and try again.")
        End If
        If Not (IsRegular) Then
            Err.Raise(0, , "TS must be regular to plot as an interval data type.")
        End If
        Dim objectNewValues(TSValues.GetUpperBound(0)) As Object
        Dim objectNewDates(TSDateTimes.GetUpperBound(0)) As Object
        Dim StartDate As DateTime

        Dim i As Integer
        Array.Copy(TSValues, objectNewValues, TSValues.GetLength(0))
        Array.Copy(TSDateTimes, objectNewDates, TSDateTimes.GetLength(0))

        ' Each value keeps a single point, moved to the middle of its interval.
        ReDim NewValues(objectNewValues.GetLength(0))
        ReDim NewDates(objectNewDates.GetLength(0))

        Select Case TSIntervalType
            Case TSIntervalEnum.Second
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    NewDates(i) = StartDate.AddSeconds(TSIntervalUnit / 2)
                Next
            Case TSIntervalEnum.Minute
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    NewDates(i) = StartDate.AddMinutes(TSIntervalUnit / 2)
                Next
            Case TSIntervalEnum.Hour
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    NewDates(i) = StartDate.AddHours(TSIntervalUnit / 2)
                Next
            Case TSIntervalEnum.Day
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    NewDates(i) = StartDate.AddDays(TSIntervalUnit / 2)
                Next
            Case TSIntervalEnum.Week
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    ' Half a week is 3.5 days per unit.
                    NewDates(i) = StartDate.AddDays((TSIntervalUnit) * 3.5)
                Next
            Case TSIntervalEnum.Month
                For i = 0 To objectNewValues.GetLength(0) - 1
                    NewValues(i) = objectNewValues(i)
                    StartDate = CType(objectNewDates(i), System.DateTime)
                    ' CInt rounds half to even: a unit of 3 shifts each date by CInt(1.5) = 2
                    ' months.
                    NewDates(i) = StartDate.AddMonths(CInt(TSIntervalUnit / 2))
                Next
            Case TSIntervalEnum.Other
        End Select

    End Sub

    ''' <summary>
    ''' Sets the shape of the time series from the feature with this FeatureID in the geodatabase
    ''' </summary>
    Private Sub SetShapeFromFeatureID()
        Try
            ' Any failure, including a missing feature, leaves the shape Nothing.
            Dim pFeat As ESRI.ArcGIS.Geodatabase.IFeature = GenUtils.GetFeatureArcObjects(sGeoDatabasePath, FeatureID)
            If pFeat IsNot Nothing Then
                m_Shape = pFeat.Shape
            Else
                m_Shape = Nothing
            End If
        Catch
            m_Shape = Nothing
        End Try
    End Sub
    Private Sub SetTSTypeInfo()

        ' Create a new connection to the Microsoft Access database
        Dim objAccessOLEDBconnection As New System.Data.OleDb.OleDbConnection

        ' Set the connection string
        objAccessOLEDBconnection.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source=" & _
        sGeoDatabasePathTSTypeTable & _
        ";User ID=Admin;Password="

        'Open the connection
        objAccessOLEDBconnection.Open()

        'dimension datarow, dataadapter, and datasets
        Dim objOLEDBdataadapter As System.Data.OleDb.OleDbDataAdapter
        Dim intColumnCount As Integer
        Dim objdatarowTSTypeInfo As System.Data.OleDb.OleDbDataAdapter
        Dim strSELECT As Object
        Dim objdatasetTSTypeInfo As System.Data.DataSet

        ' Set the create table command for TSID
        strSELECT = "SELECT * FROM " & _
            sTSTypeTable & " WHERE TSTypeID = " & lTSTypeID
        objdatarowTSTypeInfo = New System.Data.OleDb.OleDbDataAdapter(CType(strSELECT, String), objAccessOLEDBconnection)

        'set dataset
        objdatasetTSTypeInfo = New System.Data.DataSet
        objdatasetTSTypeInfo.Clear()

        'fill dataset
        Try
            objdatarowTSTypeInfo.Fill(objdatasetTSTypeInfo)
        Finally
            objAccessOLEDBconnection.Close()
        End Try


        'declare counters
        Dim i As Integer
        Dim sValueColumn As String
        Dim j As Integer
        Dim lTSTypeCount As Integer

        'make temporary table to hold TSTypeID
        Dim objtabletemp As DataTable
        objtabletemp = objdatasetTSTypeInfo.Tables(0)

        'count loop to check for single TSTypeID record loaded
        'Since this function is called to validate input in the case where this
        'failure will interupt system execution if debugging, return to avoid
        'debug interupts
        If objtabletemp.Rows.Count = 0 Then
            ' With no row or several rows, the type fields keep their defaults and construction
            ' continues.
            MsgBox("ERROR: TSTypeID is not within Table")
        ElseIf objtabletemp.Rows.Count = 1 Then
            'set TSTypeProperties
            For i = 0 To objtabletemp.Columns.Count - 1
                ' Columns are matched by caption regardless of case, and unknown columns are
                ' skipped.
                sValueColumn = objtabletemp.Columns(i).Caption.ToString.ToUpper
                Select Case sValueColumn
                    Case "VARIABLE"
                        sVariable = objtabletemp.Rows(0)(i)
                    Case "UNITS"
                        sUnits = objtabletemp.Rows(0)(i)
                    Case "ISREGULAR"
                        bIsRegular = objtabletemp.Rows(0)(i)
                    Case "TSINTERVALTYPE"
                        ' Stored integers are assigned to the enums unchecked, so a value outside
                        ' TSIntervalEnum is kept as is.
                        lTSIntervalType = CInt(objtabletemp.Rows(0)(i))
                    Case "TSINTERVALUNIT"
                        lTSIntervalUnit = CDbl(objtabletemp.Rows(0)(i))
                    Case "DATATYPE"
                        lDataType = CInt(objtabletemp.Rows(0)(i))
                    Case "ORIGIN"
                        sOrigin = objtabletemp.Rows(0)(i)
                    Case Else
                        'just move to next i value and test again
                End Select

            Next
        Else
            MsgBox("ERROR: More than one TSTYPEID in Table")
        End If
        'destroy temporary datatable
        objtabletemp = Nothing

    End Sub
    Private Sub SetHydroCode()
        ' Create a new connection to the Microsoft Access database
        Dim objAccessOLEDBconnection As New System.Data.OleDb.OleDbConnection
        ' Set the connection string
        objAccessOLEDBconnection.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source=" & _
        sGeoDatabasePath & _
        ";User ID=Admin;Password="
        'Open the connection
        objAccessOLEDBconnection.Open()
        'dimension datarow, dataadapter, and datasets
        Dim objdatarowTSType As System.Data.OleDb.OleDbDataAdapter
        Dim strSELECT As Object
        Dim objdatasetTSType As System.Data.DataSet
        ' Set the create table command for TSID
        strSELECT = "SELECT HydroCode FROM " & _
            sTimeSeriesTable & " WHERE FeatureID = " & lFeatureID
        ' This query runs against sGeoDatabasePath, even when the TimeSeries table was given with
        ' its own path.
        objdatarowTSType = New System.Data.OleDb.OleDbDataAdapter(CType(strSELECT, String), objAccessOLEDBconnection)
        objdatasetTSType = New System.Data.DataSet
        objdatasetTSType.Clear()
        Try
            ' A failed query, for example on a table without a HydroCode field, leaves HydroCode
            ' as "" rather than raising.
            objdatarowTSType.Fill(objdatasetTSType)
        Catch
            sHydroCode = ""
            objAccessOLEDBconnection.Close()
            Exit Sub
        End Try

        'hydrocode is stored in the TS table, so take it from the first row
        If objdatasetTSType.Tables(0).Rows.Count > 0 Then
            ' The HydroCode is read from the first row for this FeatureID, whatever its TSTypeID;
            ' a null becomes "".
            If Not (objdatasetTSType.Tables(0).Rows(0)(0).Equals(DBNull.Value)) Then
                sHydroCode = objdatasetTSType.Tables(0).Rows(0)(0)
            Else
                sHydroCode = ""
            End If
        Else
            sHydroCode = ""
        End If
        objAccessOLEDBconnection.Close()
    End Sub
    Private Sub SortTSDateTimes()
        ' As in SortTSValues, sorting a copy keeps dTSDateTimes paired with dTSValues.
        ReDim dTSDateTimesSorted(Me.dTSDateTimes.GetUpperBound(0))
        Array.Copy(dTSDateTimes, dTSDateTimesSorted, Me.dTSDateTimes.GetLength(0))
        Array.Sort(dTSDateTimesSorted)
    End Sub
    Private Function ValidateTSTable(ByVal pTSTable As ITable) As Boolean

        Dim qFieldName As String
        Dim qType As esriFieldType
        Dim qTypeString As String
        Dim pFields As IFields
        Dim idx As Long
        Dim pField As Field

        'initialize variables
        pFields = pTSTable.Fields

        ' FindField returns -1 for a missing field. Each field is checked in turn, and the first
        ' failure raises.
        qFieldName = "FeatureID"
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TimeSeries table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TimeSeries table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for TSTypeID
        qFieldName = "TSTypeID"
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TimeSeries table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TimeSeries table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for TSDateTime
        qFieldName = "TSDateTime"
        qType = esriFieldType.esriFieldTypeDate
        qTypeString = "Date"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TimeSeries table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TimeSeries table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for TSValue
        qFieldName = "TSValue"
        qType = esriFieldType.esriFieldTypeDouble
        qTypeString = "Double"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TimeSeries table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TimeSeries table is not type " & qTypeString)
                Return False
            End If
        End If

        Return True

    End Function
    Private Function ValidateTSTypeTable(ByVal pTSTypeTable As ITable) As Boolean

        Dim qFieldName As String
        Dim qType As esriFieldType
        Dim qTypeString As String
        Dim pFields As IFields
        Dim idx As Long
        Dim pField As Field

        'initialize variables
        pFields = pTSTypeTable.Fields

        'Test for TSTypeID
        qFieldName = "TSTypeID"
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for Variable
        qFieldName = "Variable"
        qType = esriFieldType.esriFieldTypeString
        qTypeString = "String"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for Units
        qFieldName = "Units"
        qType = esriFieldType.esriFieldTypeString
        qTypeString = "String"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for IsRegular
        qFieldName = "IsRegular"
        ' IsRegular must be stored as a long integer field.
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If


        'Test for TSIntervalType
        qFieldName = "TSIntervalType"
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for TSIntervalUnit
        qFieldName = "TSIntervalUnit"
        qType = esriFieldType.esriFieldTypeDouble
        qTypeString = "Double"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for DataType
        qFieldName = "DataType"
        qType = esriFieldType.esriFieldTypeInteger
        qTypeString = "Long Integer"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        'Test for Origin
        qFieldName = "Origin"
        qType = esriFieldType.esriFieldTypeString
        qTypeString = "String"
        idx = pFields.FindField(qFieldName)
        If idx = -1 Then
            Err.Raise(1, , "TSType table is missing " & qFieldName & " field")
            Return False
        Else
            pField = pFields.Field(CInt(idx))
            If pField.Type <> qType Then
                Err.Raise(1, , qFieldName & " field of TSType table is not type " & qTypeString)
                Return False
            End If
        End If

        Return True

    End Function

#End Region

End Class
