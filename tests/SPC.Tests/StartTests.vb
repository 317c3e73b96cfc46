''' <summary>
''' Launches SPC.exe under mono with a throwaway HOME and polls xwininfo for viewable top-level
''' windows until the activation window appears or a minute passes. The program is then killed. On a
''' first start the activation window should be shown without the chart window. The test then
''' expects a database under HOME/.config/SPC Analytics with an empty Activation table.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The titles of the top-level windows on screen, read with xwininfo.
    ''' </summary>
    Private Shared Function ShownWindows() As List(Of String)
        Dim shown As New List(Of String)
        ' With -root -children, xwininfo lists each child window on its own line as a hex id and a
        ' quoted name.
        For Each line As String In Output("-root -children").Split(ChrW(10))
            ' Group 1 is the window id and group 2 the title; lines without that shape are
            ' skipped.
            Dim window = Text.RegularExpressions.Regex.Match(line, "^\s*(0x[0-9a-f]+) ""(.*)"":")
            ' Each matched window gets a second xwininfo call, and only those whose state reads
            ' IsViewable are kept.
            If window.Success AndAlso Output("-id " & window.Groups(1).Value).Contains("IsViewable") Then shown.Add(window.Groups(2).Value)
        Next
        Return shown
    End Function

    Private Shared Function Output(ByVal arguments As String) As String
        Using xwininfo = Process.Start(New ProcessStartInfo("xwininfo", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Output is read fully before WaitForExit, so a full pipe cannot stall xwininfo.
            Dim text = xwininfo.StandardOutput.ReadToEnd()
            xwininfo.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Sub StartCopiesTheDatabaseAndAsksForActivationBeforeTheChart()
        ' A unique HOME per run keeps any earlier database or settings from being reused.
        Dim home = IO.Path.Combine(IO.Path.GetTempPath(), "spc-home-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(home)
        Dim start As New ProcessStartInfo("mono", "SPC.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        start.EnvironmentVariables("HOME") = home
        ' Without XDG_CONFIG_HOME the config folder falls back to HOME/.config, the path read back
        ' after the run.
        start.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        ' MONO_IOMAP=all lets Mono ignore case and backslash differences in file paths.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim shown As New List(Of String)
        Using program = Process.Start(start)
            Try
                Dim waited = Stopwatch.StartNew()
                ' Polls every half second for at most 60 seconds.
                While Not shown.Contains("Software Activation") AndAlso waited.Elapsed.TotalSeconds < 60
                    Threading.Thread.Sleep(500)
                    shown = ShownWindows()
                End While
            Finally
                ' Killing in Finally stops the program from outliving the test even if polling
                ' throws.
                program.Kill()
            End Try
        End Using
        Assert.Contains("Software Activation", shown)
        Assert.DoesNotContain("SPC Analytics", shown)
        ' Points Module1 at the launched program's data folder so the connection string opens that
        ' database.
        SPC.Module1.DataFolder = IO.Path.Combine(home, ".config", "SPC Analytics")
        ' False means the table exists but holds no activation row.
        Assert.Equal(False, New SPC.ActivationClass().ReadRow2(SPC.Module1.MyConnectionString, "select top 1 CPUID from Activation order by ID desc", 1))
    End Sub

End Class
