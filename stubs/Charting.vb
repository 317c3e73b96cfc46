' Stand-in for the Chart control of System.Windows.Forms.DataVisualization.Charting, whose Mono
' copy throws NotImplementedException as soon as a chart area or series is added. It holds the
' types and members that frmChart uses, keeps what the program sets, and draws it plainly: the
' title, the axis titles, a legend, each series as a line in its colour over a plot area scaled to
' the points, and each strip line as a band. A point whose X is text plots at its 1-based position
' in its series, any other X at its value.

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' In this stub DiagonalLeft is the only member and so the default value; the real enum starts
    ''' with None and has further styles.
    ''' </summary>
    Public Enum GradientStyle
        DiagonalLeft
    End Enum

    Public Enum ChartDashStyle
        Solid
    End Enum

    ''' <summary>
    ''' With Line first, a series whose ChartType is never set plots as a line here; in the real
    ''' library it defaults to Column.
    ''' </summary>
    Public Enum SeriesChartType
        Line
        StepLine
    End Enum

    ''' <summary>
    ''' A part of the chart; a change to it redraws the chart that holds it.
    ''' </summary>
    Public Class ChartElement
        Public Property Name As String
        Friend Owner As Object

        Friend Function Chart() As Chart
            Dim holder As Object = Owner
            While TypeOf holder Is ChartElement
                holder = CType(holder, ChartElement).Owner
            End While
            Return holder
        End Function

        Friend Sub Changed()
            If Chart() IsNot Nothing Then Chart().Invalidate()
        End Sub
    End Class

    Public Class ChartElementCollection(Of T As ChartElement)
        Inherits Collections.ObjectModel.Collection(Of T)
        Private ReadOnly Owner As ChartElement

        Friend Sub New(ByVal owner As ChartElement)
            Me.Owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                Return Me.First(Function(element) element.Name = name)
            End Get
        End Property

        ''' <summary>
        ''' Names are neither checked nor filled in here; the real collections give an unnamed
        ''' element a name such as Series1 and reject a duplicate name.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Owner = Owner
            MyBase.InsertItem(index, item)
            Owner.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Owner.Changed()
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        ' The chart's own element, which holds its collections.
        Private ReadOnly Root As New ChartElement With {.Owner = Me}
        Public ReadOnly Property ChartAreas As New ChartElementCollection(Of ChartArea)(Root)
        Public ReadOnly Property Legends As New ChartElementCollection(Of Legend)(Root)
        Public ReadOnly Property Series As New ChartElementCollection(Of Series)(Root)
        Public ReadOnly Property Titles As New ChartElementCollection(Of Title)(Root)
        ''' <summary>
        ''' These back, border and palette settings are only kept; nothing draws them, whereas the
        ''' real chart paints its gradient, border and palette.
        ''' </summary>
        Public Property BackGradientStyle As GradientStyle
        Public Property BackSecondaryColor As Color
        Public Property BorderlineColor As Color
        Public Property BorderlineDashStyle As ChartDashStyle
        Public Property PaletteCustomColors As Color()

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Friend ReadOnly Property PlotArea As Rectangle
            Get
                Return Rectangle.FromLTRB(70, 40, Math.Max(71, ClientSize.Width - 20), Math.Max(41, ClientSize.Height - 70))
            End Get
        End Property

        Private Function AllPoints() As IEnumerable(Of DataPoint)
            Return Series.SelectMany(Function(line) line.Points)
        End Function

        ''' <summary>
        ''' The X range: one step beyond the first and the last point.
        ''' </summary>
        Friend Function XRange() As Double()
            If Not AllPoints().Any() Then Return {0, 1}
            Return {AllPoints().Min(Function(point) point.XValue) - 1, AllPoints().Max(Function(point) point.XValue) + 1}
        End Function

        Private Function YRange() As Double()
            If Not AllPoints().Any() Then Return {0, 1}
            Dim low As Double = AllPoints().Min(Function(point) point.YValues(0))
            Dim high As Double = AllPoints().Max(Function(point) point.YValues(0))
            Dim margin As Double = If(high > low, (high - low) / 10, 1)
            Return {low - margin, high + margin}
        End Function

        Private Function ToPixel(ByVal x As Double, ByVal y As Double, ByVal xs As Double(), ByVal ys As Double()) As PointF
            Dim plot As Rectangle = PlotArea
            Return New PointF(CSng(plot.Left + (x - xs(0)) / (xs(1) - xs(0)) * plot.Width), CSng(plot.Bottom - (y - ys(0)) / (ys(1) - ys(0)) * plot.Height))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim plot As Rectangle = PlotArea
            Dim xs As Double() = XRange(), ys As Double() = YRange()
            Dim centred As New StringFormat With {.Alignment = StringAlignment.Center}
            For Each title As Title In Titles
                g.DrawString(title.Text, If(title.Font, Font), Brushes.Black, New RectangleF(0, 8, ClientSize.Width, 30), centred)
            Next
            If ChartAreas.Count = 0 Then Exit Sub
            ' Only the first chart area is drawn, and every series goes into it whatever its
            ' ChartArea names, unlike the real chart.
            Dim area As ChartArea = ChartAreas(0)
            Using back As New SolidBrush(area.BackColor)
                g.FillRectangle(back, plot)
            End Using
            ' Only X-axis strip lines are drawn, each once at IntervalOffset; the real chart
            ' repeats a strip every Interval when Interval is set.
            For Each strip As StripLine In area.AxisX.StripLines
                Dim left As Single = ToPixel(strip.IntervalOffset, 0, xs, ys).X, right As Single = ToPixel(strip.IntervalOffset + strip.StripWidth, 0, xs, ys).X
                Using band As New SolidBrush(strip.BackColor)
                    g.FillRectangle(band, left, plot.Top, Math.Max(1, right - left), plot.Height)
                End Using
            Next
            g.DrawRectangle(Pens.Gray, plot)

            ' Five values on the Y axis, and the X of each point of the first series, thinned to
            ' about twenty.
            For tick As Integer = 0 To 4
                Dim value As Double = ys(0) + (ys(1) - ys(0)) * tick / 4
                g.DrawString(value.ToString("0.##"), Font, Brushes.Gray, plot.Left - 45, ToPixel(0, value, xs, ys).Y - 6)
            Next
            If Series.Count > 0 AndAlso Series(0).Points.Count > 0 Then
                Dim points As ChartElementCollection(Of DataPoint) = Series(0).Points
                Dim stride As Integer = CInt(Math.Ceiling(points.Count / 20))
                For index As Integer = 0 To points.Count - 1 Step stride
                    g.DrawString(points(index).Label, Font, Brushes.Gray, ToPixel(points(index).XValue, 0, xs, ys).X - 8, plot.Bottom + 4)
                Next
            End If

            For Each line As Series In Series
                If line.Points.Count < 2 Then Continue For
                Dim corners As New List(Of PointF)
                For Each point As DataPoint In line.Points
                    Dim corner As PointF = ToPixel(point.XValue, point.YValues(0), xs, ys)
                    If line.ChartType = SeriesChartType.StepLine AndAlso corners.Count > 0 Then corners.Add(New PointF(corner.X, corners.Last().Y))
                    corners.Add(corner)
                Next
                Using pen As New Pen(line.LineColour, Math.Max(1, line.BorderWidth))
                    g.DrawLines(pen, corners.ToArray())
                End Using
            Next

            g.DrawString(area.AxisX.Title, Font, Brushes.Black, New RectangleF(plot.Left, plot.Bottom + 20, plot.Width, 16), centred)
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.TranslateTransform(4, plot.Top + plot.Height / 2.0F)
            g.RotateTransform(-90)
            g.DrawString(area.AxisY.Title, Font, Brushes.Black, New RectangleF(-plot.Height / 2.0F, 0, plot.Height, 16), centred)
            g.Restore(state)

            If Legends.Count = 0 Then Exit Sub
            Dim x As Single = plot.Left
            For Each line As Series In Series
                Using swatch As New SolidBrush(line.LineColour)
                    g.FillRectangle(swatch, x, plot.Bottom + 44, 12, 12)
                End Using
                g.DrawString(line.Name, Font, Brushes.Black, x + 16, plot.Bottom + 43)
                x += 32 + g.MeasureString(line.Name, Font).Width
            Next
        End Sub
    End Class

    Public Class ChartArea
        Inherits ChartElement
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public Property BackColor As Color
        Public Property ShadowColor As Color

        Public Sub New()
            AxisX = New Axis With {.Owner = Me}
            AxisY = New Axis With {.Owner = Me}
        End Sub
    End Class

    Public Class ChartArea3DStyle
        Public Property Inclination As Integer
        Public Property IsRightAngleAxes As Boolean
        Public Property Rotation As Integer
    End Class

    Public Class Axis
        Inherits ChartElement
        Private AxisTitle As String = ""
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public Property LineColor As Color
        Public ReadOnly Property StripLines As ChartElementCollection(Of StripLine)

        Public Sub New()
            StripLines = New ChartElementCollection(Of StripLine)(Me)
        End Sub

        Public Property Title As String
            Get
                Return AxisTitle
            End Get
            Set(ByVal value As String)
                AxisTitle = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' The X value under a pixel column of the chart.
        ''' </summary>
        Public Function PixelPositionToValue(ByVal position As Double) As Double
            ' Called on AxisY this still gives an X value, where the real Axis maps the pixel
            ' along its own direction.
            Dim range As Double() = Chart().XRange()
            Dim plot As Rectangle = Chart().PlotArea
            Return range(0) + (position - plot.Left) / plot.Width * (range(1) - range(0))
        End Function
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color
    End Class

    Public Class Grid
        Public Property LineColor As Color
    End Class

    Public Class Legend
        Inherits ChartElement
        Public Property BackColor As Color
    End Class

    Public Class Series
        Inherits ChartElement
        Public Property BorderWidth As Integer
        Public Property ChartArea As String
        Public Property ChartType As SeriesChartType
        Public Property Legend As String
        Public Property ShadowColor As Color
        Public Property Color As Color
        Public Property ToolTip As String
        Public ReadOnly Property Points As DataPointCollection

        ''' <summary>
        ''' The colour that the line and its legend entry are drawn in: Color, else black.
        ''' </summary>
        Friend ReadOnly Property LineColour As Color
            Get
                ' An unset colour falls back to black here; the real chart takes it from its
                ' palette.
                Return If(Color.IsEmpty, Color.Black, Color)
            End Get
        End Property

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)

        Friend Sub New(ByVal owner As Series)
            MyBase.New(owner)
        End Sub

        Public Function AddXY(ByVal xValue As Object, ByVal ParamArray yValue As Object()) As Integer
            ' Only the first Y value is kept; the real AddXY keeps each one given.
            Dim point As New DataPoint With {.YValues = {CDbl(yValue(0))}}
            If TypeOf xValue Is String Then
                point.Label = xValue
                point.XValue = Count + 1
            Else
                point.XValue = CDbl(xValue)
                point.Label = point.XValue.ToString()
            End If
            Add(point)
            Return Count - 1
        End Function
    End Class

    Public Class DataPoint
        Inherits ChartElement
        Public Property XValue As Double
        Public Property YValues As Double()
        Friend Label As String
    End Class

    Public Class Title
        Inherits ChartElement
        Private TitleText As String = ""
        Public Property Font As Font
        Public ReadOnly Property Position As New ElementPosition

        Public Property Text As String
            Get
                Return TitleText
            End Get
            Set(ByVal value As String)
                TitleText = value
                Changed()
            End Set
        End Property
    End Class

    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property Height As Single
        Public Property Width As Single
    End Class

    Public Class StripLine
        Inherits ChartElement
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
        Public Property BackColor As Color
    End Class

End Namespace
