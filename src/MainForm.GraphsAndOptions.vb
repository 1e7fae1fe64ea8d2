' Graphs (PlotSeries), the pacer made from a program, the unit factors and the Options tab events.
Imports Steema.TeeChart.Styles

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the ticked series of the Graph tab over samples 1 to SampleCount against time, and on
    ''' the Gait tab the ticked step measures per step, or else the mean left/right force profiles
    ''' against time. The bottom titles hold "secs" or "step count", which the hover read-outs test.
    ''' </summary>
    Public Sub PlotSeries()
        Dim i, s, last As Integer
        Dim lines() As FastLine = {FastLineDistance, FastLineVelocity, FastLineAcceleration, FastLinePower, FastLineHForce, FastLineVForce, FastLineTarget, FastLineHeartRate, FastLineCOPAP, FastLineCOPML}
        Dim boxes() As CheckBox = {CheckBoxPlotDistance, CheckBoxPlotVelocity, CheckBoxPlotAcceleration, CheckBoxPlotPower, CheckBoxPlotHForce, CheckBoxPlotVForce, CheckBoxPlotTarget, CheckBoxPlotHeartRate, CheckBoxPlotCOPAP, CheckBoxPlotCOPML}
        Dim data()() As Single = {distance, velocity, acceleration, power, hforce, vforce, If(pacerloaded, pacervelocity, progvelocity), HRData, COPap, COPml}
        For s = 0 To lines.Length - 1
            lines(s).Clear()
            lines(s).Active = boxes(s).Checked
            If boxes(s).Checked Then
                For i = 1 To SampleCount
                    lines(s).Add(timepoint(i), data(s)(i))
                Next
            End If
        Next
        TChartGraphs.Axes.Bottom.Title.Text = "time (secs)"
        If graphend > graphstart Then TChartGraphs.Axes.Bottom.SetMinMax(graphstart, graphend)
        TChartGraphs.Axes.Left.Automatic = CheckBoxAutoScaleMainGraphs.Checked

        Dim steplines() As FastLine = {FastLineStrideLength, FastLineStrideRate, FastLineContactTime, FastLineFlightTime}
        Dim stepboxes() As CheckBox = {CheckBoxStepLength, CheckBoxStepRate, CheckBoxContactTime, CheckBoxFlightTime}
        Dim stepdata()() As Single = {steplength, steprate, contacttime, flighttime}
        Dim forcelines() As FastLine = {FastLineLeftVForce, FastLineRightVForce, FastLineLeftHForce, FastLineRightHForce}
        Dim forceboxes() As CheckBox = {CheckBoxLeftVForce, CheckBoxRightVForce, CheckBoxLeftHForce, CheckBoxRightHForce}
        Dim forcedata()() As Single = {leftvforce, rightvforce, lefthforce, righthforce}
        Dim stepmode As Boolean = CheckBoxStepLength.Checked Or CheckBoxStepRate.Checked Or CheckBoxContactTime.Checked Or CheckBoxFlightTime.Checked
        ' The force profiles are averaged by GaitMeasures up to the longest contact time.
        last = Math.Min(CInt(contacttimemax * SampleRate), UBound(leftvforce))
        For s = 0 To 3
            steplines(s).Clear()
            steplines(s).Active = stepmode And stepboxes(s).Checked
            If stepmode And stepboxes(s).Checked Then
                For i = 1 To stepcount
                    steplines(s).Add(i, stepdata(s)(i))
                Next
            End If
            forcelines(s).Clear()
            forcelines(s).Active = Not stepmode And forceboxes(s).Checked
            If Not stepmode And forceboxes(s).Checked Then
                For i = 0 To last
                    forcelines(s).Add(i / SampleRate, forcedata(s)(i))
                Next
            End If
        Next
        If stepmode Then
            TChartStride.Axes.Bottom.Title.Text = "step count"
            If stepcount > 1 Then TChartStride.Axes.Bottom.SetMinMax(1, stepcount)
        Else
            TChartStride.Axes.Bottom.Title.Text = "time (secs)"
            If last > 0 Then TChartStride.Axes.Bottom.SetMinMax(0, last / SampleRate)
        End If
        TChartStride.Axes.Left.Automatic = CheckBoxAutoScaleGaitGraphs.Checked
    End Sub

    ''' <summary>
    ''' Turns the program's stages into a pacer with a point per sample, as a pacer file has (the
    ''' trial's sample n is the pacer's point n): each stage runs at its speed from its start to the
    ''' next stage's start, and the last stage's start ends the pacer, as ProgramStatus ends the
    ''' program there. The distance is the running integral of the speed.
    ''' </summary>
    Public Sub CreatePacerFromProgram()
        Dim n As Integer = 0
        Dim s As Integer = 1
        Dim t As Single
        Dim d As Single = 0
        If programstages > 1 Then
            Do
                n += 1
                t = Math.Min(Program(1).start + n / SampleRate, Program(programstages).start)
                Do While s < programstages - 1 AndAlso t >= Program(s + 1).start
                    d += Program(s).speed * (Program(s + 1).start - Program(s).start)
                    s += 1
                Loop
                pacertimepoint(n) = t
                pacervelocity(n) = Program(s).speed
                ' Speeds are in speed units and the pacer distance is compared with distance.
                pacerdistance(n) = (d + Program(s).speed * (t - Program(s).start)) * distanceconv / speedconv
            Loop Until t >= Program(programstages).start Or n = samplemax
        End If
        pacersamples = n
        pacerloaded = n > 0
        If pacerloaded Then ButLoadPacer.Text = "Close PacerFile"
        LoadRealtimeChart()
    End Sub

    Private Sub ButtonCreatePacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreatePacer.Click
        CreatePacerFromProgram()
    End Sub

    ''' <summary>
    ''' The one place naming the units: the chosen unit per metre, metre/second, newton, joule or
    ''' watt. The SI names (and names read from old files that are not in the lists) give 1.
    ''' </summary>
    Private Function UnitFactor(ByVal unit As String) As Single
        Select Case unit
            Case "feet" : Return 3.28084
            Case "miles/hour" : Return 2.236936
            Case "pounds" : Return 0.2248089
            Case "kjoules" : Return 0.001
            Case "foot-pounds" : Return 0.7375621
            Case "horsepower" : Return 0.001341022
            Case Else : Return 1
        End Select
    End Function

    ' A cleared selection (a file's unit not in the list) keeps the name ParseUnitsFromDataFile set.
    Private Sub ListBoxDistanceUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxDistanceUnits.SelectedIndexChanged
        If ListBoxDistanceUnits.SelectedIndex >= 0 Then distanceunits = ListBoxDistanceUnits.SelectedItem
        distanceconv = UnitFactor(distanceunits)
        LabelDistanceUnits.Text = distanceunits
        SaveSettings()
    End Sub

    Private Sub ListBoxSpeedUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSpeedUnits.SelectedIndexChanged
        If ListBoxSpeedUnits.SelectedIndex >= 0 Then speedunits = ListBoxSpeedUnits.SelectedItem
        speedconv = UnitFactor(speedunits)
        LabelSpeedUnits.Text = speedunits
        SaveSettings()
    End Sub

    Private Sub ListBoxForceUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxForceUnits.SelectedIndexChanged
        If ListBoxForceUnits.SelectedIndex >= 0 Then forceunits = ListBoxForceUnits.SelectedItem
        forceconv = UnitFactor(forceunits)
        LabelForceUnits.Text = forceunits
        SaveSettings()
    End Sub

    Private Sub ListBoxWorkUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxWorkUnits.SelectedIndexChanged
        If ListBoxWorkUnits.SelectedIndex >= 0 Then workunits = ListBoxWorkUnits.SelectedItem
        workconv = UnitFactor(workunits)
        LabelWorkUnits.Text = workunits
        SaveSettings()
    End Sub

    Private Sub ListBoxPowerUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxPowerUnits.SelectedIndexChanged
        If ListBoxPowerUnits.SelectedIndex >= 0 Then powerunits = ListBoxPowerUnits.SelectedItem
        powerconv = UnitFactor(powerunits)
        LabelPowerUnits.Text = powerunits
        SaveSettings()
    End Sub

    ' The cutoffs follow ListBoxDFilterCutoff_SelectedIndexChanged: less than half the sample rate.
    Private Function CutoffAllowed(ByVal list As ListBox) As Boolean
        If Val(list.SelectedItem) * 2 >= PublicStorage.SampleRate Then
            MsgBox("Filter cutoff frequency must be less than half the sample rate or set to zero to turn OFF filter", MsgBoxStyle.Critical, "Set lower cutoff frequency or higher sample rate")
            Return False
        End If
        Return True
    End Function

    Private Sub ListBoxAccFilterCutoff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxAccFilterCutoff.SelectedIndexChanged
        If Not CutoffAllowed(ListBoxAccFilterCutoff) Then Exit Sub
        accelerationfiltercutoff = Val(ListBoxAccFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub

    Private Sub ListBoxCOPFilterCutoff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxCOPFilterCutoff.SelectedIndexChanged
        If Not CutoffAllowed(ListBoxCOPFilterCutoff) Then Exit Sub
        COPfiltercutoff = Val(ListBoxCOPFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub

    Private Sub ListBoxHForceFilterCutoff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxHForceFilterCutoff.SelectedIndexChanged
        If Not CutoffAllowed(ListBoxHForceFilterCutoff) Then Exit Sub
        hforcefiltercutoff = Val(ListBoxHForceFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub

    Private Sub ListBoxVForceFilterCutoff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxVForceFilterCutoff.SelectedIndexChanged
        If Not CutoffAllowed(ListBoxVForceFilterCutoff) Then Exit Sub
        vforcefiltercutoff = Val(ListBoxVForceFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub

    Private Sub ListBoxSplitTimeDistance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSplitTimeDistance.SelectedIndexChanged
        splitdistance = Val(ListBoxSplitTimeDistance.SelectedItem)
        SaveSettings()
    End Sub

    ' CheckedChanged fires for the button unchecked as well; only the checked one sets the type.
    Private Sub RadioButtonForceTreadmill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonForceTreadmill.CheckedChanged
        If RadioButtonForceTreadmill.Checked Then
            treadmilltype = forcetreadmill
            SaveSettings()
        End If
    End Sub

    Private Sub RadioButtoncurve3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtoncurve3.CheckedChanged
        If RadioButtoncurve3.Checked Then
            treadmilltype = curve3
            SaveSettings()
        End If
    End Sub

    Private Sub TextBoxDistanceCalibration_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDistanceCalibration.TextChanged
        distancecalibration = Val(TextBoxDistanceCalibration.Text)
        SaveSettings()
    End Sub

    ' GraphActions works on the chart of the Graph or Gait tab shown, so it closes when the tab changes.
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged
        If GraphActions.Visible Then GraphActions.Close()
    End Sub

    ' Opens the game console; double-clicking the console's chart hides it again.
    Private Sub TChartLive_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TChartLive.DoubleClick
        Console.Show()
    End Sub

End Class
