' Runs an individuals control chart: typed, pasted or amended values become rows in lstData, and
' each row holds a label, the value and its moving range from the row before it. After each
' change, UpdateChart, through DoCalculations, works out one average and one pair of limits for
' all rows. Once MySplit1 is nonzero, UpdateSplitChart is used instead: CreateSplitArray rebuilds
' the segment boundaries and DoSplitCalculations works out limits per segment. Both paths redraw
' the four series, fill ExportArray with each entry's average, UCL and LCL, and colour the test
' labels. CreateExcelFile later reads ExportArray and those labels, so an update must run before
' any export.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.Office.Interop.Excel.Constants
Imports System.Reflection
Imports Microsoft.Office.Interop.Excel.XlRgbColor

''' <summary>
''' State passes between methods through the fields below rather than through parameters. The
''' calculation methods write HighValue, LowValue and Average, and the drawing and export code read
''' them afterwards, so these methods must run in the order the callers use.
''' </summary>
Public Class frmChart

    ''' <summary>
    ''' Holds the current UCL. After UpdateSplitChart it holds only the last segment's value,
    ''' because DoSplitCalculations overwrites it once per segment.
    ''' </summary>
    Dim HighValue As Decimal = 0
    Dim LowValue As Decimal = 0
    Dim Average As Decimal = 0
    ''' <summary>
    ''' Running sum of the values in the current calculation, from all rows or from one segment. It
    ''' is cleared at the start of each calculation.
    ''' </summary>
    Dim MyTotal As Decimal = 0
    ''' <summary>
    ''' The absolute difference between a new value and the previous row's value, stored as the
    ''' row's fourth column when rows are added. The drawing loops also overwrite it, and btnClear
    ''' sets it back to 0, which becomes the first row's moving range.
    ''' </summary>
    Dim MovingRange As Decimal = 0
    Dim AverageMovingRange As Decimal = 0
    ''' <summary>
    ''' Counts of points above the UCL and below the LCL. Any count above 0 turns the matching label
    ''' red.
    ''' </summary>
    Dim OverUCL As Integer = 0
    Dim UnderLCL As Integer = 0
    ''' <summary>
    ''' Lengths of the current runs of values strictly above or below the average. A value equal to
    ''' the average resets both runs. UpdateChart and UpdateSplitChart zero these before scanning.
    ''' </summary>
    Dim ConsecutiveAboveAverage As Integer = 0
    Dim ConsecutiveBelowAverage As Integer = 0
    ''' <summary>
    ''' The run length that flags a test. It is also printed in the label texts, for example "7
    ''' consecutive above average: True".
    ''' </summary>
    Dim ConsecutiveEntries As Integer = 7
    ''' <summary>
    ''' Lengths of the current runs of strictly increasing or decreasing steps between neighbouring
    ''' rows. An equal step resets both runs.
    ''' </summary>
    Dim HigherConsecutive As Integer = 0
    Dim LowerConsecutive As Integer = 0
    ''' <summary>
    ''' When True, the LCL is forced to 0 instead of the average minus three sigma. btnSetLCL
    ''' toggles it and btnClear resets it.
    ''' </summary>
    Dim LCLSetToZero As Boolean = False
    Dim x
    Dim NumberOfSplits As Integer = 0
    ''' <summary>
    ''' The row index of the last accepted split. Zero means no split, and every caller that redraws
    ''' chooses between UpdateChart and UpdateSplitChart on this value.
    ''' </summary>
    Dim MySplit1 As Integer = 0
    ' The entry under the last right-click on the chart. SplitChart makes it MySplit1 only once
    ' that split is accepted.
    Dim PendingSplit As Integer = 0
    Dim StartSplit As Integer = 0
    Dim EndSplit As Integer = 0
    ''' <summary>
    ''' Percentage bounds for the share of points inside the middle third. Above 72 is labelled
    ''' High, below 64 is labelled Low, and anything from 64 to 72 is labelled Normal.
    ''' </summary>
    Dim TopMiddleThirdLimit As Integer = 72
    Dim BottomMiddleThirdLimit As Integer = 64
    Dim MiddleThirdPercentage As Decimal = 0
    ''' <summary>
    ''' Sum of the segment averages, added to by DoSplitCalculations and divided by the segment
    ''' count in UpdateSplitChart when there are two or more segments.
    ''' </summary>
    Dim TotalAverage As Decimal = 0
    Dim MySplitTotal As Decimal = 0
    Dim SplitAverage As Decimal = 0
    Dim SplitHighValue As Decimal = 0
    Dim SplitLowValue As Decimal = 0
    Dim SplitMovingRange As Decimal = 0
    Dim SplitAverageMovingRange As Integer = 0
    Dim SplitOverUCL As Integer = 0
    Dim SplitUnderLCL As Integer = 0
    ''' <summary>
    ''' After CreateSplitArray runs, this holds ascending boundaries that start at 0 and end at the
    ''' row count. Each neighbouring pair is a half-open row range, so [0, 9, 20] covers rows 0-8
    ''' and rows 9-19.
    ''' </summary>
    Dim SplitArray(0) As Integer
    ''' <summary>
    ''' Row 0 holds each entry's average, row 1 its UCL and row 2 its LCL, with one column per row
    ''' index. Entries sit in the last dimension because ReDim Preserve can only grow that one.
    ''' </summary>
    Dim ExportArray(2, 0) As Decimal
    Dim WithinMiddleThird As Integer = 0
    Dim OutsideMiddleThird As Integer = 0
    ''' <summary>
    ''' The number of extra columns inserted so far in the current export row. It is reset before
    ''' each row is written.
    ''' </summary>
    Dim MySplitVariation As Integer = 0
    ''' <summary>
    ''' 1 means each row gets an automatic 1-based number as its label and one value. 2 means the
    ''' label and the value both come from the user. The last add or paste button used sets it, and
    ''' amend and reload branch on it.
    ''' </summary>
    Dim ColumnsToPaste As Integer = 1
    ''' <summary>
    ''' Width of the list without a scroll bar. The scroll width adds 17 pixels so that a vertical
    ''' scroll bar does not cover the columns.
    ''' </summary>
    Dim ListViewWidth As Integer = 159
    Dim ListViewScrollWidth As Integer = ListViewWidth + 17
    ''' <summary>
    ''' Windows sends this message when the display resolution changes. WndProc watches for it.
    ''' </summary>
    Private Const WM_DISPLAYCHANGE As Integer = &H7E

    ''' <summary>
    ''' Tracks which set of entry controls is visible: 1 for single and 2 for double. It is separate
    ''' from ColumnsToPaste, which records the format of the rows themselves.
    ''' </summary>
    Dim EntryMode As Integer = 1

    ''' <summary>
    ''' The order of steps matters. The single-instance check runs first, then the data folder and
    ''' database file are created, then table updates and activation run, and only then is the UI
    ''' prepared. Any early exit skips everything after it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A second copy closes its form at once and returns before touching the database.
            If Module1.AlreadyRunning() = True Then
                MessageBox.Show("Another instance of the Game Poult Management application is already running.", "Already Running", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub
            End If

            ' Check for existence of either folder for data files or file with blank
            ' database in. If it doesn't exist then create it and copy blank database file.
            If IO.Directory.Exists(DataFolder) = False Then
                IO.Directory.CreateDirectory(DataFolder)
            End If

            ' The blank database is copied only when DataFile is missing, so an existing database
            ' is left as it is.
            If IO.File.Exists(DataFile) = False Then
                IO.File.Copy(My.Application.Info.DirectoryPath & "\chart_blank.mdb", DataFolder & "\chart.mdb")
            End If

            ' Update any necessary table and fields
            Dim updates As New TableUpdates()
            updates.UpdateTables()

            ' Unlock program
            Dim activation As New ActivationClass()
            ' If activation fails, the form closes and Environment.Exit ends the process at once,
            ' so none of the setup below runs.
            If activation.ActivationProcess() = False Then Me.Close() : System.Environment.Exit(0)

            ' Sizes the window for the primary screen before the controls are shown.
            ResolutionCheck()
            txtData.Focus()
            ' Default colours for chart lines
            Chart1.Series(0).Color = Color.Red
            Chart1.Series(1).Color = Color.Green
            Chart1.Series(2).Color = Color.Blue
            Chart1.Series(3).Color = Color.Indigo
            lblAboveUCL.Text = "Entries above UCL: False"
            lblAboveUCL.ForeColor = Color.Black
            lblBelowLCL.Text = "Entries below LCL: False"
            lblBelowLCL.ForeColor = Color.Black
            lblAverage.Text = ""
            lblConsecutiveAbove.Text = ""
            lblConsecutiveAbove.ForeColor = Color.Black
            lblConsecutiveBelow.Text = ""
            lblConsecutiveBelow.ForeColor = Color.Black
            lblConsecutiveDecreasing.Text = ""
            lblConsecutiveDecreasing.ForeColor = Color.Black
            lblConsecutiveIncreasing.Text = ""
            lblConsecutiveIncreasing.ForeColor = Color.Black
            lblHigh.Text = ""
            lblLow.Text = ""
            lblMovingRange.Text = ""
            lblSigma.Text = ""
            lblTopMiddleThird.Text = ""
            lblBottomMiddleThird.Text = ""
            lblError.Text = ""
            grpAnalysis.Visible = False
            grpDataTests.Visible = False
            ' The boundary list starts as a single 0, which is the state CreateSplitArray expects
            ' when the first split is made.
            SplitArray(0) = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sets single-column mode first, so AddManualEntry gives the row an automatic number and takes
    ''' its value from txtData.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ColumnsToPaste = 1
        AddManualEntry(txtData)
    End Sub

    ''' <summary>
    ''' The label box must not be empty. The value box is checked by AddManualEntry.
    ''' </summary>
    Private Sub btnAddDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDouble.Click

        If txtEntryDouble.Text = "" Then
            MessageBox.Show("Please enter a value for this entry", "Cannot be blank", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ColumnsToPaste = 2
            AddManualEntry(txtDataDouble)
            txtEntryDouble.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Validates the text, appends a row [blank, label, value, moving range], then redraws through
    ''' whichever chart path matches the current split state. Example: the rows so far are 10 and
    ''' 12, and 11 is typed. The new row gets label 3 and moving range |12 - 11| = 1, and
    ''' UpdateChart recomputes all limits.
    ''' </summary>
    Private Sub AddManualEntry(ByVal AddTextBox As System.Windows.Forms.TextBox)
        Try
            ' The checks run in this order: empty, then not numeric, then negative. Each one stops
            ' the add without changing the list.
            If Len(AddTextBox.Text) < 1 Then
                MessageBox.Show("Please enter a number", "Cannot be blank", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If Not IsNumeric(AddTextBox.Text) Then
                MessageBox.Show("Value must be a valid number", "Invalid number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' This runs after IsNumeric, so CDbl always receives parsable text.
            If CDbl(AddTextBox.Text) < 0 Then
                MessageBox.Show("Please enter a number", "Cannot be negative", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' A trailing point is removed before the value is stored, so "12." becomes "12".
            If Microsoft.VisualBasic.Right(AddTextBox.Text, 1) = "." Then
                AddTextBox.Text = Microsoft.VisualBasic.Left(AddTextBox.Text, Len(AddTextBox.Text) - 1)
            End If

            Dim lstItem As ListViewItem
            lstItem = New ListViewItem

            lstItem.Text = ""

            ' In single mode the label is the row's 1-based position. In double mode it is
            ' whatever text was typed as the entry label.
            If ColumnsToPaste = 1 Then
                lstItem.SubItems.Add(CStr(lstData.Items.Count + 1))
                lstItem.SubItems.Add(txtData.Text)
            ElseIf ColumnsToPaste = 2 Then
                lstItem.SubItems.Add(txtEntryDouble.Text)
                lstItem.SubItems.Add(txtDataDouble.Text)
            End If

            ' Get current value in box and take away value of the last item if there is one
            If lstData.Items.Count <> 0 Then
                ' The new row's moving range is the gap to the previous row's value: a previous
                ' value of 12 and a new value of 9.5 give 2.5. The first row keeps the field's
                ' current value, which is 0 after a clear.
                MovingRange = Math.Abs(lstData.Items(lstData.Items.Count - 1).SubItems(2).Text - CDbl(AddTextBox.Text))
            End If

            lstItem.SubItems.Add(MovingRange)
            lstData.Items.Add(lstItem)
            AddTextBox.Clear()
            txtEntryDouble.Clear()
            AddTextBox.Focus()
            ' Nothing is drawn until there are two rows, because the average moving range divides
            ' by the row count minus one.
            If lstData.Items.Count > 1 Then
                If MySplit1 = 0 Then
                    UpdateChart()
                Else
                    UpdateSplitChart()
                End If
            End If
            ScrollBar()
            ' Locks the entry-mode switch once data exists. Only btnClear enables it again.
            btnSwitch.Enabled = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Resets every row, series, strip line, statistic, split and label to the start state.
    ''' PasteMethod and ReloadFigures also run this through PerformClick, so anything added here
    ''' affects those paths too.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            lstData.Items.Clear()
            Chart1.Series("Collected Data").Points.Clear()
            Chart1.Series("Upper Control limit (UCL)").Points.Clear()
            Chart1.Series("Lower Control limit (LCL)").Points.Clear()
            Chart1.Series("Average").Points.Clear()
            Chart1.ChartAreas(0).AxisX.StripLines.Clear()
            HighValue = 0
            LowValue = 0
            Average = 0
            MyTotal = 0
            MovingRange = 0
            AverageMovingRange = 0
            OverUCL = 0
            UnderLCL = 0
            ConsecutiveAboveAverage = 0
            ConsecutiveBelowAverage = 0
            HigherConsecutive = 0
            LowerConsecutive = 0
            LCLSetToZero = False
            btnSetLCL.Text = "Set LCL to Zero"
            ' Leaves split mode, so the next redraw goes through UpdateChart.
            MySplit1 = 0
            StartSplit = 0
            EndSplit = 0
            lstData.Width = ListViewWidth
            TotalAverage = 0
            ' Rebuilds the boundary list as a single 0, ready for the next split.
            SplitArray = Nothing
            ReDim SplitArray(0)
            SplitArray(0) = 0
            lblAboveUCL.Text = "Entries above UCL: False"
            lblAboveUCL.ForeColor = Color.Black
            lblBelowLCL.Text = "Entries below LCL: False"
            lblBelowLCL.ForeColor = Color.Black
            lblAverage.Text = ""
            lblConsecutiveAbove.Text = ""
            lblConsecutiveAbove.ForeColor = Color.Black
            lblConsecutiveBelow.Text = ""
            lblConsecutiveBelow.ForeColor = Color.Black
            lblConsecutiveDecreasing.Text = ""
            lblConsecutiveDecreasing.ForeColor = Color.Black
            lblConsecutiveIncreasing.Text = ""
            lblConsecutiveIncreasing.ForeColor = Color.Black
            lblHigh.Text = ""
            lblLow.Text = ""
            lblMovingRange.Text = ""
            lblSigma.Text = ""
            lblTopMiddleThird.Text = ""
            lblBottomMiddleThird.Text = ""
            lblError.Text = ""
            grpAnalysis.Visible = False
            grpDataTests.Visible = False
            Chart1.Titles(0).Text = "Chart"
            Chart1.ChartAreas(0).AxisX.Title = "X Axis"
            Chart1.ChartAreas(0).AxisY.Title = "Y Axis"
            Chart1.Visible = False
            btnExport.Enabled = False
            btnSetLCL.Enabled = False
            btnClearSplit.Enabled = False
            ' This is where the entry-mode switch becomes usable again after rows have been added.
            btnSwitch.Enabled = True
            txtData.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the run and middle-third counters, because DoCalculations adds to them without
    ''' resetting them. It then redraws all four series from the rows, with every entry given the
    ''' same average, UCL and LCL.
    ''' </summary>
    Private Sub UpdateChart()
        Try
            Dim Count As Integer
            OverUCL = 0
            UnderLCL = 0
            ConsecutiveAboveAverage = 0
            ConsecutiveBelowAverage = 0
            HigherConsecutive = 0
            LowerConsecutive = 0
            WithinMiddleThird = 0
            OutsideMiddleThird = 0
            ' With one row, DoCalculations would divide by zero rows of moving range, so the
            ' calculation is skipped and the limits keep their earlier values.
            If lstData.Items.Count > 1 Then
                DoCalculations()
            End If
            Chart1.Series("Collected Data").Points.Clear()
            Chart1.Series("Upper Control limit (UCL)").Points.Clear()
            Chart1.Series("Lower Control limit (LCL)").Points.Clear()
            Chart1.Series("Average").Points.Clear()
            ' Each row gives one point per series, with the row's label text as X. The limit lines
            ' are therefore flat across every entry.
            For Count = 0 To lstData.Items.Count - 1
                If Count = 0 Then
                    MovingRange = 0
                Else
                    MovingRange = CDec(lstData.Items(Count).SubItems(2).Text)
                End If
                Chart1.Series("Collected Data").Points.AddXY(lstData.Items(Count).SubItems(1).Text, lstData.Items(Count).SubItems(2).Text)
                Chart1.Series("Upper Control limit (UCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, HighValue)
                Chart1.Series("Lower Control limit (LCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, LowValue)
                Chart1.Series("Average").Points.AddXY(lstData.Items(Count).SubItems(1).Text, Average)
                ' Length / 3 is the current column count, so each pass adds one column: 6 elements
                ' (2 columns) grow to 9. The array is not reset here, so column Count always
                ' exists.
                ReDim Preserve ExportArray(2, (ExportArray.Length / 3))
                ExportArray(0, Count) = Average
                ExportArray(1, Count) = HighValue
                ExportArray(2, Count) = LowValue
            Next
            ' #VALY and #VALX are chart keywords that are replaced with each point's Y and X
            ' values when the tooltip is shown.
            Chart1.Series("Collected Data").ToolTip = "Data value = #VALY for entry #VALX"
            Chart1.Series("Upper Control limit (UCL)").ToolTip = "UCL = #VALY for entry #VALX"
            Chart1.Series("Lower Control limit (LCL)").ToolTip = "LCL = #VALY for entry #VALX"
            Chart1.Series("Average").ToolTip = "Average = #VALY for entry #VALX"
            If lstData.Items.Count > 1 Then
                Chart1.Visible = True
            Else
                Chart1.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Works out the individuals-chart figures for all rows. Example with values 10, 12, 11, 13:
    ''' the average is 11.5 and the moving ranges 2, 1 and 2 average to 1.67. Sigma is 1.67 / 1.128
    ''' = 1.48, which gives UCL 15.94 and LCL 7.06. The middle third runs from 10.02 to 12.98. Only
    ''' 12 and 11 fall inside it, which is 50%, so the label reads Low.
    ''' </summary>
    Private Sub DoCalculations()
        Try
            MyTotal = 0
            Average = 0
            HighValue = 0
            LowValue = 0
            MovingRange = 0
            AverageMovingRange = 0
            OverUCL = 0
            UnderLCL = 0
            Dim Count As Integer = 0
            For Count = 0 To lstData.Items.Count - 1
                ' Cell text is turned into a number by implicit conversion. Text that does not
                ' parse raises an error and ends in the Catch below.
                MyTotal = MyTotal + lstData.Items(Count).SubItems(2).Text
                ' Row 0 has no previous value, so its stored moving range is left out of the sum.
                If Count > 0 Then
                    AverageMovingRange = AverageMovingRange + lstData.Items(Count).SubItems(3).Text
                End If
            Next
            ' Format gives a string rounded to two places, which is then converted back into the
            ' Decimal field; 5 / 3 becomes 1.67. Every limit below is rounded the same way.
            AverageMovingRange = Format(AverageMovingRange / (lstData.Items.Count - 1), "0.00")
            ' The warning appears below 25 rows, but the chart is still drawn.
            If lstData.Items.Count < 25 Then
                lblError.Text = "WARNING: less than 25 data points added"
            Else
                lblError.Text = ""
            End If

            ' DoCalculations is only called with two or more rows, so in practice the enabling
            ' branch runs here.
            If lstData.Items.Count < 2 Then
                btnExport.Enabled = False
                btnSetLCL.Enabled = False
                btnClearSplit.Enabled = False
            Else
                btnExport.Enabled = True
                btnSetLCL.Enabled = True
                btnClearSplit.Enabled = True
            End If

            Average = Format(MyTotal / lstData.Items.Count, "0.00")
            ' The average moving range divided by 1.128 is the sigma estimate shown in lblSigma.
            ' The UCL sits three sigmas above the average.
            HighValue = Format(Average + (AverageMovingRange / 1.128 * 3), "0.00")
            If LCLSetToZero = False Then
                LowValue = Format(Average - (AverageMovingRange / 1.128 * 3), "0.00")
            Else
                LowValue = 0
            End If
            lblHigh.Text = "UCL: " & HighValue
            lblLow.Text = "LCL: " & LowValue
            lblMovingRange.Text = "Average Moving Range: " & AverageMovingRange
            lblAverage.Text = "Average: " & Average
            ' Every run label is reset to False and black before the scan, so only runs found in
            ' this pass turn red. Once a label is flagged it stays flagged even after the run
            ' ends.
            lblConsecutiveAbove.Text = ConsecutiveEntries & " consecutive above average: False"
            lblConsecutiveAbove.ForeColor = Color.Black
            lblConsecutiveBelow.Text = ConsecutiveEntries & " consecutive below average: False"
            lblConsecutiveBelow.ForeColor = Color.Black
            lblConsecutiveIncreasing.Text = ConsecutiveEntries & " consecutive increasing entries: False"
            lblConsecutiveIncreasing.ForeColor = Color.Black
            lblConsecutiveDecreasing.Text = ConsecutiveEntries & " consecutive decreasing entries: False"
            lblConsecutiveDecreasing.ForeColor = Color.Black
            For Count = 0 To lstData.Items.Count - 1
                If CDbl(lstData.Items(Count).SubItems(2).Text) > HighValue Then
                    OverUCL = OverUCL + 1
                End If
                If CDbl(lstData.Items(Count).SubItems(2).Text) < LowValue Then
                    UnderLCL = UnderLCL + 1
                End If
                ' The above and below runs are tracked separately. A value equal to the average
                ' breaks both runs.
                If CDbl(lstData.Items(Count).SubItems(2).Text) > Average Then
                    ConsecutiveAboveAverage = ConsecutiveAboveAverage + 1
                    If ConsecutiveAboveAverage >= ConsecutiveEntries Then
                        lblConsecutiveAbove.Text = ConsecutiveEntries & " consecutive above average: True"
                        lblConsecutiveAbove.ForeColor = Color.Red
                    End If
                Else
                    ConsecutiveAboveAverage = 0
                End If
                If CDbl(lstData.Items(Count).SubItems(2).Text) < Average Then
                    ConsecutiveBelowAverage = ConsecutiveBelowAverage + 1
                    If ConsecutiveBelowAverage >= ConsecutiveEntries Then
                        lblConsecutiveBelow.Text = ConsecutiveEntries & " consecutive below average: True"
                        lblConsecutiveBelow.ForeColor = Color.Red
                    End If
                Else
                    ConsecutiveBelowAverage = 0
                End If
                ' Step comparisons start at the third row, so the step from the first row to the
                ' second is never counted in the increasing or decreasing runs.
                If Count > 1 Then
                    If CDbl(lstData.Items(Count).SubItems(2).Text) > CDbl(lstData.Items(Count - 1).SubItems(2).Text) Then
                        HigherConsecutive = HigherConsecutive + 1
                        If HigherConsecutive >= ConsecutiveEntries Then
                            lblConsecutiveIncreasing.Text = ConsecutiveEntries & " consecutive increasing entries: True"
                            lblConsecutiveIncreasing.ForeColor = Color.Red
                        End If
                    Else
                        HigherConsecutive = 0
                    End If
                    If CDbl(lstData.Items(Count).SubItems(2).Text) < CDbl(lstData.Items(Count - 1).SubItems(2).Text) Then
                        LowerConsecutive = LowerConsecutive + 1
                        If LowerConsecutive >= ConsecutiveEntries Then
                            lblConsecutiveDecreasing.Text = ConsecutiveEntries & " consecutive decreasing entries: True"
                            lblConsecutiveDecreasing.ForeColor = Color.Red
                        End If
                    Else
                        LowerConsecutive = 0
                    End If
                End If
            Next

            If OverUCL > 0 Then
                lblAboveUCL.Text = "Entries above UCL: True"
                lblAboveUCL.ForeColor = Color.Red
            Else
                lblAboveUCL.Text = "Entries above UCL: False"
                lblAboveUCL.ForeColor = Color.Black
            End If

            If UnderLCL > 0 Then
                lblBelowLCL.Text = "Entries below LCL: True"
                lblBelowLCL.ForeColor = Color.Red
            Else
                lblBelowLCL.Text = "Entries below LCL: False"
                lblBelowLCL.ForeColor = Color.Black
            End If

            ' The middle third is one sigma either side of the average. These bounds are rounded
            ' to two places like the limits.
            Dim TopOf3rdMiddle As Decimal, BottomOf3rdMiddle As Decimal
            TopOf3rdMiddle = Format(Average + (AverageMovingRange / 1.128), "0.00")
            BottomOf3rdMiddle = Format(Average - (AverageMovingRange / 1.128), "0.00")
            lblSigma.Text = "Sigma:" & Format(AverageMovingRange / 1.128, "0.00")
            lblTopMiddleThird.Text = "Top of middle third:" & TopOf3rdMiddle
            lblBottomMiddleThird.Text = "Bottom of middle third:" & BottomOf3rdMiddle

            ' Both comparisons are strict, so a value exactly on a bound counts as outside the
            ' middle third.
            For Count = 0 To lstData.Items.Count - 1
                If lstData.Items.Item(Count).SubItems(2).Text < TopOf3rdMiddle Then
                    If lstData.Items.Item(Count).SubItems(2).Text > BottomOf3rdMiddle Then
                        WithinMiddleThird = WithinMiddleThird + 1
                    Else
                        OutsideMiddleThird = OutsideMiddleThird + 1
                    End If
                Else
                    OutsideMiddleThird = OutsideMiddleThird + 1
                End If
            Next
            ' The share is taken over all rows. The cap at 100 only guards the label text.
            MiddleThirdPercentage = WithinMiddleThird / lstData.Items.Count * 100

            If MiddleThirdPercentage > 100 Then
                MiddleThirdPercentage = 100
            End If

            ' A share above 72 is flagged High and one below 64 is flagged Low, both in red.
            ' Anything from 64 to 72 is Normal and shown in black.
            If MiddleThirdPercentage > TopMiddleThirdLimit Then
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: High (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Red
            ElseIf MiddleThirdPercentage < BottomMiddleThirdLimit Then
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: Low (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Red
            Else
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: Normal (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Black
            End If

            grpAnalysis.Visible = True
            grpDataTests.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the data series, rebuilds the boundaries, and then runs DoSplitCalculations once per
    ''' segment, which adds that segment's limit points and a split marker. Counters are reset once
    ''' here and build up across segments, so the test labels describe the whole list.
    ''' </summary>
    Private Sub UpdateSplitChart()
        Try
            ' First reload the chart data points with full array
            Chart1.Series("Collected Data").Points.Clear()
            Chart1.Series("Upper Control limit (UCL)").Points.Clear()
            Chart1.Series("Lower Control limit (LCL)").Points.Clear()
            Chart1.Series("Average").Points.Clear()

            ' In single mode the labels are turned into integers so that X is numeric and the
            ' split markers line up with entry numbers. In double mode the label text is used as
            ' it is.
            For x = 0 To lstData.Items.Count - 1
                If ColumnsToPaste = 1 Then
                    Chart1.Series("Collected Data").Points.AddXY(Int(lstData.Items(x).SubItems(1).Text), New Object() {lstData.Items(x).SubItems(2).Text})
                ElseIf ColumnsToPaste = 2 Then
                    Chart1.Series("Collected Data").Points.AddXY(lstData.Items(x).SubItems(1).Text, New Object() {lstData.Items(x).SubItems(2).Text})

                End If
            Next

            ' The boundaries must be rebuilt before the segment loop, because they pick up the
            ' current MySplit1 and the current row count.
            CreateSplitArray()

            ' These counters are not reset inside DoSplitCalculations. As a result, OverUCL totals
            ' every segment, and a run of points can carry on across a split.
            OverUCL = 0
            UnderLCL = 0
            ConsecutiveAboveAverage = 0
            ConsecutiveBelowAverage = 0
            HigherConsecutive = 0
            LowerConsecutive = 0
            WithinMiddleThird = 0
            OutsideMiddleThird = 0
            ' Starts ExportArray empty, because DoSplitCalculations writes columns by absolute row
            ' index and needs the array to grow from the start.
            ExportArray = Nothing
            ReDim ExportArray(2, 0)
            ExportArray(2, 0) = 0
            If lstData.Items.Count < 2 Then
                btnExport.Enabled = False
                btnSetLCL.Enabled = False
                btnClearSplit.Enabled = False
            Else
                btnExport.Enabled = True
                btnSetLCL.Enabled = True
                btnClearSplit.Enabled = True
            End If
            If lstData.Items.Count < 25 Then
                lblError.Text = "WARNING: less than 25 data points added"
            Else
                lblError.Text = ""
            End If
            lblConsecutiveAbove.Text = ConsecutiveEntries & " consecutive above average: False"
            lblConsecutiveAbove.ForeColor = Color.Black
            lblConsecutiveBelow.Text = ConsecutiveEntries & " consecutive below average: False"
            lblConsecutiveBelow.ForeColor = Color.Black
            lblConsecutiveIncreasing.Text = ConsecutiveEntries & " consecutive increasing entries: False"
            lblConsecutiveIncreasing.ForeColor = Color.Black
            lblConsecutiveDecreasing.Text = ConsecutiveEntries & " consecutive decreasing entries: False"
            lblConsecutiveDecreasing.ForeColor = Color.Black

            ' Each pair of neighbouring boundaries is one segment. The boundaries [0, 9, 20] lead
            ' to two calls, (0, 9) and (9, 20).
            NumberOfSplits = 0
            For x = 0 To SplitArray.Length - 2
                NumberOfSplits = NumberOfSplits + 1
                DoSplitCalculations(SplitArray(x), SplitArray(x + 1))
            Next

            ' WithinMiddleThird has been added up over all segments, each against its own bounds,
            ' so the share covers every row.
            MiddleThirdPercentage = WithinMiddleThird / lstData.Items.Count * 100
            If MiddleThirdPercentage > 100 Then
                MiddleThirdPercentage = 100
            End If
            If MiddleThirdPercentage > TopMiddleThirdLimit Then
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: High (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Red
            ElseIf MiddleThirdPercentage < BottomMiddleThirdLimit Then
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: Low (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Red
            Else
                lblInsideMiddleThird.Text = "Datapoints inside the middle third: Normal (" & Format(MiddleThirdPercentage, "0.00") & "%)"
                lblInsideMiddleThird.ForeColor = Color.Black
            End If

            x = 0
            Chart1.Series("Collected Data").ToolTip = "Data value = #VALY for entry #VALX"
            Chart1.Series("Upper Control limit (UCL)").ToolTip = "UCL = #VALY for entry #VALX"
            Chart1.Series("Lower Control limit (LCL)").ToolTip = "LCL = #VALY for entry #VALX"
            Chart1.Series("Average").ToolTip = "Average = #VALY for entry #VALX"
            ' The limits differ from one segment to the next, so the labels point the user to the
            ' chart tooltips instead of showing a single value.
            lblHigh.Text = "UCL: Split - Hover over UCL line on graph for value"
            lblLow.Text = "LCL:  Split - Hover over LCL line on graph for value"
            lblMovingRange.Text = ""
            lblAverage.Text = "Average: Split - Hover over Average line on graph for value"

            If OverUCL > 0 Then
                lblAboveUCL.Text = "Entries above UCL: True"
                lblAboveUCL.ForeColor = Color.Red
            Else
                lblAboveUCL.Text = "Entries above UCL: False"
                lblAboveUCL.ForeColor = Color.Black
            End If

            If UnderLCL > 0 Then
                lblBelowLCL.Text = "Entries below LCL: True"
                lblBelowLCL.ForeColor = Color.Red
            Else
                lblBelowLCL.Text = "Entries below LCL: False"
                lblBelowLCL.ForeColor = Color.Black
            End If

            ' Averages the segment averages only when there are at least two segments, which means
            ' three or more boundaries.
            If SplitArray.Length - 2 > 0 Then
                TotalAverage = TotalAverage / (SplitArray.Length - 2 + 1)
            End If


            lblSigma.Text = ""
            lblTopMiddleThird.Text = ""
            lblBottomMiddleThird.Text = ""
            grpAnalysis.Visible = True
            grpDataTests.Visible = True
            If lstData.Items.Count > 0 Then
                Chart1.Visible = True
            Else
                Chart1.Visible = False
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Computes one segment's statistics over rows StartSplitValue to EndSplitValue - 1, adds to
    ''' the shared test counters, draws that segment's limit lines, fills its ExportArray columns,
    ''' and marks the boundary at its end unless it is the last segment.
    ''' </summary>
    Private Sub DoSplitCalculations(ByVal StartSplitValue As Integer, ByVal EndSplitValue As Integer)
        Try
            Dim Count As Integer
            MyTotal = 0
            Average = 0
            HighValue = 0
            LowValue = 0
            MovingRange = 0
            AverageMovingRange = 0

            ' The moving range stored on a segment's first row is measured against the last row of
            ' the previous segment. It is still included here, except for row 0.
            For Count = StartSplitValue To EndSplitValue - 1
                MyTotal = MyTotal + lstData.Items(Count).SubItems(2).Text
                If Count > 0 Then
                    AverageMovingRange = AverageMovingRange + lstData.Items(Count).SubItems(3).Text
                End If
            Next
            ' The sum is divided by the segment length rather than by the length minus one. For
            ' the segment (4, 8), the moving ranges of rows 4 to 7 are summed and divided by 4.
            AverageMovingRange = Format(AverageMovingRange / (EndSplitValue - StartSplitValue), "0.00")
            Dim Start As Integer = 0
            ' Start is 1 only for the first segment. That keeps the drawing loop below from
            ' starting at row -1.
            If StartSplitValue = 0 Then
                Start = 1
            End If
            Average = Format(MyTotal / (EndSplitValue - StartSplitValue), "0.00")
            TotalAverage = TotalAverage + Average
            HighValue = Format(Average + (AverageMovingRange / 1.128 * 3), "0.00")
            If LCLSetToZero = False Then
                LowValue = Format(Average - (AverageMovingRange / 1.128 * 3), "0.00")
            Else
                LowValue = 0
            End If

            ' These tests use this segment's limits and average, but they add to counters that
            ' UpdateSplitChart set to zero only once, before the first segment.
            For Count = StartSplitValue To EndSplitValue - 1
                If CDbl(lstData.Items(Count).SubItems(2).Text) > HighValue Then
                    OverUCL = OverUCL + 1
                End If
                If CDbl(lstData.Items(Count).SubItems(2).Text) < LowValue Then
                    UnderLCL = UnderLCL + 1
                End If
                If CDbl(lstData.Items(Count).SubItems(2).Text) > Average Then
                    ConsecutiveAboveAverage = ConsecutiveAboveAverage + 1
                    If ConsecutiveAboveAverage >= ConsecutiveEntries Then
                        lblConsecutiveAbove.Text = ConsecutiveEntries & " consecutive above average: True"
                        lblConsecutiveAbove.ForeColor = Color.Red
                    End If
                Else
                    ConsecutiveAboveAverage = 0
                End If
                If CDbl(lstData.Items(Count).SubItems(2).Text) < Average Then
                    ConsecutiveBelowAverage = ConsecutiveBelowAverage + 1
                    If ConsecutiveBelowAverage >= ConsecutiveEntries Then
                        lblConsecutiveBelow.Text = ConsecutiveEntries & " consecutive below average: True"
                        lblConsecutiveBelow.ForeColor = Color.Red
                    End If
                Else
                    ConsecutiveBelowAverage = 0
                End If
                If Count > 1 Then
                    If CDbl(lstData.Items(Count).SubItems(2).Text) > CDbl(lstData.Items(Count - 1).SubItems(2).Text) Then
                        HigherConsecutive = HigherConsecutive + 1
                        If HigherConsecutive >= ConsecutiveEntries Then
                            lblConsecutiveIncreasing.Text = ConsecutiveEntries & " consecutive increasing entries: True"
                            lblConsecutiveIncreasing.ForeColor = Color.Red
                        End If
                    Else
                        HigherConsecutive = 0
                    End If
                    If CDbl(lstData.Items(Count).SubItems(2).Text) < CDbl(lstData.Items(Count - 1).SubItems(2).Text) Then
                        LowerConsecutive = LowerConsecutive + 1
                        If LowerConsecutive >= ConsecutiveEntries Then
                            lblConsecutiveDecreasing.Text = ConsecutiveEntries & " consecutive decreasing entries: True"
                            lblConsecutiveDecreasing.ForeColor = Color.Red
                        End If
                    Else
                        LowerConsecutive = 0
                    End If
                End If
            Next

            Dim TopOf3rdMiddle As Decimal, BottomOf3rdMiddle As Decimal
            TopOf3rdMiddle = Format(Average + (AverageMovingRange / 1.128), "0.00")
            BottomOf3rdMiddle = Format(Average - (AverageMovingRange / 1.128), "0.00")

            ' Goes over the same rows as the loops above, using offsets from the segment start.
            For Count = 0 To EndSplitValue - StartSplitValue - 1
                If lstData.Items.Item(Count + StartSplitValue).SubItems(2).Text < TopOf3rdMiddle Then
                    If lstData.Items.Item(Count + StartSplitValue).SubItems(2).Text > BottomOf3rdMiddle Then
                        WithinMiddleThird = WithinMiddleThird + 1
                    Else
                        OutsideMiddleThird = OutsideMiddleThird + 1
                    End If
                Else
                    OutsideMiddleThird = OutsideMiddleThird + 1
                End If
            Next

            ' Every segment after the first starts one row early. For the segment (9, 20), row 8
            ' also gets this segment's limits, which join the lines at the boundary, and column 8
            ' of ExportArray ends up holding this segment's values because later segments run
            ' last.
            For Count = StartSplitValue - 1 + Start To EndSplitValue - 1
                If Count = 0 Then
                    MovingRange = 0
                Else
                    MovingRange = MovingRange + CDec(lstData.Items(Count).SubItems(2).Text)
                End If
                ' In single mode the X value is the integer entry number, matching the data
                ' series.
                If ColumnsToPaste = 1 Then
                    Chart1.Series("Upper Control limit (UCL)").Points.AddXY(Int(lstData.Items(Count).SubItems(1).Text), New Object() {HighValue})
                    Chart1.Series("Lower Control limit (LCL)").Points.AddXY(Int(lstData.Items(Count).SubItems(1).Text), New Object() {LowValue})
                    Chart1.Series("Average").Points.AddXY(Int(lstData.Items(Count).SubItems(1).Text), New Object() {Average})
                ElseIf ColumnsToPaste = 2 Then
                    ' In double mode, row 0 gets no limit points. Once there is more than one
                    ' segment, the shared row just before a later segment is also skipped.
                    If Count > 0 Then
                        If NumberOfSplits > 1 Then
                            If Count <> StartSplitValue - 1 Then
                                Chart1.Series("Upper Control limit (UCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {HighValue})
                                Chart1.Series("Lower Control limit (LCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {LowValue})
                                Chart1.Series("Average").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {Average})
                            End If
                        Else
                            Chart1.Series("Upper Control limit (UCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {HighValue})
                            Chart1.Series("Lower Control limit (LCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {LowValue})
                            Chart1.Series("Average").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {Average})
                        End If
                    End If

                    ' When the segment reaches the last row, the final entry gets a second set of
                    ' limit points.
                    If EndSplitValue - 1 = lstData.Items.Count - 1 And EndSplitValue - 1 = Count Then
                        Chart1.Series("Upper Control limit (UCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {HighValue})
                        Chart1.Series("Lower Control limit (LCL)").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {LowValue})
                        Chart1.Series("Average").Points.AddXY(lstData.Items(Count).SubItems(1).Text, New Object() {Average})
                    End If

                End If
                ' Grows ExportArray by one column per pass. Because it is reset in
                ' UpdateSplitChart and grown at least once per row, column Count exists whenever
                ' it is written.
                ReDim Preserve ExportArray(2, (ExportArray.Length / 3))
                ExportArray(0, Count) = Average
                ExportArray(1, Count) = HighValue
                ExportArray(2, Count) = LowValue
            Next
            ' The marker sits at EndSplitValue, which equals the 1-based number of the segment's
            ' last entry. The last segment gets no marker.
            If EndSplitValue < lstData.Items.Count Then
                VerticalLine(EndSplitValue)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Hides the two-column paste button, so this list stays in the single-column format.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        ColumnsToPaste = 1
        btnPasteMultiple.Visible = False
        PasteMethod()
    End Sub
    Private Sub btnPasteMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteMultiple.Click
        ColumnsToPaste = 2
        btnPaste.Visible = False
        PasteMethod()
    End Sub
    ''' <summary>
    ''' Reads clipboard text one line at a time and appends a row for each line in the current
    ''' format, working out each moving range from the row above. It then redraws once at the end.
    ''' Any bad line clears the whole list, including rows that were there before the paste.
    ''' </summary>
    Private Sub PasteMethod()

        Dim ClipboardText As String
        Dim PasteArray() As String
        Dim MyVar As String = ""
        ClipboardText = My.Computer.Clipboard.GetText

        Try
            ' Lines are split only on CRLF. The loop stops before the last piece, so text after
            ' the final CRLF is not read; for text that ends in CRLF, that piece is empty.
            PasteArray = Split(ClipboardText, vbCrLf)
            Dim Count As Integer
            For Count = 0 To PasteArray.Length - 2
                Dim lstItem As ListViewItem
                lstItem = New ListViewItem
                lstItem.Text = ""
                Dim MyTab As Integer
                Dim LineLength As Integer
                If ColumnsToPaste = 1 Then
                    MyVar = PasteArray(Count)
                    If Not IsNumeric(MyVar) Then
                        ' btnClear removes every row, both the ones added so far from this paste
                        ' and the ones that were there before it.
                        btnClear.PerformClick()
                        MessageBox.Show("Could not detect a valid value in the data in clipboard", "Cannot paste", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    lstItem.SubItems.Add(CStr(lstData.Items.Count + 1))
                    lstItem.SubItems.Add(MyVar)
                ElseIf ColumnsToPaste = 2 Then
                    ' The line is split at its first tab. For "A<tab>5", MyTab is 2, the label is
                    ' "A", and the value is the last 3 - 2 = 1 character, "5".
                    MyTab = InStr(PasteArray(Count), vbTab)
                    LineLength = Len(PasteArray(Count))
                    If MyTab = 0 Then
                        btnClear.PerformClick()
                        MessageBox.Show("Could not detect 2 columns of data in clipboard", "Cannot paste", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    Dim MyVar2 As String
                    MyVar2 = Microsoft.VisualBasic.Left(PasteArray(Count), MyTab - 1)
                    MyVar = Microsoft.VisualBasic.Right(PasteArray(Count), LineLength - MyTab)

                    ' Only the value column is checked. The label column can hold any text.
                    If Not IsNumeric(MyVar) Then
                        btnClear.PerformClick()
                        MessageBox.Show("Could not detect a valid value in 2nd column in clipboard", "Cannot paste", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    lstItem.SubItems.Add(MyVar2)
                    lstItem.SubItems.Add(MyVar)
                End If

                ' Get current value in box and take away value of the last item if there is one
                If lstData.Items.Count <> 0 Then
                    ' The moving range is only worked out when the previous row's value is
                    ' numeric. Otherwise the last computed MovingRange is reused.
                    If IsNumeric(lstData.Items(lstData.Items.Count - 1).SubItems(2).Text) Then
                        MovingRange = Math.Abs(lstData.Items(lstData.Items.Count - 1).SubItems(2).Text - CDbl(MyVar))
                    End If
                End If

                lstItem.SubItems.Add(MovingRange)
                lstData.Items.Add(lstItem)

            Next

            ' Redraws once after all lines are in, rather than once per line.
            txtData.Clear()
            txtData.Focus()

            If lstData.Items.Count > 1 Then
                If MySplit1 = 0 Then
                    UpdateChart()
                Else
                    UpdateSplitChart()
                End If
                ' Past 22 rows the list needs a vertical scroll bar, so it is widened to make
                ' room.
                If lstData.Items.Count > 22 Then
                    lstData.Width = ListViewScrollWidth
                End If
            End If
            btnSwitch.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Enter adds the pair, and letters are blocked with a message. Digits and other symbols get
    ''' through and are checked by IsNumeric when the value is added.
    ''' </summary>
    Private Sub txtDataDouble_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDataDouble.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                btnAddDouble.PerformClick()
            End If
            If Char.IsLetter(e.KeyChar) Then
                MessageBox.Show("You can only type a number into this field", "Only numbers allowes", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Handled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the double-entry value box, but Enter triggers the single-value add.
    ''' </summary>
    Private Sub txtData_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtData.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                btnAdd.PerformClick()
            End If
            If Char.IsLetter(e.KeyChar) Then
                MessageBox.Show("You can only type a number into this field", "Only numbers allowes", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Handled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves the cursor from the label box to the value box, so a pair can be typed without
    ''' using the mouse.
    ''' </summary>
    Private Sub txtEntryDouble_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEntryDouble.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                txtDataDouble.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Export only goes ahead when starting Excel through COM succeeds.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        If ExcelInstalled() = True Then
            CreateExcelFile()
        Else
            MessageBox.Show("Excel not installed on this PC", "Cannot export", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Writes a very hidden sheet whose rows hold entry numbers, data, UCL, LCL and average. It
    ''' copies the test labels, with their red flags, into column N of the visible sheet, and builds
    ''' a line chart from the hidden rows. The workbook is left open and unsaved for the user.
    ''' </summary>
    Private Sub CreateExcelFile()
        Try
            Dim ws1 As Microsoft.Office.Interop.Excel.Worksheet
            Dim ws2 As Microsoft.Office.Interop.Excel.Worksheet
            Dim oPagRange As Microsoft.Office.Interop.Excel.Range

            ' Start a visible instance of Excel.
            Dim missingType As Object = Type.Missing
            ' Creating the Application object starts a separate Excel process.
            Dim xlApp As New Microsoft.Office.Interop.Excel.Application()
            Dim xlBooks As Microsoft.Office.Interop.Excel.Workbooks = xlApp.Workbooks
            Dim xlBook As Microsoft.Office.Interop.Excel.Workbook = xlBooks.Add(missingType)
            ' The default first sheet is looked up by its name and renamed.
            ws1 = xlBook.Sheets("sheet1")
            ws1.Name = "Exported Chart"

            xlApp.Visible = True
            ' The sheet is very hidden, which means Excel's own Unhide command does not list it.
            ' The chart can still read it.
            ws2 = xlApp.Worksheets.Add()
            ws2.Name = "Exported data"
            ws2.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
            Dim i As Integer = 0
            ' Data starts in column B, because column A holds the series names. When the UCL
            ' changes between row i-1 and row i, the entry is written to two columns. Example:
            ' with 4 rows and a split before row 2, columns B to F get 1, 2, 3, 3, 4.
            MySplitVariation = 0
            For i = 0 To lstData.Items.Count - 1
                If i > 0 Then
                    ' A split is found by comparing neighbouring UCL values in ExportArray, so two
                    ' segments with the same UCL add no extra column.
                    If ExportArray(1, i - 1) <> ExportArray(1, i) Then
                        ws2.Cells(1, i + MySplitVariation + 2) = i + 1
                        MySplitVariation = MySplitVariation + 1
                    End If
                End If
                ws2.Cells(1, i + MySplitVariation + 2) = i + 1
            Next
            MySplitVariation = 0
            ws2.Cells(2, 1) = "Collected Data"
            For i = 0 To lstData.Items.Count - 1
                If i > 0 Then
                    If ExportArray(1, i - 1) <> ExportArray(1, i) Then
                        ws2.Cells(2, i + MySplitVariation + 2) = lstData.Items(i).SubItems(2).Text
                        MySplitVariation = MySplitVariation + 1
                    End If
                End If
                ws2.Cells(2, i + MySplitVariation + 2) = lstData.Items(i).SubItems(2).Text
            Next
            MySplitVariation = 0
            ws2.Cells(3, 1) = "Upper Control Limit (UCL)"
            For i = 0 To lstData.Items.Count - 1
                If i > 0 Then
                    If ExportArray(1, i - 1) <> ExportArray(1, i) Then
                        ' At a change, the extra column gets the previous segment's limit and the
                        ' next column gets the new one. This draws a vertical step in the exported
                        ' line.
                        ws2.Cells(3, i + MySplitVariation + 2) = ExportArray(1, i - 1)
                        MySplitVariation = MySplitVariation + 1
                    End If
                End If
                ws2.Cells(3, i + MySplitVariation + 2) = ExportArray(1, i)
            Next
            MySplitVariation = 0
            ws2.Cells(4, 1) = "Lower Control Limit (LCL)"
            For i = 0 To lstData.Items.Count - 1
                If i > 0 Then
                    If ExportArray(1, i - 1) <> ExportArray(1, i) Then
                        ws2.Cells(4, i + MySplitVariation + 2) = ExportArray(2, i - 1)
                        MySplitVariation = MySplitVariation + 1
                    End If
                End If
                ws2.Cells(4, i + MySplitVariation + 2) = ExportArray(2, i)
            Next
            MySplitVariation = 0
            ws2.Cells(5, 1) = "Average"
            For i = 0 To lstData.Items.Count - 1
                If i > 0 Then
                    If ExportArray(1, i - 1) <> ExportArray(1, i) Then
                        ws2.Cells(5, i + MySplitVariation + 2) = ExportArray(0, i - 1)
                        MySplitVariation = MySplitVariation + 1
                    End If
                End If
                ws2.Cells(5, i + MySplitVariation + 2) = ExportArray(0, i)
            Next

            ' Column 14 is column N. The test results sit to the right of the chart, which is
            ' placed at the top left.
            ws1.Cells(2, 14) = "Data normalcy test results"
            ws1.Cells(2, 14).font.bold = True
            ws1.Cells(3, 14) = lblConsecutiveDecreasing.Text
            If lblConsecutiveDecreasing.ForeColor = Color.Red Then
                ws1.Cells(3, 14).font.color = rgbRed
            End If
            ws1.Cells(4, 14) = lblConsecutiveIncreasing.Text
            If lblConsecutiveIncreasing.ForeColor = Color.Red Then
                ws1.Cells(4, 14).font.color = rgbRed
            End If
            ws1.Cells(5, 14) = lblConsecutiveAbove.Text
            If lblConsecutiveAbove.ForeColor = Color.Red Then
                ws1.Cells(5, 14).font.color = rgbRed
            End If
            ws1.Cells(6, 14) = lblConsecutiveBelow.Text
            If lblConsecutiveBelow.ForeColor = Color.Red Then
                ws1.Cells(6, 14).font.color = rgbRed
            End If
            ws1.Cells(7, 14) = lblAboveUCL.Text
            If lblAboveUCL.ForeColor = Color.Red Then
                ws1.Cells(7, 14).font.color = rgbRed
            End If
            ws1.Cells(8, 14) = lblBelowLCL.Text
            If lblBelowLCL.ForeColor = Color.Red Then
                ws1.Cells(8, 14).font.color = rgbRed
            End If
            ws1.Cells(9, 14) = lblInsideMiddleThird.Text
            If lblInsideMiddleThird.ForeColor = Color.Red Then
                ws1.Cells(9, 14).font.color = rgbRed
            End If

            ' N3:N9 covers the seven copied test labels. They are autofitted, boxed and shaded in
            ' gray, and N2 is styled as their header.
            oPagRange = ws1.Range("N3", "N9")
            oPagRange.EntireColumn.AutoFit()

            With ws1.Range("N2")
                .Borders.LineStyle = XlLineStyle.xlContinuous
                .Interior.Color = rgbLightGray
            End With

            With oPagRange
                .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
                .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
                .Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
                .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            End With

            oPagRange.Interior.Color = rgbLightGray

            ' Position and size are in points from the top-left corner of the sheet.
            Dim myCharts As Microsoft.Office.Interop.Excel.ChartObjects = ws1.ChartObjects(Type.Missing)
            Dim excelChartObject As ChartObject = myCharts.Add(10, 10, 600, 500)

            'Get the chart object reference  
            Dim excelChart As Microsoft.Office.Interop.Excel.Chart = excelChartObject.Chart

            ' Set Chart Range  
            Dim cr As Microsoft.Office.Interop.Excel.Range = ws2.Range(ws2.Cells(1, 1), ws2.Cells(5, i + 1 + MySplitVariation))
            ' The source range built just above ends at column i + 1 + MySplitVariation. After the
            ' last For loop, i equals the row count, so 4 rows with one split give column 6, which
            ' is F.
            excelChart.SetSourceData(cr)
            excelChart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlLine
            Dim firstChartObject As Microsoft.Office.Interop.Excel.ChartObject = ws1.ChartObjects(1)
            firstChartObject.Chart.HasTitle = True
            firstChartObject.Chart.ChartTitle.Text = Chart1.Titles(0).Text

            Dim valueAxis As Microsoft.Office.Interop.Excel.Axis = CType(excelChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            valueAxis.HasTitle = True
            valueAxis.AxisTitle.Text = Chart1.ChartAreas(0).AxisY.Title

            Dim categoryAxis As Microsoft.Office.Interop.Excel.Axis = CType(excelChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            categoryAxis.HasTitle = True
            categoryAxis.AxisTitle.Text = Chart1.ChartAreas(0).AxisX.Title
            categoryAxis.CategoryType = Microsoft.Office.Interop.Excel.XlCategoryType.xlTimeScale
            categoryAxis.TickLabelPosition = Microsoft.Office.Interop.Excel.XlTickLabelPosition.xlTickLabelPositionLow

            ' Plotting by rows makes each sheet row a series.
            firstChartObject.Chart.PlotBy = Microsoft.Office.Interop.Excel.XlRowCol.xlRows

            ' Colours are set by series position, in the same red, green and blue order used for
            ' the form's default Series(0) to (2) colours.
            excelChartObject.Chart.SeriesCollection(1).border.color = rgbRed
            excelChartObject.Chart.SeriesCollection(2).border.color = rgbGreen
            excelChartObject.Chart.SeriesCollection(3).border.color = rgbBlue
            excelChartObject.Chart.SeriesCollection(4).border.color = rgbPurple

            ' Only these COM references are released. Excel stays open and visible with the new
            ' workbook.
            releaseObject(xlApp)
            releaseObject(xlBook)
            releaseObject(ws1)


        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    Private Sub CreateExcelFile_old()
        Dim xlApp As Excel.Application
        xlApp = CreateObject("Excel.Application")
        xlApp.Visible = True

        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        xlBook = xlApp.Workbooks.Add()
        xlBook.Worksheets.Add(Type.Missing, xlBook.Worksheets.Item(xlBook.Worksheets.Count), Type.Missing, Type.Missing)
        Dim xlSheet1 As Microsoft.Office.Interop.Excel.Worksheet
        xlSheet1 = xlBook.Worksheets.Item(1)
        xlSheet1.Activate()
        xlSheet1 = xlBook.ActiveSheet
        Dim oPagRange As Microsoft.Office.Interop.Excel.Range
        oPagRange = xlSheet1.Range("A1", "D1")
        oPagRange.EntireColumn.AutoFit()

        xlApp.Visible = True
        xlApp.UserControl = True
        oPagRange = Nothing
        xlSheet1 = Nothing
        xlBook = Nothing
        xlApp = Nothing

    End Sub

    ''' <summary>
    ''' Releases one COM reference and then forces a garbage collection so the runtime wrapper lets
    ''' go of Excel. Errors from the release are swallowed.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string when cancelled, so cancelling leaves the current title
    ''' unchanged.
    ''' </summary>
    Private Sub btnTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitle.Click
        Dim ChartTitle As String
        ChartTitle = InputBox("Enter chart title", "Title", "Chart")
        If Len(ChartTitle) = 0 Then Exit Sub
        Chart1.Titles(0).Text = ChartTitle
    End Sub

    ''' <summary>
    ''' The suggested text is "Chart". Entering an empty value keeps the current axis title.
    ''' </summary>
    Private Sub btnXAxisTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXAxisTitle.Click
        Dim XAxisTitle As String
        XAxisTitle = InputBox("Enter x axis title", "Title", "Chart")
        If Len(XAxisTitle) = 0 Then Exit Sub
        Chart1.ChartAreas(0).AxisX.Title = XAxisTitle
    End Sub

    Private Sub btnYAxisTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYAxisTitle.Click
        Dim YAxisTitle As String
        YAxisTitle = InputBox("Enter y axis title", "Title", "Chart")
        If Len(YAxisTitle) = 0 Then Exit Sub
        Chart1.ChartAreas(0).AxisY.Title = YAxisTitle
    End Sub

    ''' <summary>
    ''' Flips between an LCL of 0 and the computed LCL, then recomputes through whichever path
    ''' matches the split state, so the labels and ExportArray follow the change.
    ''' </summary>
    Private Sub btnSetLCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetLCL.Click
        Try
            If LCLSetToZero = False Then
                btnSetLCL.Text = "Set LCL to actual value"
                LCLSetToZero = True
                If MySplit1 = 0 Then
                    UpdateChart()
                Else
                    UpdateSplitChart()
                End If
            Else
                btnSetLCL.Text = "Set LCL to Zero"
                LCLSetToZero = False
                If MySplit1 = 0 Then
                    UpdateChart()
                Else
                    UpdateSplitChart()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Each right-click builds a new two-item menu. The Tag on each item tells menuChoice which
    ''' choice was made.
    ''' </summary>
    Private Sub Chart1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseUp
        Try
            If e.Button <> MouseButtons.Right Then Exit Sub
            Dim cmCtxMenu As New ContextMenuStrip
            Dim cmCtxMenuItem As ToolStripItem
            cmCtxMenuItem = cmCtxMenu.Items.Add("Split here")
            cmCtxMenuItem.Tag = 1
            AddHandler cmCtxMenuItem.Click, AddressOf menuChoice
            cmCtxMenuItem = cmCtxMenu.Items.Add("Cancel")
            cmCtxMenuItem.Tag = 2
            AddHandler cmCtxMenuItem.Click, AddressOf menuChoice
            ' The menu is disposed once it has closed and its choice has run.
            AddHandler cmCtxMenu.Closed, Sub() cmCtxMenu.BeginInvoke(New MethodInvoker(AddressOf cmCtxMenu.Dispose))
            cmCtxMenu.Show(Chart1, e.Location)
            ' This runs after Show because Show returns without waiting for a choice, so
            ' PendingSplit is already set when "Split here" fires. Cancel leaves split mode as it
            ' was.
            ' CInt rounds to the nearest X value; in single-column mode X values are the 1-based
            ' entry numbers.
            PendingSplit = CInt(Chart1.ChartAreas(0).AxisX.PixelPositionToValue(e.X))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Tag 1 applies the pending split. Tag 2, Cancel, does nothing.
    ''' </summary>
    Private Sub menuChoice(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tsmItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Select Case CInt(tsmItem.Tag)
            Case 1
                SplitChart()
            Case 2
        End Select
    End Sub

    ''' <summary>
    ''' Accepts the split position taken from the last right-click. Example with 10 rows: a
    ''' right-click at entry 10 is refused, while one at entry 9 makes the segments rows 0-8 and row
    ''' 9, that is, entries 1-9 and entry 10.
    ''' </summary>
    Private Sub SplitChart()

        Try

            If PendingSplit >= lstData.Items.Count Then
                MessageBox.Show("Cannot perform a split on the last entry", "Cannot split", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            MySplit1 = PendingSplit
            ' Old markers are removed because DoSplitCalculations adds one marker for each
            ' boundary it draws.
            Chart1.ChartAreas(0).AxisX.StripLines.Clear()
            UpdateSplitChart()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Interval 0 draws a single strip rather than a repeating one. The strip runs from
    ''' LineLocation - 0.2 with a width of 0.4, so it is centred on X = LineLocation.
    ''' </summary>
    Private Sub VerticalLine(ByVal LineLocation As Integer)
        Try
            Dim SplitLine As New System.Windows.Forms.DataVisualization.Charting.StripLine()
            SplitLine.Interval = 0
            SplitLine.IntervalOffset = LineLocation - 0.2
            SplitLine.StripWidth = 0.4
            SplitLine.BackColor = Color.FromArgb(252, 230, 243)
            Chart1.ChartAreas(0).AxisX.StripLines.Add(SplitLine)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Leaves split mode and redraws with one set of limits. UpdateChart does not read SplitArray,
    ''' so resetting it afterwards is safe.
    ''' </summary>
    Private Sub btnClearSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSplit.Click
        Try
            MySplit1 = 0
            StartSplit = 0
            EndSplit = 0
            Chart1.ChartAreas(0).AxisX.StripLines.Clear()
            UpdateChart()
            SplitArray = Nothing
            ReDim SplitArray(0)
            SplitArray(0) = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Edits the selected row, then rebuilds the whole list through ReloadFigures so that every
    ''' moving range and limit is recomputed from the new values.
    ''' </summary>
    Private Sub btnAmendItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmendItem.Click
        Try
            If lstData.SelectedItems.Count > 0 Then
                If ColumnsToPaste = 1 Then
                    Dim AmendData As String
                    ' The current value is offered as the default. An empty result, which is also
                    ' what Cancel returns, leaves the row as it was.
                    AmendData = InputBox("Enter new figure", "Amend item", lstData.Items(lstData.SelectedIndices(0)).SubItems(2).Text)
                    If Len(AmendData) = 0 Then Exit Sub
                    If Not IsNumeric(AmendData) Then
                        MessageBox.Show("Please enter a valid number", "Invalid entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    lstData.Items(lstData.SelectedIndices(0)).SubItems(2).Text = AmendData
                ElseIf ColumnsToPaste = 2 Then
                    Dim tmpCol1Val, tmpCol2Val As String
                    Dim myMIB As MultipleInputBox
                    Dim res As DialogResult
                    tmpCol1Val = ""
                    tmpCol2Val = ""

                    myMIB = New MultipleInputBox()
                    res = myMIB.ShowDialog("Amend Entries", "Column 1 value", "Column 2 value", lstData.Items.Item(lstData.SelectedIndices(0)).SubItems(1).Text, lstData.Items.Item(lstData.SelectedIndices(0)).SubItems(2).Text, tmpCol1Val, tmpCol2Val, False)

                    ' On any result other than Cancel, both strings passed to ShowDialog are
                    ' written into the row, including empty ones.
                    If res <> DialogResult.Cancel Then
                        lstData.Items.Item(lstData.SelectedIndices(0)).SubItems(1).Text = tmpCol1Val
                        lstData.Items.Item(lstData.SelectedIndices(0)).SubItems(2).Text = tmpCol2Val
                    End If
                End If

                ReloadFigures()
                btnSwitch.Enabled = False
            Else
                MessageBox.Show("Please select an entry from the list by clicking on it", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected row after confirmation, then rebuilds so that labels and moving ranges
    ''' close the gap.
    ''' </summary>
    Private Sub btnDeleteEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteEntry.Click
        Try
            If lstData.SelectedItems.Count > 0 Then

                Dim ans As Integer
                ans = MessageBox.Show("Are you sure you want to delete this entry?", "Delete entry?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                ' MessageBox.Show returns a DialogResult, whose Yes value equals vbYes.
                If ans = vbYes Then
                    lstData.Items(lstData.SelectedIndices(0)).Remove()
                Else
                    Exit Sub
                End If

                ReloadFigures()
                btnSwitch.Enabled = False
            Else
                MessageBox.Show("Please select an entry from the list by clicking on it", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Takes a snapshot of the rows as text, clears the whole form through btnClear, and adds the
    ''' rows back the same way PasteMethod does. Since btnClear has just set MySplit1 to 0 and
    ''' LCLSetToZero to False, the rebuilt chart has no splits and uses the computed LCL.
    ''' </summary>
    Private Sub ReloadFigures()
        Try
            ' With no rows left, the upper bound is -1, which gives an empty array. The loops then
            ' do nothing, and UpdateChart hides the chart.
            Dim PasteArray(lstData.Items.Count - 1) As String
            Dim x As Integer
            Dim MyVar = ""
            For x = 0 To PasteArray.Length - 1
                If ColumnsToPaste = 1 Then
                    PasteArray(x) = lstData.Items(x).SubItems(2).Text
                ElseIf ColumnsToPaste = 2 Then
                    PasteArray(x) = lstData.Items(x).SubItems(1).Text & vbTab & lstData.Items(x).SubItems(2).Text
                End If
            Next
            btnClear.PerformClick()
            ' For to read in values from array
            For x = 0 To PasteArray.Length - 1
                Dim lstItem As ListViewItem
                lstItem = New ListViewItem
                lstItem.Text = ""
                Dim MyTab As Integer
                Dim LineLength As Integer
                If ColumnsToPaste = 1 Then
                    MyVar = PasteArray(x)
                    If Not IsNumeric(MyVar) Then
                        btnClear.PerformClick()
                        MessageBox.Show("Could not detect a valid value in the data in clipboard", "Cannot paste", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    ' Single-mode labels are rebuilt from position, so deleting entry 3 of 5
                    ' renumbers the old entries 4 and 5 as 3 and 4.
                    lstItem.SubItems.Add(CStr(lstData.Items.Count + 1))
                    lstItem.SubItems.Add(MyVar)
                ElseIf ColumnsToPaste = 2 Then
                    MyTab = InStr(PasteArray(x), vbTab)
                    LineLength = Len(PasteArray(x))
                    If MyTab = 0 Then
                        btnClear.PerformClick()
                        MessageBox.Show("Could not detect 2 columns of data in clipboard", "Cannot paste", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    Dim MyVar2 As String
                    MyVar2 = Microsoft.VisualBasic.Left(PasteArray(x), MyTab - 1)
                    MyVar = Microsoft.VisualBasic.Right(PasteArray(x), LineLength - MyTab)

                    ' Double-mode values are not checked for being numeric here, unlike in
                    ' PasteMethod.
                    lstItem.SubItems.Add(MyVar2)
                    lstItem.SubItems.Add(MyVar)
                End If

                ' Get current value in box and take away value of the last item if there is one
                If lstData.Items.Count <> 0 Then
                    If IsNumeric(lstData.Items(lstData.Items.Count - 1).SubItems(2).Text) Then
                        MovingRange = Math.Abs(lstData.Items(lstData.Items.Count - 1).SubItems(2).Text - CDbl(MyVar))
                    End If
                End If

                lstItem.SubItems.Add(MovingRange)
                lstData.Items.Add(lstItem)
            Next
            If MySplit1 = 0 Then
                UpdateChart()
            Else
                UpdateSplitChart()
            End If
            If lstData.Items.Count > 22 Then
                lstData.Width = ListViewScrollWidth
            End If
            ' Restores the paste buttons for the current format: the other format's button is
            ' hidden and this one stays usable.
            If ColumnsToPaste = 1 Then
                btnPaste.Enabled = True
                btnPasteMultiple.Visible = False
            ElseIf ColumnsToPaste = 2 Then
                btnPaste.Visible = False
                btnPasteMultiple.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if an Excel instance can be created through COM. That instance is quit and
    ''' released at once.
    ''' </summary>
    Public Function ExcelInstalled()
        Try
            Dim xlApp
            xlApp = CreateObject("Excel.Application")
            ExcelInstalled = True
            xlApp.Quit()
            releaseObject(xlApp)
        Catch ex As Exception
            ExcelInstalled = False
        End Try
    End Function

    ''' <summary>
    ''' Widens the list at exactly 23 rows, the point at which the vertical scroll bar appears
    ''' during manual adds.
    ''' </summary>
    Private Sub ScrollBar()
        Try
            If lstData.Items.Count = 23 Then
                lstData.Width = ListViewScrollWidth
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' On screens 1024 wide or 736 tall or smaller, the form is maximised with scrolling. Otherwise
    ''' it is fixed at 1024 by 736 with maximise turned off.
    ''' </summary>
    Private Sub ResolutionCheck()
        Try
            Dim screenHeight, screenWidth As Integer
            screenWidth = Screen.PrimaryScreen.Bounds.Width
            screenHeight = Screen.PrimaryScreen.Bounds.Height
            If screenWidth <= 1024 Or screenHeight <= 736 Then
                Me.AutoScroll = True
                Me.MaximumSize = Screen.PrimaryScreen.WorkingArea.Size
                Me.MaximizeBox = True
                Me.WindowState = FormWindowState.Maximized
                Exit Sub
            Else
                Me.Width = 1024
                Me.Height = 736
                Me.MaximizeBox = False
                Me.AutoScroll = False
                Me.MaximumSize = New System.Drawing.Size(0, 0)
                Me.WindowState = FormWindowState.Normal
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Checks the window size again whenever the display resolution changes. Every message,
    ''' including that one, is still passed on to the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            Select Case m.Msg
                Case WM_DISPLAYCHANGE
                    ResolutionCheck()
            End Select
            MyBase.WndProc(m)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds MySplit1 to the boundaries and drops any boundary at or after it, then rebuilds as [0,
    ''' splits..., row count]. Example: [0, 10, 30] with a new split at 20 and 35 rows becomes [0,
    ''' 10, 20, 35]. Calling it again with the same split only moves the end to the current row
    ''' count.
    ''' </summary>
    Private Sub CreateSplitArray()
        Try
            Dim Count As Integer
            For Count = 0 To SplitArray.Length - 1
                ' Existing boundaries at or beyond the new split are zeroed, so a new split
                ' removes any later splits and replaces any duplicate of itself.
                If MySplit1 <= SplitArray(Count) Then
                    SplitArray(Count) = 0
                End If
            Next
            ' Sorting moves the zeroed entries to the front, and the new split is appended at the
            ' end.
            Array.Sort(SplitArray)
            ReDim Preserve SplitArray(SplitArray.Length)
            SplitArray(SplitArray.Length - 1) = MySplit1
            Count = 0
            Dim MyArrayList As System.Collections.ArrayList
            MyArrayList = CreateObject("System.Collections.ArrayList")

            MyArrayList.Clear()

            ' Only positive values are kept, which throws away the leading 0 and all zeroed
            ' entries.
            For Count = 0 To SplitArray.Length - 1
                If SplitArray(Count) > 0 Then
                    MyArrayList.Add(SplitArray(Count))
                End If
            Next

            SplitArray = Nothing
            ReDim SplitArray(0)
            SplitArray(0) = 0
            ' After this loop, Count is one more than the number of splits, which is exactly the
            ' index of the final slot added below.
            For Count = 1 To MyArrayList.Count
                ReDim Preserve SplitArray(SplitArray.Length)
                SplitArray(Count) = CInt(MyArrayList(Count - 1))
            Next
            ReDim Preserve SplitArray(SplitArray.Length)
            ' The last boundary is the current row count, so the last segment always runs to the
            ' end of the list.
            SplitArray(Count) = lstData.Items.Count

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show("Stack Trace: " & vbNewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    Private Sub lblAbout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAbout.LinkClicked
        About.ShowDialog()
    End Sub
    ''' <summary>
    ''' Switches between the single and double entry controls. After rows exist the button is
    ''' disabled, so the mode can only change on an empty list.
    ''' </summary>
    Private Sub btnSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwitch.Click

        If EntryMode = 1 Then
            DoubleEntryMode()
        Else
            SingleEntryMode()
        End If

    End Sub

    ''' <summary>
    ''' Shows only the single-value controls and changes the button caption to offer Double.
    ''' </summary>
    Private Sub SingleEntryMode()
        EntryMode = 1
        btnPaste.Visible = True
        btnAdd.Visible = True
        txtData.Visible = True
        txtEntryDouble.Visible = False
        btnAddDouble.Visible = False
        btnPasteMultiple.Visible = False
        txtDataDouble.Visible = False
        txtData.Focus()
        btnSwitch.Text = btnSwitch.Text.Replace("Single", "Double")
    End Sub

    ''' <summary>
    ''' Shows the label and value controls and the two-column paste button, and changes the caption
    ''' to offer Single.
    ''' </summary>
    Private Sub DoubleEntryMode()
        EntryMode = 2
        btnPaste.Visible = False
        btnAdd.Visible = False
        txtData.Visible = False
        txtEntryDouble.Visible = True
        btnAddDouble.Visible = True
        btnPasteMultiple.Visible = True
        txtDataDouble.Visible = True
        btnSwitch.Text = btnSwitch.Text.Replace("Double", "Single")
        txtEntryDouble.Focus()
    End Sub

End Class
