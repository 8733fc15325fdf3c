' Stand-in for the Jet OLE DB provider reached through System.Data.OleDb (Mono's OleDb is not
' implemented and its finalizer ends the process). Compiled into each project that calls it under
' the framework's full names, so these Friend types win over the framework's: OleDbConnection,
' OleDbDataAdapter, OleDbSchemaGuid (written as System.Data.OleDb.X, OleDb.X or X). The connection's Data
' Source is a geodatabase file (one DataSet written as XML with its schema, see stubs/ESRI/GdbFile.cs);
' the adapter runs "SELECT cols FROM table [WHERE condition] [ORDER BY cols]" on it, the condition
' through DataTable.Select, which reads #date# literals as Jet does; "?" takes the parameters in order.

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The file named by "Data Source=" in the connection string.</summary>
        Friend ReadOnly Property DataSource As String
            Get
                For Each part As String In ConnectionString.Split(";"c)
                    Dim pair() As String = part.Split(New Char() {"="c}, 2)
                    If pair.Length = 2 AndAlso String.Equals(pair(0).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                        Return pair(1).Trim()
                    End If
                Next
                Return ""
            End Get
        End Property

        Public Sub Open()
            If Not System.IO.File.Exists(DataSource) Then
                Throw New System.IO.FileNotFoundException("Database file not found: " & DataSource, DataSource)
            End If
        End Sub

        Public Sub Close()
        End Sub

        ''' <summary>The tables of the file, read as they are now.</summary>
        Friend Function ReadData() As DataSet
            Open()
            Dim ds As New DataSet
            ds.ReadXml(DataSource, XmlReadMode.ReadSchema)
            Return ds
        End Function

        ''' <summary>
        ''' Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE ("TABLE"), one row a table.
        ''' Columns: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, one row a column.
        ''' A restriction that is not Nothing must match (index 2: table name; index 3: table type
        ''' for Tables, column name for Columns).
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions() As Object) As DataTable
            Dim result As New DataTable(schema.ToString())
            Dim fourth As String = If(schema = OleDbSchemaGuid.Tables, "TABLE_TYPE", "COLUMN_NAME")
            For Each name As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", fourth}
                result.Columns.Add(name, GetType(String))
            Next
            For Each t As DataTable In ReadData().Tables
                If Not Fits(restrictions, 2, t.TableName) Then Continue For
                If schema = OleDbSchemaGuid.Tables Then
                    If Fits(restrictions, 3, "TABLE") Then result.Rows.Add(DBNull.Value, DBNull.Value, t.TableName, "TABLE")
                Else
                    For Each c As DataColumn In t.Columns
                        If Fits(restrictions, 3, c.ColumnName) Then result.Rows.Add(DBNull.Value, DBNull.Value, t.TableName, c.ColumnName)
                    Next
                End If
            Next
            Return result
        End Function

        Private Shared Function Fits(ByVal restrictions() As Object, ByVal i As Integer, ByVal value As String) As Boolean
            If restrictions Is Nothing OrElse restrictions.Length <= i Then Return True
            If restrictions(i) Is Nothing OrElse TypeOf restrictions(i) Is DBNull Then Return True
            Return String.Equals(CStr(restrictions(i)), value, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Friend Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid()
        Public Shared ReadOnly Columns As Guid = Guid.NewGuid()
    End Class

    Friend Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Friend Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection
    End Class

    Friend Class OleDbDataAdapter
        Public ReadOnly Property SelectCommand As New OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand.CommandText = selectCommandText
            SelectCommand.Connection = selectConnection
        End Sub

        ''' <summary>Adds the result as a new table ("Table", "Table1", ...) of the DataSet.</summary>
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Dim result As DataTable = Run()
            Dim name As String = "Table"
            Dim n As Integer = 0
            While dataSet.Tables.Contains(name)
                n += 1
                name = "Table" & n
            End While
            result.TableName = name
            dataSet.Tables.Add(result)
            Return result.Rows.Count
        End Function

        ''' <summary>Adds the result's columns (when missing) and rows to the table.</summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim result As DataTable = Run()
            dataTable.Load(result.CreateDataReader())
            Return result.Rows.Count
        End Function

        Private Function Run() As DataTable
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(SelectCommand.CommandText, _
                "^\s*SELECT\s+(?<cols>.+?)\s+FROM\s+(?<table>\[[^\]]+\]|[^\s;]+)(?:\s+WHERE\s+(?<where>.+?))?(?:\s+ORDER\s+BY\s+(?<order>.+?))?\s*;?\s*$", _
                System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
            If Not m.Success Then Throw New InvalidOperationException("Unsupported SQL: " & SelectCommand.CommandText)

            Dim tableName As String = m.Groups("table").Value.Trim("["c, "]"c)
            Dim data As DataSet = SelectCommand.Connection.ReadData()
            Dim source As DataTable = Nothing
            For Each t As DataTable In data.Tables
                If String.Equals(t.TableName, tableName, StringComparison.OrdinalIgnoreCase) Then source = t
            Next
            If source Is Nothing Then Throw New InvalidOperationException("Table not found: " & tableName)

            Dim where As String = BindParameters(m.Groups("where").Value)
            Dim order As String = m.Groups("order").Value.Replace("[", "").Replace("]", "")
            Dim selected As DataTable = source.Clone()
            For Each r As DataRow In source.Select(where, order)
                selected.ImportRow(r)
            Next

            Dim cols As String = m.Groups("cols").Value.Trim()
            If cols = "*" Then Return selected
            Dim names As New List(Of String)
            For Each c As String In cols.Split(","c)
                names.Add(c.Trim().Trim("["c, "]"c))
            Next
            Return New DataView(selected).ToTable(False, names.ToArray())
        End Function

        ''' <summary>Puts each parameter's value, as a literal, in place of its "?" (outside quotes).</summary>
        Private Function BindParameters(ByVal condition As String) As String
            Dim text As New System.Text.StringBuilder
            Dim inQuote As Boolean = False
            Dim n As Integer = 0
            For Each ch As Char In condition
                If ch = "'"c Then inQuote = Not inQuote
                If ch = "?"c AndAlso Not inQuote Then
                    text.Append(Literal(SelectCommand.Parameters.Values(n)))
                    n += 1
                Else
                    text.Append(ch)
                End If
            Next
            Return text.ToString()
        End Function

        Private Shared Function Literal(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return "NULL"
            If TypeOf value Is String Then Return "'" & CStr(value).Replace("'", "''") & "'"
            If TypeOf value Is DateTime Then Return "#" & CDate(value).ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
            If TypeOf value Is Boolean Then Return If(CBool(value), "True", "False")
            Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
