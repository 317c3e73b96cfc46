''' <summary>
''' Checks the Activation table through SPC.Module1 and SPC.ActivationClass: each test starts on a
''' fresh data folder from ActivationTests.UseNewDataFolder, writes rows with raw SQL, then reads
''' back only the newest row by descending ID. ReadRow2 is expected to join the selected columns
''' into one string, or give False when the table has no row. The tests also expect UpdateTables to
''' add missing columns to an older table and to report an unreadable file in a message box rather
''' than throw.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Column order is ActivationCode, HardwareID, SoftwareKey, so a three-column read joins them
    ''' in that order, e.g. "333" &amp; "444" &amp; "KEY-2".
    ''' </summary>
    Private Const NewestCodes As String = "select top 1 ActivationCode,HardwareID,SoftwareKey from Activation order by ID desc "
    Private Const NewestCpu As String = "select top 1 CPUID from Activation order by ID desc "

    ''' <summary>
    ''' The values follow the SQL column list, not the parameter order, so serial lands in
    ''' HardwareID. The doubled quote in o''brien escapes the apostrophe inside the SQL string.
    ''' </summary>
    Private Shared Sub Insert(ByVal code As String, ByVal serial As String, ByVal key As String, ByVal cpu As String)
        SPC.Module1.InsertRow(SPC.Module1.MyConnectionString, "Insert into Activation (ActivationCode, SoftwareKey,  HardwareID, ActivatedDate ,UserDetails, CPUID) values ('" & code & "','" & key & "','" & serial & "','12/16/2026','o''brien@example.com', '" & cpu & "')")
    End Sub

    <Fact>
    Sub TheBlankDatabaseGetsTheActivationTableAndReadsTheNewestRow()
        ActivationTests.UseNewDataFolder()
        Dim reader As New SPC.ActivationClass()
        ' On an empty table the read is expected to give False, not an empty string.
        Assert.Equal(False, reader.ReadRow2(SPC.Module1.MyConnectionString, NewestCpu, 1))
        Insert("111", "222", "KEY-1", "CPU-1")
        Insert("333", "444", "KEY-2", "CPU-2")
        ' The second insert has the higher ID, so "order by ID desc" picks it: "333" + "444" +
        ' "KEY-2".
        Assert.Equal("333444KEY-2", reader.ReadRow2(SPC.Module1.MyConnectionString, NewestCodes, 3))
        Assert.Equal("CPU-2", reader.ReadRow2(SPC.Module1.MyConnectionString, NewestCpu, 1))
    End Sub

    <Fact>
    Sub AMissingFieldIsAddedAndRowsKept()
        ' No tables are made here, so the test can build an older Activation table that lacks
        ' CPUID.
        ActivationTests.UseNewDataFolder(withTables:=False)
        SPC.Module1.InsertRow(SPC.Module1.MyConnectionString, "CREATE TABLE Activation (ID COUNTER, ActivationCode TEXT(255), SoftwareKey TEXT(255), HardwareID TEXT(255))")
        SPC.Module1.InsertRow(SPC.Module1.MyConnectionString, "Insert into Activation (ActivationCode, SoftwareKey, HardwareID) values ('old', 'KEY', '1')")
        Call New SPC.TableUpdates().UpdateTables()
        Dim reader As New SPC.ActivationClass()
        ' "old" + "1" + "KEY" shows the row from before the update survived.
        Assert.Equal("old1KEY", reader.ReadRow2(SPC.Module1.MyConnectionString, NewestCodes, 3))
        ' This insert writes CPUID, so it only works if UpdateTables added that column.
        Insert("333", "444", "KEY-2", "CPU-2")
        Assert.Equal("CPU-2", reader.ReadRow2(SPC.Module1.MyConnectionString, NewestCpu, 1))
    End Sub

    <Fact>
    Sub AnUnreadableDataFileIsReportedNotThrown()
        ActivationTests.UseNewDataFolder()
        IO.File.WriteAllText(SPC.Module1.DataFile, "not a database")
        Dim boxes = Answering(Sub() Call New SPC.TableUpdates().UpdateTables())
        ' The box is recorded as "caption: message", and exactly one is expected.
        Assert.StartsWith("Database update: ", Assert.Single(boxes))
    End Sub

End Class
