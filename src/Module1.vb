''' <summary>
''' Settings and helpers shared by the chart, the activation and the local database.
''' </summary>
Module Module1

    ''' <summary>
    ''' The folder for the program's data: the database and the activation file.
    ''' </summary>
    Public DataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\SPC Analytics"

    ''' <summary>
    ''' The licence server's host.
    ''' </summary>
    Public MyWebsite As String = "localhost"

    Public Const EncryptedFilePassword As String = "SPC Analytics activation file"
    Public Const MySalt As String = "SPCAnalytics"

    Public DecryptedText As String
    Public DatabaseDecryptedText As String
    Public CPUID As String

    ''' <summary>
    ''' The database that Load copies from chart_blank.mdb when it is missing.
    ''' </summary>
    Public ReadOnly Property DataFile As String
        Get
            Return DataFolder & "\chart.mdb"
        End Get
    End Property

    Public ReadOnly Property MyConnectionString As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataFile
        End Get
    End Property

    Public ReadOnly Property MyActivationFile As String
        Get
            Return DataFolder & "\activation.txt"
        End Get
    End Property

    Public ReadOnly Property MyEncryptedActivationFile As String
        Get
            Return DataFolder & "\activation.dat"
        End Get
    End Property

    ''' <summary>
    ''' True when another process of this program runs.
    ''' </summary>
    Public Function AlreadyRunning() As Boolean
        Dim current As Process = Process.GetCurrentProcess()
        For Each other As Process In Process.GetProcesses()
            If other.Id <> current.Id AndAlso ProgramName(other) = current.ProcessName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The process's name. Under Mono another program's process is named after the runtime, so
    ''' its program is read from its command line. A process that has ended gives "".
    ''' </summary>
    Private Function ProgramName(ByVal other As Process) As String
        Try
            Dim commandLine As String = "/proc/" & other.Id & "/cmdline"
            If other.ProcessName.StartsWith("mono") AndAlso IO.File.Exists(commandLine) Then
                For Each argument As String In IO.File.ReadAllText(commandLine).Split(ChrW(0))
                    If argument.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then Return IO.Path.GetFileNameWithoutExtension(argument)
                Next
            End If
            Return other.ProcessName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs a query on SQL Server. Closing the reader closes its connection.
    ''' </summary>
    Public Function GetSQLDReader(ByVal connectionString As String, ByVal selectSQL As String) As System.Data.SqlClient.SqlDataReader
        Dim connection As New System.Data.SqlClient.SqlConnection(connectionString)
        Dim command As New System.Data.SqlClient.SqlCommand(selectSQL, connection)
        connection.Open()
        Return command.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Runs a statement on the local database.
    ''' </summary>
    Public Sub InsertRow(ByVal connectionString As String, ByVal sql As String)
        Dim connection As New System.Data.OleDb.OleDbConnection(connectionString)
        connection.Open()
        Dim command As New System.Data.OleDb.OleDbCommand(sql, connection)
        command.ExecuteNonQuery()
        connection.Close()
    End Sub

End Module
