<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChart))
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lstData = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnAmendItem = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.lblHigh = New System.Windows.Forms.Label()
        Me.lblLow = New System.Windows.Forms.Label()
        Me.lblMovingRange = New System.Windows.Forms.Label()
        Me.lblAboveUCL = New System.Windows.Forms.Label()
        Me.lblBelowLCL = New System.Windows.Forms.Label()
        Me.lblAverage = New System.Windows.Forms.Label()
        Me.lblConsecutiveAbove = New System.Windows.Forms.Label()
        Me.lblConsecutiveBelow = New System.Windows.Forms.Label()
        Me.lblConsecutiveIncreasing = New System.Windows.Forms.Label()
        Me.lblConsecutiveDecreasing = New System.Windows.Forms.Label()
        Me.btnTitle = New System.Windows.Forms.Button()
        Me.btnXAxisTitle = New System.Windows.Forms.Button()
        Me.btnYAxisTitle = New System.Windows.Forms.Button()
        Me.btnSetLCL = New System.Windows.Forms.Button()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblSigma = New System.Windows.Forms.Label()
        Me.lblTopMiddleThird = New System.Windows.Forms.Label()
        Me.lblBottomMiddleThird = New System.Windows.Forms.Label()
        Me.grpAnalysis = New System.Windows.Forms.GroupBox()
        Me.grpDataTests = New System.Windows.Forms.GroupBox()
        Me.lblInsideMiddleThird = New System.Windows.Forms.Label()
        Me.btnClearSplit = New System.Windows.Forms.Button()
        Me.btnDeleteEntry = New System.Windows.Forms.Button()
        Me.lblAbout = New System.Windows.Forms.LinkLabel()
        Me.btnPasteMultiple = New System.Windows.Forms.Button()
        Me.txtEntryDouble = New System.Windows.Forms.TextBox()
        Me.txtDataDouble = New System.Windows.Forms.TextBox()
        Me.btnAddDouble = New System.Windows.Forms.Button()
        Me.btnSwitch = New System.Windows.Forms.Button()
        Me.ToolTipbtnSwitch = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAnalysis.SuspendLayout()
        Me.grpDataTests.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.Color.Transparent
        Me.Chart1.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.DiagonalLeft
        Me.Chart1.BackSecondaryColor = System.Drawing.Color.Transparent
        Me.Chart1.BorderlineColor = System.Drawing.Color.Transparent
        Me.Chart1.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.Area3DStyle.Inclination = 10
        ChartArea1.Area3DStyle.IsRightAngleAxes = False
        ChartArea1.Area3DStyle.Rotation = 20
        ChartArea1.AxisX.LabelStyle.ForeColor = System.Drawing.Color.Gray
        ChartArea1.AxisX.LineColor = System.Drawing.Color.Gray
        ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisX.Title = "X Axis"
        ChartArea1.AxisY.LabelStyle.ForeColor = System.Drawing.Color.Gray
        ChartArea1.AxisY.LineColor = System.Drawing.Color.Gray
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY.Title = "Y Axis"
        ChartArea1.BackColor = System.Drawing.Color.GhostWhite
        ChartArea1.Name = "ChartArea1"
        ChartArea1.ShadowColor = System.Drawing.Color.White
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.BackColor = System.Drawing.Color.GhostWhite
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(167, 70)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.PaletteCustomColors = New System.Drawing.Color() {System.Drawing.Color.Gainsboro}
        Series1.BorderWidth = 3
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Legend = "Legend1"
        Series1.Name = "Collected Data"
        Series1.ShadowColor = System.Drawing.Color.White
        Series2.BorderWidth = 2
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
        Series2.Legend = "Legend1"
        Series2.Name = "Upper Control limit (UCL)"
        Series2.ShadowColor = System.Drawing.Color.White
        Series3.BorderWidth = 2
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
        Series3.Legend = "Legend1"
        Series3.Name = "Lower Control limit (LCL)"
        Series3.ShadowColor = System.Drawing.Color.White
        Series4.BorderWidth = 2
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
        Series4.Legend = "Legend1"
        Series4.Name = "Average"
        Series4.ShadowColor = System.Drawing.Color.White
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Size = New System.Drawing.Size(870, 433)
        Me.Chart1.TabIndex = 0
        Me.Chart1.TabStop = False
        Me.Chart1.Text = "Chart1"
        Title1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Title1.Name = "Title1"
        Title1.Position.Auto = False
        Title1.Position.Height = 5.753755!
        Title1.Position.Width = 94.0!
        Title1.Text = "Chart"
        Me.Chart1.Titles.Add(Title1)
        Me.Chart1.Visible = False
        '
        'lstData
        '
        Me.lstData.BackColor = System.Drawing.SystemColors.Window
        Me.lstData.CausesValidation = False
        Me.lstData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstData.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstData.FullRowSelect = True
        Me.lstData.GridLines = True
        Me.lstData.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstData.HideSelection = False
        Me.lstData.Location = New System.Drawing.Point(18, 130)
        Me.lstData.MultiSelect = False
        Me.lstData.Name = "lstData"
        Me.lstData.Size = New System.Drawing.Size(159, 442)
        Me.lstData.TabIndex = 0
        Me.lstData.TabStop = False
        Me.lstData.UseCompatibleStateImageBehavior = False
        Me.lstData.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ID"
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Entry"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Data"
        Me.ColumnHeader3.Width = 75
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Moving Range"
        Me.ColumnHeader4.Width = 0
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(33, 103)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(58, 20)
        Me.txtData.TabIndex = 1
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(109, 101)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(54, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnAdd, "Add the typed value into" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the grid for the chart data")
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(858, 168)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(103, 23)
        Me.btnClear.TabIndex = 3
        Me.btnClear.Text = "Clear Chart Data"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnClear, "Clear all chart data " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and start again")
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Navy
        Me.lblTitle.Location = New System.Drawing.Point(479, 22)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(126, 24)
        Me.lblTitle.TabIndex = 7
        Me.lblTitle.Text = "SPC Analytics"
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(33, 58)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(130, 39)
        Me.btnPaste.TabIndex = 4
        Me.btnPaste.Text = "Paste Single Column From Clipboard"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnPaste, "Paste the values from the clipboard " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "into the grid for the chart data")
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'btnAmendItem
        '
        Me.btnAmendItem.Location = New System.Drawing.Point(46, 584)
        Me.btnAmendItem.Name = "btnAmendItem"
        Me.btnAmendItem.Size = New System.Drawing.Size(106, 35)
        Me.btnAmendItem.TabIndex = 4
        Me.btnAmendItem.Text = "Amend Selected Entry"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnAmendItem, "Select an entry from the grid above and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "click this button to amend the" & _
        " value")
        Me.btnAmendItem.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Enabled = False
        Me.btnExport.Location = New System.Drawing.Point(858, 360)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(103, 23)
        Me.btnExport.TabIndex = 8
        Me.btnExport.Text = "Export to Excel"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnExport, "Exports the current graph" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to Microsoft Excel to enable" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sharing of the data analys" & _
        "is")
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'lblHigh
        '
        Me.lblHigh.AutoSize = True
        Me.lblHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHigh.Location = New System.Drawing.Point(12, 41)
        Me.lblHigh.Name = "lblHigh"
        Me.lblHigh.Size = New System.Drawing.Size(28, 13)
        Me.lblHigh.TabIndex = 9
        Me.lblHigh.Text = "UCL"
        '
        'lblLow
        '
        Me.lblLow.AutoSize = True
        Me.lblLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLow.Location = New System.Drawing.Point(13, 62)
        Me.lblLow.Name = "lblLow"
        Me.lblLow.Size = New System.Drawing.Size(26, 13)
        Me.lblLow.TabIndex = 10
        Me.lblLow.Text = "LCL"
        '
        'lblMovingRange
        '
        Me.lblMovingRange.AutoSize = True
        Me.lblMovingRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovingRange.Location = New System.Drawing.Point(13, 85)
        Me.lblMovingRange.Name = "lblMovingRange"
        Me.lblMovingRange.Size = New System.Drawing.Size(120, 13)
        Me.lblMovingRange.TabIndex = 11
        Me.lblMovingRange.Text = "Average Moving Range"
        '
        'lblAboveUCL
        '
        Me.lblAboveUCL.AutoSize = True
        Me.lblAboveUCL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAboveUCL.Location = New System.Drawing.Point(7, 113)
        Me.lblAboveUCL.Name = "lblAboveUCL"
        Me.lblAboveUCL.Size = New System.Drawing.Size(127, 13)
        Me.lblAboveUCL.TabIndex = 12
        Me.lblAboveUCL.Text = "Entries above UCL: False"
        '
        'lblBelowLCL
        '
        Me.lblBelowLCL.AutoSize = True
        Me.lblBelowLCL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBelowLCL.Location = New System.Drawing.Point(7, 136)
        Me.lblBelowLCL.Name = "lblBelowLCL"
        Me.lblBelowLCL.Size = New System.Drawing.Size(123, 13)
        Me.lblBelowLCL.TabIndex = 13
        Me.lblBelowLCL.Text = "Entries below LCL: False"
        '
        'lblAverage
        '
        Me.lblAverage.AutoSize = True
        Me.lblAverage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAverage.Location = New System.Drawing.Point(12, 20)
        Me.lblAverage.Name = "lblAverage"
        Me.lblAverage.Size = New System.Drawing.Size(47, 13)
        Me.lblAverage.TabIndex = 14
        Me.lblAverage.Text = "Average"
        '
        'lblConsecutiveAbove
        '
        Me.lblConsecutiveAbove.AutoSize = True
        Me.lblConsecutiveAbove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsecutiveAbove.Location = New System.Drawing.Point(7, 68)
        Me.lblConsecutiveAbove.Name = "lblConsecutiveAbove"
        Me.lblConsecutiveAbove.Size = New System.Drawing.Size(172, 13)
        Me.lblConsecutiveAbove.TabIndex = 15
        Me.lblConsecutiveAbove.Text = "Consecutive above average: False"
        '
        'lblConsecutiveBelow
        '
        Me.lblConsecutiveBelow.AutoSize = True
        Me.lblConsecutiveBelow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsecutiveBelow.Location = New System.Drawing.Point(7, 91)
        Me.lblConsecutiveBelow.Name = "lblConsecutiveBelow"
        Me.lblConsecutiveBelow.Size = New System.Drawing.Size(170, 13)
        Me.lblConsecutiveBelow.TabIndex = 16
        Me.lblConsecutiveBelow.Text = "Consecutive below average: False"
        '
        'lblConsecutiveIncreasing
        '
        Me.lblConsecutiveIncreasing.AutoSize = True
        Me.lblConsecutiveIncreasing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsecutiveIncreasing.Location = New System.Drawing.Point(7, 44)
        Me.lblConsecutiveIncreasing.Name = "lblConsecutiveIncreasing"
        Me.lblConsecutiveIncreasing.Size = New System.Drawing.Size(148, 13)
        Me.lblConsecutiveIncreasing.TabIndex = 17
        Me.lblConsecutiveIncreasing.Text = "Consecutive increasing: False"
        '
        'lblConsecutiveDecreasing
        '
        Me.lblConsecutiveDecreasing.AutoSize = True
        Me.lblConsecutiveDecreasing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsecutiveDecreasing.Location = New System.Drawing.Point(7, 21)
        Me.lblConsecutiveDecreasing.Name = "lblConsecutiveDecreasing"
        Me.lblConsecutiveDecreasing.Size = New System.Drawing.Size(152, 13)
        Me.lblConsecutiveDecreasing.TabIndex = 18
        Me.lblConsecutiveDecreasing.Text = "Consecutive decreasing: False"
        '
        'btnTitle
        '
        Me.btnTitle.Location = New System.Drawing.Point(858, 206)
        Me.btnTitle.Name = "btnTitle"
        Me.btnTitle.Size = New System.Drawing.Size(103, 23)
        Me.btnTitle.TabIndex = 19
        Me.btnTitle.Text = "Add Chart Title"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnTitle, "Add a title to the chart")
        Me.btnTitle.UseVisualStyleBackColor = True
        '
        'btnXAxisTitle
        '
        Me.btnXAxisTitle.Location = New System.Drawing.Point(858, 245)
        Me.btnXAxisTitle.Name = "btnXAxisTitle"
        Me.btnXAxisTitle.Size = New System.Drawing.Size(103, 23)
        Me.btnXAxisTitle.TabIndex = 20
        Me.btnXAxisTitle.Text = "Add X Axis Title"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnXAxisTitle, "Add a title to the x axis")
        Me.btnXAxisTitle.UseVisualStyleBackColor = True
        '
        'btnYAxisTitle
        '
        Me.btnYAxisTitle.Location = New System.Drawing.Point(858, 284)
        Me.btnYAxisTitle.Name = "btnYAxisTitle"
        Me.btnYAxisTitle.Size = New System.Drawing.Size(103, 23)
        Me.btnYAxisTitle.TabIndex = 21
        Me.btnYAxisTitle.Text = "Add Y Axis Title"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnYAxisTitle, "Add a title to the y axis")
        Me.btnYAxisTitle.UseVisualStyleBackColor = True
        '
        'btnSetLCL
        '
        Me.btnSetLCL.Enabled = False
        Me.btnSetLCL.Location = New System.Drawing.Point(858, 322)
        Me.btnSetLCL.Name = "btnSetLCL"
        Me.btnSetLCL.Size = New System.Drawing.Size(103, 23)
        Me.btnSetLCL.TabIndex = 22
        Me.btnSetLCL.Text = "Set LCL to Zero"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnSetLCL, "Toggles the lower control limit " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "between the calculated value and 0")
        Me.btnSetLCL.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(175, 64)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(0, 13)
        Me.lblError.TabIndex = 23
        '
        'lblSigma
        '
        Me.lblSigma.AutoSize = True
        Me.lblSigma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSigma.Location = New System.Drawing.Point(13, 151)
        Me.lblSigma.Name = "lblSigma"
        Me.lblSigma.Size = New System.Drawing.Size(36, 13)
        Me.lblSigma.TabIndex = 24
        Me.lblSigma.Text = "Sigma"
        '
        'lblTopMiddleThird
        '
        Me.lblTopMiddleThird.AutoSize = True
        Me.lblTopMiddleThird.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopMiddleThird.Location = New System.Drawing.Point(13, 130)
        Me.lblTopMiddleThird.Name = "lblTopMiddleThird"
        Me.lblTopMiddleThird.Size = New System.Drawing.Size(94, 13)
        Me.lblTopMiddleThird.TabIndex = 25
        Me.lblTopMiddleThird.Text = "Top of middle third"
        '
        'lblBottomMiddleThird
        '
        Me.lblBottomMiddleThird.AutoSize = True
        Me.lblBottomMiddleThird.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottomMiddleThird.Location = New System.Drawing.Point(13, 109)
        Me.lblBottomMiddleThird.Name = "lblBottomMiddleThird"
        Me.lblBottomMiddleThird.Size = New System.Drawing.Size(108, 13)
        Me.lblBottomMiddleThird.TabIndex = 26
        Me.lblBottomMiddleThird.Text = "Bottom of middle third"
        '
        'grpAnalysis
        '
        Me.grpAnalysis.Controls.Add(Me.lblTopMiddleThird)
        Me.grpAnalysis.Controls.Add(Me.lblBottomMiddleThird)
        Me.grpAnalysis.Controls.Add(Me.lblSigma)
        Me.grpAnalysis.Controls.Add(Me.lblAverage)
        Me.grpAnalysis.Controls.Add(Me.lblHigh)
        Me.grpAnalysis.Controls.Add(Me.lblLow)
        Me.grpAnalysis.Controls.Add(Me.lblMovingRange)
        Me.grpAnalysis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAnalysis.Location = New System.Drawing.Point(247, 495)
        Me.grpAnalysis.Name = "grpAnalysis"
        Me.grpAnalysis.Size = New System.Drawing.Size(300, 180)
        Me.grpAnalysis.TabIndex = 27
        Me.grpAnalysis.TabStop = False
        Me.grpAnalysis.Text = "Analysis Details"
        Me.grpAnalysis.Visible = False
        '
        'grpDataTests
        '
        Me.grpDataTests.Controls.Add(Me.lblInsideMiddleThird)
        Me.grpDataTests.Controls.Add(Me.lblConsecutiveDecreasing)
        Me.grpDataTests.Controls.Add(Me.lblConsecutiveIncreasing)
        Me.grpDataTests.Controls.Add(Me.lblConsecutiveAbove)
        Me.grpDataTests.Controls.Add(Me.lblConsecutiveBelow)
        Me.grpDataTests.Controls.Add(Me.lblBelowLCL)
        Me.grpDataTests.Controls.Add(Me.lblAboveUCL)
        Me.grpDataTests.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDataTests.Location = New System.Drawing.Point(609, 495)
        Me.grpDataTests.Name = "grpDataTests"
        Me.grpDataTests.Size = New System.Drawing.Size(300, 180)
        Me.grpDataTests.TabIndex = 28
        Me.grpDataTests.TabStop = False
        Me.grpDataTests.Text = "Data Normality Test Results"
        Me.grpDataTests.Visible = False
        '
        'lblInsideMiddleThird
        '
        Me.lblInsideMiddleThird.AutoSize = True
        Me.lblInsideMiddleThird.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsideMiddleThird.Location = New System.Drawing.Point(7, 157)
        Me.lblInsideMiddleThird.Name = "lblInsideMiddleThird"
        Me.lblInsideMiddleThird.Size = New System.Drawing.Size(201, 13)
        Me.lblInsideMiddleThird.TabIndex = 19
        Me.lblInsideMiddleThird.Text = "Datapoints inside the middle third: Normal"
        '
        'btnClearSplit
        '
        Me.btnClearSplit.Enabled = False
        Me.btnClearSplit.Location = New System.Drawing.Point(858, 399)
        Me.btnClearSplit.Name = "btnClearSplit"
        Me.btnClearSplit.Size = New System.Drawing.Size(103, 23)
        Me.btnClearSplit.TabIndex = 29
        Me.btnClearSplit.Text = "Clear splits"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnClearSplit, "Removes any splits that " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "have been added")
        Me.btnClearSplit.UseVisualStyleBackColor = True
        '
        'btnDeleteEntry
        '
        Me.btnDeleteEntry.Location = New System.Drawing.Point(46, 629)
        Me.btnDeleteEntry.Name = "btnDeleteEntry"
        Me.btnDeleteEntry.Size = New System.Drawing.Size(106, 34)
        Me.btnDeleteEntry.TabIndex = 30
        Me.btnDeleteEntry.Text = "Delete Selected Entry"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnDeleteEntry, "Select an entry from the grid above and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "click this button to delete the e" & _
        "ntry")
        Me.btnDeleteEntry.UseVisualStyleBackColor = True
        '
        'lblAbout
        '
        Me.lblAbout.AutoSize = True
        Me.lblAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout.Location = New System.Drawing.Point(958, 9)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(38, 15)
        Me.lblAbout.TabIndex = 31
        Me.lblAbout.TabStop = True
        Me.lblAbout.Text = "About"
        '
        'btnPasteMultiple
        '
        Me.btnPasteMultiple.Location = New System.Drawing.Point(33, 58)
        Me.btnPasteMultiple.Name = "btnPasteMultiple"
        Me.btnPasteMultiple.Size = New System.Drawing.Size(130, 39)
        Me.btnPasteMultiple.TabIndex = 33
        Me.btnPasteMultiple.Text = "Paste 2 Columns" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "From Clipboard"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnPasteMultiple, "Paste the values from the clipboard " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "into the grid for the chart data")
        Me.btnPasteMultiple.UseVisualStyleBackColor = True
        Me.btnPasteMultiple.Visible = False
        '
        'txtEntryDouble
        '
        Me.txtEntryDouble.Location = New System.Drawing.Point(18, 103)
        Me.txtEntryDouble.Name = "txtEntryDouble"
        Me.txtEntryDouble.Size = New System.Drawing.Size(66, 20)
        Me.txtEntryDouble.TabIndex = 34
        Me.txtEntryDouble.Visible = False
        '
        'txtDataDouble
        '
        Me.txtDataDouble.Location = New System.Drawing.Point(90, 103)
        Me.txtDataDouble.Name = "txtDataDouble"
        Me.txtDataDouble.Size = New System.Drawing.Size(39, 20)
        Me.txtDataDouble.TabIndex = 35
        Me.txtDataDouble.Visible = False
        '
        'btnAddDouble
        '
        Me.btnAddDouble.Location = New System.Drawing.Point(135, 101)
        Me.btnAddDouble.Name = "btnAddDouble"
        Me.btnAddDouble.Size = New System.Drawing.Size(42, 23)
        Me.btnAddDouble.TabIndex = 36
        Me.btnAddDouble.Text = "Add"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnAddDouble, "Add the typed values into " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the grid for the chart data")
        Me.btnAddDouble.UseVisualStyleBackColor = True
        Me.btnAddDouble.Visible = False
        '
        'btnSwitch
        '
        Me.btnSwitch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSwitch.Location = New System.Drawing.Point(33, 9)
        Me.btnSwitch.Name = "btnSwitch"
        Me.btnSwitch.Size = New System.Drawing.Size(130, 43)
        Me.btnSwitch.TabIndex = 37
        Me.btnSwitch.Text = "Switch to Double Column Entry Mode"
        Me.ToolTipbtnSwitch.SetToolTip(Me.btnSwitch, "Click to switch between entering a single " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "column of data (just the y axis va" & _
        "lues) and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "two columns of data (such as dates or text " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the x axis and a value" & _
        " for the y axis)")
        Me.btnSwitch.UseVisualStyleBackColor = True
        '
        'ToolTipbtnSwitch
        '
        Me.ToolTipbtnSwitch.AutoPopDelay = 10000
        Me.ToolTipbtnSwitch.InitialDelay = 1500
        Me.ToolTipbtnSwitch.ReshowDelay = 200
        '
        'frmChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.ClientSize = New System.Drawing.Size(1008, 698)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnAddDouble)
        Me.Controls.Add(Me.btnSwitch)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.btnDeleteEntry)
        Me.Controls.Add(Me.btnClearSplit)
        Me.Controls.Add(Me.grpDataTests)
        Me.Controls.Add(Me.grpAnalysis)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnSetLCL)
        Me.Controls.Add(Me.btnYAxisTitle)
        Me.Controls.Add(Me.btnXAxisTitle)
        Me.Controls.Add(Me.btnTitle)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnAmendItem)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.lstData)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.txtEntryDouble)
        Me.Controls.Add(Me.txtDataDouble)
        Me.Controls.Add(Me.btnPasteMultiple)
        Me.Controls.Add(Me.btnPaste)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmChart"
        Me.Text = "SPC Analytics"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAnalysis.ResumeLayout(False)
        Me.grpAnalysis.PerformLayout()
        Me.grpDataTests.ResumeLayout(False)
        Me.grpDataTests.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lstData As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents btnAmendItem As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents lblHigh As System.Windows.Forms.Label
    Friend WithEvents lblLow As System.Windows.Forms.Label
    Friend WithEvents lblMovingRange As System.Windows.Forms.Label
    Friend WithEvents lblAboveUCL As System.Windows.Forms.Label
    Friend WithEvents lblBelowLCL As System.Windows.Forms.Label
    Friend WithEvents lblAverage As System.Windows.Forms.Label
    Friend WithEvents lblConsecutiveAbove As System.Windows.Forms.Label
    Friend WithEvents lblConsecutiveBelow As System.Windows.Forms.Label
    Friend WithEvents lblConsecutiveIncreasing As System.Windows.Forms.Label
    Friend WithEvents lblConsecutiveDecreasing As System.Windows.Forms.Label
    Friend WithEvents btnTitle As System.Windows.Forms.Button
    Friend WithEvents btnXAxisTitle As System.Windows.Forms.Button
    Friend WithEvents btnYAxisTitle As System.Windows.Forms.Button
    Friend WithEvents btnSetLCL As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblSigma As System.Windows.Forms.Label
    Friend WithEvents lblTopMiddleThird As System.Windows.Forms.Label
    Friend WithEvents lblBottomMiddleThird As System.Windows.Forms.Label
    Friend WithEvents grpAnalysis As System.Windows.Forms.GroupBox
    Friend WithEvents grpDataTests As System.Windows.Forms.GroupBox
    Friend WithEvents btnClearSplit As System.Windows.Forms.Button
    Friend WithEvents btnDeleteEntry As System.Windows.Forms.Button
    Friend WithEvents lblInsideMiddleThird As System.Windows.Forms.Label
    Friend WithEvents lblAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents btnPasteMultiple As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtEntryDouble As System.Windows.Forms.TextBox
    Friend WithEvents txtDataDouble As System.Windows.Forms.TextBox
    Friend WithEvents btnAddDouble As System.Windows.Forms.Button
    Friend WithEvents btnSwitch As System.Windows.Forms.Button
    Friend WithEvents ToolTipbtnSwitch As System.Windows.Forms.ToolTip

End Class
