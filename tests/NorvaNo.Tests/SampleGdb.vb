''' <summary>
''' Writes the small geodatabase file the tests read (format: stubs/ESRI/GdbFile.cs): in the feature
''' dataset "Hydro" the monitoring points MP1 (HydroID 1) and MP2 (HydroID 2) and the control volume
''' CV10 (HydroID 10, a 1000 m square); TSType rows 1 Flow m3/s, 2 Rainfall m/s, 3 Stage m (irregular),
''' 4 Radiation W/m2, 5 Sediment kg/s, all daily averages but 3; TimeSeries rows for them in January 2000.
''' </summary>
Module SampleGdb
    Public Function Create(Optional ByVal withTSType As Boolean = True) As String
        Dim ds As New DataSet("Geodatabase")

        Dim points As DataTable = FeatureClass(ds, "MonitoringPoint")
        points.Rows.Add(1, "POINT (100 100)", 1, "MP1")
        points.Rows.Add(2, "POINT (5000 5000)", 2, "MP2")
        Dim volumes As DataTable = FeatureClass(ds, "ControlVolume")
        volumes.Rows.Add(1, "POLYGON ((0 0, 1000 0, 1000 1000, 0 1000, 0 0))", 10, "CV10")

        If withTSType Then
            Dim types As DataTable = ds.Tables.Add("TSType")
            AddColumns(types, "TSTypeID", GetType(Integer), "Variable", GetType(String), "Units", GetType(String), _
                       "IsRegular", GetType(Integer), "TSIntervalType", GetType(Integer), "TSIntervalUnit", GetType(Double), _
                       "DataType", GetType(Integer), "Origin", GetType(String))
            types.Rows.Add(1, "Flow", "m3/s", -1, 4, 1.0, 4, "Observed")
            types.Rows.Add(2, "Rainfall", "m/s", -1, 4, 1.0, 4, "Observed")
            types.Rows.Add(3, "Stage", "m", 0, 7, 0.0, 1, "Observed")
            types.Rows.Add(4, "Radiation", "W/m2", -1, 4, 1.0, 4, "Observed")
            types.Rows.Add(5, "Sediment", "kg/s", -1, 4, 1.0, 4, "Observed")
        End If

        Dim ts As DataTable = ds.Tables.Add("TimeSeries")
        AddColumns(ts, "FeatureID", GetType(Integer), "TSTypeID", GetType(Integer), "TSDateTime", GetType(DateTime), _
                   "TSValue", GetType(Double), "HydroCode", GetType(String))
        For d As Integer = 1 To 14
            ts.Rows.Add(1, 1, New DateTime(2000, 1, d), CDbl(d), "MP1")
        Next
        For d As Integer = 3 To 14
            ts.Rows.Add(2, 1, New DateTime(2000, 1, d), 10.0, "MP2")
        Next
        For d As Integer = 1 To 4
            ts.Rows.Add(10, 2, New DateTime(2000, 1, d), 0.000001 * d, "CV10")
            ts.Rows.Add(10, 4, New DateTime(2000, 1, d), 100.0, "CV10")
            ts.Rows.Add(1, 5, New DateTime(2000, 1, d), 2.0, "MP1")
        Next
        ts.Rows.Add(1, 3, New DateTime(2000, 1, 1, 6, 0, 0), 1.5, "MP1")
        ts.Rows.Add(1, 3, New DateTime(2000, 1, 3, 18, 0, 0), 1.8, "MP1")

        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "norvano-" & Guid.NewGuid().ToString("N") & ".gdb.xml")
        ds.WriteXml(path, XmlWriteMode.WriteSchema)
        Return path
    End Function

    Private Function FeatureClass(ByVal ds As DataSet, ByVal name As String) As DataTable
        Dim t As DataTable = ds.Tables.Add(name)
        AddColumns(t, "OBJECTID", GetType(Integer), "Shape", GetType(String), "HydroID", GetType(Integer), "HydroCode", GetType(String))
        t.ExtendedProperties("FeatureDataset") = "Hydro"
        Return t
    End Function

    Private Sub AddColumns(ByVal t As DataTable, ByVal ParamArray nameTypePairs() As Object)
        For i As Integer = 0 To nameTypePairs.Length - 1 Step 2
            t.Columns.Add(CStr(nameTypePairs(i)), CType(nameTypePairs(i + 1), Type))
        Next
    End Sub

    ''' <summary>The rows of a table as the file holds them now.</summary>
    Public Function ReadTable(ByVal path As String, ByVal table As String) As DataTable
        Dim ds As New DataSet
        ds.ReadXml(path, XmlReadMode.ReadSchema)
        Return ds.Tables(table)
    End Function
End Module

''' <summary>
''' Closes every message box the code shows (from a background thread) and keeps its text, so
''' that a MsgBox never waits for a click during the tests.
''' </summary>
Module MessageBoxes
    Private ReadOnly Shown As New List(Of String)
    Private ReadOnly Handled As New HashSet(Of Form)
    Private Watcher As Threading.Thread

    Public Sub Watch()
        SyncLock Shown
            Shown.Clear()
            If Watcher IsNot Nothing Then Return
            Watcher = New Threading.Thread(AddressOf Poll) With {.IsBackground = True}
            Watcher.Start()
        End SyncLock
    End Sub

    Public Function Texts() As String()
        SyncLock Shown
            Return Shown.ToArray()
        End SyncLock
    End Function

    Private Sub Poll()
        Dim textField As Reflection.FieldInfo = Nothing
        Do
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated AndAlso Handled.Add(f) Then
                        If textField Is Nothing Then textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        SyncLock Shown
                            Shown.Add(CStr(textField.GetValue(f)))
                        End SyncLock
                        Dim box As Form = f
                        box.BeginInvoke(New MethodInvoker(Sub() box.Close()))
                    End If
                Next
            Catch
            End Try
            Threading.Thread.Sleep(30)
        Loop
    End Sub
End Module
