''' <summary>
''' Tests the control chart form end to end. Values that are typed, pasted or entered with labels
''' must give the same list, averages, limits and chart series. Invalid input is refused with a
''' message box, and the run and middle-third rules turn their labels red. The LCL toggle, titles,
''' split, clear and window sizing must change captions, labels and series as shown. Each test
''' builds a fresh form with NewChart. SplitAtEntryFive, built on RightClick, is Friend Shared and
''' prepares a split chart.
''' </summary>
Public Class ChartTests

    Private Shared Function Points(ByVal form As SPC.frmChart, ByVal name As String) As Double()
        ' Gives the first Y value of each point in the named series, in plotting order.
        Return form.Chart1.Series(name).Points.Select(Function(point) point.YValues(0)).ToArray()
    End Function

    Private Shared Function Red(ByVal label As Label) As Boolean
        ' A rule counts as triggered only when its label is both red and ends in ": True".
        Return label.ForeColor = Color.Red AndAlso label.Text.EndsWith(": True")
    End Function

    <Fact>
    Sub EnteredValuesGiveTheLimits()
        Dim form = NewChart()
        Enter(form, 10, 12)
        form.txtData.Text = "11"
        ' ChrW(Keys.Enter) is a carriage return, so pressing Enter in the box adds the third value
        ' just as the Add button does.
        Run(form, "txtData_Keypress", form.txtData, New KeyPressEventArgs(ChrW(Keys.Enter)))
        Assert.Equal({"1", "2", "3"}, Column(form, 1))
        Assert.Equal("Average: 11.00", form.lblAverage.Text)
        ' The moving ranges are |12 − 10| = 2 and |11 − 12| = 1, averaging 1.5. The limits match
        ' 11 ± 2.66 × 1.5, that is 14.99 and 7.01.
        Assert.Equal("Average Moving Range: 1.50", form.lblMovingRange.Text)
        Assert.Equal("UCL: 14.99", form.lblHigh.Text)
        Assert.Equal("LCL: 7.01", form.lblLow.Text)
        ' Three points fall short of the 25 the warning asks for.
        Assert.Equal("WARNING: less than 25 data points added", form.lblError.Text)
        Assert.Equal({10.0, 12, 11}, Points(form, "Collected Data"))
        Assert.Equal({14.99, 14.99, 14.99}, Points(form, "Upper Control limit (UCL)"))
        Assert.Equal({7.01, 7.01, 7.01}, Points(form, "Lower Control limit (LCL)"))
        Assert.Equal({11.0, 11, 11}, Points(form, "Average"))
        Assert.True(form.Chart1.Visible)
    End Sub

    <Fact>
    Sub BlankTextAndNegativeEntriesAreRefused()
        Dim form = NewChart()
        Enter(form, 10)
        Dim refusals As New Dictionary(Of String, String) From {
            {"", "Cannot be blank: Please enter a number"},
            {"abc", "Invalid number: Value must be a valid number"},
            {"-3", "Cannot be negative: Please enter a number"}}
        For Each refusal In refusals
            form.txtData.Text = refusal.Key
            ' Each refused text shows its own box and leaves the list holding only the first
            ' value.
            Assert.Equal({refusal.Value}, Answering(Sub() form.btnAdd.PerformClick()))
            Assert.Equal({"10"}, Column(form, 2))
        Next
        Dim letter As New KeyPressEventArgs("a"c)
        Assert.Equal({"Only numbers allowes: You can only type a number into this field"}, Answering(Sub() Run(form, "txtData_Keypress", form.txtData, letter)))
        ' A letter key shows a box and is marked Handled, so the character is not typed into the
        ' box.
        Assert.True(letter.Handled)
    End Sub

    <Fact>
    Sub LabelledValuesNeedALabel()
        Dim form = NewChart()
        form.btnSwitch.PerformClick()
        Assert.True(form.txtEntryDouble.Visible AndAlso form.btnAddDouble.Visible AndAlso Not form.btnAdd.Visible)
        For Each entry In {"Mon", "Tue", "Wed"}.Zip({"10", "12", "11"}, Function(label, value) {label, value})
            form.txtEntryDouble.Text = entry(0)
            form.txtDataDouble.Text = entry(1)
            form.btnAddDouble.PerformClick()
        Next
        form.txtDataDouble.Text = "13"
        ' A value without a label is refused, leaving the three labelled entries and the limits of
        ' 10, 12, 11.
        Assert.Equal({"Cannot be blank: Please enter a value for this entry"}, Answering(Sub() form.btnAddDouble.PerformClick()))
        Assert.Equal({"Mon", "Tue", "Wed"}, Column(form, 1))
        Assert.Equal("UCL: 14.99", form.lblHigh.Text)
        ' X positions are the entry numbers 1 to 3, not the label texts.
        Assert.Equal({1.0, 2, 3}, form.Chart1.Series(0).Points.Select(Function(point) point.XValue))
    End Sub

    <Fact>
    Sub RunsOfSevenAreFlagged()
        Dim form = NewChart()
        Enter(form, 5, 5, 5, 9, 9, 9, 9, 9, 9, 5, 5, 5)
        ' A run of six 9s leaves the above flag off.
        Assert.False(Red(form.lblConsecutiveAbove))
        Enter(form, 9, 9, 9, 9, 9, 9, 9)
        ' Appending seven 9s makes a run of seven and sets the flag.
        Assert.True(Red(form.lblConsecutiveAbove))
        Assert.False(Red(form.lblConsecutiveBelow))

        form.btnClear.PerformClick()
        Enter(form, 9, 9, 9, 5, 5, 5, 5, 5, 5, 5, 9, 9, 9)
        ' Seven 5s in a row set the below flag, and the three 9s on either side do not set the
        ' above flag.
        Assert.True(Red(form.lblConsecutiveBelow))
        Assert.False(Red(form.lblConsecutiveAbove))

        form.btnClear.PerformClick()
        Enter(form, 5, 1, 2, 3, 4, 5, 6, 7)
        ' The run from 1 to 7 is six rises in a row, which is not enough.
        Assert.False(Red(form.lblConsecutiveIncreasing))
        Enter(form, 8)
        ' Adding 8 makes seven rises (eight points) and sets the increasing flag.
        Assert.True(Red(form.lblConsecutiveIncreasing))
        Assert.False(Red(form.lblConsecutiveDecreasing))

        form.btnClear.PerformClick()
        Enter(form, 5, 9, 8, 7, 6, 5, 4, 3, 2)
        ' The run from 9 down to 2 is seven falls and sets the decreasing flag.
        Assert.True(Red(form.lblConsecutiveDecreasing))
        Assert.False(Red(form.lblConsecutiveIncreasing))
    End Sub

    <Fact>
    Sub MiddleThirdIsReadAtItsLimits()
        ' Each set has 25 values, and the percentage is points inside the middle third over 25:
        ' 19/25 = 76%, 18/25 = 72%, 16/25 = 64%, 15/25 = 60%.
        Dim cases As New Dictionary(Of String, Double()) From {
            {"High (76.00%)", {10, 10, 10, 9, 10, 9, 11, 9, 12, 10, 10, 8, 10, 12, 10, 11, 8, 9, 11, 11, 12, 10, 8, 11, 10}},
            {"Normal (72.00%)", {11, 11, 10, 10, 10, 12, 11, 9, 10, 10, 10, 10, 12, 10, 10, 10, 12, 8, 10, 9, 11, 12, 10, 10, 11}},
            {"Normal (64.00%)", {8, 11, 10, 10, 11, 12, 9, 10, 8, 10, 8, 8, 8, 11, 10, 8, 10, 11, 9, 10, 11, 8, 10, 9, 12}},
            {"Low (60.00%)", {11, 12, 10, 10, 10, 10, 11, 9, 9, 10, 9, 8, 12, 9, 10, 12, 10, 9, 10, 10, 10, 12, 10, 10, 10}}}
        For Each reading In cases
            Dim form = NewChart()
            Enter(form, reading.Value)
            Assert.Equal("Datapoints inside the middle third: " & reading.Key, form.lblInsideMiddleThird.Text)
            ' 64% and 72% read as Normal in black, while 60% and 76%, just beyond them, are red.
            Assert.Equal(If(reading.Key.StartsWith("Normal"), Color.Black, Color.Red), form.lblInsideMiddleThird.ForeColor)
            ' With 25 points the fewer-than-25 warning is gone.
            Assert.Equal("", form.lblError.Text)
        Next
    End Sub

    <Fact>
    Sub PastedColumnsAreAdded()
        Dim form = NewChart()
        Enter(form, 10)
        My.Computer.Clipboard.SetText("12" & vbCrLf & "11" & vbCrLf)
        ' Pasted lines append after the typed 10 and are numbered 2 and 3, giving the same limits
        ' as typing.
        form.btnPaste.PerformClick()
        Assert.Equal({"1", "2", "3"}, Column(form, 1))
        Assert.Equal("UCL: 14.99", form.lblHigh.Text)
        Assert.False(form.btnSwitch.Enabled)

        form = NewChart()
        form.btnSwitch.PerformClick()
        My.Computer.Clipboard.SetText("Mon" & vbTab & "10" & vbCrLf & "Tue" & vbTab & "12" & vbCrLf & "Wed" & vbTab & "11" & vbCrLf)
        ' Each line's tab-separated label and value fill the two columns.
        form.btnPasteMultiple.PerformClick()
        Assert.Equal({"Mon", "Tue", "Wed"}, Column(form, 1))
        Assert.Equal({"10", "12", "11"}, Column(form, 2))
        Assert.Equal("UCL: 14.99", form.lblHigh.Text)
    End Sub

    <Fact>
    Sub ABadPastedLineClearsEverything()
        Dim form = NewChart()
        Enter(form, 10, 12)
        My.Computer.Clipboard.SetText("11" & vbCrLf & "x" & vbCrLf & "13" & vbCrLf)
        ' A single bad line ("x") refuses the whole paste and also removes the 10 and 12 already
        ' entered, hiding the chart.
        Assert.Equal({"Cannot paste: Could not detect a valid value in the data in clipboard"}, Answering(Sub() form.btnPaste.PerformClick()))
        Assert.Equal(0, form.lstData.Items.Count)
        Assert.False(form.Chart1.Visible)

        form.btnSwitch.PerformClick()
        My.Computer.Clipboard.SetText("Mon" & vbTab & "10" & vbCrLf & "Tue 12" & vbCrLf)
        ' A space instead of a tab on the second line means no second column is found.
        Assert.Equal({"Cannot paste: Could not detect 2 columns of data in clipboard"}, Answering(Sub() form.btnPasteMultiple.PerformClick()))
        My.Computer.Clipboard.SetText("Mon" & vbTab & "10" & vbCrLf & "Tue" & vbTab & "high" & vbCrLf)
        ' A non-number in the value column gets its own message, and nothing is added.
        Assert.Equal({"Cannot paste: Could not detect a valid value in 2nd column in clipboard"}, Answering(Sub() form.btnPasteMultiple.PerformClick()))
        Assert.Equal(0, form.lstData.Items.Count)
    End Sub

    <Fact>
    Sub EntryModeIsLockedOnceDataExists()
        Dim form = NewChart()
        form.btnSwitch.PerformClick()
        ' The caption names the mode the next click switches to.
        Assert.Equal("Switch to Single Column Entry Mode", form.btnSwitch.Text)
        form.btnSwitch.PerformClick()
        Assert.Equal("Switch to Double Column Entry Mode", form.btnSwitch.Text)
        Assert.True(form.txtData.Visible AndAlso Not form.txtDataDouble.Visible)
        Enter(form, 10)
        Assert.False(form.btnSwitch.Enabled)
        form.btnClear.PerformClick()
        Assert.True(form.btnSwitch.Enabled)
    End Sub

    <Fact>
    Sub LclGoesToZeroAndBack()
        Dim form = NewChart()
        Enter(form, 10, 12, 11)
        form.btnSetLCL.PerformClick()
        ' Zero replaces both the label and every LCL point, and the button then offers to go back.
        Assert.Equal("LCL: 0", form.lblLow.Text)
        Assert.Equal({0.0, 0, 0}, Points(form, "Lower Control limit (LCL)"))
        Assert.Equal("Set LCL to actual value", form.btnSetLCL.Text)
        form.btnSetLCL.PerformClick()
        ' The second click restores the computed 7.01.
        Assert.Equal("LCL: 7.01", form.lblLow.Text)
        Assert.Equal("Set LCL to Zero", form.btnSetLCL.Text)
    End Sub

    <Fact>
    Sub TitlesComeFromInputBoxes()
        Dim form = NewChart()
        Assert.Equal({"Title: "}, Answering(Sub() form.btnTitle.PerformClick(), Typing("Weights")))
        Answering(Sub() form.btnXAxisTitle.PerformClick(), Typing("Day"))
        Answering(Sub() form.btnYAxisTitle.PerformClick(), Typing("Grams"))
        ' Cancel and an empty answer leave the earlier titles in place, as the final checks show.
        Answering(Sub() form.btnTitle.PerformClick(), Typing("Other", "Cancel"))
        Answering(Sub() form.btnYAxisTitle.PerformClick(), Typing(""))
        Assert.Equal("Weights", form.Chart1.Titles(0).Text)
        Assert.Equal("Day", form.Chart1.ChartAreas(0).AxisX.Title)
        Assert.Equal("Grams", form.Chart1.ChartAreas(0).AxisY.Title)
    End Sub

    <Fact>
    Sub ASplitGivesEachPhaseItsOwnLimits()
        Dim form = SplitAtEntryFive()
        Dim ucl = Points(form, "Upper Control limit (UCL)")
        ' Once split, twenty entries give 21 UCL points. The first five share one value and the
        ' rest another, higher one, since the second phase runs near 20 against about 11.
        Assert.Equal(21, ucl.Length)
        Assert.Single(ucl.Take(5).Distinct())
        Assert.Single(ucl.Skip(5).Distinct())
        Assert.True(ucl(5) > ucl(4))
        Assert.Equal("UCL: Split - Hover over UCL line on graph for value", form.lblHigh.Text)
        Dim strip = form.Chart1.ChartAreas(0).AxisX.StripLines.Single()
        Assert.Equal(4.8, strip.IntervalOffset, 6)

        ' Clearing the split removes the strip line and returns to a single UCL over 20 points
        ' with a plain UCL label.
        form.btnClearSplit.PerformClick()
        Assert.Empty(form.Chart1.ChartAreas(0).AxisX.StripLines)
        Assert.Single(Points(form, "Upper Control limit (UCL)").Distinct())
        Assert.Equal(20, Points(form, "Upper Control limit (UCL)").Length)
        Assert.StartsWith("UCL: ", form.lblHigh.Text)
        Assert.DoesNotContain("Split", form.lblHigh.Text)

        ' Cancel, and a split refused past the last entry, leave the chart unsplit.
        RightClick(form, 8)
        Run(form, "menuChoice", New ToolStripMenuItem("Cancel") With {.Tag = 2}, EventArgs.Empty)
        Assert.Empty(Answering(Sub() Enter(form, 20)))
        Assert.Empty(form.Chart1.ChartAreas(0).AxisX.StripLines)
        RightClick(form, 22)
        ' After the extra entry there are 21 entries, so entry 22 lies past the end and the split
        ' is refused.
        Assert.Equal({"Cannot split: Cannot perform a split on the last entry"}, Answering(Sub() Run(form, "menuChoice", New ToolStripMenuItem("Split here") With {.Tag = 1}, EventArgs.Empty)))
        Assert.Empty(Answering(Sub() Enter(form, 20)))
        Assert.Empty(form.Chart1.ChartAreas(0).AxisX.StripLines)
        Assert.DoesNotContain("Split", form.lblHigh.Text)
    End Sub

    ''' <summary>
    ''' A right-click on the chart over the given entry.
    ''' </summary>
    Private Shared Sub RightClick(ByVal form As SPC.frmChart, ByVal entry As Integer)
        ' Scans pixel columns from the left for the first whose X axis value rounds by CInt to the
        ' entry. First throws InvalidOperationException if no pixel matches.
        Dim x = Enumerable.Range(0, form.Chart1.Width).First(Function(pixel) CInt(form.Chart1.ChartAreas(0).AxisX.PixelPositionToValue(pixel)) = entry)
        ' A single right-button click at that X is passed straight to the chart's MouseUp handler.
        Run(form, "Chart1_MouseUp", form.Chart1, New MouseEventArgs(MouseButtons.Right, 1, x, 200, 0))
    End Sub

    ''' <summary>
    ''' Twenty entries, split by a right-click over entry 5 and "Split here".
    ''' </summary>
    Friend Shared Function SplitAtEntryFive() As SPC.frmChart
        Dim form = NewChart()
        ' Entries 1 to 5 sit near 11 and entries 6 to 20 near 20, so the two phases get clearly
        ' different limits.
        Enter(form, 10, 11, 10, 12, 11, 20, 21, 19, 22, 20, 21, 20, 19, 22, 21, 20, 20, 21, 19, 20)
        RightClick(form, 5)
        Run(form, "menuChoice", New ToolStripMenuItem("Split here") With {.Tag = 1}, EventArgs.Empty)
        Return form
    End Function

    <Fact>
    Sub ClearEmptiesListChartAndLabels()
        Dim form = NewChart()
        Enter(form, 10, 12, 11)
        Answering(Sub() form.btnTitle.PerformClick(), Typing("Weights"))
        ' Clear must also undo the title set just before.
        form.btnClear.PerformClick()
        Assert.Equal(0, form.lstData.Items.Count)
        Assert.All(form.Chart1.Series, Sub(line) Assert.Empty(line.Points))
        Assert.Equal("", form.lblAverage.Text)
        Assert.Equal("Entries above UCL: False", form.lblAboveUCL.Text)
        ' The title falls back to "Chart", not to an empty string.
        Assert.Equal("Chart", form.Chart1.Titles(0).Text)
        Assert.False(form.Chart1.Visible OrElse form.grpAnalysis.Visible OrElse form.btnExport.Enabled)
    End Sub

    <Fact>
    Sub WindowFitsTheScreen()
        Dim form = NewChart()
        ' A window message with id &H7E and zero handle and parameters is sent straight into
        ' WndProc to trigger the form's sizing.
        Run(form, "WndProc", Message.Create(IntPtr.Zero, &H7E, IntPtr.Zero, IntPtr.Zero))
        ' A screen at most 1024 wide or 736 high counts as small. The form must then scroll and be
        ' maximized; otherwise it stays normal without scrolling.
        Dim small = Screen.PrimaryScreen.Bounds.Width <= 1024 OrElse Screen.PrimaryScreen.Bounds.Height <= 736
        Assert.Equal(small, form.AutoScroll)
        Assert.Equal(If(small, FormWindowState.Maximized, FormWindowState.Normal), form.WindowState)
    End Sub

End Class
