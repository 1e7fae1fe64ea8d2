Imports System.Diagnostics

''' <summary>
''' Trials recorded from the interface stand-in (stubs/USB), driven through the main window.
''' </summary>
Public Class TrialTests
    Implements IDisposable

    ''' <summary>Starts the program on the given interface model and, if attached, waits until found.</summary>
    Private Function Connected(Optional ByVal model As String = Nothing) As MainForm
        ' Nothing removes the variable and so gives the default attached interface. The tests also
        ' pass "curve3" and "detached".
        Environment.SetEnvironmentVariable("PPS_XPV_MODEL", model)
        ' The program's module state outlives a window; a freshly started program has none of it.
        WasConnected = False
        PreProg = False
        Run_Flag = False
        collectingdata = False
        Dim main = StartProgram()
        ' The wait for WasConnected, up to ten seconds, applies only to the default model.
        If model Is Nothing Then Assert.True(WaitFor(Function() WasConnected, 10), "interface not found")
        ' The stand-in gives 10 counts per newton.
        main.TextBoxHForceCalFactor.Text = "0.1"
        main.TextBoxVForceCalFactor.Text = "0.1"
        Return main
    End Function

    ''' <summary>A run that stops itself (end point or calibration), with the resting load in kg.</summary>
    Private Sub RunUntilStopped(ByVal button As Button, ByVal load As String)
        Environment.SetEnvironmentVariable("PPS_XPV_LOAD", load)
        Click(button)
        ' collectingdata is already True when Click returns, so the start happens within the
        ' click. The run then has eight seconds to stop by itself.
        Assert.True(collectingdata)
        Assert.True(WaitFor(Function() Not collectingdata, 8), "the run did not stop")
    End Sub

    ''' <summary>
    ''' xUnit disposes the class after each test, so a model or load set by one test never reaches
    ''' the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PPS_XPV_MODEL", Nothing)
        Environment.SetEnvironmentVariable("PPS_XPV_LOAD", Nothing)
    End Sub

    <Fact>
    Public Sub TrialRecordsTheRunnerAtTheDeviceRate()
        OnUI(Sub()
                 Dim main = Connected()
                 Assert.Contains("Device found:  Force 3  1000Hz TREADMILL", main.TextBoxStatus.Text)
                 main.RadioButtonMethod1.Checked = True
                 Click(main.ButtonStartStop)
                 Assert.Equal("Stop", main.ButtonStartStop.Text)
                 Pump(1)
                 ' Counting starts after a second of recording, and the clock measures the real
                 ' time the 3.5-second pump takes.
                 Dim clock = Stopwatch.StartNew(), n1 = SampleCount, d1 = distance(n1), v1 = velocity(n1)
                 Pump(3.5)
                 Dim n2 = SampleCount, d2 = distance(n2), v2 = velocity(n2)
                 Assert.Equal(1000, SampleRate)
                 ' Between 900 and 1100 samples arrive per second of real time, within 10% of
                 ' SampleRate.
                 Assert.InRange((n2 - n1) / clock.Elapsed.TotalSeconds, 900, 1100)
                 ' The runner speeds up: the mean speed between lies between the speeds at both ends.
                 Assert.True(v1 > 1 And v2 > v1, $"speed {v1} -> {v2}")
                 ' Mean speed is distance gained over sample time, (n2 - n1) / SampleRate seconds.
                 ' The upper bound allows 10% above the final speed.
                 Assert.InRange((d2 - d1) / ((n2 - n1) / SampleRate), v1, v2 * 1.1!)
                 Assert.True(HRData(n2) > 90)
                 Click(main.ButtonStartStop)
                 Assert.Equal("Start", main.ButtonStartStop.Text)
                 main.TabControl.SelectedTab = main.TabPageReport
                 Assert.StartsWith("Performance Report", main.RichTextBoxReport.Text)
                 ' A trial just recorded leaves datasaved False until it is written to a file.
                 Assert.False(datasaved)
                 ' Foot contacts load the plate well above the flight phases between them.
                 Dim v = vforce.Skip(1).Take(SampleCount).ToList()
                 Assert.True(v.Max() - v.Min() > 1000, $"vforce {v.Min()} to {v.Max()}")
                 Assert.True(leftcount > 3 And rightcount > 3, $"left {leftcount} right {rightcount}")
                 ' Feet alternate, so the two counts may differ by at most two.
                 Assert.InRange(leftcount - rightcount, -2, 2)
             End Sub)
    End Sub

    <Fact>
    Public Sub TimeEndPointStopsTheTrial()
        OnUI(Sub()
                 Dim main = Connected()
                 main.CheckBoxTimeEndPoint.Checked = True
                 main.TextTimeTarget.Text = "1.5"
                 RunUntilStopped(main.ButtonStartStop, Nothing)
                 ' The run stops once timepoint passes the 1.5-second target. The last sample may
                 ' fall up to 2.2 seconds in.
                 Assert.InRange(timepoint(SampleCount), 1.5!, 2.2!)
                 Assert.Equal("Start", main.ButtonStartStop.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ZeroRunsMakeTheUnloadedTreadmillReadZero()
        OnUI(Sub()
                 Dim main = Connected()
                 RunUntilStopped(main.ButtonZeroHForce, "0")
                 RunUntilStopped(main.ButtonZeroVForce, "0")
                 Assert.False(main.CheckBoxTimeEndPoint.Checked)
                 ' Zero runs are not trials of an athlete: nothing is left unsaved.
                 Assert.True(datasaved)
                 Assert.True(hforceoffset < -1000 And vforceoffset < -1000, $"offsets {hforceoffset} {vforceoffset}")
                 main.CheckBoxTimeEndPoint.Checked = True
                 main.TextTimeTarget.Text = "1.0"
                 RunUntilStopped(main.ButtonStartStop, "0")
                 Dim rest = Enumerable.Range(1, SampleCount)
                 Assert.InRange(rest.Average(Function(i) hforce(i)), -1, 1)
                 Assert.InRange(rest.Average(Function(i) vforce(i)), -1, 1)
                 Assert.InRange(rest.Average(Function(i) vforce3(i)), -1, 1)
                 ' The two zero runs leave at least two lines in PacerCalibrationLog.txt.
                 Assert.True(File.ReadAllLines(Path.Combine(PublicDocs, "PacerCalibrationLog.txt")).Length >= 2)
             End Sub)
    End Sub

    <Fact>
    Public Sub TwoPointCalibrationGivesTheFactorFromKnownLoads()
        OnUI(Sub()
                 Dim main = Connected()
                 main.RadioButtonKGUnits.Checked = True
                 main.TextBoxVForce1.Text = "20"
                 main.TextBoxVForce2.Text = "80"
                 RunUntilStopped(main.ButtonVForce1, "20")
                 RunUntilStopped(main.ButtonVForce2, "80")
                 Assert.InRange(vforcecal, 0.099!, 0.101!)
                 ' The factor box shows five decimals.
                 Assert.Equal("0.10000", main.TextBoxVForceCalFactor.Text)
                 ' The same loads entered in newtons and in pounds give the same factor.
                 main.RadioButtonNUnits.Checked = True
                 ' 20 kg × 9.80665 = 196.133 N and 80 kg × 9.80665 = 784.532 N. The pound figures
                 ' 44.0925 and 176.37 are the same two masses.
                 main.TextBoxVForce1.Text = "196.133"
                 main.TextBoxVForce2.Text = "784.532"
                 main.CalculateVForceSlope()
                 Assert.InRange(vforcecal, 0.099!, 0.101!)
                 main.RadioButtonPoundsUnits.Checked = True
                 main.TextBoxVForce1.Text = "44.0925"
                 main.TextBoxVForce2.Text = "176.37"
                 main.CalculateVForceSlope()
                 Assert.InRange(vforcecal, 0.099!, 0.101!)
             End Sub)
    End Sub

    ''' <summary>A short packet as the interface sends it: nine hex words, the last their checksum.</summary>
    Private Function ShortPacket(ByVal hcounts As Integer, ByVal tacho As Integer, Optional ByVal checksumError As Integer = 0) As String
        ' The eighth word is 0. The 16-bit sum of all eight words, plus checksumError, is appended
        ' as the ninth. For ShortPacket(2500, 254) the sum is 8000 + 2500 + 20734 + 21249 = 52483,
        ' written "CD03". The mask &HFFFF wraps any sum past 65535. The word 80 * 256 + tacho puts
        ' 80 in the high byte (read back as HRData 80) and the tachometer count in the low byte.
        Dim w() As Integer = {2000, 2000, 2000, 2000, hcounts, 80 * 256 + tacho, &H5301, 0}
        Return "#" & String.Concat(w.Select(Function(x) x.ToString("X4"))) & ((w.Sum() + checksumError) And &HFFFF).ToString("X4") & vbCrLf
    End Function

    <Fact>
    Public Sub ParsingSkipsBadPacketsAndWaitsForIncompleteOnes()
        OnUI(Sub()
                 Dim main = Connected()
                 ' With offset -2000 and factor 0.1, 2500 counts read (2500 - 2000) × 0.1 = 50 N.
                 ' Likewise 2700 reads 70 and 2900 reads 90.
                 main.TextBoxHForceOffset.Text = "-2000"
                 ' As a trial's start leaves the counters.
                 CurIndex = 1
                 ReadUpdate = 0
                 sample2process = 0
                 SampleCount = 0
                 Dim checksums = TotalBadChecksumCount, malformed = TotalBadPacketCount
                 Dim last = ShortPacket(2900, 3)
                 ' The block holds a leading line end and a good packet (2500). Next comes a
                 ' packet whose checksum is one too high, which adds one bad checksum. Then "#ZZ"
                 ' takes the place of a packet's first three characters, which adds one bad
                 ' packet. After that comes a good packet (2700) and the first 20 characters of
                 ' the last packet. That last packet is incomplete, so it must be kept for the
                 ' next parse rather than rejected.
                 ReadBlock = vbCrLf & ShortPacket(2500, 254) & ShortPacket(2600, 255, 1) & "#ZZ" & ShortPacket(0, 0).Substring(3) & ShortPacket(2700, 2) & last.Substring(0, 20)
                 main.XPV7ParseOnFly()
                 Assert.Equal(2, SampleCount)
                 Assert.Equal(checksums + 1, TotalBadChecksumCount)
                 Assert.Equal(malformed + 1, TotalBadPacketCount)
                 Assert.Equal(4, FlowStoppedStatus)
                 Assert.Equal(50.0!, hforce(1), 3)
                 Assert.Equal(70.0!, hforce(2), 3)
                 ' The tachometer byte wrapped from 254 to 2: four pulses of 2 cm.
                 Assert.Equal(0.08!, distance(2) - distance(1), 4)
                 Assert.Equal(80.0!, HRData(2))
                 ' The rest of the packet, then the interface's stop notice.
                 ReadBlock &= last.Substring(20) & "#---!!!"
                 ' The second parse joins the kept 20 characters to their remainder, which yields
                 ' sample 3 (2900 counts, 90 N).
                 main.XPV7ParseOnFly()
                 Assert.Equal(3, SampleCount)
                 Assert.Equal(90.0!, hforce(3), 3)
                 Assert.Equal(5, FlowStoppedStatus)
             End Sub)
    End Sub

    <Fact>
    Public Sub RecoveryFileGrowsDuringTheTrial()
        OnUI(Sub()
                 Dim main = Connected()
                 main.CheckBoxRecoveryFile.Checked = True
                 Click(main.ButtonStartStop)
                 Dim recovery = Path.Combine(PublicDocs, "DataFolder", "recoveryfile.dat")
                 ' Polled for up to six seconds, until the recovery file passes 500 lines while
                 ' the trial is still running.
                 Assert.True(WaitFor(Function() File.Exists(recovery) AndAlso File.ReadAllLines(recovery).Length > 500, 6), "no recovery data")
                 Assert.True(collectingdata)
                 Click(main.ButtonStartStop)
                 Dim lines = File.ReadAllLines(recovery)
                 Assert.Equal("Version 5 datafile", lines(1))
                 ' Seven lines of the file are not samples, and the rest are the rows.
                 Dim rows = lines.Length - 7
                 ' Index 0 is unused, so rows + 1 values are copied. The copy is taken before
                 ' OpenDataFile overwrites the arrays.
                 Dim trialTime = timepoint.Take(rows + 1).ToArray(), trialHR = HRData.Take(rows + 1).ToArray()
                 ' Open reads it back as a Version 5 file: each sample once, in order.
                 main.OpenFileDialog.FileName = recovery
                 Assert.Equal(recovery, main.OpenDataFile())
                 Assert.Equal(rows, SampleCount)
                 For i = 1 To rows
                     Assert.Equal(trialTime(i), timepoint(i), 3)
                     ' The reopened heart rate equals the recorded one rounded to a whole number.
                     Assert.Equal(Math.Round(trialHR(i)), HRData(i))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub RealTimeGaitCountsTheStepsOfEachFoot()
        OnUI(Sub()
                 Dim main = Connected()
                 main.CheckBoxRealtimeGait.Checked = True
                 Click(main.ButtonStartStop)
                 Pump(3)
                 Click(main.ButtonStartStop)
                 ' A short pump after the stop lets the gait window show its final counts.
                 Pump(0.3)
                 Assert.True(leftsteps >= 3 And rightsteps >= 3, $"left {leftsteps} right {rightsteps}")
                 Assert.InRange(leftsteps - rightsteps, -1, 1)
                 Dim gait = Global.PacerPerformanceSystem.My.MyProject.Forms.RealTimeGait
                 Assert.Equal(CStr(rightsteps), gait.LabelRightSteps.Text)
                 Assert.NotEqual("NA", gait.LabelAvgStrideFrequency.Text)
                 ' The index is the mean of the three measures ticked; after Reset the average is
                 ' over the steps since.
                 gait.CheckBoxCT.Checked = True
                 gait.CheckBoxFT.Checked = True
                 gait.CheckBoxVF.Checked = True
                 gait.CheckBoxSL.Checked = False
                 RTContactTimePerc = 3
                 RTFlightTimePerc = 6
                 RTVForcePerc = 12
                 Click(gait.ButtonResetIndex)
                 ' Adding one step to the left count gives the average a step after the reset. The
                 ' three ticked measures give (3 + 6 + 12) / 3 = 7.0. Step length is unticked and
                 ' adds nothing.
                 leftsteps += 1
                 Pump(0.3)
                 Assert.Equal(7.0, CDbl(gait.HorizBar1.XValues(0)), 3)
                 Assert.Equal("7.0", gait.LabelAVGSymmetry.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ProgramRunsItsStagesWithItsPacerAndStopsAfterTheLast()
        OnUI(Sub()
                 Dim main = Connected()
                 ' Two stages of the same name, each with its own load.
                 Dim stages = {"walk,0,2,10", "run,1,4,20", "run,2,4,30", "end,3,0,0"}
                 ' Rows 5 and 6 are blanked so no stage of the default program is left below
                 ' "end".
                 For row = 1 To 6
                     Dim f = If(row <= 4, stages(row - 1), ",,,").Split(","c)
                     For c = 0 To 3
                         main.GridProgram(row, c).Value = f(c)
                     Next
                 Next
                 ' Grid edits are committed before the start so the program reads the edited
                 ' stages.
                 main.CommitGridChanges()
                 main.CheckBoxShowGameConsole.Checked = True
                 Click(main.ButtonStartProgram)
                 Assert.True(WaitFor(Function() main.LabelStage.Text = "Stage: run", 4), main.LabelStage.Text)
                 Pump(0.3)
                 ' The pacer has a point per sample, as the trial, so it lasts as long as the program.
                 Assert.NotEqual("pacer finished", main.LabelPacerPosition.Text)
                 ' The game console's score is the pacer's distance without its leading "+".
                 Assert.Equal(main.LabelPacerDistance.Text, Global.PacerPerformanceSystem.My.MyProject.Forms.Console.LabelScore.Text.TrimStart("+"c))
                 Assert.Equal(20D, main.NumericUpDownBrake.Value)
                 Assert.True(WaitFor(Function() main.NumericUpDownBrake.Value = 30D, 2), "the second run stage kept the load of the first")
                 Assert.True(WaitFor(Function() Not collectingdata, 4), "the program did not stop")
                 Assert.Equal("Run Program", main.ButtonStartProgram.Text)
                 Assert.InRange(timepoint(SampleCount), 3.0!, 3.6!)
             End Sub)
    End Sub

    <Fact>
    Public Sub OnTheCurve3TheStopRebuildsTheWorkDone()
        OnUI(Sub()
                 Dim main = Connected()
                 main.RadioButtoncurve3.Checked = True
                 main.CheckBoxTimeEndPoint.Checked = True
                 main.TextTimeTarget.Text = "1.0"
                 ' Unfiltered, the work stands as Calculatecurve3Work left it.
                 distancefiltercutoff = 0
                 hforcefiltercutoff = 0
                 RunUntilStopped(main.ButtonStartStop, Nothing)
                 ' At the mid-trial sample k, work(k) = work(k - 1) + |hforce(k)| × (distance(k) -
                 ' distance(k - 1)).
                 Dim k = SampleCount \ 2
                 ' A running total, as on the Force 3, that grows as the belt turns.
                 Assert.Equal(work(k - 1) + Math.Abs(hforce(k)) * (distance(k) - distance(k - 1)), work(k), 3)
                 Assert.True(work(SampleCount) > work(k) And work(k) > 0, $"work {work(k)} then {work(SampleCount)}")
             End Sub)
    End Sub

    <Fact>
    Public Sub WithoutALicenceStartReplaysTheOpenedTrialAndReadsNothingFromTheInterface()
        OnUI(Sub()
                 Dim main = Connected("curve3")
                 Assert.True(WaitFor(Function() main.LabelMessage.Text = "Demonstration and analysis only", 10))
                 ' A six-second trial is opened, and three of its values are kept to show the
                 ' replay leaves the loaded arrays untouched.
                 GraphUnitsTests.Open(main, "v6.dat", GraphUnitsTests.Trial(6))
                 Dim opened = {distance(301), velocity(301), hforce(350)}
                 Dim replay = Stopwatch.StartNew()
                 Click(main.ButtonStartStop)
                 Assert.True(collectingdata)
                 Pump(1)
                 ' Run_Flag stays False during the replay, while the person's trace still gets
                 ' drawn.
                 Assert.False(Run_Flag)
                 Assert.True(main.FastLinePerson.Count > 0)
                 ' The end of the file stops the replay, which took as long as the trial.
                 Assert.True(WaitFor(Function() Not collectingdata, 8), "the replay did not stop")
                 Assert.InRange(replay.Elapsed.TotalSeconds, 5.9, 8)
                 Assert.Equal("Start", main.ButtonStartStop.Text)
                 ' The replay ends holding the opened file's 601 samples.
                 Assert.Equal(601, SampleCount)
                 Assert.Equal(opened, {distance(301), velocity(301), hforce(350)})
             End Sub)
    End Sub

    <Fact>
    Public Sub StartWithoutTheInterfaceLeavesTheTrialUnstarted()
        OnUI(Sub()
                 Dim main = Connected("detached")
                 Pump(0.5)
                 Click(main.ButtonStartStop)
                 Assert.False(collectingdata)
                 Assert.Equal("Start", main.ButtonStartStop.Text)
                 ' With no interface the connection timer keeps running, and the status box
                 ' explains why the trial did not start.
                 Assert.True(main.USBConnectionTimer.Enabled)
                 Assert.Contains("Trial not started", main.TextBoxStatus.Text)
                 ' A fresh XPVn_Support sees no known device under the "detached" model.
                 Assert.False(New XPVn_Support().IsAnyKnownDeviceConnected())
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelOnTheUnsavedPromptLeavesTheTrialUnstarted()
        OnUI(Sub()
                 Dim main = Connected()
                 ' With datasaved False, Start asks about the unsaved data. The harness's timer
                 ' closes that box, which answers Cancel.
                 datasaved = False
                 Click(main.ButtonStartStop)
                 Assert.Contains(Messages, Function(m) m.Contains("You have not saved the data"))
                 Assert.False(collectingdata)
                 Assert.Equal("Start", main.ButtonStartStop.Text)
             End Sub)
    End Sub
End Class
