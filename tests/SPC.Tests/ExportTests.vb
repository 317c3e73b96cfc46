''' <summary>
''' Exports a chart built by ChartTests.SplitAtEntryFive to Excel and checks the workbook it fills.
''' Titles are first set through input boxes answered by Typing, then Export is clicked. The one
''' Excel window is closed and its workbook read. Checks cover a very hidden data sheet with one row
''' per series and a chart sheet holding the rule results and a chart with the typed titles.
''' </summary>
Public Class ExportTests

    <Fact>
    Sub ExportFillsTheWorkbook()
        Dim form = ChartTests.SplitAtEntryFive()
        ' Each title button opens an input box; Typing fills its text box and presses OK.
        Answering(Sub() form.btnTitle.PerformClick(), Typing("Weights"))
        Answering(Sub() form.btnXAxisTitle.PerformClick(), Typing("Day"))
        form.btnExport.PerformClick()
        ' Single throws unless exactly one Excel window is open.
        Dim window = Application.OpenForms.OfType(Of Microsoft.Office.Interop.Excel.ExcelWindow)().Single()
        window.Close()
        Dim book = window.App.ActiveWorkbook
        Dim data As Microsoft.Office.Interop.Excel.Worksheet = book.Worksheets("Exported data")
        Dim chart As Microsoft.Office.Interop.Excel.Worksheet = book.Worksheets("Exported Chart")
        Assert.Equal(Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden, data.Visible)

        ' Entry 5 ends the first phase and starts the second, so it has a column for each.
        Dim row = Function(index As Integer) Enumerable.Range(2, 21).Select(Function(column) CDbl(data.Cell(index, column).Value)).ToArray()
        ' Row 1 holds x positions; 5 appears twice, as the first phase's last point and the second
        ' phase's first.
        Assert.Equal({1.0, 2, 3, 4, 5, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20}, row(1))
        Assert.Equal({10.0, 11, 10, 12, 11, 11, 20, 21, 19, 22, 20, 21, 20, 19, 22, 21, 20, 20, 21, 19, 20}, row(2))
        Dim ucl = row(3)
        ' UCL is constant within each phase: one value over the first five columns, another over
        ' the last sixteen.
        Assert.Single(ucl.Take(5).Distinct())
        Assert.Single(ucl.Skip(5).Distinct())
        ' Second-phase data sit near 20 against near 11, so its limit is higher.
        Assert.True(ucl(5) > ucl(4))
        ' At the fifth column, LCL (row 4) < average (row 5) < UCL.
        Assert.True(row(4)(4) < row(5)(4) AndAlso row(5)(4) < ucl(4))
        Assert.Equal({"Collected Data", "Upper Control Limit (UCL)", "Lower Control Limit (LCL)", "Average"}, Enumerable.Range(2, 4).Select(Function(index) CStr(data.Cell(index, 1).Value)))
        ' Column W is empty, so nothing is written past the 21 points.
        Assert.Null(data.Cell(1, 23).Value)

        Dim results = {form.lblConsecutiveDecreasing, form.lblConsecutiveIncreasing, form.lblConsecutiveAbove, form.lblConsecutiveBelow, form.lblAboveUCL, form.lblBelowLCL, form.lblInsideMiddleThird}
        ' At least one result must be red so the colour check below is not trivially all false.
        Assert.Contains(results, Function(label) label.ForeColor = Color.Red)
        For index As Integer = 0 To 6
            ' Results go to column N, rows 3 to 9, in the order of the array.
            Dim cell = chart.Cell(3 + index, 14)
            Assert.Equal(results(index).Text, cell.Value)
            ' A cell counts as red only when its colour is set and equals rgbRed.
            Assert.Equal(results(index).ForeColor = Color.Red, cell.Color IsNot Nothing AndAlso cell.Color = Microsoft.Office.Interop.Excel.XlRgbColor.rgbRed)
        Next

        Dim drawn As Microsoft.Office.Interop.Excel.Chart = chart.ChartObjects(1).Chart
        Assert.Equal("Weights", drawn.ChartTitle.Text)
        Assert.Equal("Day", drawn.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory).AxisTitle.Text)
        Assert.Equal("Y Axis", drawn.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue).AxisTitle.Text)
        ' A1:V5 covers the names in column A and 21 points over the five rows.
        Assert.Contains("source 'Exported data'!A1:V5", drawn.Describe())
    End Sub

End Class
