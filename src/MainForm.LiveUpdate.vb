' Drives the live display of a treadmill test from a timer tick. Each tick advances or reads the
' current sample index, puts the current time, distance, speed, work, power, force and heart-rate
' values into labels, and checks the user-selected end points and start triggers. It then moves
' the pacer comparison forward and plots the runner on a scrolling chart. A second timer appends
' the samples collected since its last run to a recovery file, and it shares SampleCount,
' lastsamplecount and newrecoveryfile with the update tick. LoadRealtimeChart empties the person
' and pacer series on both charts and replots the pacer, while RedrawRealtimeChart replays every
' sample up to SampleCount.
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Private oneSecondCueGiven As Boolean
    Private twoSecondCueGiven As Boolean

    'main Timer_update sub
    ''' <summary>
    ''' The order of steps matters here. Start triggers reset SampleCount to 0 before the pacer,
    ''' status and chart steps read it, so the reloaded chart starts from sample 0.
    ''' </summary>
    Private Sub TimerUpdater_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUpdater.Tick

        'This is the main update sub for the program. It reads through teh new data, processes that data and send 
        'it to the appropriate graphs, text boxes, recovery file etc.

        'it then chacks for end points. If the END POINT has been reached it will stop the program automatically.

        'perform other update functions


        'elapsed time
        elapsedtime = SampleCount / SampleRate

        ' With a demo file, elapsed time comes from the wall clock instead: timeGetTime is in
        ' milliseconds, so the difference from StartRun is divided by 1000 to give seconds.
        If demo = True And demofile <> "" Then
            elapsedtime = (PacerFunctions.timeGetTime() - StartRun) / 1000

            ' Replays recorded samples until the recorded time catches up with the clock. For
            ' example, at 2.35 s with samples every 0.01 s, SampleCount is stepped forward until
            ' timepoint(SampleCount) is at least 2.35, so a slow tick can advance several samples
            ' at once.
            Do Until elapsedtime <= timepoint(SampleCount)
                If SampleCount < Samples Then
                    SampleCount = SampleCount + 1
                End If
                ' Gait measures run once per replayed sample, not once per tick, so no sample is
                ' skipped when the loop catches up several at a time.
                If CheckBoxRealtimeGait.Checked = True Then
                    RealtimeGaitMeasures()
                End If

                ' On the last recorded sample the test is stopped and the tick ends here, before
                ' any label, end point or chart step uses the index.
                If SampleCount = Samples Then
                    StartStopTest()
                    Exit Sub
                End If

            Loop
        End If


        ' Demo mode shows the recorded time of the current sample, while live mode shows the time
        ' derived from SampleCount and SampleRate.
        If demo = True Then
            lblTime.Text = Format(timepoint(SampleCount), "#.0")
        Else
            lblTime.Text = Format(elapsedtime, "#.0")
        End If

        ' Distance below 1 shows two decimals and distance strictly between 1 and 10 shows one.
        ' Everything else, including exactly 1 and exactly 10, shows as a whole number.
        If distance(SampleCount) < 1 Then
            lblDistance.Text = Format(distance(SampleCount), "0.00")
        Else
            If distance(SampleCount) > 1 And distance(SampleCount) < 10 Then
                lblDistance.Text = Format(distance(SampleCount), "0.0")
            Else
                lblDistance.Text = Format(distance(SampleCount), "0")
            End If
        End If

        ' Live mode shows the averaged speed from PacerFunctions, while demo mode shows the raw
        ' recorded velocity at the current sample.
        If demo = True Then
            lblSpeed.Text = Format(velocity(SampleCount), "0.0")
        Else
            lblSpeed.Text = Format(PacerFunctions.AverageSpeed(), "0.0")
        End If
        lblWork.Text = Format(work(SampleCount), "0.0")
        lblPower.Text = Format(PacerFunctions.AveragePower(), "0")
        lblHForce.Text = Format(PacerFunctions.AverageHForce(), "0")

        LabelHeartRate.Text = Format(PacerFunctions.AverageHR(), "0")

        LabelAverageSampleRate.Text = Format(averagesamplerate, "0")
        LabelSampleCount.Text = Format(SampleCount, "0")

        'check for end points

        If CheckBoxTimeEndPoint.Checked = True Then
            ' Val reads the leading number in the box, and an empty or non-numeric box gives 0,
            ' which any non-negative elapsed time meets. The same applies to each end point and
            ' start trigger below.
            If Val(TextTimeTarget.Text) <= elapsedtime Then
                StartStopTest()
            End If
        End If

        If CheckBoxDistanceEndPoint.Checked = True Then
            If Val(TextDistanceTarget.Text) <= distance(SampleCount) Then
                StartStopTest()
            End If
        End If

        If CheckBoxSpeedEndPoint.Checked = True Then
            If Val(TextSpeedTarget.Text) <= velocity(SampleCount) Then
                StartStopTest()
            End If
        End If


        If CheckBoxWorkEndpoint.Checked = True Then
            If Val(TextWorkTarget.Text) <= work(SampleCount) Then
                StartStopTest()
            End If
        End If


        ' A start trigger fires once, because its box is unticked. It zeroes the counters and
        ' tallies, sets newrecoveryfile and lastsamplecount to 1 so the next recovery save begins
        ' a new file, restarts the clock at StartRun, and reloads the chart with only the pacer
        ' trace.
        If CheckBoxStartTime.Checked = True Then
            If Val(TextBoxStartTime.Text) <= elapsedtime Then
                CheckBoxStartTime.Checked = False
                SampleCount = 0
                ReadUpdate = 0
                sample2process = 0
                tachotally = 0
                distance(0) = 0
                distance(1) = 0
                worktally = 0
                pacertime = 1
                newrecoveryfile = True
                lastsamplecount = 1
                StartRun = PacerFunctions.timeGetTime()

                distance(0) = 0
                distance(1) = 0
                LoadRealtimeChart()

            End If
        End If

        ' This is the same reset as the time trigger, fired when the runner's distance reaches the
        ' target.
        If CheckBoxStartDistance.Checked = True Then
            If Val(TextBoxStartDistance.Text) <= distance(SampleCount) Then
                CheckBoxStartDistance.Checked = False
                SampleCount = 0
                ReadUpdate = 0
                sample2process = 0
                tachotally = 0
                distance(0) = 0
                distance(1) = 0
                worktally = 0
                pacertime = 1
                newrecoveryfile = True
                lastsamplecount = 1
                StartRun = PacerFunctions.timeGetTime()

                distance(0) = 0
                distance(1) = 0
                LoadRealtimeChart()

            End If
        End If

        ' This is the same reset again, fired when the current velocity reaches the target.
        If CheckBoxStartSpeed.Checked = True Then
            If Val(TextBoxStartSpeed.Text) <= velocity(SampleCount) Then
                CheckBoxStartSpeed.Checked = False
                SampleCount = 0
                ReadUpdate = 0
                sample2process = 0
                tachotally = 0
                distance(0) = 0
                distance(1) = 0
                worktally = 0
                pacertime = 1
                newrecoveryfile = True
                lastsamplecount = 1
                StartRun = PacerFunctions.timeGetTime()

                distance(0) = 0
                distance(1) = 0
                LoadRealtimeChart()

            End If
        End If

        'update pacer

        If pacerloaded = True Or programrunning = True Then
            Dim i As Long
            ' The number of pacer samples is compared with the runner's sample index, so the pacer
            ' reads as finished once SampleCount reaches pacersamples.
            If pacersamples <= SampleCount Then

                LabelPacerPosition.Text = "pacer finished"
            Else
                Dim ppos As Single
                ' The search starts after pacertime, the last matched pacer point, so each tick
                ' only scans forward. For example, with pacer times 0, 1, 2, 3 and pacertime 1, an
                ' elapsed time of 2.4 fails at i=2 (1 to 2) and matches at i=3 (2 to 3), and
                ' pacertime becomes 3.
                For i = pacertime + 1 To pacersamples
                    If elapsedtime >= pacertimepoint(i - 1) And elapsedtime <= pacertimepoint(i) Then
                        'what is the difference between this location and person's
                        ppos = (distance(SampleCount)) - (pacerdistance(i))
                        LabelPacerPosition.Text = Format(pacerdistance(i), "0.0")
                        LabelPacerDistance.Text = Format(ppos, "0.0")
                        Console.LabelScore.Text = Format(ppos, "0.0")
                        If ppos >= 0 Then
                            ' A plus sign is added for zero or a lead, so the console always shows
                            ' a sign.
                            Console.LabelScore.Text = "+" + Console.LabelScore.Text
                        End If
                        ' The runner's distance is shown as a share of the pacer's final distance,
                        ' for example 200 of 400 gives "50%".
                        Console.LabelPercentComplete.Text = Format(distance(SampleCount) / pacerdistance(pacersamples) * 100, "0") + "%"
                        'set console heart rate
                        If Val(LabelHeartRate.Text) > 0 Then
                            Console.LabelConsoleHeartRate.Text = LabelHeartRate.Text
                            Console.LabelConsoleHeartRate.Visible = True
                        Else
                            Console.LabelConsoleHeartRate.Visible = False
                        End If

                        ' Within 1 distance unit either way is yellow, more than 1 behind is red,
                        ' and more than 1 ahead is green. Console colours change only while the
                        ' game console is shown.
                        Select Case ppos
                            Case Is < -1
                                LabelPacerDistance.BackColor = Color.Red
                                If CheckBoxShowGameConsole.Checked = True Then
                                    Console.LabelScore.ForeColor = Color.Red
                                End If
                            Case Is > 1
                                LabelPacerDistance.BackColor = Color.ForestGreen
                                If CheckBoxShowGameConsole.Checked = True Then
                                    Console.LabelScore.ForeColor = Color.LightGreen
                                End If
                            Case Else
                                LabelPacerDistance.BackColor = Color.Yellow
                                If CheckBoxShowGameConsole.Checked = True Then
                                    Console.LabelScore.ForeColor = Color.Yellow
                                End If
                        End Select
                        pacertime = i
                        Exit For
                    End If
                Next
            End If
        End If

        ' ProgramStatus runs only while a program is running, but the chart updates on every tick.
        If programrunning = True Then
            ProgramStatus()
        End If

        RealtimeChart()

        'if maximum samples is reached stop the program

        If SampleCount >= 1199000 Then
            StartStopTest()
        End If

    End Sub

    Private Sub TimerRecoverySave_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRecoverySave.Tick

        'update recovery file
        UpdateRecoveryFile()

    End Sub

    ''' <summary>
    ''' The header is written only when newrecoveryfile is set, and OpenMode.Output empties any
    ''' earlier file. Each PrintLine argument goes into its own print zone, so the columns line up.
    ''' </summary>
    Sub UpdateRecoveryFile()

        If newrecoveryfile = True Then

            FileOpen(1, datafolder + "\recoveryfile.dat", OpenMode.Output)
            PrintLine(1, "Pacer Performance System")
            PrintLine(1, "Version 5 datafile")
            PrintLine(1, Athlete(CurrentAthlete).PlayerID, Athlete(CurrentAthlete).Firstname, Athlete(CurrentAthlete).Surname, Athlete(CurrentAthlete).Bodymass)
            If treadmilltype = forcetreadmill Then
                PrintLine(1, "treadmilltype=Force3")
            Else
                PrintLine(1, "treadmilltype=Curve3")
            End If
            PrintLine(1, Date.Today)
            ' The column names and the units row below must stay in the same order as the values
            ' written in the data rows.
            PrintLine(1, "time", "distance", "velocity", "hforce", "work", "power", "vforce", "target", "heartrate", "vforce1", "vforce2", "vforce3", "vforce4")
            PrintLine(1, "seconds", distanceunits, speedunits, forceunits, workunits, powerunits, forceunits, speedunits, hrunits, forceunits, forceunits, forceunits, forceunits)
            FileClose(1)

            newrecoveryfile = False
        End If

        'update recoveryfile

        If lastsamplecount <> SampleCount Then

            ' This step is reached only when SampleCount has moved since the last save, and Append
            ' keeps earlier rows. Right after a start trigger, lastsamplecount is 1 and
            ' SampleCount is 0, so the loop runs zero times and lastsamplecount stays 1.
            FileOpen(1, datafolder + "\recoveryfile.dat", OpenMode.Append)

            Dim i As Integer
            ' Both ends are inclusive. With lastsamplecount 1 and SampleCount 50, rows 1 to 50 are
            ' written and the next save starts at 51.
            For i = lastsamplecount To SampleCount
                'writedatafile for all new samples
                If pacerloaded = True Then
                    ' The target column holds the pacer velocity when a pacer is loaded and the
                    ' program velocity otherwise. All other columns are the same in both branches.
                    PrintLine(1, Format(timepoint(i), "0.000"), Format(distanceraw(i), "0.000"), Format(velocity(i), "0.000"), Format(hforceraw(i), "0.0"), Format(work(i), "0.0"), Format(power(i), "0.0"), Format(vforceraw(i), "0.0"), Format(pacervelocity(i), "0.00"), Format(HRData(i), "0"), Format(vforce1raw(i), "0.0"), Format(vforce2raw(i), "0.0"), Format(vforce3raw(i), "0.0"), Format(vforce4raw(i), "0.0"))
                Else
                    PrintLine(1, Format(timepoint(i), "0.000"), Format(distanceraw(i), "0.000"), Format(velocity(i), "0.000"), Format(hforceraw(i), "0.0"), Format(work(i), "0.0"), Format(power(i), "0.0"), Format(vforceraw(i), "0.0"), Format(progvelocity(i), "0.00"), Format(HRData(i), "0"), Format(vforce1raw(i), "0.0"), Format(vforce2raw(i), "0.0"), Format(vforce3raw(i), "0.0"), Format(vforce4raw(i), "0.0"))
                End If

            Next

            ' The next save starts at the first sample this one has not written.
            lastsamplecount = SampleCount + 1

            FileClose(1)

        End If


    End Sub


    ''' <summary>
    ''' Only the current sample is added on each tick. Demo mode plots the recorded velocity, and
    ''' live mode plots currentspeed against the recorded time point.
    ''' </summary>
    Sub RealtimeChart()
        'This chart shows velocity vs time for the duration of the test
        Try
            'update live player chart
            If demo = True Then
                FastLinePerson.Add(timepoint(SampleCount), velocity(SampleCount))

                If CheckBoxShowGameConsole.Checked = True Then
                    'plot alos on console
                    Console.FastLineRunner.Add(timepoint(SampleCount), velocity(SampleCount))
                End If

            Else
                FastLinePerson.Add(timepoint(SampleCount), currentspeed)
                If CheckBoxShowGameConsole.Checked = True Then
                    'plot alos on console
                    Console.FastLineRunner.Add(timepoint(SampleCount), currentspeed)
                End If
            End If
            'adjust graph to scale
            If timepoint(SampleCount) <= 3 Then
                ' For the first 3 s the axis is fixed at 0 to 10. After that it is a 10 s window
                ' from 3 s behind to 7 s ahead, for example 9 to 19 at t=12. At exactly 3 s both
                ' rules give 0 to 10, so the window does not jump.
                TChartLive.Axes.Bottom.SetMinMax(0, 10)
                If CheckBoxShowGameConsole.Checked = True Then
                    Console.TChartConsole.Axes.Bottom.SetMinMax(0, 10)
                End If
            Else
                TChartLive.Axes.Bottom.SetMinMax(timepoint(SampleCount) - 3, timepoint(SampleCount) + 7)

                If CheckBoxShowGameConsole.Checked = True Then

                    Console.TChartConsole.Axes.Bottom.SetMinMax(timepoint(SampleCount) - 3, timepoint(SampleCount) + 7)
                End If

            End If
        Catch ex As Exception
            ' Any plotting error is reported in a message box and the method returns. The timers
            ' keep running.
            MsgBox("Error trying to plot the realtime graph." & vbCrLf & ex.ToString)
            Exit Sub
        End Try

        Exit Sub
    End Sub


    ''' <summary>
    ''' The axis is set to span the whole run, and every sample from 0 is added to whatever the
    ''' series already hold. LoadRealtimeChart is the method here that empties them.
    ''' </summary>
    Sub RedrawRealtimeChart()
        'This re-draws the realtimechart

        TChartLive.Axes.Bottom.SetMinMax(0, timepoint(SampleCount))

        For i As Integer = 0 To SampleCount
            FastLinePerson.Add(timepoint(i), velocity(i))
        Next i

        If CheckBoxShowGameConsole.Checked = True Then
            'plot alos on console
            Console.TChartConsole.Axes.Bottom.SetMinMax(0, timepoint(SampleCount))
            For i As Integer = 0 To SampleCount
                Console.FastLineRunner.Add(timepoint(i), velocity(i))
            Next
        End If


    End Sub


    Sub LoadRealtimeChart()
        Dim i As Integer
        ' All four series are cleared even when the console is hidden, but the pacer is replotted
        ' on the console only while it is shown.
        FastLinePerson.Clear()
        FastLinePacer.Clear()
        Console.FastLineRunner.Clear()
        Console.FastLinePacer.Clear()
        ' Pacer points start at index 1, which matches the pacer search, where index 0 only serves
        ' as the start of the first segment.
        For i = 1 To pacersamples
            FastLinePacer.Add(pacertimepoint(i), pacervelocity(i))
            If CheckBoxShowGameConsole.Checked = True Then
                'plot alos on console
                Console.FastLinePacer.Add(pacertimepoint(i), pacervelocity(i))
            End If
        Next

    End Sub

    Private Sub ButtonSaveData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveData.Click

        'The recovery file data has already been saved automatically
        'this button allows the user to save it to a different filename.

        SaveData("")

    End Sub


    ''' <summary>
    ''' Only a No-Cancel-Yes prompt is shown, and only when data is unsaved and calmode is 0. No
    ''' returns without action; Cancel returns False, and the caller then does not go on.
    ''' </summary>
    Function CheckIfSaved() As Boolean
        'Check if the data has been saved before doing something like making a new test. 

        'tes if the data has been saved
        If datasaved = False And calmode = datacollect Then

            Dim mypick As MsgBoxResult
            mypick = MsgBox("You have not saved the data from the previous trial. Do you want to save this data first?", MsgBoxStyle.YesNoCancel, "Collected data has not been saved")
            Select Case mypick

                ' After saving, control falls through to the final Return True, so the caller goes
                ' on with its action.
                Case MsgBoxResult.Yes
                    SaveData("")

                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel
                    Return False

            End Select


        End If
        Return True

    End Function

End Class
