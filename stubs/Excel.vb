' Stand-in for Excel, which can't be had here, with the types and members of
' Microsoft.Office.Interop.Excel that frmChart's export uses. It keeps the workbook that the
' program builds: sheets, cell values, fonts and fills, and charts with their titles and source
' data. Column widths are not kept, so AutoFit does nothing. Setting Visible opens a plain window
' that shows, once the export has run, each sheet with its filled cells and each chart.
Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlChartType
        xlLine = 4
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum

    Public Enum XlCategoryType
        xlTimeScale = 3
    End Enum

    Public Enum XlTickLabelPosition
        xlTickLabelPositionLow = -4134
    End Enum

    Public Enum XlRowCol
        xlRows = 1
    End Enum

    ''' <summary>
    ''' Excel's values of the colours that the export uses. It is a class, not an enum, so that
    ''' importing it, as frmChart does, brings in these values and not Enum's Format.
    ''' </summary>
    Public NotInheritable Class XlRgbColor
        Public Const rgbRed As Integer = 255
        Public Const rgbGreen As Integer = 32768
        Public Const rgbPurple As Integer = 8388736
        Public Const rgbLightGray As Integer = 13882323
        Public Const rgbBlue As Integer = 16711680

        Friend Shared Function Name(ByVal colour As Object) As String
            Dim known As Global.System.Reflection.FieldInfo = GetType(XlRgbColor).GetFields().FirstOrDefault(Function(field) field.GetValue(Nothing).Equals(CInt(colour)))
            Return If(known Is Nothing, CStr(colour), known.Name)
        End Function
    End Class

    <Global.System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Private Window As ExcelWindow
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property UserControl As Boolean
        Friend ActiveWorkbook As Workbook

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return Window IsNot Nothing AndAlso Window.Visible
            End Get
            Set(ByVal value As Boolean)
                If Window Is Nothing Then Window = New ExcelWindow(Me)
                Window.Visible = value
            End Set
        End Property

        Public Sub Quit()
            If Window IsNot Nothing Then Window.Close()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly Owner As Application
        Friend ReadOnly Books As New List(Of Workbook)

        Friend Sub New(ByVal owner As Application)
            Me.Owner = owner
        End Sub

        ''' <summary>
        ''' A new workbook with one sheet, Sheet1, which becomes the active workbook.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim book As New Workbook()
            book.Worksheets.Add()
            Books.Add(book)
            Owner.ActiveWorkbook = book
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As Sheets
        Friend Active As Worksheet

        Public Sub New()
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Active
            End Get
        End Property
    End Class

    Public Class Sheets
        Private ReadOnly Book As Workbook
        Private Made As Integer = 0
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub

        ''' <summary>
        ''' The sheet of that name, whatever its case, or at that 1-based position.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return List.First(Function(sheet) String.Equals(sheet.Name, Index, StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' A new sheet after After, else before Before, else before the active sheet; it becomes the
        ''' active sheet.
        ''' </summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Type As Object = Nothing) As Object
            ' Count and Type are ignored, so one worksheet is added per call; real Excel adds
            ' Count sheets of that Type.
            Made += 1
            Dim sheet As New Worksheet(Book) With {.Name = "Sheet" & Made}
            If TypeOf After Is Worksheet Then
                List.Insert(List.IndexOf(After) + 1, sheet)
            ElseIf TypeOf Before Is Worksheet Then
                List.Insert(List.IndexOf(Before), sheet)
            Else
                List.Insert(Math.Max(0, List.IndexOf(Book.Active)), sheet)
            End If
            Book.Active = sheet
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly Book As Workbook
        Private ReadOnly Charts As New ChartObjects()
        Friend ReadOnly Filled As New SortedDictionary(Of Long, ExcelCell)
        Public Property Name As String
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub

        Public Sub Activate()
            Book.Active = Me
        End Sub

        Friend Function Cell(ByVal row As Integer, ByVal column As Integer) As ExcelCell
            Dim key As Long = CLng(row) * 100000 + column
            If Not Filled.ContainsKey(key) Then Filled(key) = New ExcelCell With {.Row = row, .Address = ExcelCell.ColumnName(column) & row}
            Return Filled(key)
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>
        ''' The range from Cell1 to Cell2, each an address such as "N3" or a cell's range.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Only single-cell addresses are read, so text such as "A1:C3" throws here, while
                ' real Excel accepts it.
                Dim first As Range = If(TypeOf Cell1 Is Range, Cell1, Cells.At(Cell1))
                Dim last As Range = If(Cell2 Is Nothing, first, If(TypeOf Cell2 Is Range, Cell2, Cells.At(Cell2)))
                Return New Range(Me, first.Top, first.Left, last.Top, last.Left)
            End Get
        End Property

        ''' <summary>
        ''' The sheet's charts, or the one at that 1-based position.
        ''' </summary>
        Public Function ChartObjects(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing OrElse TypeOf Index Is Global.System.Reflection.Missing Then Return Charts
            Return Charts.List(CInt(Index) - 1)
        End Function

        Friend Function Describe() As String
            Dim lines As New List(Of String) From {"Sheet """ & Name & """ (" & Visible.ToString() & ")"}
            lines.AddRange(From filledCell In Filled.Values Group By filledCell.Row Into Cells = Group Select "  " & String.Join("   ", Cells.Select(Function(rowCell) rowCell.Describe())))
            lines.AddRange(From chartObject In Charts.List Select "  " & chartObject.Chart.Describe())
            Return String.Join(Environment.NewLine, lines)
        End Function
    End Class

    ''' <summary>
    ''' What the stand-in keeps of one cell.
    ''' </summary>
    Friend Class ExcelCell
        Public Row As Integer
        Public Address As String
        Public Value As Object
        Public Bold As Object
        Public Color As Object
        Public Fill As Object

        Public Shared Function ColumnName(ByVal column As Integer) As String
            Dim name As String = ""
            While column > 0
                name = ChrW(AscW("A"c) + (column - 1) Mod 26) & name
                column = (column - 1) \ 26
            End While
            Return name
        End Function

        Public Shared Function ColumnNumber(ByVal name As String) As Integer
            Return name.Aggregate(0, Function(number, letter) number * 26 + AscW(Char.ToUpperInvariant(letter)) - AscW("A"c) + 1)
        End Function

        Public Function Describe() As String
            Dim summary As String = Address & ": " & CStr(Value)
            If Bold IsNot Nothing AndAlso CBool(Bold) Then summary &= "  [bold]"
            If Color IsNot Nothing Then summary &= "  [font " & XlRgbColor.Name(Color) & "]"
            If Fill IsNot Nothing Then summary &= "  [fill " & XlRgbColor.Name(Fill) & "]"
            Return summary
        End Function
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top As Integer, Left As Integer, Bottom As Integer, Right As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.Sheet = sheet
            Me.Top = top
            Me.Left = left
            Me.Bottom = bottom
            Me.Right = right
        End Sub

        ''' <summary>
        ''' The cell at an address such as "N3".
        ''' </summary>
        Friend Function At(ByVal address As String) As Range
            Dim parts As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(address, "^([A-Za-z]+)(\d+)$")
            If Not parts.Success Then Throw New ArgumentException("Not a cell address: " & address)
            Return Item(CInt(parts.Groups(2).Value), ExcelCell.ColumnNumber(parts.Groups(1).Value))
        End Function

        Friend Function CellList() As IEnumerable(Of ExcelCell)
            Return From row In Enumerable.Range(Top, Bottom - Top + 1), column In Enumerable.Range(Left, Right - Left + 1) Select Sheet.Cell(row, column)
        End Function

        Friend ReadOnly Property Address As String
            Get
                Return ExcelCell.ColumnName(Left) & Top & ":" & ExcelCell.ColumnName(Right) & Bottom
            End Get
        End Property

        ''' <summary>
        ''' The cell at that row and column of this range; set, its value.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                ' With no ColumnIndex, CInt gives 0 and the column left of the range is taken;
                ' real Excel reads a lone index as a position counted across the range row by row.
                Dim row As Integer = Top + CInt(RowIndex) - 1, column As Integer = Left + CInt(ColumnIndex) - 1
                Return New Range(Sheet, row, column, row, column)
            End Get
            Set(ByVal value As Object)
                Sheet.Cell(Top + CInt(RowIndex) - 1, Left + CInt(ColumnIndex) - 1).Value = value
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ''' <summary>
        ''' Each Range object gets its own Borders, which no cell keeps, so borders set here are
        ''' lost and never shown, unlike Excel.
        ''' </summary>
        Public ReadOnly Property Borders As New Borders()

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Left, 1048576, Right)
            End Get
        End Property

        Public Function AutoFit() As Object
            Return True
        End Function
    End Class

    Public Class Font
        Private ReadOnly Target As Range

        Friend Sub New(ByVal target As Range)
            Me.Target = target
        End Sub

        Public Property Bold As Object
            Get
                ' Reads only the first cell; for a range whose cells differ real Excel gives Null
                ' instead.
                Return Target.CellList().First().Bold
            End Get
            Set(ByVal value As Object)
                Target.CellList().ToList().ForEach(Sub(cell) cell.Bold = value)
            End Set
        End Property

        Public Property Color As Object
            Get
                Return Target.CellList().First().Color
            End Get
            Set(ByVal value As Object)
                Target.CellList().ToList().ForEach(Sub(cell) cell.Color = value)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly Target As Range

        Friend Sub New(ByVal target As Range)
            Me.Target = target
        End Sub

        Public Property Color As Object
            Get
                Return Target.CellList().First().Fill
            End Get
            Set(ByVal value As Object)
                Target.CellList().ToList().ForEach(Sub(cell) cell.Fill = value)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly Edges As New Dictionary(Of XlBordersIndex, Border)
        Public Property LineStyle As Object

        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                If Not Edges.ContainsKey(Index) Then Edges(Index) = New Border()
                Return Edges(Index)
            End Get
        End Property
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property Color As Object
    End Class

    Public Class ChartObjects
        Friend ReadOnly List As New List(Of ChartObject)

        ''' <summary>
        ''' Position and size are ignored; real Excel places the chart in that rectangle.
        ''' </summary>
        Public Function Add(ByVal Left As Double, ByVal Top As Double, ByVal Width As Double, ByVal Height As Double) As ChartObject
            Dim added As New ChartObject()
            List.Add(added)
            Return added
        End Function
    End Class

    Public Class ChartObject
        Public ReadOnly Property Chart As New Chart()
    End Class

    Public Class Chart
        Private ReadOnly AxisList As New Dictionary(Of XlAxisType, Axis)
        Private ReadOnly Lines As New SortedDictionary(Of Integer, Series)
        Private Source As Range
        Public Property ChartType As XlChartType
        Public Property HasTitle As Boolean
        Public ReadOnly Property ChartTitle As New ChartTitle()
        Public Property PlotBy As XlRowCol

        Public Sub SetSourceData(ByVal Source As Range, Optional ByVal PlotBy As Object = Nothing)
            ' The PlotBy argument is ignored, so only the PlotBy property is described; real Excel
            ' applies it to how the series are built.
            Me.Source = Source
        End Sub

        Public Function Axes(Optional ByVal Type As Object = Nothing, Optional ByVal AxisGroup As Object = Nothing) As Object
            ' With no Type, one axis is kept under 0, and AxisGroup is ignored; real Excel returns
            ' the axes collection when no Type is given.
            If Not AxisList.ContainsKey(Type) Then AxisList(Type) = New Axis()
            Return AxisList(Type)
        End Function

        Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
            ' Any index makes an empty series on first use, not one built from the source data;
            ' real Excel fails for a series that does not exist and gives the collection when no
            ' index is given.
            If Not Lines.ContainsKey(Index) Then Lines(Index) = New Series()
            Return Lines(Index)
        End Function

        Friend Function Describe() As String
            Dim summary As String = "Chart (" & ChartType.ToString() & ", by " & PlotBy.ToString() & ") """ & If(HasTitle, ChartTitle.Text, "") & """"
            For Each pair In AxisList
                summary &= ", " & pair.Key.ToString() & " axis """ & If(pair.Value.HasTitle, pair.Value.AxisTitle.Text, "") & """"
            Next
            If Source IsNot Nothing Then summary &= ", source '" & Source.Sheet.Name & "'!" & Source.Address
            For Each pair In Lines
                summary &= ", series " & pair.Key & " " & If(pair.Value.Border.Color Is Nothing, "", XlRgbColor.Name(pair.Value.Border.Color))
            Next
            Return summary
        End Function
    End Class

    Public Class ChartTitle
        Public Property Text As String
    End Class

    Public Class Axis
        Public Property HasTitle As Boolean
        Public ReadOnly Property AxisTitle As New AxisTitle()
        Public Property CategoryType As XlCategoryType
        Public Property TickLabelPosition As XlTickLabelPosition
    End Class

    Public Class AxisTitle
        Public Property Text As String
    End Class

    Public Class Series
        Public ReadOnly Property Border As New Border()
    End Class

    ''' <summary>
    ''' The window that Visible opens: each workbook's sheets, with their filled cells and charts.
    ''' It is filled on its timer's first tick, so once the code that opened it has run.
    ''' </summary>
    Friend Class ExcelWindow
        Inherits Global.System.Windows.Forms.Form
        Friend ReadOnly App As Application
        Private ReadOnly Contents As New Global.System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False, .Dock = Global.System.Windows.Forms.DockStyle.Fill, .ScrollBars = Global.System.Windows.Forms.ScrollBars.Both}
        Private WithEvents Filler As New Global.System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

        Public Sub New(ByVal app As Application)
            Me.App = app
            Text = "Excel"
            Size = New Global.System.Drawing.Size(900, 500)
            Controls.Add(Contents)
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As Global.System.Windows.Forms.FormClosedEventArgs)
            Filler.Dispose()
            MyBase.OnFormClosed(e)
        End Sub

        Private Sub ShowWorkbooks() Handles Filler.Tick
            Filler.Stop()
            Contents.Text = String.Join(Environment.NewLine, From book In App.Workbooks.Books, sheet In book.Worksheets.List Select sheet.Describe())
        End Sub
    End Class

End Namespace
