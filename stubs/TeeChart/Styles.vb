' Stand-in for Steema TeeChart for .NET (Steema.TeeChart.Styles): the series the program uses (FastLine,
' Points, HorizBar). They hold their points and paint themselves on the chart they were added to.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports Steema.TeeChart.Drawing

Namespace Steema.TeeChart.Styles

    Public Enum ValueListOrder
        None
        Ascending
    End Enum
    Public Enum TreatNullsStyle
        DontPaint
    End Enum
    Public Enum ArrowHeadStyles
        None
    End Enum
    Public Enum PointerStyles
        Rectangle
    End Enum
    Public Enum PointerSizeUnits
        Pixels
    End Enum
    Public Enum BarRounding
        Normal
    End Enum
    <Flags> Public Enum RecalcOptions
        None
    End Enum

    Public Class ColorList
        Inherits List(Of Color)
    End Class

    ''' <summary>The X or Y values of a series, with their range kept for the automatic axes.</summary>
    Public Class ValueList
        Private ReadOnly v As New List(Of Double)
        Private lo, hi As Double, dirty As Boolean = True
        Public Property DataMember As String
        Public Property Order As ValueListOrder

        Default Public Property Item(index As Integer) As Double
            Get
                Return v(index)
            End Get
            Set(value As Double)
                v(index) = value
                dirty = True
            End Set
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return v.Count
            End Get
        End Property

        Friend Sub Add(x As Double)
            v.Add(x)
            If Not dirty AndAlso x > Double.NegativeInfinity AndAlso x < Double.PositiveInfinity Then lo = Math.Min(lo, x) : hi = Math.Max(hi, x)
        End Sub

        Friend Sub Clear()
            v.Clear()
            dirty = True
        End Sub

        ''' <summary>Widens lo..hi by the finite values (NaN and infinities left out).</summary>
        Friend Sub Extent(ByRef a As Double, ByRef b As Double, pad As Double)
            If v.Count = 0 Then Return
            If dirty Then
                lo = Double.MaxValue : hi = Double.MinValue
                For Each x In v
                    If x < lo AndAlso x > Double.NegativeInfinity Then lo = x
                    If x > hi AndAlso x < Double.PositiveInfinity Then hi = x
                Next
                dirty = False
            End If
            If lo <= hi Then a = Math.Min(a, lo - pad) : b = Math.Max(b, hi + pad)
        End Sub
    End Class

    Public Class SeriesPointer
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Pen As New ChartPen
        Public Property Draw3D As Boolean
        Public Property Style As PointerStyles
        Public Property Visible As Boolean = True
        Public Property HorizSize As Integer = 4
        Public Property VertSize As Integer = 4
        Public Property SizeDouble As Double
        Public Property SizeUnits As PointerSizeUnits
    End Class

    Public Class Callout
        Inherits SeriesPointer
        Public Property ArrowHead As ArrowHeadStyles
        Public Property ArrowHeadSize As Integer
        Public Property Distance As Integer
        Public Property Length As Integer
    End Class

    ''' <summary>
    ''' Marks are only stored, and no series here draws them, unlike TeeChart, which draws a mark at
    ''' each point when Visible is set.
    ''' </summary>
    Public Class SeriesMarks
        Public ReadOnly Property Callout As New Callout
        Public Property Visible As Boolean
        Public Property ArrowLength As Integer
    End Class

    ''' <summary>Scale from values to pixels inside the plot rectangle p.</summary>
    Friend Class Mapping
        Public p As Rectangle, x0, sx, y0, sy As Double
        Public Function X(v As Double) As Single
            Return CSng(Math.Max(p.Left - 100000.0, Math.Min(p.Right + 100000.0, p.Left + (v - x0) * sx)))
        End Function
        Public Function Y(v As Double) As Single
            Return CSng(Math.Max(p.Top - 100000.0, Math.Min(p.Bottom + 100000.0, p.Bottom - (v - y0) * sy)))
        End Function
    End Class

    Public MustInherit Class Series
        Friend Chart As TChart
        Private act As Boolean = True
        Public ReadOnly Property XValues As New ValueList
        Public ReadOnly Property YValues As New ValueList
        Public ReadOnly Property Marks As New SeriesMarks
        Public Property Title As String = ""
        Public Property Color As Color
        ''' <summary>
        ''' ColorEach and Colors are ignored, so every series paints in its single Color, unlike
        ''' TeeChart, where ColorEach gives each point its own colour.
        ''' </summary>
        Public Property ColorEach As Boolean
        Public Property ColorMember As String
        Public Property Colors As ColorList
        Public Property OriginalCursor As Cursor
        Public Property RecalcOptions As RecalcOptions
        Public Property TreatNulls As TreatNullsStyle

        Public Property Active As Boolean
            Get
                Return act
            End Get
            Set(value As Boolean)
                act = value
                DrawSeries()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return act
            End Get
            Set(value As Boolean)
                Active = value
            End Set
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Math.Min(XValues.Count, YValues.Count)
            End Get
        End Property

        ''' <summary>
        ''' This Add is a Sub, unlike TeeChart's Add(x, y), which returns the index of the new
        ''' point.
        ''' </summary>
        Public Sub Add(x As Double, y As Double)
            XValues.Add(x)
            YValues.Add(y)
            DrawSeries()
        End Sub

        Public Sub Clear()
            XValues.Clear()
            YValues.Clear()
            DrawSeries()
        End Sub

        ''' <summary>Repaints the chart the series belongs to.</summary>
        Public Sub DrawSeries()
            If Chart IsNot Nothing Then Chart.Changed()
        End Sub

        Friend Overridable Sub Extent(horizontal As Boolean, ByRef lo As Double, ByRef hi As Double)
            If horizontal Then XValues.Extent(lo, hi, 0) Else YValues.Extent(lo, hi, 0)
        End Sub

        Friend MustOverride Sub Paint(g As Graphics, m As Mapping)
    End Class

    ''' <summary>A line through the points; at most one vertical stroke (min to max) per pixel column.</summary>
    Public Class FastLine
        Inherits Series
        Public ReadOnly Property LinePen As New ChartPen

        Friend Overrides Sub Paint(g As Graphics, m As Mapping)
            Dim pts As New List(Of PointF)
            Dim col = Integer.MinValue
            Dim first, mn, mx, last As Single
            For i = 0 To Count - 1
                Dim xv = XValues(i), yv = YValues(i)
                If Double.IsNaN(xv) OrElse Double.IsNaN(yv) Then Continue For
                Dim c = CInt(Math.Max(m.p.Left - 2, Math.Min(m.p.Right + 2, Math.Floor(m.X(xv)))))
                Dim y = m.Y(yv)
                If c <> col Then
                    If col <> Integer.MinValue Then AddColumn(pts, col, first, mn, mx, last)
                    col = c : first = y : mn = y : mx = y
                Else
                    mn = Math.Min(mn, y) : mx = Math.Max(mx, y)
                End If
                last = y
            Next
            If col = Integer.MinValue Then Return
            AddColumn(pts, col, first, mn, mx, last)
            If pts.Count = 1 Then pts.Add(New PointF(pts(0).X + 1, pts(0).Y))
            ' Only the series Color and LinePen.Width reach this pen, so LinePen.Style and Visible
            ' have no effect, unlike TeeChart, which draws the line with its LinePen's dash style
            ' and hides it when the pen is not Visible.
            Using pen As New Pen(Color, LinePen.Width)
                g.DrawLines(pen, pts.ToArray())
            End Using
        End Sub

        Private Shared Sub AddColumn(pts As List(Of PointF), col As Integer, first As Single, mn As Single, mx As Single, last As Single)
            pts.Add(New PointF(col, first))
            If mn <> mx Then
                pts.Add(New PointF(col, mn))
                pts.Add(New PointF(col, mx))
                pts.Add(New PointF(col, last))
            End If
        End Sub
    End Class

    ''' <summary>A rectangle marker (2 HorizSize by 2 VertSize pixels) at each point.</summary>
    Public Class Points
        Inherits Series
        Public ReadOnly Property LinePen As New ChartPen
        Public ReadOnly Property Pointer As New SeriesPointer

        Friend Overrides Sub Paint(g As Graphics, m As Mapping)
            If Not Pointer.Visible Then Return
            Dim w = Pointer.HorizSize, h = Pointer.VertSize
            Using b As New SolidBrush(Color), pen As New Pen(Pointer.Pen.Color)
                For i = 0 To Count - 1
                    Dim r As New RectangleF(m.X(XValues(i)) - w, m.Y(YValues(i)) - h, 2 * w, 2 * h)
                    g.FillRectangle(b, r)
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Bars from 0 to each X value, centred on the Y value, BarHeightPercent of one Y unit thick.</summary>
    Public Class HorizBar
        Inherits Series
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Pen As New ChartPen
        Public Property BarHeightPercent As Integer = 70
        Public Property BarRound As BarRounding

        Friend Overrides Sub Extent(horizontal As Boolean, ByRef lo As Double, ByRef hi As Double)
            If horizontal Then
                XValues.Extent(lo, hi, 0)
                lo = Math.Min(lo, 0) : hi = Math.Max(hi, 0)
            Else
                YValues.Extent(lo, hi, 0.5)
            End If
        End Sub

        Friend Overrides Sub Paint(g As Graphics, m As Mapping)
            Dim half = CSng(m.sy * BarHeightPercent / 200)
            ' Brush, BarRound and the pen's Width and Style are not applied, so bars are filled
            ' with the series Color and outlined one pixel wide, unlike TeeChart, which draws the
            ' outline with the whole Pen.
            Using b As New SolidBrush(Color), pen As New Pen(Me.Pen.Color)
                For i = 0 To Count - 1
                    Dim x0 = m.X(0), x1 = m.X(XValues(i)), yc = m.Y(YValues(i))
                    Dim r As New RectangleF(Math.Min(x0, x1), yc - half, Math.Abs(x1 - x0), 2 * half)
                    g.FillRectangle(b, r)
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                Next
            End Using
        End Sub
    End Class

End Namespace
