' Stand-in for Steema TeeChart for .NET (Steema.TeeChart): the TChart control with its axes, header,
' legend, JPEG export to the clipboard and print preview, written from the program's calls.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports Steema.TeeChart.Styles

Namespace Steema.TeeChart

    ''' <summary>
    ''' View3D, Chart3DPercent, SmoothingMode and TextRenderingHint are kept but never applied, so
    ''' the stub always draws flat with the Graphics object's own settings, unlike TeeChart, which
    ''' draws in 3D when View3D is set and applies the smoothing and text hints.
    ''' </summary>
    Public Class Aspect
        Public Property View3D As Boolean = True
        Public Property Chart3DPercent As Integer
        Public Property ColorPaletteIndex As Integer
        Public Property SmoothingMode As SmoothingMode
        Public Property TextRenderingHint As TextRenderingHint
    End Class

    Public Class Wall
        Inherits Drawing.Shape
        Public Property Size As Integer
    End Class

    ''' <summary>
    ''' Walls, like Panel, are only stored, and the stub paints nothing but BackColor behind the
    ''' chart, unlike TeeChart, which paints visible walls and the panel's brush.
    ''' </summary>
    Public Class Walls
        Public ReadOnly Property Back As New Wall
        Public ReadOnly Property Bottom As New Wall
        Public ReadOnly Property Left As New Wall
        Public ReadOnly Property Right As New Wall
    End Class

    Public Class LegendSymbol
        Public Property Squared As Boolean
    End Class

    Public Class Legend
        Inherits Drawing.TextShape
        Public ReadOnly Property DividingLines As New Drawing.ChartPen With {.Visible = False}
        Public ReadOnly Property Symbol As New LegendSymbol
    End Class

    Public Class Axis
        Private ReadOnly chart As TChart, horizontal As Boolean
        Private mMin, mMax As Double
        Public ReadOnly Property AxisPen As New Drawing.ChartPen
        Public ReadOnly Property Grid As New Drawing.ChartPen With {.Color = Color.Silver, .Style = DashStyle.Dot}
        ''' <summary>
        ''' MinorGrid, TicksInner, MinorTicks and MinorTickCount are never drawn in this stub,
        ''' unlike TeeChart, which draws minor ticks between the labelled ones.
        ''' </summary>
        Public ReadOnly Property MinorGrid As New Drawing.ChartPen With {.Visible = False}
        Public ReadOnly Property Ticks As New Drawing.ChartPen
        Public ReadOnly Property TicksInner As New Drawing.ChartPen
        Public ReadOnly Property MinorTicks As New Drawing.ChartPen
        Public ReadOnly Property Labels As New Drawing.TextShape
        Public ReadOnly Property Title As New Drawing.TextShape
        Public Property MinorTickCount As Integer
        Public Property Increment As Double
        Public Property Visible As Boolean = True
        Public Property AutomaticMinimum As Boolean = True
        Public Property AutomaticMaximum As Boolean = True

        Friend Sub New(owner As TChart, horiz As Boolean)
            chart = owner
            horizontal = horiz
        End Sub

        ''' <summary>Automatic axes take the range of the visible series; switching it off keeps the range shown.</summary>
        Public Property Automatic As Boolean
            Get
                Return AutomaticMinimum AndAlso AutomaticMaximum
            End Get
            Set(value As Boolean)
                Dim r = Range()
                mMin = r(0) : mMax = r(1)
                AutomaticMinimum = value : AutomaticMaximum = value
                chart.Changed()
            End Set
        End Property

        Public Property Minimum As Double
            Get
                Return Range()(0)
            End Get
            Set(value As Double)
                mMin = value
                chart.Changed()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return Range()(1)
            End Get
            Set(value As Double)
                mMax = value
                chart.Changed()
            End Set
        End Property

        Public Sub SetMinMax(min As Double, max As Double)
            mMin = min : mMax = max
            AutomaticMinimum = False : AutomaticMaximum = False
            chart.Changed()
        End Sub

        ''' <summary>The axis value under a pixel of the control (X for horizontal axes, Y for vertical).</summary>
        Public Function CalcPosPoint(pixel As Integer) As Double
            Dim p = chart.PlotRect(chart.ClientRectangle)
            Dim r = Range()
            If horizontal Then Return r(0) + (pixel - p.Left) * (r(1) - r(0)) / p.Width
            Return r(0) + (p.Bottom - pixel) * (r(1) - r(0)) / p.Height
        End Function

        Friend Function Range() As Double()
            Dim lo = mMin, hi = mMax
            If AutomaticMinimum OrElse AutomaticMaximum Then
                Dim a = Double.MaxValue, b = Double.MinValue
                For Each s In chart.Series
                    If s.Active Then s.Extent(horizontal, a, b)
                Next
                If a <= b Then
                    If AutomaticMinimum Then lo = a
                    If AutomaticMaximum Then hi = b
                End If
            End If
            If Not hi > lo Then hi = lo + 1
            Return {lo, hi}
        End Function

        ''' <summary>Grid, axis line, ticks, labels and title along the plot rectangle p.</summary>
        Friend Sub Paint(g As Graphics, p As Rectangle)
            If Not Visible Then Return
            Dim r = Range()
            Dim len = If(horizontal, p.Width, p.Height)
            Dim target = (r(1) - r(0)) * If(horizontal, 80, 40) / Math.Max(1, len)
            Dim stp = Math.Pow(10, Math.Floor(Math.Log10(target)))
            For Each f In {1, 2, 5, 10}
                If f * stp >= target Then stp *= f : Exit For
            Next
            stp = Math.Max(stp, Increment)
            Dim fmt = "F" & Math.Max(0, CInt(-Math.Floor(Math.Log10(stp) + 0.000000001)))
            Using font = Labels.Font.Make(), tb As New SolidBrush(Labels.Font.Brush.Color), gp = Grid.Make(), ap = AxisPen.Make(), tp = Ticks.Make()
                Dim v = Math.Ceiling(r(0) / stp) * stp
                Do While v <= r(1) + stp * 0.000000001
                    Dim t = If(Math.Abs(v) < stp * 0.000000001, 0, v).ToString(fmt)
                    Dim sz = g.MeasureString(t, font)
                    If horizontal Then
                        Dim x = CSng(p.Left + (v - r(0)) * p.Width / (r(1) - r(0)))
                        If Grid.Visible Then g.DrawLine(gp, x, p.Top, x, p.Bottom)
                        g.DrawLine(tp, x, p.Bottom, x, p.Bottom + Ticks.Length)
                        g.DrawString(t, font, tb, x - sz.Width / 2, p.Bottom + Ticks.Length + 1)
                    Else
                        Dim y = CSng(p.Bottom - (v - r(0)) * p.Height / (r(1) - r(0)))
                        If Grid.Visible Then g.DrawLine(gp, p.Left, y, p.Right, y)
                        g.DrawLine(tp, p.Left - Ticks.Length, y, p.Left, y)
                        g.DrawString(t, font, tb, p.Left - Ticks.Length - 1 - sz.Width, y - sz.Height / 2)
                    End If
                    v += stp
                Loop
                ' The axis line and ticks are drawn whatever AxisPen.Visible and Ticks.Visible
                ' say, unlike TeeChart, which leaves out a pen that is not Visible.
                If horizontal Then g.DrawLine(ap, p.Left, p.Bottom, p.Right, p.Bottom) Else g.DrawLine(ap, p.Left, p.Top, p.Left, p.Bottom)
            End Using
            If Title.Text = "" OrElse Not Title.Visible Then Return
            Using font = Title.Font.Make(), tb As New SolidBrush(Title.Font.Brush.Color), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Far}
                Dim state = g.Save()
                If horizontal Then
                    g.TranslateTransform(p.Left + p.Width / 2.0F, p.Bottom + TChart.Px(Labels.Font) + Ticks.Length + 4 + TChart.Px(Title.Font))
                Else
                    g.TranslateTransform(p.Left - Ticks.Length - 4 * TChart.Px(Labels.Font), p.Top + p.Height / 2.0F)
                    g.RotateTransform(-90)
                End If
                g.DrawString(Title.Text, font, tb, 0, 0, sf)
                g.Restore(state)
            End Using
        End Sub
    End Class

    Public Class Axes
        Public ReadOnly Property Left As Axis
        Public ReadOnly Property Right As Axis
        Public ReadOnly Property Top As Axis
        Public ReadOnly Property Bottom As Axis
        Public ReadOnly Property Depth As Axis
        Public ReadOnly Property DepthTop As Axis
        Public Property Automatic As Boolean = True

        Friend Sub New(c As TChart)
            Left = New Axis(c, False) : Right = New Axis(c, False) : Depth = New Axis(c, False)
            Top = New Axis(c, True) : Bottom = New Axis(c, True) : DepthTop = New Axis(c, True)
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        ''' <summary>
        ''' The stub uses a fixed palette indexed by series count and never reads
        ''' Aspect.ColorPaletteIndex, unlike TeeChart, which takes default series colours from the
        ''' palette that index selects.
        ''' </summary>
        Private Shared ReadOnly Palette As Color() = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Teal, Color.Brown, Color.Magenta}
        Private ReadOnly chart As TChart

        Friend Sub New(c As TChart)
            chart = c
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Chart = chart
            If item.Color.IsEmpty Then item.Color = Palette(Count Mod Palette.Length)
            MyBase.InsertItem(index, item)
            chart.Changed()
        End Sub
    End Class

    ''' <summary>Export.Image.JPEG: the chart drawn at Width by Height, JPEG-encoded at Quality, put on the clipboard.</summary>
    Public Class JPEGFormat
        Private ReadOnly chart As TChart
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property GrayScale As Boolean
        Public Property Quality As Integer = 100

        Friend Sub New(c As TChart)
            chart = c
        End Sub

        Public Sub CopyToClipboard()
            Dim w = If(Width > 0, Width, chart.Width), h = If(Height > 0, Height, chart.Height)
            Using bmp As New Bitmap(w, h), shot As New Bitmap(w, h), ms As New IO.MemoryStream
                Using g = Graphics.FromImage(shot)
                    chart.Draw(g, New Rectangle(0, 0, w, h))
                End Using
                Using g = Graphics.FromImage(bmp), ia As New ImageAttributes
                    If GrayScale Then
                        Dim r = {0.3F, 0.3F, 0.3F, 0, 0}, gr = {0.59F, 0.59F, 0.59F, 0, 0}, b = {0.11F, 0.11F, 0.11F, 0, 0}
                        ia.SetColorMatrix(New ColorMatrix({r, gr, b, New Single() {0, 0, 0, 1, 0}, New Single() {0, 0, 0, 0, 1}}))
                    End If
                    g.DrawImage(shot, New Rectangle(0, 0, w, h), 0, 0, w, h, GraphicsUnit.Pixel, ia)
                End Using
                Dim enc = ImageCodecInfo.GetImageEncoders().First(Function(c) c.MimeType = "image/jpeg")
                Dim ps As New EncoderParameters(1)
                ps.Param(0) = New EncoderParameter(Encoder.Quality, CLng(Quality))
                bmp.Save(ms, enc, ps)
                ms.Position = 0
                Using jpg = Image.FromStream(ms)
                    Clipboard.SetImage(New Bitmap(jpg))
                End Using
            End Using
        End Sub
    End Class

    Public Class ImageExport
        Public ReadOnly Property JPEG As JPEGFormat
        Friend Sub New(c As TChart)
            JPEG = New JPEGFormat(c)
        End Sub
    End Class

    Public Class ChartExport
        Public ReadOnly Property Image As ImageExport
        Friend Sub New(c As TChart)
            Image = New ImageExport(c)
        End Sub
    End Class

    ''' <summary>Printer.Preview: a print preview of a document whose page is the chart drawn in the margins.</summary>
    Public Class ChartPrinter
        Private ReadOnly chart As TChart
        Friend Sub New(c As TChart)
            chart = c
        End Sub

        Public Sub Preview()
            Using doc As New PrintDocument, dlg As New PrintPreviewDialog
                AddHandler doc.PrintPage, Sub(s, e) chart.Draw(e.Graphics, e.MarginBounds)
                doc.DefaultPageSettings.Landscape = True
                dlg.Document = doc
                dlg.ShowDialog()
            End Using
        End Sub
    End Class

    ''' <summary>The chart control: paints its visible series against the bottom and left axes.</summary>
    Public Class TChart
        Inherits Control
        Private pending As Boolean
        Public ReadOnly Property Aspect As New Aspect
        Public ReadOnly Property Header As New Drawing.TextShape
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Panel As New Drawing.Shape
        Public ReadOnly Property Walls As New Walls
        Public ReadOnly Property Axes As Axes
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Export As ChartExport
        Public ReadOnly Property Printer As ChartPrinter

        Public Sub New()
            Axes = New Axes(Me)
            Series = New SeriesCollection(Me)
            Export = New ChartExport(Me)
            Printer = New ChartPrinter(Me)
            Header.Font.SizeFloat = 12
            BackColor = Color.White
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>Asks for one repaint however many changes come before it.</summary>
        Friend Sub Changed()
            If pending Then Return
            pending = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            pending = False
            Draw(e.Graphics, ClientRectangle)
            MyBase.OnPaint(e)
        End Sub

        Friend Shared Function Px(f As Drawing.ChartFont) As Integer
            Return CInt(f.SizeFloat * 1.4)
        End Function

        Private Function ShowLegend() As Boolean
            Return Legend.Visible AndAlso Series.Any(Function(s) s.Active AndAlso s.Title <> "")
        End Function

        ''' <summary>The plot area inside bounds, leaving room for the header, labels, titles and legend.</summary>
        Friend Function PlotRect(bounds As Rectangle) As Rectangle
            Dim l = 10, t = 10, r = 15, b = 10
            If Header.Visible AndAlso Header.Text <> "" Then t += Px(Header.Font) + 6
            With Axes.Left
                If .Visible Then l += .Ticks.Length + 4 * Px(.Labels.Font) + If(.Title.Text <> "" AndAlso .Title.Visible, Px(.Title.Font) + 6, 0)
            End With
            With Axes.Bottom
                If .Visible Then b += .Ticks.Length + Px(.Labels.Font) + If(.Title.Text <> "" AndAlso .Title.Visible, Px(.Title.Font) + 6, 0)
            End With
            If ShowLegend() Then
                Using f = Legend.Font.Make()
                    r += 40 + Series.Where(Function(s) s.Active).Max(Function(s) TextRenderer.MeasureText(s.Title, f).Width)
                End Using
            End If
            Return New Rectangle(bounds.X + l, bounds.Y + t, Math.Max(1, bounds.Width - l - r), Math.Max(1, bounds.Height - t - b))
        End Function

        ''' <summary>Draws the whole chart into bounds (the screen, an exported image or a printed page).</summary>
        Friend Sub Draw(g As Graphics, bounds As Rectangle)
            Using bg As New SolidBrush(BackColor)
                g.FillRectangle(bg, bounds)
            End Using
            Dim p = PlotRect(bounds)
            If Header.Visible AndAlso Header.Text <> "" Then
                Using f = Header.Font.Make(), tb As New SolidBrush(Header.Font.Brush.Color), sf As New StringFormat With {.Alignment = StringAlignment.Center}
                    g.DrawString(Header.Text, f, tb, bounds.X + bounds.Width / 2.0F, bounds.Y + 6, sf)
                End Using
            End If
            ' Only the left and bottom axes are painted and set the scale, so Right, Top, Depth
            ' and DepthTop keep their settings with no effect, unlike TeeChart, which draws an
            ' axis for the series assigned to it.
            Axes.Left.Paint(g, p)
            Axes.Bottom.Paint(g, p)
            Dim rx = Axes.Bottom.Range(), ry = Axes.Left.Range()
            Dim m As New Mapping With {.p = p, .x0 = rx(0), .sx = p.Width / (rx(1) - rx(0)), .y0 = ry(0), .sy = p.Height / (ry(1) - ry(0))}
            Dim clip = g.Clip
            g.SetClip(p)
            For Each s In Series
                If s.Active Then s.Paint(g, m)
            Next
            g.Clip = clip
            If Not ShowLegend() Then Return
            Using f = Legend.Font.Make(), tb As New SolidBrush(Legend.Font.Brush.Color)
                Dim y = p.Top
                For Each s In Series.Where(Function(x) x.Active)
                    Using pen As New Pen(s.Color, 3)
                        g.DrawLine(pen, p.Right + 8, y + 7, p.Right + 28, y + 7)
                    End Using
                    g.DrawString(s.Title, f, tb, p.Right + 32, y)
                    y += Px(Legend.Font) + 4
                Next
            End Using
        End Sub
    End Class

End Namespace
