' Looks up tables, columns, features and feature classes in a personal geodatabase file in two
' ways: through Jet OLE DB schema and SELECT queries, or through ArcObjects workspace enumeration.
' It also classifies a unit abbreviation and steps a date forward by a coded interval. Each OLE DB
' routine opens and closes its own connection, so none is shared between calls, and GetTableNames
' and GetTableColumns reuse the caller's connection string. GetFeatureClass and the two
' GetFeatureADO overloads list every table, keep those whose columns include the key field, and
' count single-row matches across them. GetHydroIDFromHydroCode queries one named table and falls
' back to that whole-database scan when its query throws, while the ArcObjects lookups walk
' top-level datasets and then the classes inside feature datasets.
Imports ESRI.ArcGIS.Geodatabase

Public Module GenUtils
    ''' <summary>
    ''' Reads the Tables schema restricted to TABLE_TYPE "TABLE", so views and system tables are
    ''' left out, then compares the third schema column, TABLE_NAME, with sTableName.
    ''' </summary>
    Public Function TableExists(ByVal sTableName As String, ByVal sDBPath As String) As Boolean
        Dim conn As New OleDb.OleDbConnection
        Dim mySchema As DataTable
        Dim rowCount As Integer

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sDBPath + _
                                ";User ID=Admin;Password="

        ' Open throws if the file is missing or the Jet provider cannot read it; there is no
        ' handler here, so the exception reaches the caller.
        conn.Open()

        mySchema = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, _
                                            New Object() {Nothing, Nothing, Nothing, "TABLE"})
        ' The schema DataTable is detached from the connection, so the connection can be closed
        ' before its rows are scanned.
        conn.Close()

        ' An empty database gives zero rows, so the loop body never runs and the result is False.
        For rowCount = 0 To mySchema.Rows.Count - 1
            If mySchema.Rows(rowCount).Item(2) = sTableName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Restricts the Columns schema to rows whose TABLE_NAME is sTableName, then compares the
    ''' fourth schema column, COLUMN_NAME, with sColumnName; a table that does not exist yields no
    ''' rows and so False.
    ''' </summary>
    Public Function ColumnExists(ByVal sColumnName As String, ByVal sTableName As String, ByVal sDBPath As String) As Boolean
        Dim conn As New OleDb.OleDbConnection
        Dim mySchema As DataTable
        Dim rowCount As Integer

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sDBPath + _
                                ";User ID=Admin;Password="

        conn.Open()

        mySchema = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, _
                                            New Object() {Nothing, Nothing, sTableName, Nothing})
        conn.Close()

        For rowCount = 0 To mySchema.Rows.Count - 1
            If mySchema.Rows(rowCount).Item(3) = sColumnName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first column, FeatureID, of the first row in the table named sTSTable whose
    ''' HydroCode matches. The table name becomes part of the SQL text, while the code travels as a
    ''' parameter.
    ''' </summary>
    Public Function GetHydroIDFromHydroCode(ByVal sHydroCode As String, ByVal sGeodatabasePath As String, ByVal sTSTable As String) As Long
        Dim conn As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim ds As DataSet
        Dim da As OleDb.OleDbDataAdapter
        Dim ADOSeries As DataRow

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sGeodatabasePath + _
                                ";User ID=Admin;Password="

        conn.Open()

        ' OLE DB placeholders are positional, so only the order of the parameter added below
        ' matters, not its name.
        sSQL = "SELECT FeatureID, HydroCode From " + sTSTable + " WHERE HydroCode = ?"

        da = New OleDb.OleDbDataAdapter(sSQL, conn)
        ' A Nothing code is sent as an empty string, which matches rows whose HydroCode is empty
        ' but not rows where it is Null.
        da.SelectCommand.Parameters.AddWithValue("HydroCode", If(sHydroCode, String.Empty))
        ds = New DataSet
        ds.Clear()
        Try
            da.Fill(ds)
        Catch
            ' When the query throws, for example because sTSTable has no HydroCode column, the
            ' lookup scans every table for the code instead and returns that row's HydroID field
            ' rather than a FeatureID.
            ADOSeries = GetFeatureADO(sHydroCode, sGeodatabasePath)
            GetHydroIDFromHydroCode = ADOSeries("HydroID")
            Exit Function
        Finally
            ' Finally runs on both paths, including the Exit Function in the Catch, so the
            ' connection is closed either way.
            conn.Close()
        End Try
        ' Item(0) is FeatureID because it comes first in the SELECT list; when no row matches,
        ' Rows(0) throws and that exception reaches the caller.
        GetHydroIDFromHydroCode = ds.Tables(0).Rows(0).Item(0)
    End Function

    ''' <summary>
    ''' Returns the name of the one table that holds the given HydroID. It lists every table, checks
    ''' each table's columns for HydroID and queries only the tables that have it.
    ''' </summary>
    Public Function GetFeatureClass(ByVal HydroID As Long, ByVal Geodatabasepath As String) As String
        Dim conn As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable
        Dim sFCName As String
        Dim sReturnFCName As String
        Dim srowCount As Integer, sTableColsCount As Integer, rowCount As Integer

        Dim sTableArray() As String
        Dim sColArray() As String

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Geodatabasepath + _
                               ";User ID=Admin;Password="

        conn.Open()

        ' GetTableNames opens a second connection from the same string while this one is still
        ' open; it applies no type restriction, so system tables and views are listed too.
        sTableArray = GetTableNames(conn.ConnectionString)

        srowCount = 0
        For rowCount = 0 To sTableArray.GetLength(0) - 1

            sColArray = GetTableColumns(conn.ConnectionString, sTableArray(rowCount))
            For sTableColsCount = 0 To sColArray.GetUpperBound(0)
                If sColArray(sTableColsCount) = "HydroID" Then
                    ' CStr of a Long gives plain digits with an optional minus sign, so the number
                    ' can sit directly in the SQL text, e.g. WHERE HydroID = 42.
                    sSQL = "SELECT * FROM " & sTableArray(rowCount) & " WHERE HydroID = " & CStr(HydroID)
                    da = New OleDb.OleDbDataAdapter(sSQL, conn)
                    dt = New DataTable
                    da.Fill(dt)

                    ' srowCount counts tables with exactly one matching row, and a table with
                    ' several rows only shows a message. With HydroID 42 once in table A and three
                    ' times in table B, B shows the message, srowCount ends at 1 and "A" is
                    ' returned.
                    If dt.Rows.Count = 1 Then
                        srowCount += 1
                        sFCName = sTableArray(rowCount)
                    ElseIf dt.Rows.Count > 1 Then
                        MsgBox("HydroID is not unique")
                    End If
                End If
            Next
        Next
        conn.Close()
        ' Uniqueness is judged across tables. A HydroID found once in each of two tables shows the
        ' message and returns Nothing, because sReturnFCName is then never assigned; with no match
        ' at all, sFCName is still Nothing and so is the result.
        If srowCount > 1 Then
            MsgBox("HydroID is not unique")
        Else
            sReturnFCName = sFCName
        End If
        Return sReturnFCName
    End Function

    ''' <summary>
    ''' Runs the same cross-table scan as GetFeatureClass, keyed on a HydroCode column, but keeps
    ''' the matched DataRow instead of the table name. GetHydroIDFromHydroCode reads the HydroID
    ''' field from that row by name.
    ''' </summary>
    Private Function GetFeatureADO(ByVal HydroCode As String, ByVal GeodatabasePath As String) As DataRow
        Dim conn As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dr2 As DataRow
        Dim srowCount As Integer, sTableColsCount As Integer, rowCount As Integer

        Dim sTableArray() As String
        Dim sColArray() As String

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + GeodatabasePath + _
                                ";User ID=Admin;Password="

        conn.Open()

        sTableArray = GetTableNames(conn.ConnectionString)

        srowCount = 0
        For rowCount = 0 To sTableArray.GetLength(0) - 1

            sColArray = GetTableColumns(conn.ConnectionString, sTableArray(rowCount))
            For sTableColsCount = 0 To sColArray.GetLength(0) - 1
                If sColArray(sTableColsCount) = "HydroCode" Then
                    sSQL = "SELECT * FROM " & sTableArray(rowCount) & " WHERE HydroCode = ?"
                    da = New OleDb.OleDbDataAdapter(sSQL, conn)
                    ' The code value travels as a positional parameter, with Nothing sent as an
                    ' empty string, while the table name is part of the SQL text.
                    da.SelectCommand.Parameters.AddWithValue("HydroCode", If(HydroCode, String.Empty))
                    dt = New DataTable
                    da.Fill(dt)

                    If dt.Rows.Count = 1 Then
                        srowCount += 1
                        dr = dt.Rows(0)
                    ElseIf dt.Rows.Count > 1 Then
                        MsgBox("HydroCode is not unique")
                    End If
                End If
            Next
        Next
        conn.Close()
        ' Nothing comes back both when no table has a single match and when two or more do; only
        ' the second case shows a message.
        If srowCount > 1 Then
            MsgBox("HydroCode is not unique")
        Else
            dr2 = dr
        End If
        Return dr2
    End Function

    ''' <summary>
    ''' Classifies a unit abbreviation by finding an abbrev element in Conversions.xml, in the
    ''' running assembly's folder, whose text equals Unit. The name of that element's grandparent is
    ''' then mapped to a category, so an abbrev two levels below a Length element gives Length.
    ''' </summary>
    Public Function GetUnitType(ByVal Unit As String) As LANTEROTimeSeries.UnitTypeEnum
        Dim xDoc As New System.Xml.XmlDocument
        Dim i As Int32
        Dim sParentName As String
        Dim lSlash As Integer
        Dim sAssemblyPath As String
        Dim sFolderPath As String
        Dim AbbVals As System.Xml.XmlNodeList

        sAssemblyPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Location is a full file path, so the text up to the last directory separator is its
        ' folder: "folder\Tool.dll" gives "folder".
        lSlash = sAssemblyPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
        sFolderPath = sAssemblyPath.Substring(0, lSlash)

        ' Any load failure, whether the file is missing or the XML is malformed, shows the message
        ' and exits with the enum type's numeric zero, not UNKNOWN.
        Try
            xDoc.Load(sFolderPath & "\Conversions.xml")
        Catch ex As Exception
            MsgBox("Can not find the Conversions.xml file.  This file should exist in the folder " & _
                   "where ArcHydroTSWindow was installed.  The file is critical to this application " & _
                   "functioning correctly. Please reinstall the ArcHydroTSWindow to correct the problem.")
            Exit Function
        End Try

        ' GetElementsByTagName returns matches in document order. The first match whose
        ' grandparent name is recognised wins, and a match under an unrecognised name is passed
        ' over while the search goes on.
        AbbVals = xDoc.GetElementsByTagName("abbrev")
        For i = 0 To AbbVals.Count - 1
            If AbbVals(i).InnerText = Unit Then
                ' The category name must sit exactly two levels above the abbrev element, since
                ' one wrapping element is skipped.
                sParentName = AbbVals(i).ParentNode.ParentNode.Name
                If sParentName = "Length" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Length
                ElseIf sParentName = "Area" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Area
                ElseIf sParentName = "Volume" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Volume
                ElseIf sParentName = "Time" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Time
                ElseIf sParentName = "Mass" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Mass
                ElseIf sParentName = "Energy" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Energy
                ElseIf sParentName = "Concentration" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Concentration
                ElseIf sParentName = "Mass_per_area" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.MassPerArea
                ElseIf sParentName = "Mass_per_length" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.MassPerLength
                ElseIf sParentName = "MassFlowrate" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.MassFlowrate
                ElseIf sParentName = "MassAreaFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.MassAreaFlux
                ElseIf sParentName = "MassLineFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.MassLineFlux
                ElseIf sParentName = "VolumeFlowrate" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.VolumeFlowrate
                ElseIf sParentName = "VolumeAreaFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.VolumeAreaFlux
                ElseIf sParentName = "VolumeLineFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.VolumeLineFlux
                ElseIf sParentName = "Energy_per_volume" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.EnergyPerVolume
                ElseIf sParentName = "Energy_per_area" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.EnergyPerArea
                ElseIf sParentName = "Energy_per_length" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.EnergyPerLength
                ElseIf sParentName = "Power" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.Power
                ElseIf sParentName = "EnergyLineFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.EnergyLineFlux
                ElseIf sParentName = "EnergyAreaFlux" Then
                    Return LANTEROTimeSeries.UnitTypeEnum.EnergyAreaFlux
                End If
            End If
        Next

        ' Reached when no abbrev text matches Unit, or when none of the matching elements has a
        ' recognised category name.
        MsgBox(Unit & " is undefined within xml document.", MsgBoxStyle.Exclamation)
        ' Callers must test for UNKNOWN (-999); it is not one of the unit categories.
        Return LANTEROTimeSeries.UnitTypeEnum.UNKNOWN
    End Function

    ''' <summary>
    ''' HydroID overload of the cross-table scan. Visual Basic chooses it over the HydroCode
    ''' overload when the argument is a Long, and here the number is formatted into the SQL text
    ''' instead of being passed as a parameter.
    ''' </summary>
    Private Function GetFeatureADO(ByVal HydroID As Long, ByVal GeodatabasePath As String) As DataRow
        Dim conn As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dr2 As DataRow
        Dim srowCount As Integer, sTableColsCount As Integer, rowCount As Integer

        Dim sTableArray() As String
        Dim sColArray() As String

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + GeodatabasePath + _
                                ";User ID=Admin;Password="

        conn.Open()

        sTableArray = GetTableNames(conn.ConnectionString)

        srowCount = 0
        For rowCount = 0 To sTableArray.GetLength(0) - 1

            sColArray = GetTableColumns(conn.ConnectionString, sTableArray(rowCount))
            For sTableColsCount = 0 To sColArray.GetLength(0) - 1
                If sColArray(sTableColsCount) = "HydroID" Then
                    sSQL = "SELECT * FROM " & sTableArray(rowCount) & " WHERE HydroID = " & CStr(HydroID)
                    da = New OleDb.OleDbDataAdapter(sSQL, conn)
                    dt = New DataTable
                    da.Fill(dt)

                    If dt.Rows.Count = 1 Then
                        srowCount += 1
                        dr = dt.Rows(0)
                    ElseIf dt.Rows.Count > 1 Then
                        MsgBox("HydroID is not unique")
                    End If
                End If
            Next
        Next
        conn.Close()
        If srowCount > 1 Then
            MsgBox("HydroID is not unique")
        Else
            dr2 = dr
        End If
        Return dr2
    End Function
    ''' <summary>
    ''' Lists every entry in the Tables schema with no restriction, so user tables, views and system
    ''' tables all come back, in the order the provider returns them.
    ''' </summary>
    Private Function GetTableNames(ByVal connString As String) As String()
        Dim conn As New OleDb.OleDbConnection(connString)
        Dim mySchema As DataTable
        Dim rowCount As Integer
        Dim sTableArray() As String

        conn.Open()

        mySchema = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, _
                                            New Object() {Nothing, Nothing, Nothing, Nothing})
        conn.Close()

        ' With zero schema rows this is ReDim to -1, which gives a zero-length array rather than
        ' Nothing, so callers' loops run zero times.
        ReDim sTableArray(mySchema.Rows.Count - 1)
        For rowCount = 0 To mySchema.Rows.Count - 1
            sTableArray(rowCount) = (mySchema.Rows(rowCount).Item("TABLE_NAME").ToString)
        Next
        Return sTableArray
    End Function

    ''' <summary>
    ''' The table name is passed as a schema restriction, not as SQL text, so any name can be used;
    ''' an unknown table yields a zero-length array.
    ''' </summary>
    Private Function GetTableColumns(ByVal connString As String, _
                                   ByVal table As String) As String()
        Dim conn As New OleDb.OleDbConnection(connString)
        Dim mySchema As DataTable
        Dim columnCount As Integer
        Dim sColArray() As String

        conn.Open()

        mySchema = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, _
                                        New Object() {Nothing, Nothing, table, Nothing})
        conn.Close()

        ReDim sColArray(mySchema.Rows.Count - 1)
        For columnCount = 0 To mySchema.Rows.Count - 1
            sColArray(columnCount) = (mySchema.Rows(columnCount).Item("COLUMN_NAME").ToString)
        Next
        Return sColArray
    End Function

    ''' <summary>
    ''' Maps an interval code to one calendar step and adds it once. Codes 1 to 5 add that many
    ''' minutes; 6 to 9 add 10, 15, 20 and 30 minutes; 10 to 16 add 1, 2, 3, 4, 6, 8 and 12 hours;
    ''' 17 adds a day, 18 a week, 19 a month and 20 a year. The result is an Object because no
    ''' return type is declared.
    ''' </summary>
    Public Function IncreaseDateByInterval(ByVal StartDate As DateTime, ByVal TSInterval As Long)

        Try
            Select Case TSInterval
                ' Codes 21 to 98 match no inner case, 99 has an empty case, and codes outside 1 to
                ' 99 match no outer case; every one of these returns Nothing.
                Case 1 To 99
                    Select Case TSInterval
                        Case 1
                            Return DateAdd(DateInterval.Minute, 1, StartDate)
                        Case 2
                            Return DateAdd(DateInterval.Minute, 2, StartDate)
                        Case 3
                            Return DateAdd(DateInterval.Minute, 3, StartDate)
                        Case 4
                            Return DateAdd(DateInterval.Minute, 4, StartDate)
                        Case 5
                            Return DateAdd(DateInterval.Minute, 5, StartDate)
                        Case 6
                            Return DateAdd(DateInterval.Minute, 10, StartDate)
                        Case 7
                            Return DateAdd(DateInterval.Minute, 15, StartDate)
                        Case 8
                            Return DateAdd(DateInterval.Minute, 20, StartDate)
                        Case 9
                            Return DateAdd(DateInterval.Minute, 30, StartDate)
                        Case 10
                            Return DateAdd(DateInterval.Hour, 1, StartDate)
                        Case 11
                            Return DateAdd(DateInterval.Hour, 2, StartDate)
                        Case 12
                            Return DateAdd(DateInterval.Hour, 3, StartDate)

                        Case 13
                            Return DateAdd(DateInterval.Hour, 4, StartDate)

                        Case 14
                            Return DateAdd(DateInterval.Hour, 6, StartDate)
                        Case 15
                            Return DateAdd(DateInterval.Hour, 8, StartDate)
                        Case 16
                            Return DateAdd(DateInterval.Hour, 12, StartDate)
                        Case 17
                            Return DateAdd(DateInterval.Day, 1, StartDate)
                        Case 18
                            Return DateAdd(DateInterval.Day, 7, StartDate)
                        Case 19
                            ' A month step clamps to the end of a shorter month, so 31 January
                            ' plus one month gives the last day of February.
                            Return DateAdd(DateInterval.Month, 1, StartDate)
                        Case 20
                            ' A year step from 29 February lands on 28 February when the next year
                            ' is not a leap year.
                            Return DateAdd(DateInterval.Year, 1, StartDate)
                        Case 99
                    End Select
            End Select
        Catch
            ' DateAdd throws when the result leaves the DateTime range, for example one year added
            ' to 31 December 9999. That error is replaced by error number 1 with this description.
            Err.Raise(1, Description:="IncreaseDateByInterval: Invalid TSInterval")
        End Try

    End Function

    ''' <summary>
    '''  Finds the first feature with a HydroID field that equals the input HydroID and returns it.
    ''' </summary>
    ''' <param name="sGeodatabasePath">The full path to Geodatabase.</param>
    ''' <param name="lHydroID">The HydroID that uniquely identifies a feature.</param>
    ''' <returns>An IFeature when feature is found, and a null reference when the feature is not found.</returns>
    Public Function GetFeatureArcObjects(ByVal sGeodatabasePath As String, ByVal lHydroID As Long) As ESRI.ArcGIS.Geodatabase.IFeature
        Const cHydroID As String = "HydroID"
        Dim pWSFact As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactoryClass
        Dim pFeatWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
        Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim pEnumDataset As ESRI.ArcGIS.Geodatabase.IEnumDataset
        Dim pEnumSubset As ESRI.ArcGIS.Geodatabase.IEnumDataset
        Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset
        Dim pSubset As ESRI.ArcGIS.Geodatabase.IDataset
        Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim pFeatureDataset As ESRI.ArcGIS.Geodatabase.IFeatureDataset
        Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
        Dim counter As Object

        pFeatWS = pWSFact.OpenFromFile(sGeodatabasePath, 0)
        pWorkspace = pWSFact.OpenFromFile(sGeodatabasePath, 0)
        ' Top-level datasets of every type are enumerated. Each one is first tried as a feature
        ' class; if that cast fails, the Catch treats it as a feature dataset and walks its
        ' subsets instead.
        pEnumDataset = pWorkspace.Datasets(ESRI.ArcGIS.Geodatabase.esriDatasetType.esriDTAny)
        pDataset = pEnumDataset.Next
        While Not (pDataset Is Nothing)
            Try
                ' Assigning an IDataset to an IFeatureClass variable is a COM interface cast. It
                ' throws for a plain table or a feature dataset, and that throw is what sends
                ' control to the Catch.
                pFeatureClass = pDataset
                ' FindField returns -1 when the field is absent, so classes without HydroID are
                ' skipped without being queried.
                If Not pFeatureClass.Fields.FindField(cHydroID) = -1 Then
                    pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
                    ' A Long concatenates as plain digits, giving a clause such as HydroID = 42.
                    pQueryFilter.WhereClause = cHydroID & " = " & lHydroID
                    ' FeatureCount runs the filter once to pick the single, duplicate or no-match
                    ' case before any cursor is opened.
                    counter = pFeatureClass.FeatureCount(pQueryFilter)
                    ' Exactly one match returns that feature; a count of 2 or more stops the whole
                    ' search with Nothing; no match moves on to the next dataset.
                    If counter = 1 Then
                        ' A non-recycling cursor (second argument False) hands out a separate
                        ' feature object, so the returned feature stays valid after the cursor is
                        ' released.
                        pCursor = pFeatureClass.Search(pQueryFilter, False)
                        pFeature = pCursor.NextRow()
                        ' The cursor's COM object is released now rather than when the runtime
                        ' collects its wrapper; the feature itself is handed to the caller
                        ' unreleased.
                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pCursor)
                        GetFeatureArcObjects = pFeature
                        Exit Function
                    ElseIf counter > 1 Then
                        Return Nothing
                    End If
                End If
            Catch
                ' If the dataset cannot be treated as a feature dataset either, as with a plain
                ' table, the empty Catch below ends this branch and the outer loop moves on.
                Try
                    pFeatureDataset = pDataset
                    pEnumSubset = pFeatureDataset.Subsets
                    pSubset = pEnumSubset.Next
                    While Not pSubset Is Nothing
                        Try
                            ' Only feature-class subsets are queried; any other subset type just
                            ' advances the enumerator.
                            If pSubset.Type = esriDatasetType.esriDTFeatureClass Then
                                pFeatureClass = pSubset
                                If Not pFeatureClass.Fields.FindField(cHydroID) = -1 Then
                                    pQueryFilter = New QueryFilter
                                    pQueryFilter.WhereClause = cHydroID & " = " & lHydroID
                                    counter = pFeatureClass.FeatureCount(pQueryFilter)
                                    If counter = 1 Then
                                        pCursor = pFeatureClass.Search(pQueryFilter, False)
                                        pFeature = pCursor.NextRow()
                                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pCursor)
                                        GetFeatureArcObjects = pFeature
                                        Exit Function
                                    ElseIf counter > 1 Then
                                        ' A duplicate inside a feature dataset also ends the whole
                                        ' search with Nothing, as it does at the top level.
                                        Return Nothing
                                    End If
                                End If
                            End If
                            pSubset = pEnumSubset.Next
                        Catch
                            ' Advancing in the Catch as well keeps a failing subset from being
                            ' retried forever.
                            pSubset = pEnumSubset.Next
                        End Try
                    End While
                Catch
                End Try
            End Try

            pDataset = pEnumDataset.Next
        End While

        Return Nothing
    End Function

    ''' <summary>
    '''  Finds the first feature with a HydroCode field that equals the input HydroCode and returns it.
    ''' </summary>
    ''' <param name="sGeodatabasePath">The full path to Geodatabase.</param>
    ''' <param name="sHydroCode">The HydroCode that uniquely identifies a feature.</param>
    ''' <returns>An IFeature when feature is found, and a null reference when the feature is not found.</returns>
    Public Function GetFeatureArcObjects(ByVal sGeodatabasePath As String, ByVal sHydroCode As String) As ESRI.ArcGIS.Geodatabase.IFeature
        ' Runs the same two-level walk as the HydroID overload, but matches a text HydroCode
        ' field.
        Const cHydroCode As String = "HydroCode"
        Dim pWSFact As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactoryClass
        Dim pFeatWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
        Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim pEnumDataset As ESRI.ArcGIS.Geodatabase.IEnumDataset
        Dim pEnumSubset As ESRI.ArcGIS.Geodatabase.IEnumDataset
        Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset
        Dim pSubset As ESRI.ArcGIS.Geodatabase.IDataset
        Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim pFeatureDataset As ESRI.ArcGIS.Geodatabase.IFeatureDataset
        Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
        Dim counter As Object

        pFeatWS = pWSFact.OpenFromFile(sGeodatabasePath, 0)
        pWorkspace = pWSFact.OpenFromFile(sGeodatabasePath, 0)
        pEnumDataset = pWorkspace.Datasets(ESRI.ArcGIS.Geodatabase.esriDatasetType.esriDTAny)
        pDataset = pEnumDataset.Next
        While Not (pDataset Is Nothing)
            Try
                pFeatureClass = pDataset
                If Not pFeatureClass.Fields.FindField(cHydroCode) = -1 Then
                    pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
                    ' The code is quoted as an SQL string literal with each single quote doubled,
                    ' so A'1 becomes 'A''1'. Nothing is treated as an empty string and matches
                    ' empty codes only.
                    pQueryFilter.WhereClause = cHydroCode & " = '" & If(sHydroCode, String.Empty).Replace("'", "''") & "'"
                    counter = pFeatureClass.FeatureCount(pQueryFilter)
                    If counter = 1 Then
                        pCursor = pFeatureClass.Search(pQueryFilter, False)
                        pFeature = pCursor.NextRow()
                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pCursor)
                        GetFeatureArcObjects = pFeature
                        Exit Function
                    ElseIf counter > 1 Then
                        Return Nothing
                    End If
                End If
            Catch
                Try
                    pFeatureDataset = pDataset
                    pEnumSubset = pFeatureDataset.Subsets
                    pSubset = pEnumSubset.Next
                    While Not pSubset Is Nothing
                        Try
                            If pSubset.Type = esriDatasetType.esriDTFeatureClass Then
                                pFeatureClass = pSubset
                                If Not pFeatureClass.Fields.FindField(cHydroCode) = -1 Then
                                    pQueryFilter = New QueryFilter
                                    pQueryFilter.WhereClause = cHydroCode & " = '" & If(sHydroCode, String.Empty).Replace("'", "''") & "'"
                                    counter = pFeatureClass.FeatureCount(pQueryFilter)
                                    If counter = 1 Then
                                        pCursor = pFeatureClass.Search(pQueryFilter, False)
                                        pFeature = pCursor.NextRow()
                                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pCursor)
                                        GetFeatureArcObjects = pFeature
                                        Exit Function
                                    ElseIf counter > 1 Then
                                        ' As at the top level, a duplicate code in a nested class
                                        ' stops the search with Nothing.
                                        Return Nothing
                                    End If
                                End If
                            End If
                            pSubset = pEnumSubset.Next
                        Catch
                            pSubset = pEnumSubset.Next
                        End Try
                    End While
                Catch
                End Try
            End Try

            pDataset = pEnumDataset.Next
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds a dataset by name and returns it cast to IFeatureClass. A top-level match is cast
    ''' without a type check, so a same-named table or feature dataset makes the cast throw; that,
    ''' like a failure to open the workspace, is turned into error 1.
    ''' </summary>
    Public Function GetFeatureClassArcObjects(ByVal sGeodatabasePath As String, ByVal sFeatureClassName As String) As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Try
            Dim pWSFact As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactoryClass
            Dim pFeatWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
            Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
            Dim pEnumDataset As ESRI.ArcGIS.Geodatabase.IEnumDataset
            Dim pEnumSubset As ESRI.ArcGIS.Geodatabase.IEnumDataset
            Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset
            Dim pSubset As ESRI.ArcGIS.Geodatabase.IDataset
            Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeatureDataset As ESRI.ArcGIS.Geodatabase.IFeatureDataset

            pFeatWS = pWSFact.OpenFromFile(sGeodatabasePath, 0)
            pWorkspace = pWSFact.OpenFromFile(sGeodatabasePath, 0)
            pEnumDataset = pWorkspace.Datasets(ESRI.ArcGIS.Geodatabase.esriDatasetType.esriDTAny)
            pDataset = pEnumDataset.Next
            Do Until pDataset Is Nothing
                ' Matching follows enumeration order, so a nested class found inside an earlier
                ' feature dataset wins over a same-named top-level dataset that comes later.
                If pDataset.Name = sFeatureClassName Then
                    pFeatureClass = pDataset
                    Return pFeatureClass
                ElseIf pDataset.Type = ESRI.ArcGIS.Geodatabase.esriDatasetType.esriDTFeatureDataset Then
                    Try
                        pFeatureDataset = pDataset
                        pEnumSubset = pFeatureDataset.Subsets
                        pSubset = pEnumSubset.Next
                        Do While Not pSubset Is Nothing
                            Try
                                If pSubset.Name = sFeatureClassName Then
                                    pFeatureClass = pSubset
                                    Return pFeatureClass
                                End If
                                pSubset = pEnumSubset.Next
                            Catch
                                pSubset = pEnumSubset.Next
                            End Try
                        Loop
                    Catch
                    End Try
                End If
                pDataset = pEnumDataset.Next
            Loop
            ' Nothing means no top-level dataset or nested subset had that name.
            Return Nothing
        Catch
            ' Err.Raise replaces the original exception, so its type and message are lost; the
            ' caller sees error number 1 with this description.
            Err.Raise(Number:=1, Description:="Could not find feature class" & sFeatureClassName & " in " & sGeodatabasePath)
            Exit Function
        End Try
    End Function
End Module
