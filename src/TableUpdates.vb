''' <summary>
''' Brings the data file up to the tables and fields that the program reads and writes.
''' </summary>
Public Class TableUpdates

    ''' <summary>
    ''' The Activation table's fields with their types: its ID counter and each field that
    ''' ActivationClass reads or inserts.
    ''' </summary>
    Private ReadOnly ActivationFields As String() = {"ID COUNTER", "ActivationCode TEXT(255)", "SoftwareKey TEXT(255)", "HardwareID TEXT(255)", "ActivatedDate TEXT(255)", "UserDetails TEXT(255)", "CPUID TEXT(255)"}

    ''' <summary>
    ''' Creates the Activation table when it is missing, else adds the fields that it lacks; what
    ''' is there, rows included, stays. A data file that can't be updated is reported, so that
    ''' the start goes on to the licence check.
    ''' </summary>
    Public Sub UpdateTables()
        Try
            Dim connection As New System.Data.OleDb.OleDbConnection(MyConnectionString)
            connection.Open()
            Dim existing As New List(Of String)
            For Each row As DataRow In connection.GetSchema("Columns").Rows
                If row("TABLE_NAME") = "Activation" Then existing.Add(row("COLUMN_NAME"))
            Next
            connection.Close()

            If existing.Count = 0 Then
                InsertRow(MyConnectionString, "CREATE TABLE Activation (" & String.Join(", ", ActivationFields) & ")")
                Exit Sub
            End If
            For Each field As String In ActivationFields
                If Not existing.Contains(field.Split(" "c)(0)) Then
                    InsertRow(MyConnectionString, "ALTER TABLE Activation ADD COLUMN " & field)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Database update", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
