Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads what the interface has sent onto the end of ReadBlock. ReadStatus is GotSomeData,
    ''' GotNoData, or GotDeviceNotFound when the interface has gone, which sends the connection
    ''' timer back to searching.
    ''' </summary>
    Sub ReadDataStream(ByVal StopOnBufferFull As Boolean)
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        If TheDevice.ReadToBuffer(StopOnBufferFull) = 0 Then
            ReadStatus = GotSomeData
        ElseIf TheDevice.GetUSBConnectionStatus() = NotFound Then
            ReadStatus = GotDeviceNotFound
        Else
            ReadStatus = GotNoData
        End If
    End Sub

    ''' <summary>
    ''' Decodes the packets in ReadBlock into the sample buffers, then makes each new sample a point
    ''' of the trial. ReadUpdate counts the good packets since the trial (re)started and
    ''' sample2process those already taken; the newest sample is at CurIndex - 1.
    ''' </summary>
    Sub XPV7ParseOnFly()
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        Dim last, pulses As Integer
        TheDevice.ParseOnFly(Device, False, StopOnBufferFull, OptionList(7), FlowStoppedStatus)
        last = CurIndex
        Do While sample2process < ReadUpdate
            ' CurIndex walks the new samples, as GetHeartRate reads the sample at CurIndex.
            CurIndex = last - (ReadUpdate - sample2process)
            sample2process += 1
            SampleCount += 1
            timepoint(SampleCount) = SampleCount / SampleRate
            ' The tachometer count is one byte, so the pulses since the sample before wrap at 256.
            pulses = (CInt(Tachosample(CurIndex)) - CInt(Tachosample(CurIndex - 1)) + 256) Mod 256
            tachotally += pulses
            distanceraw(SampleCount) = tachotally * distancecalibration * distanceconv
            distance(SampleCount) = distanceraw(SampleCount)
            ' Counts plus offset, times the calibration factor (as CalZero and the slopes take them).
            hforceraw(SampleCount) = (Channel5(CurIndex) + hforceoffset) * hforcecal * forceconv
            hforce(SampleCount) = hforceraw(SampleCount)
            vforce1raw(SampleCount) = (Channel1(CurIndex) * loadcell1 + vforceoffset1) * vforcecal * forceconv
            vforce1(SampleCount) = vforce1raw(SampleCount)
            vforce2raw(SampleCount) = (Channel2(CurIndex) * loadcell2 + vforceoffset2) * vforcecal * forceconv
            vforce2(SampleCount) = vforce2raw(SampleCount)
            vforce3raw(SampleCount) = (Channel3(CurIndex) * loadcell3 + vforceoffset3) * vforcecal * forceconv
            vforce3(SampleCount) = vforce3raw(SampleCount)
            vforce4raw(SampleCount) = (Channel4(CurIndex) * loadcell4 + vforceoffset4) * vforcecal * forceconv
            vforce4(SampleCount) = vforce4raw(SampleCount)
            vforceraw(SampleCount) = (Channel1(CurIndex) * loadcell1 + Channel2(CurIndex) * loadcell2 + Channel3(CurIndex) * loadcell3 + Channel4(CurIndex) * loadcell4 + vforceoffset) * vforcecal * forceconv
            vforce(SampleCount) = vforceraw(SampleCount)
            worktally += hforceraw(SampleCount) / forceconv * pulses * distancecalibration
            work(SampleCount) = worktally * workconv
            ' Speed over the last second, and power as Differentiate takes it.
            velocity(SampleCount) = AverageSpeed()
            power(SampleCount) = velocity(SampleCount) / speedconv * (hforce(SampleCount) / forceconv) * powerconv
            HRData(SampleCount) = TheDevice.GetHeartRate()
            progvelocity(SampleCount) = targetspeed
            If CheckBoxRealtimeGait.Checked Then RealtimeGaitMeasures()
        Loop
        CurIndex = last
        ' Set by the parser once a second of samples has come in.
        If UpdateSampleRateDisplay Then
            UpdateSampleRateDisplay = False
            averagesamplerate = SampleCount / ((timeGetTime() - StartRun) / 1000)
        End If
    End Sub

    Private Sub ButtonStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartStop.Click
        StartStopTest()
    End Sub

    ''' <summary>
    ''' Starts a trial, or stops the running one and processes it.
    ''' </summary>
    Sub StartStopTest()
        If Not collectingdata Then
            If Not CheckIfSaved() Then Exit Sub
            ' The same reset as a start point in TimerUpdater_Tick.
            SampleCount = 0
            ReadUpdate = 0
            sample2process = 0
            tachotally = 0
            distance(0) = 0
            worktally = 0
            pacertime = 1
            newrecoveryfile = True
            lastsamplecount = 1
            LoadRealtimeChart()
            If demo Then
                ' Demonstration mode replays the trial last opened (TimerUpdater_Tick), not the interface.
                StartRun = timeGetTime()
            Else
                StartStreaming(True)
                ' Only this text means the interface streams; StartStreaming has stopped the connection
                ' timer, so it is started again.
                If FlowStatus <> USBisOpen Then
                    USBConnectionTimer.Enabled = True
                    StatusMessage("Trial not started: the interface did not open (" & FlowStatus & ")")
                    Exit Sub
                End If
            End If
            collectingdata = True
            TimerUpdater.Enabled = True
            If recoveryfile Then TimerRecoverySave.Enabled = True
            If CheckBoxShowGameConsole.Checked Then Console.Show()
            If CheckBoxRealtimeGait.Checked Then RealTimeGait.Show()
            StartStopButtonLanguage("stop")
        Else
            collectingdata = False
            TimerUpdater.Enabled = False
            TimerRecoverySave.Enabled = False
            StartStopButtonLanguage("start")
            If demo Then
                ' The replay leaves the opened trial's data, report and graphs as they are.
                SampleCount = Samples
                Exit Sub
            End If
            StopStreaming(False)
            ' The samples StopStreaming read after the stop still belong to this trial.
            XPV7ParseOnFly()
            Samples = SampleCount
            ' On the Curve 3 the h-force is rebuilt from the belt's acceleration, then the work.
            If treadmilltype = curve3 Then CalculateCurve3Data() Else Differentiate()
            SmoothDataSets()
            graphstart = 0
            graphend = timepoint(SampleCount)
            GaitMeasures()
            GeneratePerformanceReport()
            PlotSeries()
            ' A zero or calibration run is not a trial of an athlete, so it is not marked unsaved.
            If calmode <> datacollect Then CalZero() Else datasaved = False
            WriteToExcel()
        End If
    End Sub

    Sub CleanUpForExit()
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        TheDevice.XPVn(ForceResetHold, DeviceBaudRate)
        CleanUpExcel()
        SaveSettings()
        End
    End Sub
End Class
