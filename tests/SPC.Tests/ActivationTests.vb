''' <summary>
''' Tests activation against a fresh copy of the blank database in its own folder. It covers the
''' prompt that fails when closed, the serial the dialog derives from a key, a refused licence
''' request, the email check, and an activation file that does not match the stored row.
''' </summary>
Public Class ActivationTests

    ''' <summary>
    ''' Five groups of five letters. AFullKeyGivesTheSerial relies on this full 23-character form,
    ''' since dropping one character blanks the serial.
    ''' </summary>
    Private Const Key As String = "ABCDE-FGHIJ-KLMNO-PQRST"

    ''' <summary>
    ''' Points the program's data folder at a new, empty folder holding the blank database, brought
    ''' up to date by TableUpdates unless withTables is False.
    ''' </summary>
    Friend Shared Sub UseNewDataFolder(Optional ByVal withTables As Boolean = True)
        ' The GUID in "N" format is 32 hex digits without dashes, so each call gets a folder of
        ' its own and tests do not share rows.
        SPC.Module1.DataFolder = IO.Path.Combine(IO.Path.GetTempPath(), "spc-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(SPC.Module1.DataFolder)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "chart_blank.mdb"), SPC.Module1.DataFile)
        ' Call is needed because a VB statement cannot begin with New. Passing withTables False
        ' leaves the blank database exactly as copied.
        If withTables Then Call New SPC.TableUpdates().UpdateTables()
    End Sub

    <Fact>
    Sub WithoutActivationTheCheckShowsTheDialogAndFails()
        UseNewDataFolder()
        Dim passed As Object = Nothing
        ' Closing the dialog unanswered must give the prompt box and then the failure message, in
        ' that order, and a False result.
        Dim boxes = Answering(Sub() passed = New SPC.ActivationClass().ActivationProcess(), Sub(dialog) dialog.Close())
        Assert.Equal({"Software Activation: ", "Activation not Successful: Software not activated"}, boxes)
        Assert.False(passed)
    End Sub

    <Fact>
    Sub AFullKeyGivesTheSerial()
        Dim dialog As New SPC.Activation()
        dialog.txtSoftwareKey.Text = Key
        Dim serial = dialog.txtSerial.Text
        Assert.True(Long.TryParse(serial, Nothing))
        dialog.txtSoftwareKey.Text = Key.Substring(1)
        Assert.Equal("", dialog.txtSerial.Text)
        dialog.txtSoftwareKey.Text = Key
        ' Setting the full key again gives back the earlier serial, so the same key yields the
        ' same serial.
        Assert.Equal(serial, dialog.txtSerial.Text)
    End Sub

    <Fact>
    Sub TheLicenceServerRefusesActivation()
        UseNewDataFolder()
        Dim dialog As New SPC.Activation()
        dialog.txtContact.Text = "user@example.com"
        dialog.txtSoftwareKey.Text = Key
        Dim boxes = Answering(Sub() Run(dialog, "btnActivate_Click", dialog.btnActivate, EventArgs.Empty))
        Assert.Contains("Network Library", boxes(0))
        Assert.StartsWith("Error activating software: An error occured.  Please contact support", boxes(1))
        Assert.Equal("Activation unuccessful: Software not activated. Please contact support.", boxes.Last())
        ' A refused request must leave no encrypted activation file behind, so a later
        ' ActivationCheck still fails.
        Assert.False(IO.File.Exists(SPC.Module1.MyEncryptedActivationFile))
        Assert.False(New SPC.ActivationClass().ActivationCheck())
    End Sub

    <Fact>
    Sub AnEmptyEmailIsQueriedFirst()
        Dim dialog As New SPC.Activation()
        Dim boxes = Answering(Sub() Run(dialog, "btnActivate_Click", dialog.btnActivate, EventArgs.Empty))
        Assert.Equal("Error: Please enter a valid email address", boxes(0))
    End Sub

    <Fact>
    Sub AnActivationFileThatDoesNotMatchTheDatabaseFails()
        UseNewDataFolder()
        SPC.Module1.InsertRow(SPC.Module1.MyConnectionString, "Insert into Activation (ActivationCode, SoftwareKey, HardwareID) values ('1', '" & Key & "', '2')")
        IO.File.WriteAllText(SPC.Module1.MyActivationFile, "12" & Key & "X" & SPC.Module1.MySalt & vbCrLf)
        Dim check As New SPC.ActivationClass()
        ' Encrypt runs while the plain file exists, and the plain file is then deleted. The check
        ' must fail and must not recreate the plain file.
        check.Encrypt()
        IO.File.Delete(SPC.Module1.MyActivationFile)
        Assert.False(check.ActivationCheck())
        Assert.False(IO.File.Exists(SPC.Module1.MyActivationFile))
    End Sub

End Class
