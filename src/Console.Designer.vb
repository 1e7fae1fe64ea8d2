Imports Steema.TeeChart.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Console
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Console))
        Me.TChartConsole = New Steema.TeeChart.TChart()
        Me.FastLinePacer = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineRunner = New Steema.TeeChart.Styles.FastLine()
        Me.LabelScore = New System.Windows.Forms.Label()
        Me.LabelPercentComplete = New System.Windows.Forms.Label()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelConsoleHeartRate = New System.Windows.Forms.Label()
        Me.LabelConsoleInstruction = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TChartConsole
        '
        Me.TChartConsole.Aspect.ColorPaletteIndex = 0
        Me.TChartConsole.Aspect.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighSpeed
        Me.TChartConsole.Aspect.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
        Me.TChartConsole.Aspect.View3D = False
        CType(Me.TChartConsole.Axes.Bottom.AxisPen, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.White
        Me.TChartConsole.Axes.Bottom.AxisPen.Width = 1
        CType(Me.TChartConsole.Axes.Bottom.Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TChartConsole.Axes.Bottom.Grid.DrawEvery = 2
        CType(Me.TChartConsole.Axes.Bottom.Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        Me.TChartConsole.Axes.Bottom.Increment = 1.0R
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).AutoSize = False
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.White
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.Size = 12
        CType(Me.TChartConsole.Axes.Bottom.Labels, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 12.0!
        Me.TChartConsole.Axes.Bottom.MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.TChartConsole.Axes.Bottom.MinorTickCount = 0
        CType(Me.TChartConsole.Axes.Bottom.Ticks, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.White
        Me.TChartConsole.Axes.Bottom.Ticks.Length = 5
        CType(Me.TChartConsole.Axes.Bottom.TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).AutoSize = False
        Me.TChartConsole.Axes.Bottom.Title.Caption = "Time (seconds)"
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.White
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 12
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 12.0!
        CType(Me.TChartConsole.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Lines = New String() {"Time (seconds)"}
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).AxisPen, Steema.teechart.drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).AxisPen.Width = 1
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).MinorTickCount = 7
        CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Ticks.Length = 5
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.Depth, Steema.TeeChart.Axis).Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).AxisPen, Steema.teechart.drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).AxisPen.Width = 1
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).MinorTickCount = 7
        CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Ticks.Length = 5
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(CType(Me.TChartConsole.Axes.DepthTop, Steema.TeeChart.Axis).Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Axes.Left.AxisPen, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.White
        Me.TChartConsole.Axes.Left.AxisPen.Width = 1
        CType(Me.TChartConsole.Axes.Left.Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Axes.Left.Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        Me.TChartConsole.Axes.Left.Increment = 0.5R
        CType(Me.TChartConsole.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.White
        CType(Me.TChartConsole.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        CType(Me.TChartConsole.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.Size = 12
        CType(Me.TChartConsole.Axes.Left.Labels, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 12.0!
        Me.TChartConsole.Axes.Left.MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.TChartConsole.Axes.Left.MinorTickCount = 1
        CType(Me.TChartConsole.Axes.Left.MinorTicks, Steema.TeeChart.Drawing.ChartPen).Visible = False
        CType(Me.TChartConsole.Axes.Left.Ticks, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.White
        Me.TChartConsole.Axes.Left.Ticks.Length = 5
        CType(Me.TChartConsole.Axes.Left.TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).AutoSize = False
        Me.TChartConsole.Axes.Left.Title.Caption = "Speed (metres / second)"
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.White
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 14
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 14.0!
        CType(Me.TChartConsole.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Lines = New String() {"Speed (metres / second)"}
        CType(Me.TChartConsole.Axes.Right.AxisPen, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TChartConsole.Axes.Right.AxisPen.Width = 1
        CType(Me.TChartConsole.Axes.Right.Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Axes.Right.Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        CType(Me.TChartConsole.Axes.Right.Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Right.Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Axes.Right.Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        Me.TChartConsole.Axes.Right.MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.TChartConsole.Axes.Right.MinorTickCount = 7
        Me.TChartConsole.Axes.Right.Ticks.Length = 5
        CType(Me.TChartConsole.Axes.Right.TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Axes.Right.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Axes.Top.AxisPen, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TChartConsole.Axes.Top.AxisPen.Width = 1
        CType(Me.TChartConsole.Axes.Top.Grid, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Axes.Top.Grid, Steema.TeeChart.Drawing.ChartPen).Style = Drawing.Drawing2D.DashStyle.Dot
        CType(Me.TChartConsole.Axes.Top.Labels, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.TChartConsole.Axes.Top.Labels, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Axes.Top.Labels, Steema.TeeChart.Drawing.TextShape).Font.Name = "Tahoma"
        Me.TChartConsole.Axes.Top.MinorGrid.Color = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.TChartConsole.Axes.Top.MinorTickCount = 7
        Me.TChartConsole.Axes.Top.Ticks.Length = 5
        CType(Me.TChartConsole.Axes.Top.TicksInner, Steema.TeeChart.Drawing.ChartPen).Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Axes.Top.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        Me.TChartConsole.BackColor = System.Drawing.Color.Navy
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.Transparency = 70
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Brush.Gradient.Visible = True
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.TextShape).Font.Size = 12
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 12.0!
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.TextShape).Lines = New String() {"Speed"}
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Pen.Color = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(153, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Pen.Width = 2
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Shadow.Brush.Gradient.Transparency = 70
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Shadow.Height = 4
        CType(Me.TChartConsole.Header, Steema.TeeChart.Drawing.Shape).Shadow.Width = 4
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.Direction = Drawing.Drawing2D.LinearGradientMode.Horizontal
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(206, Byte), Integer))
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(224, Byte), Integer))
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Brush.Gradient.Visible = True
        Me.TChartConsole.Legend.DividingLines.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TChartConsole.Legend.DividingLines.Visible = True
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer))
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Shadow.Brush.Gradient.Transparency = 50
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Shadow.Height = 5
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Shadow.Width = 4
        Me.TChartConsole.Legend.Symbol.Squared = True
        CType(Me.TChartConsole.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
        Me.TChartConsole.Location = New System.Drawing.Point(12, 129)
        Me.TChartConsole.Name = "TChartConsole"
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Bevel.Inner = Steema.TeeChart.Drawing.BevelStyles.Lowered
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Bevel.Outer = Steema.TeeChart.Drawing.BevelStyles.Raised
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.Navy
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(3, Byte), Integer), CType(CType(165, Byte), Integer))
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Brush.Visible = False
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Shadow.Brush.Visible = False
        CType(Me.TChartConsole.Panel, Steema.TeeChart.Drawing.Shape).Shadow.Visible = True
        Me.TChartConsole.Series.Add(Me.FastLinePacer)
        Me.TChartConsole.Series.Add(Me.FastLineRunner)
        Me.TChartConsole.Size = New System.Drawing.Size(1261, 630)
        Me.TChartConsole.TabIndex = 0
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(207, Byte), Integer))
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Brush.Gradient.Visible = False
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Wall).Size = 5
        CType(Me.TChartConsole.Walls.Back, Steema.TeeChart.Drawing.Shape).Transparent = True
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(3, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(252, Byte), Integer))
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.TChartConsole.Walls.Bottom, Steema.TeeChart.Wall).Size = 5
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.TChartConsole.Walls.Left, Steema.TeeChart.Wall).Size = 5
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaFocus = 0.0!
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.SigmaScale = 0.0!
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Brush.Gradient.UseMiddle = True
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.TChartConsole.Walls.Right, Steema.TeeChart.Wall).Size = 5
        '
        'FastLinePacer
        '
        Me.FastLinePacer.Color = System.Drawing.Color.Red
        Me.FastLinePacer.ColorEach = False
        Me.FastLinePacer.ColorMember = "Colors"
        Me.FastLinePacer.LinePen.Color = System.Drawing.Color.Red
        Me.FastLinePacer.LinePen.Width = 10
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHeadSize = 8
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Brush.Color = System.Drawing.Color.Black
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.Callout).Distance = 0
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Draw3D = False
        Me.FastLinePacer.Marks.Callout.Length = 10
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        CType(Me.FastLinePacer.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Visible = False
        Me.FastLinePacer.Title = "Pacer"
        Me.FastLinePacer.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.DontPaint
        Me.FastLinePacer.XValues.DataMember = "X"
        Me.FastLinePacer.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.FastLinePacer.YValues.DataMember = "Y"
        '
        'FastLineRunner
        '
        Me.FastLineRunner.Color = System.Drawing.Color.LightGreen
        Me.FastLineRunner.ColorEach = False
        Me.FastLineRunner.LinePen.Color = System.Drawing.Color.LightGreen
        Me.FastLineRunner.LinePen.Width = 10
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHeadSize = 8
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Brush.Color = System.Drawing.Color.Black
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.Callout).Distance = 0
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Draw3D = False
        Me.FastLineRunner.Marks.Callout.Length = 10
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        CType(Me.FastLineRunner.Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Visible = False
        Me.FastLineRunner.Title = "Runner"
        Me.FastLineRunner.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.DontPaint
        Me.FastLineRunner.XValues.DataMember = "X"
        Me.FastLineRunner.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.FastLineRunner.YValues.DataMember = "Y"
        '
        'LabelScore
        '
        Me.LabelScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 90.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelScore.ForeColor = System.Drawing.Color.Yellow
        Me.LabelScore.Location = New System.Drawing.Point(6, 7)
        Me.LabelScore.Name = "LabelScore"
        Me.LabelScore.Size = New System.Drawing.Size(352, 135)
        Me.LabelScore.TabIndex = 1
        Me.LabelScore.Text = "0"
        Me.LabelScore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LabelScore, "Position relative to the pacer")
        '
        'LabelPercentComplete
        '
        Me.LabelPercentComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 90.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPercentComplete.ForeColor = System.Drawing.Color.Yellow
        Me.LabelPercentComplete.Location = New System.Drawing.Point(978, 6)
        Me.LabelPercentComplete.Name = "LabelPercentComplete"
        Me.LabelPercentComplete.Size = New System.Drawing.Size(301, 135)
        Me.LabelPercentComplete.TabIndex = 2
        Me.LabelPercentComplete.Text = "0"
        Me.LabelPercentComplete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LabelPercentComplete, "Percentage of pacer trial completed.")
        '
        'LabelConsoleHeartRate
        '
        Me.LabelConsoleHeartRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 90.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConsoleHeartRate.ForeColor = System.Drawing.Color.White
        Me.LabelConsoleHeartRate.Location = New System.Drawing.Point(396, 6)
        Me.LabelConsoleHeartRate.Name = "LabelConsoleHeartRate"
        Me.LabelConsoleHeartRate.Size = New System.Drawing.Size(541, 135)
        Me.LabelConsoleHeartRate.TabIndex = 4
        Me.LabelConsoleHeartRate.Text = "0"
        Me.LabelConsoleHeartRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LabelConsoleHeartRate, "Heart Rate in beats per minute.")
        Me.LabelConsoleHeartRate.Visible = False
        '
        'LabelConsoleInstruction
        '
        Me.LabelConsoleInstruction.BackColor = System.Drawing.Color.Yellow
        Me.LabelConsoleInstruction.Font = New System.Drawing.Font("Microsoft Sans Serif", 69.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConsoleInstruction.Location = New System.Drawing.Point(358, -1)
        Me.LabelConsoleInstruction.Name = "LabelConsoleInstruction"
        Me.LabelConsoleInstruction.Size = New System.Drawing.Size(614, 177)
        Me.LabelConsoleInstruction.TabIndex = 3
        Me.LabelConsoleInstruction.Text = "instruction"
        Me.LabelConsoleInstruction.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelConsoleInstruction.Visible = False
        '
        'Console
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(1285, 771)
        Me.Controls.Add(Me.LabelConsoleHeartRate)
        Me.Controls.Add(Me.LabelConsoleInstruction)
        Me.Controls.Add(Me.LabelPercentComplete)
        Me.Controls.Add(Me.LabelScore)
        Me.Controls.Add(Me.TChartConsole)
        Me.Name = "Console"
        Me.Text = "Pacer"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TChartConsole As Steema.TeeChart.TChart
    Friend WithEvents LabelScore As System.Windows.Forms.Label
    Friend WithEvents FastLinePacer As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineRunner As Steema.TeeChart.Styles.FastLine
    Friend WithEvents LabelPercentComplete As System.Windows.Forms.Label
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents LabelConsoleInstruction As System.Windows.Forms.Label
    Friend WithEvents LabelConsoleHeartRate As System.Windows.Forms.Label
End Class
