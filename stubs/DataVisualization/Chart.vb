' Stand-in for the chart control that Mono lacks (Mono's System.Windows.Forms.DataVisualization
' throws NotImplementedException and draws nothing): a small working replacement, not
' Microsoft's. It draws each chart area's plot with labelled axes and grid lines, every Line
' series as a polyline clipped to the axis range, and a legend box listing the series.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As ChartNamedCollection(Of ChartArea)
        Public ReadOnly Property Legends As ChartNamedCollection(Of Legend)
        Public ReadOnly Property Series As ChartNamedCollection(Of Series)
        Private Initializing As Boolean

        Public Sub New()
            ChartAreas = New ChartNamedCollection(Of ChartArea)(Me)
            Legends = New ChartNamedCollection(Of Legend)(Me)
            Series = New ChartNamedCollection(Of Series)(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
            Changed()
        End Sub

        ''' <summary>Repaints after an element or point was added, unless the designer code is still running.</summary>
        Friend Sub Changed()
            If Not Initializing AndAlso IsHandleCreated AndAlso Not InvokeRequired Then Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim room As Rectangle = ClientRectangle
            ' One legend box lists every series whenever any Legend exists, and Series.Legend and
            ' the number of legends are ignored, whereas the library chart draws each Legend with
            ' only the series assigned to it.
            If Legends.Count > 0 AndAlso Series.Count > 0 Then room.Width -= DrawLegend(g)
            For i As Integer = 0 To ChartAreas.Count - 1
                Dim h As Integer = room.Height \ ChartAreas.Count
                DrawArea(g, ChartAreas(i), New Rectangle(room.X, room.Y + i * h, room.Width, h))
            Next
        End Sub

        ''' <summary>Draws the legend box at the top right and returns the width it takes.</summary>
        Private Function DrawLegend(g As Graphics) As Integer
            Dim lineH As Integer = Font.Height + 4
            Dim w As Single = 0
            For Each s As Series In Series
                w = Math.Max(w, g.MeasureString(s.Name, Font).Width)
            Next
            Dim box As New Rectangle(Width - CInt(w) - 40, 8, CInt(w) + 32, Series.Count * lineH + 6)
            g.FillRectangle(Brushes.White, box)
            g.DrawRectangle(Pens.Gray, box)
            Using fg As New SolidBrush(ForeColor)
                For i As Integer = 0 To Series.Count - 1
                    Dim y As Integer = box.Top + 3 + i * lineH + lineH \ 2
                    Using pen As New Pen(Series(i).Color, Math.Max(2, Series(i).BorderWidth))
                        g.DrawLine(pen, box.Left + 5, y, box.Left + 23, y)
                    End Using
                    g.DrawString(Series(i).Name, Font, fg, box.Left + 27, y - Font.Height \ 2)
                Next
            End Using
            Return box.Width + 12
        End Function

        Private Sub DrawArea(g As Graphics, area As ChartArea, r As Rectangle)
            Dim mine As New List(Of Series)
            For Each s As Series In Series
                If s.ChartArea = area.Name Then mine.Add(s)
            Next
            Dim xs = AxisScale(area.AxisX, mine, True), ys = AxisScale(area.AxisY, mine, False)

            ' The plot rectangle: InnerPlotPosition gives it in percent of the area.
            Dim ip As ElementPosition = area.InnerPlotPosition
            ' Unlike the library chart, which lays the plot out itself while
            ' InnerPlotPosition.Auto is True (its default there), this stub ignores Auto and
            ' always uses these percentages, so a position left at zero gives an empty rectangle
            ' and the area draws nothing.
            Dim p As New RectangleF(r.X + r.Width * ip.X / 100, r.Y + r.Height * ip.Y / 100, r.Width * ip.Width / 100, r.Height * ip.Height / 100)
            If p.Width < 2 OrElse p.Height < 2 Then Return
            Dim mapX = Function(v As Double) CSng(Math.Max(-100000, Math.Min(100000, p.Left + (v - xs.Min) / (xs.Max - xs.Min) * p.Width)))
            Dim mapY = Function(v As Double) CSng(Math.Max(-100000, Math.Min(100000, p.Bottom - (v - ys.Min) / (ys.Max - ys.Min) * p.Height)))

            Using grid As New Pen(Color.LightGray), fg As New SolidBrush(ForeColor)
                For Each v As Double In Ticks(xs.Min, xs.Max, xs.Interval)
                    Dim x As Single = mapX(v), t As String = Label(v, xs.Interval, area.AxisX)
                    g.DrawLine(grid, x, p.Top, x, p.Bottom)
                    g.DrawLine(Pens.Black, x, p.Bottom, x, p.Bottom + 4)
                    g.DrawString(t, Font, fg, x - g.MeasureString(t, Font).Width / 2, p.Bottom + 5)
                Next
                For Each v As Double In Ticks(ys.Min, ys.Max, ys.Interval)
                    Dim y As Single = mapY(v), t As String = Label(v, ys.Interval, area.AxisY)
                    Dim sz As SizeF = g.MeasureString(t, Font)
                    g.DrawLine(grid, p.Left, y, p.Right, y)
                    g.DrawLine(Pens.Black, p.Left - 4, y, p.Left, y)
                    g.DrawString(t, Font, fg, p.Left - 5 - sz.Width, Math.Max(r.Top, y - sz.Height / 2))
                Next
                g.DrawLine(Pens.Black, p.Left, p.Top, p.Left, p.Bottom)
                g.DrawLine(Pens.Black, p.Left, p.Bottom, p.Right, p.Bottom)

                ' Only the X axis title is drawn here, while the library chart also draws
                ' AxisY.Title.
                If area.AxisX.Title <> "" Then
                    Dim w As Single = g.MeasureString(area.AxisX.Title, Font).Width
                    g.DrawString(area.AxisX.Title, Font, fg, p.Left + (p.Width - w) / 2, p.Bottom + Font.Height + 8)
                End If
            End Using

            ' Each series is a polyline through its points, clipped to the plot rectangle.
            g.SetClip(p)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each s As Series In mine
                Dim pts As New List(Of PointF)
                For Each d As DataPoint In s.Points
                    If Finite(d.XValue) AndAlso Finite(d.YValues(0)) Then pts.Add(New PointF(mapX(d.XValue), mapY(d.YValues(0))))
                Next
                If pts.Count >= 2 Then
                    Using pen As New Pen(s.Color, Math.Max(1, s.BorderWidth))
                        g.DrawLines(pen, pts.ToArray())
                    End Using
                End If
            Next
            g.SmoothingMode = SmoothingMode.Default
            g.ResetClip()
        End Sub

        ''' <summary>The axis range and label step: Minimum/Maximum/Interval where set, else fitted to the data.</summary>
        Private Shared Function AxisScale(ax As Axis, list As List(Of Series), isX As Boolean) As (Min As Double, Max As Double, Interval As Double)
            Dim lo As Double = Double.PositiveInfinity, hi As Double = Double.NegativeInfinity
            For Each s As Series In list
                For Each d As DataPoint In s.Points
                    Dim v As Double = If(isX, d.XValue, d.YValues(0))
                    If Finite(v) Then lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                Next
            Next
            If lo > hi Then lo = 0 : hi = 1
            If Not Double.IsNaN(ax.Minimum) Then lo = ax.Minimum
            If Not Double.IsNaN(ax.Maximum) Then hi = ax.Maximum
            If Not (hi > lo) Then hi = lo + 1
            Dim stp As Double = ax.Interval
            ' IntervalAutoMode is ignored in this stub, unlike the library chart, where FixedCount
            ' keeps a fixed number of intervals on the axis.
            If Not (stp > 0) OrElse (hi - lo) / stp > 50 Then stp = NiceStep((hi - lo) / 5)
            If Double.IsNaN(ax.Minimum) Then lo = Math.Floor(lo / stp) * stp
            If Double.IsNaN(ax.Maximum) Then hi = Math.Ceiling(hi / stp) * stp
            If Not (hi > lo) Then hi = lo + stp
            Return (lo, hi, stp)
        End Function

        ''' <summary>1, 2 or 5 times a power of ten, near the given step.</summary>
        Private Shared Function NiceStep(raw As Double) As Double
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim f As Double = raw / mag
            Return If(f < 1.5, 1, If(f < 3, 2, If(f < 7, 5, 10))) * mag
        End Function

        Private Shared Iterator Function Ticks(lo As Double, hi As Double, stp As Double) As IEnumerable(Of Double)
            For k As Integer = 0 To CInt(Math.Floor((hi - lo) / stp + 0.000001))
                Yield lo + k * stp
            Next
        End Function

        Private Shared Function Label(v As Double, stp As Double, ax As Axis) As String
            If Math.Abs(v) < stp * 0.000001 Then v = 0
            Return If(ax.LabelStyle.Format <> "", v.ToString(ax.LabelStyle.Format), v.ToString("G6"))
        End Function

        Private Shared Function Finite(v As Double) As Boolean
            Return Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
        End Function
    End Class

End Namespace
