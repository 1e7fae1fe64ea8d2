' A timer polls gait values shared in PacerDeclares. Each time the left-plus-right step total
' changes, it picks a symmetry index from the checked measures, tracks the index's extremes and
' running mean, and redraws a TeeChart bar and a pair of min/max markers. Load adds the series
' points that the tick writes to before it starts the timer. The reset button and form closing
' zero the counters, so the next step starts a fresh average and a fresh window. Layout is
' recomputed from the form size on load and on every resize.
Imports Steema.TeeChart

Public Class RealTimeGait
	''' <summary>
	''' RTMin and RTMax start at 0 and only move outward, so RTMin stays at or below 0 and RTMax at
	''' or above 0. stepsreset holds the left-step count when the extremes were last cleared, and
	''' prevtotalsteps holds the total seen on the last counted step.
	''' </summary>
	Public RTMin As Single, RTMax As Single, RTSymmetryIndex As Single, AVGSymmetry As Single, AVGStrideLength As Single, AVGStrideFrequency As Single, stepsreset As Integer, totalsteps As Integer, prevtotalsteps As Integer
	' The steps whose index AVGSymmetry sums: those since the window opened or the index was reset.
	Private symmetrysteps As Integer
	''' <summary>
	''' Labels refresh on every tick, but the index, chart and averages update only when the step
	''' total has changed, so several steps between two ticks count as one.
	''' </summary>
	Private Sub TimerRTGait_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRTGait.Tick
		If PacerDeclares.RTWalk Then
			LabelWalkOrRun.Text = "WALK"
			LabelWalkOrRun.BackColor = Color.Yellow
		Else
			LabelWalkOrRun.Text = "RUN"
			LabelWalkOrRun.BackColor = Color.Green
		End If

		If PacerDeclares.flight Then
			LabelFlight.Text = "FLIGHT"
			LabelFlight.BackColor = Color.Green
		Else
			LabelFlight.Text = "STANCE"
			LabelFlight.BackColor = Color.Red
		End If
		' Double support is checked after flight, so it overrides both FLIGHT and STANCE.
		If PacerDeclares.doublesupport = True Then
			LabelFlight.Text = "DOUBLE"
			LabelFlight.BackColor = Color.LightBlue
		End If
		LabelLeftSteps.Text = Format(PacerDeclares.leftsteps, "0")
		LabelRightSteps.Text = Format(PacerDeclares.rightsteps, "0")


		totalsteps = PacerDeclares.leftsteps + PacerDeclares.rightsteps

		If totalsteps <> prevtotalsteps Then
			prevtotalsteps = totalsteps
			' The step is counted before the index is computed, so each division by symmetrysteps
			' below has a divisor of at least 1.
			symmetrysteps += 1

			' Clears the extremes once 10 left steps have passed since the last clear; for
			' example, with stepsreset 20, leftsteps 30 triggers it and stores 30.
			If PacerDeclares.leftsteps - stepsreset >= 10 Then
				stepsreset = PacerDeclares.leftsteps
				RTMin = 0
				RTMax = 0
				TChart1.Axes.Bottom.SetMinMax(-20, 20)
			End If

			' The checks below run from one box up to all four, and each match overwrites the last,
			' so the line naming every checked box sets the index to their mean. With no box checked,
			' the previous index is kept.
			If CheckBoxCT.Checked = True Then RTSymmetryIndex = PacerDeclares.RTContactTimePerc
			If CheckBoxFT.Checked = True Then RTSymmetryIndex = PacerDeclares.RTFlightTimePerc
			If CheckBoxVF.Checked = True Then RTSymmetryIndex = PacerDeclares.RTVForcePerc
			If CheckBoxSL.Checked = True Then RTSymmetryIndex = PacerDeclares.RTStrideLengthPerc

			If CheckBoxCT.Checked = True And CheckBoxFT.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTFlightTimePerc) / 2
			If CheckBoxCT.Checked = True And CheckBoxVF.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTVForcePerc) / 2
			If CheckBoxCT.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTStrideLengthPerc) / 2
			If CheckBoxFT.Checked = True And CheckBoxVF.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTFlightTimePerc + PacerDeclares.RTVForcePerc) / 2
			If CheckBoxSL.Checked = True And CheckBoxFT.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTStrideLengthPerc + PacerDeclares.RTFlightTimePerc) / 2
			If CheckBoxVF.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTVForcePerc + PacerDeclares.RTStrideLengthPerc) / 2

			If CheckBoxCT.Checked = True And CheckBoxFT.Checked = True And CheckBoxVF.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTFlightTimePerc + PacerDeclares.RTVForcePerc) / 3
			If CheckBoxCT.Checked = True And CheckBoxFT.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTFlightTimePerc + PacerDeclares.RTStrideLengthPerc) / 3
			If CheckBoxCT.Checked = True And CheckBoxVF.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTVForcePerc + PacerDeclares.RTStrideLengthPerc) / 3
			If CheckBoxFT.Checked = True And CheckBoxVF.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTStrideLengthPerc + PacerDeclares.RTFlightTimePerc + PacerDeclares.RTVForcePerc) / 3
			If CheckBoxVF.Checked = True And CheckBoxCT.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTStrideLengthPerc + PacerDeclares.RTContactTimePerc + PacerDeclares.RTVForcePerc) / 3

			If CheckBoxCT.Checked = True And CheckBoxFT.Checked = True And CheckBoxVF.Checked = True And CheckBoxSL.Checked = True Then RTSymmetryIndex = (PacerDeclares.RTContactTimePerc + PacerDeclares.RTFlightTimePerc + PacerDeclares.RTVForcePerc + PacerDeclares.RTStrideLengthPerc) / 4

			' Out-of-range values fall back to the running average, which is the sum divided by
			' the steps it sums.
			If RTSymmetryIndex > 50 Or RTSymmetryIndex < -50 Then RTSymmetryIndex = AVGSymmetry / symmetrysteps

			' A zero index is drawn and summed as 1.
			If RTSymmetryIndex = 0 Then RTSymmetryIndex = 1

			' Because the extremes start at 0, an index of 12 raises RTMax to 12 while RTMin stays
			' 0.
			If RTSymmetryIndex >= RTMax Then RTMax = RTSymmetryIndex
			If RTSymmetryIndex <= RTMin Then RTMin = RTSymmetryIndex
			' The axis only widens, and symmetrically about zero: with the axis at ±20 and RTMax
			' 30, it becomes ±30; an RTMax of 200 or more leaves it unchanged.
			If TChart1.Axes.Bottom.Maximum < RTMax And RTMax > TChart1.Axes.Bottom.Minimum And RTMax < 200 Then TChart1.Axes.Bottom.SetMinMax(-RTMax, RTMax)
			' The same widening applies for a negative extreme: RTMin −35 with the axis at ±20
			' sets it to −35..35, provided RTMin is above −200.
			If TChart1.Axes.Bottom.Minimum > RTMin And TChart1.Axes.Bottom.Maximum < -RTMin And RTMin > -200 Then TChart1.Axes.Bottom.SetMinMax(RTMin, -RTMin)
			HorizBar1.XValues(0) = RTSymmetryIndex
			AVGSymmetry = AVGSymmetry + RTSymmetryIndex
			If symmetrysteps > 0 Then LabelAVGSymmetry.Text = Format(AVGSymmetry / symmetrysteps, "0.0")

			LabelAvgStrideLength.Text = Format(PacerDeclares.RTStrideLength, "0.00")

			' A frequency outside the open range 0 to 50 shows NA.
			If PacerDeclares.RTStrideFrequency > 0 And PacerDeclares.RTStrideFrequency < 50 Then
				LabelAvgStrideFrequency.Text = Format(PacerDeclares.RTStrideFrequency, "0.00")
			Else
				LabelAvgStrideFrequency.Text = "NA"
			End If

			' Point 0 marks the minimum and point 1 the maximum; both are added at Load.
			PointsMinMax.XValues(0) = RTMin
			PointsMinMax.XValues(1) = RTMax

			HorizBar1.DrawSeries()
			PointsMinMax.DrawSeries()
		End If

	End Sub
	
	''' <summary>
	''' Clears the counters and extremes so no earlier run's sums remain; the chart axis is left as
	''' it is here.
	''' </summary>
	Private Sub RealTimeGait_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		RTMin = 0
		RTMax = 0
		RTSymmetryIndex = 0
		AVGSymmetry = 0
		symmetrysteps = 0
		stepsreset = 0
		totalsteps = 0
		prevtotalsteps = 0
		LabelValues.Text = ""
	End Sub
	Private Sub RealTimeGait_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		TChart1.Axes.Bottom.SetMinMax(-20, 20)
		HorizBar1.Add(0, 0)
		HorizBar1.XValues(0) = 0
		HorizBar1.YValues(0) = 0
		' These two points, at y 3, become the min and max markers that the tick moves along x.
		PointsMinMax.Add(0, 3)
		PointsMinMax.Add(0, 3)

		' Flight time is the measure selected when the window opens.
		CheckBoxFT.Checked = True

		TimerRTGait.Start()

		RealtimeGaitWindowLayout()

	End Sub
	Private Sub ButtonResetIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResetIndex.Click
		AVGSymmetry = 0
		symmetrysteps = 0
		' With stepsreset at 0 while leftsteps is already, say, 37, the next counted step clears
		' the extremes and stores 37. With prevtotalsteps at 0, any nonzero total counts as a new
		' step on the next tick.
		stepsreset = 0
		totalsteps = 0
		prevtotalsteps = 0
		RTMin = 0
		RTMax = 0

		TChart1.Axes.Bottom.SetMinMax(-20, 20)


		LabelValues.Text = ""
	End Sub
	Public Sub RealTimeGait_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
		RealtimeGaitWindowLayout()
	End Sub
	Public Sub RealtimeGaitWindowLayout()
		GroupBoxRTSummary.Top = 0
		GroupBoxRTSummary.Left = Me.Width / 2 - GroupBoxRTSummary.Width / 2

		' The variables box sits two of its own heights above the form's bottom edge.
		GroupBoxRTVariables.Top = Me.Height - (GroupBoxRTVariables.Height * 2)
		GroupBoxRTVariables.Left = Me.Width / 2 - GroupBoxRTVariables.Width / 2

		TChart1.Width = Me.Width
		TChart1.Left = 0
		TChart1.Top = GroupBoxRTSummary.Height * 1.1

		' For a form 800 high and a variables box 60 high, the chart gets 800 − 300 = 500.
		TChart1.Height = Me.Height - GroupBoxRTVariables.Height * 5

		' The markers span half the chart height, so they are resized with it.
		PointsMinMax.Pointer.VertSize = TChart1.Height / 2
	End Sub
    ''' <summary>
    ''' Both label click handlers have empty bodies, so clicks on these labels run no code.
    ''' </summary>
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles LabelAvgStrideLength.Click, Label3.Click

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
End Class
