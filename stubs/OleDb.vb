' Stand-in for the Access engine behind System.Data.OleDb, which Mono does not implement. It is
' compiled into SPC, where its types are bound before System.Data's, so the program's OleDb code
' runs on it unchanged. The database is the file that the connection string's Data Source names,
' kept as a DataSet's XML. It runs the statements that the program issues and no others:
'   SELECT TOP n field, ... FROM table ORDER BY field DESC
'   INSERT INTO table (field, ...) VALUES ('text', ...)
'   CREATE TABLE table (field type, ...)
'   ALTER TABLE table ADD COLUMN field type
' A field of type COUNTER numbers the rows from 1; a field of any other type holds text.

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private ReadOnly ConnectionString As String
        Friend Data As DataSet

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Private ReadOnly Property FileName As String
            Get
                Dim builder As New Common.DbConnectionStringBuilder()
                builder.ConnectionString = ConnectionString
                Return builder("Data Source")
            End Get
        End Property

        Public Sub Open()
            Data = New DataSet()
            Data.ReadXml(FileName, XmlReadMode.ReadSchema)
        End Sub

        Public Sub Close()
            Data = Nothing
        End Sub

        Friend Sub Save()
            Data.WriteXml(FileName, XmlWriteMode.WriteSchema)
        End Sub

        ''' <summary>
        ''' The "Columns" collection: TABLE_NAME and COLUMN_NAME of each field.
        ''' </summary>
        Public Function GetSchema(ByVal collectionName As String) As DataTable
            ' Any collection other than Columns throws here, whereas System.Data's OleDbConnection
            ' also answers collections such as Tables and Indexes, and its Columns table carries
            ' more fields than these two.
            If collectionName <> "Columns" Then Throw New NotSupportedException(collectionName)
            Dim columns As New DataTable(collectionName)
            columns.Columns.Add("TABLE_NAME")
            columns.Columns.Add("COLUMN_NAME")
            For Each table As DataTable In Data.Tables
                For Each column As DataColumn In table.Columns
                    columns.Rows.Add(table.TableName, column.ColumnName)
                Next
            Next
            Return columns
        End Function

        Friend Function Table(ByVal name As String) As DataTable
            ' A missing table raises InvalidOperationException here, where the Access provider
            ' reports the missing input table as an OleDbException.
            If Not Data.Tables.Contains(name) Then Throw New InvalidOperationException("The table '" & name & "' does not exist.")
            Return Data.Tables(name)
        End Function
    End Class

    Public Class OleDbCommand
        Private ReadOnly CommandText As String
        Private ReadOnly Connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Private Function Parse(ByVal pattern As String) As Text.RegularExpressions.Match
            Return Text.RegularExpressions.Regex.Match(CommandText, "^\s*" & pattern & "\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim statement As Text.RegularExpressions.Match = Parse("SELECT\s+TOP\s+(\d+)\s+(.+?)\s+FROM\s+(\w+)\s+ORDER\s+BY\s+(\w+)\s+DESC")
            If Not statement.Success Then Throw New NotSupportedException(CommandText)
            Dim fields As String() = statement.Groups(2).Value.Split(","c).Select(Function(field) field.Trim()).ToArray()
            Dim sorted As New DataView(Connection.Table(statement.Groups(3).Value), "", statement.Groups(4).Value & " DESC", DataViewRowState.CurrentRows)
            ' Take keeps at most n rows, whereas the Access engine's TOP n also returns any rows
            ' that tie with the nth on the ORDER BY field.
            Return New OleDbDataReader(sorted.ToTable(False, fields).Rows.Cast(Of DataRow)().Take(CInt(statement.Groups(1).Value)).ToList())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim statement As Text.RegularExpressions.Match = Parse("INSERT\s+INTO\s+(\w+)\s*\(([^)]*)\)\s*VALUES\s*\((.*)\)")
            If statement.Success Then
                Dim target As DataTable = Connection.Table(statement.Groups(1).Value)
                Dim fields As String() = statement.Groups(2).Value.Split(","c)
                Dim values As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(statement.Groups(3).Value, "'((?:[^']|'')*)'")
                If values.Count <> fields.Length Then Throw New InvalidOperationException("The number of values does not match the number of fields.")
                Dim row As DataRow = target.NewRow()
                For index As Integer = 0 To fields.Length - 1
                    row(fields(index).Trim()) = values(index).Groups(1).Value.Replace("''", "'")
                Next
                target.Rows.Add(row)
                Connection.Save()
                Return 1
            End If
            statement = Parse("CREATE\s+TABLE\s+(\w+)\s*\((.*)\)")
            If statement.Success Then
                Dim created As DataTable = Connection.Data.Tables.Add(statement.Groups(1).Value)
                For Each definition As String In statement.Groups(2).Value.Split(","c)
                    AddColumn(created, definition)
                Next
                Connection.Save()
                Return 0
            End If
            statement = Parse("ALTER\s+TABLE\s+(\w+)\s+ADD\s+COLUMN\s+(.+)")
            If Not statement.Success Then Throw New NotSupportedException(CommandText)
            AddColumn(Connection.Table(statement.Groups(1).Value), statement.Groups(2).Value)
            Connection.Save()
            Return 0
        End Function

        Private Shared Sub AddColumn(ByVal target As DataTable, ByVal definition As String)
            Dim parts As String() = definition.Trim().Split({" "c}, 2)
            Dim column As New DataColumn(parts(0), GetType(String))
            If parts(1).Trim().ToUpperInvariant() = "COUNTER" Then
                column.DataType = GetType(Integer)
                column.AutoIncrement = True
                column.AutoIncrementSeed = 1
            End If
            target.Columns.Add(column)
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rows As List(Of DataRow)
        Private Position As Integer = -1

        Friend Sub New(ByVal rows As List(Of DataRow))
            Me.Rows = rows
        End Sub

        Public Function Read() As Boolean
            Position += 1
            Return Position < Rows.Count
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return Rows(Position)(ordinal)
        End Function
    End Class

End Namespace
