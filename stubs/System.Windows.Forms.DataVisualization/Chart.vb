' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's Chart throws NotImplemented), written from the
' calls of 011_GalbeVel (frmKYPointElev.Designer, frmProfileSection): Chart with ChartAreas (AxisX/AxisY Minimum,
' MajorGrid.Interval), Legends, Series (Name, ChartArea, Legend, ChartType, Points.AddXY, XValue, YValues, Color,
' BorderWidth, BorderDashStyle, MarkerStyle/Size/Color) and Titles. Called members only. It draws plainly: titles,
' one plot area with axes and grid, each Line series as a polyline and each Point series as markers, and a legend.

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only Point and Line exist here, and their numeric values differ from the library's enum,
    ''' where Point is 0 and Line is 3.
    ''' </summary>
    Public Enum SeriesChartType
        Point
        Line
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        Solid
    End Enum

    ''' <summary>
    ''' Only three styles exist here; the library's enum also has square, diamond, triangle and star
    ''' markers.
    ''' </summary>
    Public Enum MarkerStyle
        None
        Circle
        Cross
    End Enum

    ''' <summary>A list of chart elements that redraws its chart when it changes.</summary>
    Public Class ChartElementCollection(Of T)
        Inherits Collection(Of T)

        Friend Chart As Chart

        Friend Sub New(ByVal owner As Chart)
            Chart = owner
        End Sub

        Friend Sub Changed()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub
    End Class

    Public Class TitleCollection
        Inherits ChartElementCollection(Of Title)

        Friend Sub New(ByVal owner As Chart)
            MyBase.New(owner)
        End Sub

        Public Overloads Function Add(ByVal text As String) As Title
            Dim t As New Title With {.Text = text}
            Add(t)
            Return t
        End Function
    End Class

    Public Class Title
        Public Property Text As String
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class Grid
        ''' <summary>Distance between grid lines in axis units; 0 or NaN chooses one.</summary>
        Public Property Interval As Double = Double.NaN
    End Class

    Public Class Axis
        ''' <summary>Lower end of the axis; NaN takes it from the data.</summary>
        Public Property Minimum As Double = Double.NaN
        Public ReadOnly Property MajorGrid As New Grid()
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis()
        Public ReadOnly Property AxisY As New Axis()
    End Class

    Public Class DataPoint
        Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
            Me.XValue = xValue
            Me.YValues = New Double() {yValue}
        End Sub

        Public Property XValue As Double
        Public Property YValues As Double()
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>Adds a point and returns its index.</summary>
        Public Function AddXY(ByVal xValue As Object, ByVal yValue As Object) As Integer
            Add(New DataPoint(Convert.ToDouble(xValue), Convert.ToDouble(yValue)))
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        ''' <summary>
        ''' Defaults to Point in this stub; the library's Series defaults to Column.
        ''' </summary>
        Public Property ChartType As SeriesChartType = SeriesChartType.Point
        Public ReadOnly Property Points As New DataPointCollection()
        Public Property Color As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property MarkerSize As Integer = 5
        Public Property MarkerColor As Color = Color.Empty
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' A series left without a Color takes these five colours in turn, which are not the
        ''' colours of the library's default palette.
        ''' </summary>
        Private Shared ReadOnly Palette() As Color = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple}

        Public Sub New()
            ChartAreas = New ChartElementCollection(Of ChartArea)(Me)
            Legends = New ChartElementCollection(Of Legend)(Me)
            ' This collection, like the other three, is indexed only by position; the library's
            ' collections also take an element name.
            Series = New ChartElementCollection(Of Series)(Me)
            Titles = New TitleCollection(Me)
            BackColor = Color.White
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ChartAreas As ChartElementCollection(Of ChartArea)
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Legends As ChartElementCollection(Of Legend)
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Series As ChartElementCollection(Of Series)
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Titles As TitleCollection

        ''' <summary>
        ''' Does nothing in this stub; the library's Chart holds back its updates between BeginInit
        ''' and EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim top As Single = 4
            For Each t As Title In Titles
                Dim sz As SizeF = g.MeasureString(t.Text, Font)
                g.DrawString(t.Text, Font, Brushes.Black, (Width - sz.Width) / 2, top)
                top += sz.Height + 2
            Next
            Dim shown As List(Of Series) = Series.Where(Function(s) s.Points.Count > 0).ToList()
            ' the legend lists the named series
            Dim legendWidth As Single = 0
            If Legends.Count > 0 AndAlso shown.Any(Function(s) Not String.IsNullOrEmpty(s.Name)) Then
                legendWidth = shown.Max(Function(s) g.MeasureString(If(s.Name, ""), Font).Width) + 24
            End If
            Dim plot As New RectangleF(50, top + 6, Width - 60 - legendWidth, Height - top - 30)
            If plot.Width < 10 OrElse plot.Height < 10 Then MyBase.OnPaint(e) : Exit Sub

            ' axis ranges: the area's Minimum where set, else the data's
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea())
            Dim xs As IEnumerable(Of Double) = shown.SelectMany(Function(s) s.Points.Select(Function(p) p.XValue))
            Dim ys As IEnumerable(Of Double) = shown.SelectMany(Function(s) s.Points.Select(Function(p) p.YValues(0)))
            ' An unset end comes straight from the data's extreme; the library's automatic scaling
            ' rounds it and by default starts the Y axis at zero.
            Dim xMin As Double = If(Not Double.IsNaN(area.AxisX.Minimum), area.AxisX.Minimum, If(xs.Any(), xs.Min(), 0))
            Dim xMax As Double = If(xs.Any(), xs.Max(), 1)
            Dim yMin As Double = If(Not Double.IsNaN(area.AxisY.Minimum), area.AxisY.Minimum, If(ys.Any(), ys.Min(), 0))
            Dim yMax As Double = If(ys.Any(), ys.Max(), 1)
            If xMax <= xMin Then xMax = xMin + 1
            If yMax <= yMin Then yMax = yMin + 1
            Dim toScreen = Function(x As Double, y As Double) New PointF(CSng(plot.Left + (x - xMin) / (xMax - xMin) * plot.Width),
                                                                      CSng(plot.Bottom - (y - yMin) / (yMax - yMin) * plot.Height))

            DrawGrid(g, plot, area.AxisX, xMin, xMax, True)
            DrawGrid(g, plot, area.AxisY, yMin, yMax, False)
            g.DrawRectangle(Pens.Black, plot.X, plot.Y, plot.Width, plot.Height)

            Dim clip As Region = g.Clip
            g.SetClip(plot)
            For i As Integer = 0 To shown.Count - 1
                Dim s As Series = shown(i)
                Dim c As Color = If(s.Color.IsEmpty, Palette(i Mod Palette.Length), s.Color)
                Dim pts() As PointF = s.Points.Select(Function(p) toScreen(p.XValue, p.YValues(0))).ToArray()
                If s.ChartType = SeriesChartType.Line AndAlso pts.Length > 1 Then
                    Using pen As New Pen(c, s.BorderWidth)
                        pen.DashStyle = DashOf(s.BorderDashStyle)
                        g.DrawLines(pen, pts)
                    End Using
                End If
                Dim style As MarkerStyle = s.MarkerStyle
                If style = MarkerStyle.None AndAlso s.ChartType = SeriesChartType.Point Then style = MarkerStyle.Circle
                If style <> MarkerStyle.None Then
                    Dim mc As Color = If(s.MarkerColor.IsEmpty, c, s.MarkerColor)
                    For Each p As PointF In pts
                        DrawMarker(g, p, style, s.MarkerSize, mc)
                    Next
                End If
            Next
            g.Clip = clip

            If legendWidth > 0 Then
                Dim ly As Single = plot.Top
                For i As Integer = 0 To shown.Count - 1
                    If String.IsNullOrEmpty(shown(i).Name) Then Continue For
                    Dim c As Color = If(shown(i).Color.IsEmpty, Palette(i Mod Palette.Length), shown(i).Color)
                    Using b As New SolidBrush(c)
                        g.FillRectangle(b, plot.Right + 8, ly + 3, 10, 10)
                    End Using
                    g.DrawString(If(shown(i).Name, ""), Font, Brushes.Black, plot.Right + 20, ly)
                    ly += Font.Height + 4
                Next
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawGrid(ByVal g As Graphics, ByVal plot As RectangleF, ByVal axis As Axis, ByVal min As Double, ByVal max As Double, ByVal isX As Boolean)
            Dim interval As Double = axis.MajorGrid.Interval
            If Double.IsNaN(interval) OrElse interval <= 0 OrElse (max - min) / interval > 50 Then
                interval = Math.Pow(10, Math.Floor(Math.Log10(max - min)))
                If (max - min) / interval < 4 Then interval /= 2
            End If
            Dim v As Double = Math.Ceiling(min / interval) * interval
            Do While v <= max + interval * 0.000001
                Dim label As String = v.ToString("0.##", Globalization.CultureInfo.CurrentCulture)
                If isX Then
                    Dim x As Single = CSng(plot.Left + (v - min) / (max - min) * plot.Width)
                    g.DrawLine(Pens.LightGray, x, plot.Top, x, plot.Bottom)
                    g.DrawString(label, Font, Brushes.Black, x - g.MeasureString(label, Font).Width / 2, plot.Bottom + 2)
                Else
                    Dim y As Single = CSng(plot.Bottom - (v - min) / (max - min) * plot.Height)
                    g.DrawLine(Pens.LightGray, plot.Left, y, plot.Right, y)
                    g.DrawString(label, Font, Brushes.Black, plot.Left - g.MeasureString(label, Font).Width - 2, y - Font.Height / 2)
                End If
                v += interval
            Loop
        End Sub

        Private Shared Function DashOf(ByVal style As ChartDashStyle) As DashStyle
            Select Case style
                Case ChartDashStyle.Dash : Return DashStyle.Dash
                Case Else : Return DashStyle.Solid
            End Select
        End Function

        Private Shared Sub DrawMarker(ByVal g As Graphics, ByVal p As PointF, ByVal style As MarkerStyle, ByVal size As Integer, ByVal c As Color)
            Dim h As Single = size / 2.0F
            Using b As New SolidBrush(c), pen As New Pen(c, Math.Max(1, size \ 5))
                Select Case style
                    Case MarkerStyle.Cross
                        g.DrawLine(pen, p.X - h, p.Y, p.X + h, p.Y)
                        g.DrawLine(pen, p.X, p.Y - h, p.X, p.Y + h)
                    Case Else
                        g.FillEllipse(b, p.X - h, p.Y - h, size, size)
                End Select
            End Using
        End Sub
    End Class

End Namespace
