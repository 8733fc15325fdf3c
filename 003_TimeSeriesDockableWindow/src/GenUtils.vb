' Provides lookups for the time series window over an ArcGIS personal geodatabase and the focused
' map. It turns a chart series back into a time series, finds features by HydroID or HydroCode,
' counts duplicate HydroIDs, flashes a feature on screen and probes tables and columns.
' Geodatabase access opens an AccessWorkspaceFactory workspace from a file path. Table and column
' discovery instead uses Jet OLE DB schema queries on the same file. Several methods read the
' module-level globals g_pMxDocument and g_appDisplay.
' SetTablesAsGlobalObjectsUsingFirstLayerInMap writes the three global table paths from the first
' map layer's workspace.
Imports NorvaNo
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Data.OleDb
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem




Public Module GenUtils

    ''' <summary>
    ''' Reads the Units value of the TSType row whose TSTypeID matches and converts it with
    ''' NorvaNo.GenUtils.GetUnitType. The workspace and table are opened afresh from the path on
    ''' each call. If no row matches, pRow is Nothing and the Fields access throws to the caller,
    ''' since there is no Try here.
    ''' </summary>
    Public Function GetTSUnitTypeFromTSTypeID(ByVal lTSTypeID As Long, ByVal sGeodatabasePath As String, Optional ByVal sTSTypeTable As String = "TSType") As LANTEROTimeSeries.UnitTypeEnum
        Dim lUnitsFieldOrdinal As Long
        Dim pTSTypeCursor As ICursor
        Dim pFWorkspace As IFeatureWorkspace
        Dim pQueryFilter As IQueryFilter
        Dim pRow As IRow
        Dim pWsf As IWorkspaceFactory
        Dim pTable As ITable
        Dim oUnitVal As Object
        Dim pJunkRow As IRow

        pWsf = New AccessWorkspaceFactory
        pFWorkspace = pWsf.OpenFromFile(sGeodatabasePath, 0)
        pTable = pFWorkspace.OpenTable(sTSTypeTable)

        pQueryFilter = New QueryFilter
        pQueryFilter.WhereClause = "TSTypeID = " & lTSTypeID
        pTSTypeCursor = pTable.Search(pQueryFilter, False)
        pRow = pTSTypeCursor.NextRow
        lUnitsFieldOrdinal = pRow.Fields.FindField("Units")

        oUnitVal = pRow.Value(lUnitsFieldOrdinal)
        ' A second row for the same TSTypeID means the ID is not unique. The function then returns
        ' Nothing, which for an enum return type becomes the enum's default value rather than a
        ' unit read from either row.
        pJunkRow = pTSTypeCursor.NextRow
        If pJunkRow IsNot Nothing Then
            GetTSUnitTypeFromTSTypeID = Nothing
        Else
            GetTSUnitTypeFromTSTypeID = NorvaNo.GenUtils.GetUnitType(oUnitVal)
        End If

    End Function
   
    ''' <summary>
    ''' Opens a short Jet OLE DB connection to the file and asks for the Tables schema restricted to
    ''' TABLE_TYPE "TABLE", so system tables and views are left out. Column 2 of each schema row is
    ''' TABLE_NAME. The first equal name returns True, and an empty schema result returns False.
    ''' </summary>
    Public Function TableExists(ByVal sTableName As String, ByVal sDBPath As String) As Boolean
        Dim i As Integer

        Dim connectionA As OleDbConnection = New OleDbConnection()
        ' Set the ConnectionString.
        connectionA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDBPath & ";User ID=Admin;Password="
        connectionA.Open()

        ' Get the Tables collection.
        Dim dt As DataTable = connectionA.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        connectionA.Close()

        ' Cycle through the Tables collection, comparing each table name
        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i)(2) = sTableName Then TableExists = True : Exit Function
        Next
        TableExists = False
    End Function

    ''' <summary>
    ''' Derives the table paths from the workspace of layer 0 of the focused map, so the first layer
    ''' must come from the geodatabase that holds the TimeSeries, TSType and CouplingTable tables.
    ''' With workspace path P, the globals become P\TimeSeries, P\TSType and P\CouplingTable. An
    ''' empty map returns False. Any exception also returns False, such as a first layer that does
    ''' not implement IDataset and fails the cast when assigned to pGeodataset.
    ''' </summary>
    Public Function SetTablesAsGlobalObjectsUsingFirstLayerInMap() As Boolean
        Try
            Dim pMap As IMap
            Dim pLayer As ILayer
            Dim pGeodataset As IDataset
            Dim sPathToDatabase As String

            pMap = g_pMxDocument.FocusMap
            If pMap.LayerCount = 0 Then
                SetTablesAsGlobalObjectsUsingFirstLayerInMap = False
                Exit Function
            End If

            pLayer = pMap.Layer(0)
            pGeodataset = pLayer
            sPathToDatabase = pGeodataset.Workspace.PathName
            g_sTimeSeriesTablePath = sPathToDatabase & "\TimeSeries"
            g_sTSTypeTablePath = sPathToDatabase & "\TSType"
            g_sCouplingTablePath = sPathToDatabase & "\CouplingTable"
            SetTablesAsGlobalObjectsUsingFirstLayerInMap = True
        Catch
            SetTablesAsGlobalObjectsUsingFirstLayerInMap = False
        End Try
    End Function

    ''' <summary>
    ''' Finds which table in the geodatabase holds the given HydroID by querying every table that
    ''' has a HydroID column through OleDb. GetTableNames and GetTableColumns each open their own
    ''' connection from the same connection string. MyConnection serves only the data adapters and
    ''' is closed in Finally. Any exception returns vbNullString.
    ''' </summary>
    Public Function GetFeatureClass(ByVal HydroID As Long, ByVal Geodatabasepath As String) As String

        Dim HydroIDcnt As Integer
        Dim FeatClass As String


        Dim MyConnection As OleDbConnection = New OleDbConnection
        MyConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Geodatabasepath & ";User ID=Admin;Password="


        Try

            MyConnection.Open()

            Dim MyDataAdater As OleDbDataAdapter
            Dim MyDataTable As DataTable
            Dim SqlString As String
            Dim m As Integer
            Dim n As Integer
            Dim k As Integer

            Dim TableNames() As String
            Dim ColumnNames() As String

            ' GetTableNames applies no type restriction, so system tables and views are scanned
            ' too if they carry a HydroID column.
            TableNames = GetTableNames(MyConnection.ConnectionString)

            HydroIDcnt = 0

            For n = 0 To (TableNames.GetLength(0) - 1)

                ColumnNames = GetTableColumns(MyConnection.ConnectionString, TableNames(n))

                For m = 0 To ColumnNames.GetUpperBound(0)
                    If ColumnNames(m) = "HydroID" Then
                        SqlString = "SELECT * FROM " & TableNames(n) & " WHERE HydroID = " & HydroID
                        MyDataAdater = New OleDbDataAdapter(SqlString, MyConnection)
                        MyDataTable = New DataTable

                        MyDataAdater.Fill(MyDataTable)
                        ' Only a table with exactly one matching row counts toward HydroIDcnt and
                        ' becomes FeatClass. A table with several matching rows shows the message,
                        ' but the scan goes on to the remaining tables.
                        If MyDataTable.Rows.Count = 1 Then
                            HydroIDcnt = HydroIDcnt + 1
                            FeatClass = TableNames(n)
                        ElseIf MyDataTable.Rows.Count > 1 Then
                            MsgBox("HydroID is not unique")

                        End If
                    End If
                Next
            Next

            ' Example: if tables A and B each hold one row with HydroID 7, HydroIDcnt is 2, the
            ' message is shown and the function ends without a Return, giving Nothing. With no
            ' match at all, FeatClass is never assigned and Nothing is returned.
            If HydroIDcnt > 1 Then
                MsgBox("HydroID is not unique")

            Else
                Return FeatClass
            End If

        Catch

            Return vbNullString
        Finally
            MyConnection.Close()
        End Try

    End Function
    ''' <summary>
    ''' Returns the TABLE_NAME of every row of the unrestricted Tables schema, in schema order. With
    ''' no tables the array has length zero, because New String(-1) {} creates an empty array.
    ''' </summary>
    Private Function GetTableNames(ByVal connString As String) As String()

        Dim openCon As OleDbConnection = New OleDbConnection(connString)

        openCon.Open()
        Dim tbls As DataTable = openCon.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        openCon.Close()
        Dim c As Integer
        Dim cnt As Integer
        Dim tblNames() As String = New String(tbls.Rows.Count - 1) {}
        For cnt = 0 To tbls.Rows.Count - 1

            'remove the schema from the returning value
            tblNames(cnt) = tbls.Rows(cnt)("TABLE_NAME").ToString()

        Next

        Return tblNames
    End Function

    ''' <summary>
    ''' The Columns schema restriction array is catalog, schema, table, column, so placing the table
    ''' name at index 2 limits the result to that table's columns. An unknown table yields an empty
    ''' array, whose GetUpperBound(0) of -1 makes the caller's loop run zero times.
    ''' </summary>
    Private Function GetTableColumns(ByVal connString As String, ByVal table As String) As String()

        Dim connect As OleDbConnection = New OleDbConnection(connString)

        connect.Open()
        Dim tbls As DataTable = connect.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, table, Nothing})
        connect.Close()
        Dim c As Integer
        Dim cnt As Integer
        Dim tblColumn() As String = New String(tbls.Rows.Count - 1) {}
        For cnt = 0 To tbls.Rows.Count - 1

            'remove the schema from the returning value
            tblColumn(cnt) = tbls.Rows(cnt)("COLUMN_NAME").ToString()


        Next

        Return tblColumn
    End Function

    ''' <summary>
    ''' Parses the caption, then locates the feature in the focused map to get its geodatabase and
    ''' HydroID. It then scans TSType for the row whose Variable equals the caption's variable name
    ''' and builds the time series from it. Returns Nothing when the field is neither HydroCode nor
    ''' FeatureID, or when no TSType row matches. Exceptions inside the Try show their description
    ''' and also return Nothing.
    ''' </summary>
    Public Function GetTSFromChart(ByVal oSeries As OWC10.ChSeries, ByVal pMap As IMap) As LANTEROTimeSeries

        Dim ochart As OWC10.ChChart
        Dim ospace As OWC10.ChChartSpace
        Dim lHydroID As Long
        Dim feat As IFeature
        Dim sCaption As String
        Dim sVariableName As String
        Dim sSpatialID As String
        Dim sSpatialIDValue As String
        Dim sGeodatabasePath As String

        Dim sSpatialIDField As String
        Dim sHydroID As String


        ochart = oSeries.Parent
        ospace = ochart.Parent
        sCaption = oSeries.Caption
        ' The caption is read as "<Variable> (<Field>: <Value>)<path>". For "Flow (FeatureID:
        ' 42)", sVariableName is "Flow" (the -1 drops the space before "("), sSpatialID is
        ' "FeatureID: 42", sSpatialIDField is "FeatureID" and sSpatialIDValue is "42" (the +2 skips
        ' ": "). A caption without "(", ")" or ":" throws here, before the Try, so the exception
        ' reaches the caller.
        sVariableName = sCaption.Substring(0, sCaption.IndexOf("(") - 1)
        sGeodatabasePath = sCaption.Substring(sCaption.IndexOf(")") + 1)
        sSpatialID = oSeries.Caption.Substring(sCaption.IndexOf("(") + 1, sCaption.IndexOf(")") - sCaption.IndexOf("(") - 1)
        sSpatialIDField = sSpatialID.Substring(0, sSpatialID.IndexOf(":"))
        sSpatialIDValue = sSpatialID.Substring(sSpatialID.IndexOf(":") + 2)

        Try


            ' A string argument selects the HydroCode overload of FindFeatureInMap. The CInt
            ' conversion in the FeatureID branch selects the Integer overload, which searches by
            ' HydroID.
            If sSpatialIDField = "HydroCode" Then
                feat = FindFeatureInMap(g_pMxDocument.FocusMap, sSpatialIDValue)
                Dim pDataSet As IDataset = feat.Class
                ' In both branches the path parsed from the caption is replaced by the workspace
                ' of the feature actually found, and that path is the one passed to
                ' LANTEROTimeSeries.
                sGeodatabasePath = pDataSet.Workspace.PathName
                lHydroID = feat.Value(feat.Fields.FindField("HydroID"))
            ElseIf sSpatialIDField = "FeatureID" Then
                feat = FindFeatureInMap(g_pMxDocument.FocusMap, CInt(sSpatialIDValue))
                Dim pDataSet As IDataset = feat.Class
                sGeodatabasePath = pDataSet.Workspace.PathName
                lHydroID = CLng(sSpatialIDValue)
            Else
                MsgBox("Can not find feature in map")
                Exit Function
            End If

            Dim lTSTypeID As Long
            Dim pFWorkspace As IFeatureWorkspace
            Dim pQueryFilter As IQueryFilter
            Dim pRow As IRow
            Dim pWsf As IWorkspaceFactory
            Dim pTable As ITable
            Dim pCursor As ICursor

            pWsf = New AccessWorkspaceFactory
            pFWorkspace = pWsf.OpenFromFile(sGeodatabasePath, 0)

            pTable = pFWorkspace.OpenTable("TSType")

            If pTable Is Nothing Then Exit Function
            ' -1 means no TSType row has a Variable equal to sVariableName, and in that case no
            ' time series is built.
            lTSTypeID = -1
            ' A Nothing filter returns every TSType row. The first row whose Variable equals
            ' sVariableName wins, so later rows with the same Variable are ignored.
            pCursor = pTable.Search(Nothing, False)
            pRow = pCursor.NextRow
            While Not pRow Is Nothing
                If pRow.Value(pRow.Fields.FindField("Variable")) = sVariableName Then
                    lTSTypeID = pRow.Value(pRow.Fields.FindField("TSTypeID"))
                    Exit While
                End If
                pRow = pCursor.NextRow
            End While

            If lTSTypeID <> -1 Then
                ' The time series is built from the HydroID, the matched TSTypeID and the
                ' workspace path of the found feature, naming the TimeSeries and TSType tables in
                ' that workspace.
                Dim pCTS As New LANTEROTimeSeries(lHydroID, lTSTypeID, sGeodatabasePath, "TimeSeries", "TSType", #1/1/1600#, #1/1/3000#)
                GetTSFromChart = pCTS
            Else
                GetTSFromChart = Nothing
            End If
        Catch
            MsgBox(Err.Description)

        End Try
    End Function

    ''' <summary>
    ''' Searches every feature class of the geodatabase, top-level or inside a feature dataset, for
    ''' a feature whose HydroID equals lHydroID. Classes are visited in the workspace's dataset
    ''' enumeration order. The first class with exactly one match returns that feature. A class with
    ''' more than one match returns Nothing at once without searching further, and no match anywhere
    ''' also returns Nothing.
    ''' </summary>
    Public Function FindFeature(ByVal sGeodatabasePath As String, ByVal lHydroID As Long) As IFeature
        Dim pWSF As IWorkspaceFactory
        Dim pFWS As IFeatureWorkspace
        Dim pWS As IWorkspace
        Dim pDSEnum As IEnumDataset
        Dim pDSEnumSub As IEnumDataset
        Dim pDS As IDataset
        Dim pDSSub As IDataset
        Dim pFC As IFeatureClass
        Dim pQF As IQueryFilter
        Dim pCursor As ICursor
        Dim pFeat As IFeature
        Dim pFeatDs As IFeatureDataset
        Dim v

        pWSF = New AccessWorkspaceFactory
        pFWS = pWSF.OpenFromFile(sGeodatabasePath, 0)
        pWS = pWSF.OpenFromFile(sGeodatabasePath, 0)

        pDSEnum = pWS.Datasets(esriDatasetType.esriDTAny)
        pDS = pDSEnum.Next
        Do Until pDS Is Nothing
            Try
                ' The cast to IFeatureClass throws for datasets that are not feature classes, and
                ' the Catch then treats the dataset as a feature dataset and walks its subsets. A
                ' dataset that is neither, such as a plain table, fails that second cast too and
                ' is skipped by the empty inner Catch.
                pFC = pDS
                If pFC.Fields.FindField("HydroID") <> -1 Then
                    pQF = New QueryFilter
                    pQF.WhereClause = "HydroID = " & lHydroID
                    ' FeatureCount with the same filter runs first, so a cursor is opened only
                    ' when exactly one feature matches.
                    v = pFC.FeatureCount(pQF)
                    If v = 1 Then
                        pCursor = pFC.Search(pQF, False)
                        pFeat = pCursor.NextRow
                        FindFeature = pFeat
                        Exit Function
                    ElseIf v > 1 Then
                        FindFeature = Nothing
                        Exit Function
                    End If
                End If
            Catch
                Try
                    pFeatDs = pDS
                    pDSEnumSub = pFeatDs.Subsets
                    pDSSub = pDSEnumSub.Next
                    Do Until pDSSub Is Nothing
                        Try
                            If pDSSub.Type = esriDatasetType.esriDTFeatureClass Then
                                pFC = pDSSub
                                If pFC.Fields.FindField("HydroID") <> -1 Then
                                    pQF = New QueryFilter
                                    pQF.WhereClause = "HydroID = " & lHydroID
                                    v = pFC.FeatureCount(pQF)
                                    If v = 1 Then
                                        pCursor = pFC.Search(pQF, False)
                                        pFeat = pCursor.NextRow
                                        FindFeature = pFeat
                                        Exit Function
                                    ElseIf v > 1 Then
                                        FindFeature = Nothing
                                        Exit Function
                                    End If
                                End If
                            End If
                            ' Both the normal path and the Catch advance the enumerator. An error
                            ' on one subset therefore skips only that subset, rather than ending
                            ' the walk or retrying the same subset.
                            pDSSub = pDSEnumSub.Next
                        Catch
                            pDSSub = pDSEnumSub.Next
                        End Try
                    Loop
                Catch
                End Try
            End Try
            pDS = pDSEnum.Next
        Loop

        FindFeature = Nothing

    End Function

    ''' <summary>
    ''' Uses the same traversal as FindFeature but never returns early: it adds up the match counts
    ''' of every feature class that has a HydroID field. Example: one match in class A and two in
    ''' class B give 1 + 2 = 3. A result of 0 means no feature has that HydroID, and a result above
    ''' 1 means the HydroID is repeated.
    ''' </summary>
    Public Function CheckForDuplicateFeatures(ByVal sGeodatabasePath As String, ByVal lHydroID As Long) As Long
        Dim pWSF As IWorkspaceFactory
        Dim pFWS As IFeatureWorkspace
        Dim pWS As IWorkspace
        Dim pDSEnum As IEnumDataset
        Dim pDSEnumSub As IEnumDataset
        Dim pDS As IDataset
        Dim pDSSub As IDataset
        Dim pFC As IFeatureClass
        Dim pQF As IQueryFilter
        Dim pCursor As ICursor
        Dim pFeat As IFeature
        Dim pFeatDs As IFeatureDataset
        Dim v

        pWSF = New AccessWorkspaceFactory
        pFWS = pWSF.OpenFromFile(sGeodatabasePath, 0)
        pWS = pWSF.OpenFromFile(sGeodatabasePath, 0)

        pDSEnum = pWS.Datasets(esriDatasetType.esriDTAny)
        pDS = pDSEnum.Next
        ' The return value doubles as the running total, so it is set to zero before the loop.
        CheckForDuplicateFeatures = 0
        Do Until pDS Is Nothing
            Try
                pFC = pDS
                If pFC.Fields.FindField("HydroID") <> -1 Then
                    pQF = New QueryFilter
                    pQF.WhereClause = "HydroID = " & lHydroID
                    v = pFC.FeatureCount(pQF)
                    If v = 1 Then
                        pCursor = pFC.Search(pQF, False)
                        pFeat = pCursor.NextRow
                        CheckForDuplicateFeatures = CheckForDuplicateFeatures + 1

                    ElseIf v > 1 Then
                        CheckForDuplicateFeatures = CheckForDuplicateFeatures + v
                    End If
                End If
            Catch
                Try
                    pFeatDs = pDS
                    pDSEnumSub = pFeatDs.Subsets
                    pDSSub = pDSEnumSub.Next
                    Do Until pDSSub Is Nothing
                        Try
                            If pDSSub.Type = esriDatasetType.esriDTFeatureClass Then
                                pFC = pDSSub
                                If pFC.Fields.FindField("HydroID") <> -1 Then
                                    pQF = New QueryFilter
                                    pQF.WhereClause = "HydroID = " & lHydroID
                                    v = pFC.FeatureCount(pQF)
                                    If v = 1 Then
                                        pCursor = pFC.Search(pQF, False)
                                        pFeat = pCursor.NextRow
                                        CheckForDuplicateFeatures = CheckForDuplicateFeatures + 1
                                    ElseIf v > 1 Then
                                        CheckForDuplicateFeatures = CheckForDuplicateFeatures + v
                                    End If
                                End If
                            End If
                            pDSSub = pDSEnumSub.Next
                        Catch
                            pDSSub = pDSEnumSub.Next
                        End Try
                    Loop


                Catch
                End Try
            End Try

            pDS = pDSEnum.Next
        Loop

    End Function


    ''' <summary>
    ''' Checks the map's layers in order and returns the feature from the first layer whose feature
    ''' class has a HydroCode field and exactly one feature with that code. Every layer is cast to
    ''' IFeatureLayer, so a non-feature layer throws, and the surrounding Try then ends the search
    ''' with Nothing. If no layer has exactly one match, the result is Nothing.
    ''' </summary>
    Public Function FindFeatureInMap(ByVal pMap As ESRI.ArcGIS.Carto.IMap, ByVal sHydroCode As String) As IFeature
        Dim lLayerCount As Integer
        Dim lFeatureCount As Long
        Dim pQueryFilter As IQueryFilter = New QueryFilterClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeatureLayer As IFeatureLayer

        Try
            For lLayerCount = 0 To pMap.LayerCount - 1
                pFeatureLayer = pMap.Layer(lLayerCount)
                If Not pFeatureLayer.FeatureClass.Fields.FindField("HydroCode") = -1 Then
                    ' Single quotes in the code are doubled so the value stays one SQL string
                    ' literal; a code A'B becomes 'A''B'.
                    pQueryFilter.WhereClause = "HydroCode = '" & Replace(sHydroCode, "'", "''") & "'"
                    lFeatureCount = pFeatureLayer.FeatureClass.FeatureCount(pQueryFilter)
                    If lFeatureCount = 1 Then
                        pFeatureCursor = pFeatureLayer.Search(pQueryFilter, False)
                        Return pFeatureCursor.NextFeature
                    ElseIf lFeatureCount > 1 Then
                        Err.Raise(1, , "Non Unique HydroCode")
                        Return Nothing
                    End If
                End If
            Next
            Return Nothing

        Catch
        End Try
    End Function
    ''' <summary>
    ''' Locates the single feature with the given HydroCode in the map's layers, then flashes it on
    ''' g_appDisplay through that layer's IIdentify. The loop stops at the first layer with exactly
    ''' one match and keeps that layer's IIdentify and cursor. A layer with several matches raises
    ''' "Non Unique HydroCode" to the caller, since there is no Try here. With no match, the cursor
    ''' stays Nothing and the function returns Nothing.
    ''' </summary>
    Public Function FlashFeature(ByVal pMap As ESRI.ArcGIS.Carto.IMap, ByVal sHydroCode As String)
        Dim lLayerCount As Integer
        Dim lFeatureCount As Long
        Dim pQueryFilter As IQueryFilter = New QueryFilterClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pIdentify As IIdentify
        Dim pFeatureLayer As IFeatureLayer
        Dim pFeature As IFeature

        For lLayerCount = 0 To pMap.LayerCount - 1
            pFeatureLayer = pMap.Layer(lLayerCount)
            If Not pFeatureLayer.FeatureClass.Fields.FindField("HydroCode") = -1 Then
                pQueryFilter.WhereClause = "HydroCode = '" & Replace(sHydroCode, "'", "''") & "'"
                lFeatureCount = pFeatureLayer.FeatureClass.FeatureCount(pQueryFilter)
                If lFeatureCount = 1 Then
                    pIdentify = pFeatureLayer
                    pFeatureCursor = pFeatureLayer.Search(pQueryFilter, False)
                    Exit For
                ElseIf lFeatureCount > 1 Then
                    Err.Raise(1, , "Non Unique HydroCode")
                    Return Nothing
                End If
            End If
        Next

        If pFeatureCursor Is Nothing Then Return Nothing
        pFeature = pFeatureCursor.NextFeature

        If Not pFeature Is Nothing Then
            ' Polygons are identified at their area centroid and points at their own shape.
            ' Element(0), the first identify result at that location, is the object that flashes.
            ' Any other geometry type, such as a polyline, is not flashed.
            If pFeature.Shape.GeometryType = esriGeometryType.esriGeometryPolygon Then
                Dim pArea As IArea
                Dim pFID As IFeatureIdentifyObj
                Dim pIDArray As IArray
                Dim pIDO As IIdentifyObj

                pArea = pFeature.Shape
                pIDArray = pIdentify.Identify(pArea.Centroid)
                pFID = pIDArray.Element(0)
                pIDO = pFID
                pIDO.Flash(g_appDisplay)
            ElseIf pFeature.Shape.GeometryType = esriGeometryType.esriGeometryPoint Then
                Dim pFID As IFeatureIdentifyObj
                Dim pIDArray As IArray
                Dim pIDO As IIdentifyObj

                pIDArray = pIdentify.Identify(pFeature.Shape)
                pFID = pIDArray.Element(0)
                pIDO = pFID
                pIDO.Flash(g_appDisplay)
            End If
        End If
    End Function
    ''' <summary>
    ''' Follows the same flow as the HydroCode overload, but matches the numeric HydroID field
    ''' without quoting. It raises "Non Unique HydroID" when a layer holds several matches.
    ''' </summary>
    Public Function FlashFeature(ByVal pMap As ESRI.ArcGIS.Carto.IMap, ByVal lHydroID As Long)
        Dim lLayerCount As Integer
        Dim lFeatureCount As Long
        Dim pQueryFilter As IQueryFilter = New QueryFilterClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pIdentify As IIdentify
        Dim pFeatureLayer As IFeatureLayer
        Dim pFeature As IFeature

        For lLayerCount = 0 To pMap.LayerCount - 1
            pFeatureLayer = pMap.Layer(lLayerCount)
            If Not pFeatureLayer.FeatureClass.Fields.FindField("HydroID") = -1 Then
                pQueryFilter.WhereClause = "HydroID = " & lHydroID
                lFeatureCount = pFeatureLayer.FeatureClass.FeatureCount(pQueryFilter)
                If lFeatureCount = 1 Then
                    pIdentify = pFeatureLayer
                    pFeatureCursor = pFeatureLayer.Search(pQueryFilter, False)
                    Exit For
                ElseIf lFeatureCount > 1 Then
                    Err.Raise(1, , "Non Unique HydroID")
                    Return Nothing
                End If
            End If
        Next

        If pFeatureCursor Is Nothing Then Return Nothing
        pFeature = pFeatureCursor.NextFeature

        If Not pFeature Is Nothing Then
            If pFeature.Shape.GeometryType = esriGeometryType.esriGeometryPolygon Then
                Dim pArea As IArea
                Dim pFID As IFeatureIdentifyObj
                Dim pIDArray As IArray
                Dim pIDO As IIdentifyObj

                pArea = pFeature.Shape
                pIDArray = pIdentify.Identify(pArea.Centroid)
                pFID = pIDArray.Element(0)
                pIDO = pFID
                pIDO.Flash(g_appDisplay)
            ElseIf pFeature.Shape.GeometryType = esriGeometryType.esriGeometryPoint Then
                Dim pFID As IFeatureIdentifyObj
                Dim pIDArray As IArray
                Dim pIDO As IIdentifyObj

                pIDArray = pIdentify.Identify(pFeature.Shape)
                pFID = pIDArray.Element(0)
                pIDO = pFID
                pIDO.Flash(g_appDisplay)

            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the first feature in the map's layers whose HydroID equals lHydroID, checking layers
    ''' in order and skipping those without a HydroID field. Unlike the HydroCode overload it has no
    ''' Try, so a failed layer cast or the "Non Unique HydroID" error reaches the caller.
    ''' </summary>
    Public Function FindFeatureInMap(ByVal pMap As ESRI.ArcGIS.Carto.IMap, ByVal lHydroID As Integer) As IFeature
        Dim lLayerCount As Integer
        Dim lFeatureCount As Long
        Dim pQueryFilter As IQueryFilter = New QueryFilterClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeatureLayer As IFeatureLayer

        For lLayerCount = 0 To pMap.LayerCount - 1
            pFeatureLayer = pMap.Layer(lLayerCount)
            If Not pFeatureLayer.FeatureClass.Fields.FindField("HydroID") = -1 Then
                pQueryFilter.WhereClause = "HydroID = " & lHydroID
                lFeatureCount = pFeatureLayer.FeatureClass.FeatureCount(pQueryFilter)
                If lFeatureCount = 1 Then
                    pFeatureCursor = pFeatureLayer.Search(pQueryFilter, False)
                    Return pFeatureCursor.NextFeature
                ElseIf lFeatureCount > 1 Then
                    Err.Raise(1, , "Non Unique HydroID")
                    Return Nothing
                End If
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Mirrors the HydroID version of FindFeature over the same top-level and nested feature
    ''' classes, but matches the HydroCode text field, with single quotes doubled in the filter. A
    ''' class holding several features with that code returns Nothing at once.
    ''' </summary>
    Public Function FindFeature(ByVal sGeodatabasePath As String, ByVal sHydroCode As String) As IFeature
        Dim pWSF As IWorkspaceFactory
        Dim pFWS As IFeatureWorkspace
        Dim pWS As IWorkspace
        Dim pDSEnum As IEnumDataset
        Dim pDSEnumSub As IEnumDataset
        Dim pDS As IDataset
        Dim pDSSub As IDataset
        Dim pFC As IFeatureClass
        Dim pQF As IQueryFilter
        Dim pCursor As ICursor
        Dim pFeat As IFeature
        Dim pFeatDs As IFeatureDataset
        Dim v

        pWSF = New AccessWorkspaceFactory
        pFWS = pWSF.OpenFromFile(sGeodatabasePath, 0)
        pWS = pWSF.OpenFromFile(sGeodatabasePath, 0)

        pDSEnum = pWS.Datasets(esriDatasetType.esriDTAny)
        pDS = pDSEnum.Next
        Do Until pDS Is Nothing
            Try
                pFC = pDS
                If pFC.Fields.FindField("HydroCode") <> -1 Then
                    pQF = New QueryFilter
                    pQF.WhereClause = "HydroCode = '" & Replace(sHydroCode, "'", "''") & "'"
                    v = pFC.FeatureCount(pQF)
                    If v = 1 Then
                        pCursor = pFC.Search(pQF, False)
                        pFeat = pCursor.NextRow
                        FindFeature = pFeat
                        Exit Function
                    ElseIf v > 1 Then
                        FindFeature = Nothing
                        Exit Function
                    End If
                End If
            Catch
                Try
                    pFeatDs = pDS
                    pDSEnumSub = pFeatDs.Subsets
                    pDSSub = pDSEnumSub.Next
                    Do Until pDSSub Is Nothing
                        Try
                            If pDSSub.Type = esriDatasetType.esriDTFeatureClass Then
                                pFC = pDSSub
                                If pFC.Fields.FindField("HydroCode") <> -1 Then
                                    pQF = New QueryFilter
                                    pQF.WhereClause = "HydroCode = '" & Replace(sHydroCode, "'", "''") & "'"
                                    v = pFC.FeatureCount(pQF)
                                    If v = 1 Then
                                        pCursor = pFC.Search(pQF, False)
                                        pFeat = pCursor.NextRow
                                        FindFeature = pFeat
                                        Exit Function
                                    ElseIf v > 1 Then
                                        FindFeature = Nothing
                                        Exit Function
                                    End If
                                End If
                            End If
                            pDSSub = pDSEnumSub.Next
                        Catch
                            pDSSub = pDSEnumSub.Next
                        End Try
                    Loop
                Catch
                End Try
            End Try
            pDS = pDSEnum.Next
        Loop

        FindFeature = Nothing
    End Function


End Module
