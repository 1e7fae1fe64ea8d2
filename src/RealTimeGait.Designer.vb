<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RealTimeGait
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RealTimeGait))
		Me.GroupBoxRTSummary = New System.Windows.Forms.GroupBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.LabelAvgStrideFrequency = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.LabelAvgStrideLength = New System.Windows.Forms.Label()
		Me.ButtonResetIndex = New System.Windows.Forms.Button()
		Me.LabelAverageSymmetry = New System.Windows.Forms.Label()
		Me.LabelAVGSymmetry = New System.Windows.Forms.Label()
		Me.LabelFlight = New System.Windows.Forms.Label()
		Me.LabelWalkOrRun = New System.Windows.Forms.Label()
		Me.LabelRightSteps = New System.Windows.Forms.Label()
		Me.LabelLeftSteps = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.LabelLeft = New System.Windows.Forms.Label()
		Me.TimerRTGait = New System.Windows.Forms.Timer(Me.components)
		Me.TChart1 = New Steema.TeeChart.TChart()
		Me.HorizBar1 = New Steema.TeeChart.Styles.HorizBar()
		Me.PointsMinMax = New Steema.TeeChart.Styles.Points()
		Me.GroupBoxRTVariables = New System.Windows.Forms.GroupBox()
		Me.CheckBoxVF = New System.Windows.Forms.CheckBox()
		Me.CheckBoxSL = New System.Windows.Forms.CheckBox()
		Me.CheckBoxFT = New System.Windows.Forms.CheckBox()
		Me.CheckBoxCT = New System.Windows.Forms.CheckBox()
		Me.LabelValues = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.GroupBoxRTSummary.SuspendLayout()
		Me.GroupBoxRTVariables.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBoxRTSummary
		'
		Me.GroupBoxRTSummary.Controls.Add(Me.Label6)
		Me.GroupBoxRTSummary.Controls.Add(Me.Label4)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelAvgStrideFrequency)
		Me.GroupBoxRTSummary.Controls.Add(Me.Label2)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelAvgStrideLength)
		Me.GroupBoxRTSummary.Controls.Add(Me.ButtonResetIndex)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelAverageSymmetry)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelAVGSymmetry)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelFlight)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelWalkOrRun)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelRightSteps)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelLeftSteps)
		Me.GroupBoxRTSummary.Controls.Add(Me.Label1)
		Me.GroupBoxRTSummary.Controls.Add(Me.LabelLeft)
		Me.GroupBoxRTSummary.Location = New System.Drawing.Point(7, 10)
		Me.GroupBoxRTSummary.Name = "GroupBoxRTSummary"
		Me.GroupBoxRTSummary.Size = New System.Drawing.Size(714, 111)
		Me.GroupBoxRTSummary.TabIndex = 0
		Me.GroupBoxRTSummary.TabStop = False
		Me.GroupBoxRTSummary.Text = "Realtime Gait Summary"
		'
		'Label6
		'
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.Location = New System.Drawing.Point(592, 18)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(119, 25)
		Me.Label6.TabIndex = 13
		Me.Label6.Text = "Steps"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(241, 77)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(77, 16)
		Me.Label4.TabIndex = 12
		Me.Label4.Text = "Stride Freq."
		'
		'LabelAvgStrideFrequency
		'
		Me.LabelAvgStrideFrequency.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAvgStrideFrequency.Location = New System.Drawing.Point(312, 72)
		Me.LabelAvgStrideFrequency.Name = "LabelAvgStrideFrequency"
		Me.LabelAvgStrideFrequency.Size = New System.Drawing.Size(119, 25)
		Me.LabelAvgStrideFrequency.TabIndex = 11
		Me.LabelAvgStrideFrequency.Text = "0.0"
		Me.LabelAvgStrideFrequency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(241, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(79, 16)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "Step Length"
		'
		'LabelAvgStrideLength
		'
		Me.LabelAvgStrideLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAvgStrideLength.Location = New System.Drawing.Point(312, 43)
		Me.LabelAvgStrideLength.Name = "LabelAvgStrideLength"
		Me.LabelAvgStrideLength.Size = New System.Drawing.Size(119, 25)
		Me.LabelAvgStrideLength.TabIndex = 9
		Me.LabelAvgStrideLength.Text = "0.0"
		Me.LabelAvgStrideLength.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'ButtonResetIndex
		'
		Me.ButtonResetIndex.Location = New System.Drawing.Point(160, 18)
		Me.ButtonResetIndex.Name = "ButtonResetIndex"
		Me.ButtonResetIndex.Size = New System.Drawing.Size(75, 23)
		Me.ButtonResetIndex.TabIndex = 8
		Me.ButtonResetIndex.Text = "Reset"
		Me.ButtonResetIndex.UseVisualStyleBackColor = True
		'
		'LabelAverageSymmetry
		'
		Me.LabelAverageSymmetry.AutoSize = True
		Me.LabelAverageSymmetry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAverageSymmetry.Location = New System.Drawing.Point(241, 21)
		Me.LabelAverageSymmetry.Name = "LabelAverageSymmetry"
		Me.LabelAverageSymmetry.Size = New System.Drawing.Size(40, 16)
		Me.LabelAverageSymmetry.TabIndex = 7
		Me.LabelAverageSymmetry.Text = "Index"
		'
		'LabelAVGSymmetry
		'
		Me.LabelAVGSymmetry.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAVGSymmetry.Location = New System.Drawing.Point(312, 16)
		Me.LabelAVGSymmetry.Name = "LabelAVGSymmetry"
		Me.LabelAVGSymmetry.Size = New System.Drawing.Size(119, 25)
		Me.LabelAVGSymmetry.TabIndex = 6
		Me.LabelAVGSymmetry.Text = "0.0"
		Me.LabelAVGSymmetry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LabelFlight
		'
		Me.LabelFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelFlight.Location = New System.Drawing.Point(473, 58)
		Me.LabelFlight.Name = "LabelFlight"
		Me.LabelFlight.Size = New System.Drawing.Size(119, 25)
		Me.LabelFlight.TabIndex = 5
		Me.LabelFlight.Text = "Phase"
		Me.LabelFlight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LabelWalkOrRun
		'
		Me.LabelWalkOrRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelWalkOrRun.Location = New System.Drawing.Point(473, 34)
		Me.LabelWalkOrRun.Name = "LabelWalkOrRun"
		Me.LabelWalkOrRun.Size = New System.Drawing.Size(119, 25)
		Me.LabelWalkOrRun.TabIndex = 4
		Me.LabelWalkOrRun.Text = "WALK"
		Me.LabelWalkOrRun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LabelRightSteps
		'
		Me.LabelRightSteps.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelRightSteps.Location = New System.Drawing.Point(637, 77)
		Me.LabelRightSteps.Name = "LabelRightSteps"
		Me.LabelRightSteps.Size = New System.Drawing.Size(71, 25)
		Me.LabelRightSteps.TabIndex = 3
		Me.LabelRightSteps.Text = "0"
		Me.LabelRightSteps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LabelLeftSteps
		'
		Me.LabelLeftSteps.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelLeftSteps.Location = New System.Drawing.Point(591, 77)
		Me.LabelLeftSteps.Name = "LabelLeftSteps"
		Me.LabelLeftSteps.Size = New System.Drawing.Size(67, 25)
		Me.LabelLeftSteps.TabIndex = 2
		Me.LabelLeftSteps.Text = "0"
		Me.LabelLeftSteps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(641, 46)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(62, 25)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Right"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'LabelLeft
		'
		Me.LabelLeft.AutoSize = True
		Me.LabelLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelLeft.Location = New System.Drawing.Point(598, 46)
		Me.LabelLeft.Name = "LabelLeft"
		Me.LabelLeft.Size = New System.Drawing.Size(48, 25)
		Me.LabelLeft.TabIndex = 0
		Me.LabelLeft.Text = "Left"
		Me.LabelLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'TChart1
		'
		Me.TChart1.Aspect.Chart3DPercent = 10
		Me.TChart1.Axes.Automatic = False
		Me.TChart1.Axes.Bottom.Automatic = False
		Me.TChart1.Axes.Bottom.AutomaticMaximum = False
		Me.TChart1.Axes.Bottom.AutomaticMinimum = False
		Me.TChart1.Axes.Bottom.Maximum = 50R
		Me.TChart1.Axes.Bottom.Minimum = -50R
		Me.TChart1.Axes.Depth.Automatic = False
		Me.TChart1.Axes.Depth.AutomaticMaximum = False
		Me.TChart1.Axes.Depth.AutomaticMinimum = False
		Me.TChart1.Axes.Depth.Maximum = 2.5R
		Me.TChart1.Axes.Depth.Minimum = 0R
		Me.TChart1.Axes.Depth.Title.Caption = "Symmetry Index"
		Me.TChart1.Axes.Depth.Title.Lines = New String() {"Symmetry Index"}
		Me.TChart1.Axes.Left.AutomaticMaximum = False
		Me.TChart1.Axes.Left.Maximum = 5R
		Me.TChart1.Axes.Left.Visible = False
		Me.TChart1.Header.Visible = False
		Me.TChart1.Legend.Visible = False
		Me.TChart1.Location = New System.Drawing.Point(9, 127)
		Me.TChart1.Name = "TChart1"
		Me.TChart1.Series.Add(Me.HorizBar1)
		Me.TChart1.Series.Add(Me.PointsMinMax)
		Me.TChart1.Size = New System.Drawing.Size(709, 193)
		Me.TChart1.TabIndex = 1
		'
		'HorizBar1
		'
		Me.HorizBar1.BarHeightPercent = 100
		Me.HorizBar1.BarRound = CType(1, Steema.TeeChart.Styles.BarRounding)
		Me.HorizBar1.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.HorizBar1.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.HorizBar1.ColorEach = False
		Me.HorizBar1.ColorMember = "Colors"
		Me.HorizBar1.Colors = CType(resources.GetObject("HorizBar1.Colors"), Steema.TeeChart.Styles.ColorList)
		Me.HorizBar1.Marks.Visible = False
		Me.HorizBar1.OriginalCursor = Nothing
		Me.HorizBar1.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(98, Byte), Integer))
		Me.HorizBar1.RecalcOptions = CType(30, Steema.TeeChart.Styles.RecalcOptions)
		Me.HorizBar1.Title = "HorizBar1"
		Me.HorizBar1.XValues.DataMember = "X"
		Me.HorizBar1.YValues.DataMember = "Bar"
		Me.HorizBar1.YValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
		'
		'PointsMinMax
		'
		Me.PointsMinMax.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.PointsMinMax.ColorEach = False
		Me.PointsMinMax.ColorMember = "Colors"
		Me.PointsMinMax.Colors = CType(resources.GetObject("PointsMinMax.Colors"), Steema.TeeChart.Styles.ColorList)
		Me.PointsMinMax.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.PointsMinMax.Marks.ArrowLength = 10
		Me.PointsMinMax.OriginalCursor = Nothing
		Me.PointsMinMax.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.PointsMinMax.Pointer.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.PointsMinMax.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.PointsMinMax.Pointer.SizeDouble = 0R
		Me.PointsMinMax.Pointer.SizeUnits = CType(0, Steema.TeeChart.Styles.PointerSizeUnits)
		Me.PointsMinMax.Pointer.VertSize = 24
		Me.PointsMinMax.RecalcOptions = CType(30, Steema.TeeChart.Styles.RecalcOptions)
		Me.PointsMinMax.Title = "PointsMinMax"
		Me.PointsMinMax.XValues.DataMember = "X"
		Me.PointsMinMax.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
		Me.PointsMinMax.YValues.DataMember = "Y"
		'
		'GroupBoxRTVariables
		'
		Me.GroupBoxRTVariables.Controls.Add(Me.CheckBoxVF)
		Me.GroupBoxRTVariables.Controls.Add(Me.CheckBoxSL)
		Me.GroupBoxRTVariables.Controls.Add(Me.CheckBoxFT)
		Me.GroupBoxRTVariables.Controls.Add(Me.CheckBoxCT)
		Me.GroupBoxRTVariables.Location = New System.Drawing.Point(12, 337)
		Me.GroupBoxRTVariables.Name = "GroupBoxRTVariables"
		Me.GroupBoxRTVariables.Size = New System.Drawing.Size(426, 60)
		Me.GroupBoxRTVariables.TabIndex = 7
		Me.GroupBoxRTVariables.TabStop = False
		Me.GroupBoxRTVariables.Text = "Gait Variables for Feedback"
		'
		'CheckBoxVF
		'
		Me.CheckBoxVF.AutoSize = True
		Me.CheckBoxVF.Location = New System.Drawing.Point(225, 28)
		Me.CheckBoxVF.Name = "CheckBoxVF"
		Me.CheckBoxVF.Size = New System.Drawing.Size(78, 17)
		Me.CheckBoxVF.TabIndex = 9
		Me.CheckBoxVF.Text = "Vert. Force"
		Me.CheckBoxVF.UseVisualStyleBackColor = True
		'
		'CheckBoxSL
		'
		Me.CheckBoxSL.AutoSize = True
		Me.CheckBoxSL.Location = New System.Drawing.Point(323, 28)
		Me.CheckBoxSL.Name = "CheckBoxSL"
		Me.CheckBoxSL.Size = New System.Drawing.Size(89, 17)
		Me.CheckBoxSL.TabIndex = 8
		Me.CheckBoxSL.Text = "Stride Length"
		Me.CheckBoxSL.UseVisualStyleBackColor = True
		'
		'CheckBoxFT
		'
		Me.CheckBoxFT.AutoSize = True
		Me.CheckBoxFT.Location = New System.Drawing.Point(26, 28)
		Me.CheckBoxFT.Name = "CheckBoxFT"
		Me.CheckBoxFT.Size = New System.Drawing.Size(77, 17)
		Me.CheckBoxFT.TabIndex = 7
		Me.CheckBoxFT.Text = "Flight Time"
		Me.CheckBoxFT.UseVisualStyleBackColor = True
		'
		'CheckBoxCT
		'
		Me.CheckBoxCT.AutoSize = True
		Me.CheckBoxCT.Location = New System.Drawing.Point(117, 29)
		Me.CheckBoxCT.Name = "CheckBoxCT"
		Me.CheckBoxCT.Size = New System.Drawing.Size(89, 17)
		Me.CheckBoxCT.TabIndex = 6
		Me.CheckBoxCT.Text = "Contact Time"
		Me.CheckBoxCT.UseVisualStyleBackColor = True
		'
		'LabelValues
		'
		Me.LabelValues.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LabelValues.Location = New System.Drawing.Point(19, 412)
		Me.LabelValues.Name = "LabelValues"
		Me.LabelValues.Size = New System.Drawing.Size(129, 41)
		Me.LabelValues.TabIndex = 8
		Me.LabelValues.Visible = False
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(312, 43)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(119, 25)
		Me.Label3.TabIndex = 9
		Me.Label3.Text = "0.0"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label5
		'
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.Location = New System.Drawing.Point(312, 72)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(119, 25)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "0.0"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'RealTimeGait
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(729, 462)
		Me.Controls.Add(Me.LabelValues)
		Me.Controls.Add(Me.GroupBoxRTVariables)
		Me.Controls.Add(Me.TChart1)
		Me.Controls.Add(Me.GroupBoxRTSummary)
		Me.Name = "RealTimeGait"
		Me.Text = "RealTimeGait"
		Me.GroupBoxRTSummary.ResumeLayout(False)
		Me.GroupBoxRTSummary.PerformLayout()
		Me.GroupBoxRTVariables.ResumeLayout(False)
		Me.GroupBoxRTVariables.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GroupBoxRTSummary As System.Windows.Forms.GroupBox
	Friend WithEvents LabelRightSteps As System.Windows.Forms.Label
	Friend WithEvents LabelLeftSteps As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents LabelLeft As System.Windows.Forms.Label
	Friend WithEvents TimerRTGait As System.Windows.Forms.Timer
	Friend WithEvents LabelWalkOrRun As System.Windows.Forms.Label
	Friend WithEvents LabelFlight As System.Windows.Forms.Label
	Friend WithEvents TChart1 As Steema.TeeChart.TChart
	Friend WithEvents HorizBar1 As Steema.TeeChart.Styles.HorizBar
	Friend WithEvents PointsMinMax As Steema.TeeChart.Styles.Points
	Friend WithEvents LabelAVGSymmetry As System.Windows.Forms.Label
	Friend WithEvents GroupBoxRTVariables As System.Windows.Forms.GroupBox
	Friend WithEvents CheckBoxVF As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxSL As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxFT As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxCT As System.Windows.Forms.CheckBox
	Friend WithEvents ButtonResetIndex As System.Windows.Forms.Button
	Friend WithEvents LabelAverageSymmetry As System.Windows.Forms.Label
	Friend WithEvents LabelValues As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents LabelAvgStrideFrequency As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents LabelAvgStrideLength As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
