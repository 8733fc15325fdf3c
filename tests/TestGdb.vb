''' <summary>
''' Writes the small geodatabase file both test projects open (format: stubs/ESRI/GdbFile.cs). In the
''' feature dataset "Hydro": control volumes CV10 (HydroID 10, the square 0..1000 m) and CV11 (HydroID
''' 11, 2000..3000 m, coupled to nothing); monitoring points MP1 (1, at 100 100) and MP2 (2, at 900 900)
''' inside CV10 and MP3 (3, at 2500 500) without series; the rain area RA20 (20, -500..1500 m).
''' TSType, all daily but 6: 1 Flow m3/s, 2 Rainfall m/s (average), 3 Stage m, 4 Radiation W/m2
''' (average), 5 Sediment kg/s (average), 6 Level m (irregular), 7 Heat W/m (average).
''' TimeSeries for 1 to 5 January 2000: MP1 flows 10 20 30 40 50, MP2 flows 1 2 3 4 5, CV11 flows 7 on
''' the 2nd to 4th, RA20 rain 1E-6 m/s, MP2 stage 0.5; for 1 to 4 January: CV10 radiation 100, MP1
''' sediment 2 and heat 5; MP1 level 1.5 and 1.8 at two odd times. CouplingTable for CV10: MP1 in,
''' MP2 out, RA20 in. Outside the dataset the raster catalog "Rasters": R1 and R2, 2 x 2 cells of
''' 500 m from 0 0, values 1 2 / 3 4 and 10 20 / 30 40 (top row first).
''' </summary>
Module TestGdb
    Public ReadOnly Day1 As New DateTime(2000, 1, 1)

    ''' <summary>The file with every table but those named.</summary>
    Public Function Create(ByVal ParamArray without() As String) As String
        Dim ds As New DataSet("Geodatabase")

        Dim volumes As DataTable = FeatureClass(ds, "ControlVolume")
        volumes.Rows.Add(1, "POLYGON ((0 0, 1000 0, 1000 1000, 0 1000, 0 0))", 10, "CV10")
        volumes.Rows.Add(2, "POLYGON ((2000 0, 3000 0, 3000 1000, 2000 1000, 2000 0))", 11, "CV11")
        Dim points As DataTable = FeatureClass(ds, "MonitoringPoint")
        points.Rows.Add(1, "POINT (100 100)", 1, "MP1")
        points.Rows.Add(2, "POINT (900 900)", 2, "MP2")
        points.Rows.Add(3, "POINT (2500 500)", 3, "MP3")
        Dim areas As DataTable = FeatureClass(ds, "RainArea")
        areas.Rows.Add(1, "POLYGON ((-500 -500, 1500 -500, 1500 1500, -500 1500, -500 -500))", 20, "RA20")

        Dim types As DataTable = Table(ds, "TSType", "TSTypeID", GetType(Integer), "Variable", GetType(String), "Units", GetType(String), _
                                       "IsRegular", GetType(Integer), "TSIntervalType", GetType(Integer), "TSIntervalUnit", GetType(Double), _
                                       "DataType", GetType(Integer), "Origin", GetType(String))
        types.Rows.Add(1, "Flow", "m3/s", -1, 4, 1.0, 1, "1")
        types.Rows.Add(2, "Rainfall", "m/s", -1, 4, 1.0, 4, "1")
        types.Rows.Add(3, "Stage", "m", -1, 4, 1.0, 1, "1")
        types.Rows.Add(4, "Radiation", "W/m2", -1, 4, 1.0, 4, "1")
        types.Rows.Add(5, "Sediment", "kg/s", -1, 4, 1.0, 4, "1")
        types.Rows.Add(6, "Level", "m", 0, 7, 0.0, 1, "1")
        types.Rows.Add(7, "Heat", "W/m", -1, 4, 1.0, 4, "1")

        Dim ts As DataTable = Table(ds, "TimeSeries", "FeatureID", GetType(Integer), "TSTypeID", GetType(Integer), _
                                    "TSDateTime", GetType(DateTime), "TSValue", GetType(Double), "HydroCode", GetType(String))
        For d As Integer = 0 To 4
            ts.Rows.Add(1, 1, Day1.AddDays(d), 10.0 * (d + 1), "MP1")
            ts.Rows.Add(2, 1, Day1.AddDays(d), 1.0 * (d + 1), "MP2")
            If d >= 1 And d <= 3 Then ts.Rows.Add(11, 1, Day1.AddDays(d), 7.0, "CV11")
            ts.Rows.Add(20, 2, Day1.AddDays(d), 0.000001, "RA20")
            ts.Rows.Add(2, 3, Day1.AddDays(d), 0.5, "MP2")
            If d = 4 Then Continue For
            ts.Rows.Add(10, 4, Day1.AddDays(d), 100.0, "CV10")
            ts.Rows.Add(1, 5, Day1.AddDays(d), 2.0, "MP1")
            ts.Rows.Add(1, 7, Day1.AddDays(d), 5.0, "MP1")
        Next
        ts.Rows.Add(1, 6, Day1.AddHours(6), 1.5, "MP1")
        ts.Rows.Add(1, 6, Day1.AddHours(66), 1.8, "MP1")

        Dim coupling As DataTable = Table(ds, "CouplingTable", "FeatureID", GetType(Integer), "SourceSinkID", GetType(Integer), _
                                          "TSTypeID", GetType(Integer), "Direction", GetType(Integer))
        coupling.Rows.Add(10, 1, 1, 1)
        coupling.Rows.Add(10, 2, 1, 2)
        coupling.Rows.Add(10, 20, 2, 1)

        Dim rasters As DataTable = Table(ds, "Rasters", "OBJECTID", GetType(Integer), "Shape", GetType(String), _
                                         "Name", GetType(String), "Raster", GetType(String))
        rasters.ExtendedProperties("RasterCatalog") = "true"
        Dim footprint As String = "POLYGON ((0 0, 1000 0, 1000 1000, 0 1000, 0 0))"
        Dim header As String = "ncols 2" & vbLf & "nrows 2" & vbLf & "xllcorner 0" & vbLf & "yllcorner 0" & vbLf & "cellsize 500" & vbLf & "NODATA_value -9999" & vbLf
        rasters.Rows.Add(1, footprint, "R1", header & "1 2" & vbLf & "3 4")
        rasters.Rows.Add(2, footprint, "R2", header & "10 20" & vbLf & "30 40")

        For Each name As String In without
            ds.Tables.Remove(name)
        Next
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "tsgdb-" & Guid.NewGuid().ToString("N") & ".gdb.xml")
        ds.WriteXml(path, XmlWriteMode.WriteSchema)
        Return path
    End Function

    Private Function FeatureClass(ByVal ds As DataSet, ByVal name As String) As DataTable
        Dim t As DataTable = Table(ds, name, "OBJECTID", GetType(Integer), "Shape", GetType(String), "HydroID", GetType(Integer), "HydroCode", GetType(String))
        t.ExtendedProperties("FeatureDataset") = "Hydro"
        Return t
    End Function

    Private Function Table(ByVal ds As DataSet, ByVal name As String, ByVal ParamArray nameTypePairs() As Object) As DataTable
        Dim t As DataTable = ds.Tables.Add(name)
        For i As Integer = 0 To nameTypePairs.Length - 1 Step 2
            t.Columns.Add(CStr(nameTypePairs(i)), CType(nameTypePairs(i + 1), Type))
        Next
        Return t
    End Function

    ''' <summary>Takes a column out of a table of the file.</summary>
    Public Sub DropColumn(ByVal path As String, ByVal table As String, ByVal column As String)
        Dim ds As New DataSet
        ds.ReadXml(path, XmlReadMode.ReadSchema)
        ds.Tables(table).Columns.Remove(column)
        ds.WriteXml(path, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>The rows of a table as the file holds them now.</summary>
    Public Function ReadTable(ByVal path As String, ByVal table As String) As DataTable
        Dim ds As New DataSet
        ds.ReadXml(path, XmlReadMode.ReadSchema)
        Return ds.Tables(table)
    End Function
End Module
