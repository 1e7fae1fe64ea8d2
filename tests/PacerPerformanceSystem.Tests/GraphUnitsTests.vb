''' <summary>
''' Opening trial files, the unit factors, the Options cutoffs, the pacer made from a
''' program and PlotSeries, through the started program.
''' </summary>
Public Class GraphUnitsTests

    ''' <summary>Starts the program with no filters, 10 m splits and SI units.</summary>
    Private Function Started() As MainForm
        ' Clears the pacer flag before the program starts, so a pacer loaded by an earlier test
        ' cannot satisfy or spoil this test's pacer asserts.
        pacerloaded = False
        ' The INI gives no velocity filter, 10 m splits and m/s. The report asserts rely on the 10
        ' m marks, and the velocity asserts rely on m/s.
        Return StartProgram("[Data Analysis]" & vbCrLf & "velocityfiltercutoff=0" & vbCrLf & "[Options]" & vbCrLf & "splitdistance=10" & vbCrLf &
                            "speedunits=meters/second" & vbCrLf & "treadmilltype=1" & vbCrLf)
    End Function

    ''' <summary>Opens a file the test writes through the program's Open (the dialog keeps the name given).</summary>
    Friend Shared Function Open(ByVal main As MainForm, ByVal name As String, ByVal lines As IEnumerable(Of String)) As String
        ' The name is set on the dialog before OpenDataFile runs, and it lies under PublicDocs so
        ' every test writes to the same folder.
        main.OpenFileDialog.FileName = Path.Combine(PublicDocs, name)
        ' Overwrites any file of the same name that an earlier test left.
        File.WriteAllLines(main.OpenFileDialog.FileName, lines)
        ' The tests expect the result to end with the file name on success, and to be "" when the
        ' file is refused or the dialog is cancelled.
        Return main.OpenDataFile()
    End Function

    ''' <summary>
    ''' 6 s (or rows / 100 s) at 100 Hz at 5 m/s; the h-force steps up each second, the v-force pulses
    ''' twice a second, from the first sample or, shifted 25 samples, from the first foot strike.
    ''' </summary>
    Friend Shared Function Trial(ByVal version As Integer, Optional ByVal rows As Integer = 600, Optional ByVal shift As Integer = 0) As List(Of String)
        ' Title, version line and subject line; their order fixes where the unit line lands for
        ' each version.
        Dim l As New List(Of String) From {"Pacer Performance System", "Version " & version & " datafile", "T1 Ann Lee 70"}
        ' Version 6 adds a treadmill line, a date and 13 column names. Its unit line is then index
        ' 6 and the samples start at index 7.
        If version = 6 Then l.AddRange({"treadmilltype=Force3", "01/01/2024", "time distance velocity hforce work power vforce target heartrate vforce1 vforce2 vforce3 vforce4"})
        ' Version 1 has only a date here, so its unit line is index 4. The six-token test
        ' overwrites exactly that index.
        If version = 1 Then l.Add("01/01/2024")
        l.Add("seconds meters meters/second Newtons kjoules Watts Newtons meters/second bpm Newtons Newtons Newtons Newtons")
        ' Runs 0 to rows inclusive, so the default 600 gives 601 samples.
        For i = 0 To rows
            ' 800 N for 25 samples, then 0 for 25, which is two pulses a second at 100 Hz. With
            ' shift 25, sample 0 gives 25 Mod 50 = 25, so it starts in flight and the first strike
            ' is at sample 25 (0.25 s).
            Dim vf = If((i + shift) Mod 50 < 25, 800, 0)
            ' Invariant culture keeps the decimal point whatever the machine's locale. For i = 350
            ' the row starts "3.500 17.500 0 130": the velocity column is 0, and hforce is 100 + 3
            ' × 10.
            Dim row = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.000} {1:0.000} 0 {2} 0 0 {3}", i / 100, i * 0.05, 100 + (i \ 100) * 10, vf)
            ' Target and heart rate are 0, followed by four plate columns of vf \ 4 (200 N each
            ' while vf is 800).
            If version = 6 Then row &= " 0 0" & String.Concat(Enumerable.Repeat(" " & vf \ 4, 4))
            l.Add(row)
        Next
        Return l
    End Function

    <Fact>
    Public Sub Version6TrialGivesVelocityPowerDistanceAndSplits()
        OnUI(Sub()
                 Dim main = Started()
                 Assert.EndsWith("v6.dat", Open(main, "v6.dat", Trial(6)))
                 ' 601 rows from Trial's default of 600.
                 Assert.Equal(601, SampleCount)
                 ' The time column steps 0.01 s, which the test expects to be read as 100 Hz.
                 Assert.Equal(100, SampleRate)
                 ' The file's velocity column is 0, so the 5 m/s expected here must come from the
                 ' distances: 0.05 m every 0.01 s.
                 Assert.InRange(velocity(300), 4.99!, 5.01!)
                 ' Sample 350 is in the fourth second, so hforce is 100 + 3 × 10.
                 Assert.Equal(130.0!, hforce(350))
                 ' The file's power column is 0. Power is expected as velocity × hforce, about 5 ×
                 ' 130 = 650 W.
                 Assert.Equal(velocity(350) * 130, power(350), 1)
                 ' The last row is 600 × 0.05 = 30 m.
                 Assert.InRange(totaldistance, 29.9!, 30.05!)
                 ' At 5 m/s the 10 m mark falls at 2.00 s and the 20 m mark at 4.00 s.
                 Assert.Contains("time" & vbLf & "10" & vbTab & "2.00" & vbLf & "20" & vbTab & "4.00" & vbLf, main.RichTextBoxReport.Text.Replace(vbCr, ""))
                 ' A span from 3 s (15 m) to 5 s has the one mark crossed inside it.
                 graphstart = 3
                 graphend = 5
                 ' The report is built again after the span changes, because the text checked
                 ' earlier came from opening the file.
                 main.GeneratePerformanceReport()
                 ' EndsWith makes the 20 m line the last one in the report, so the 10 m and 30 m
                 ' marks are left out.
                 Assert.EndsWith("time" & vbLf & "20" & vbTab & "4.00" & vbLf, main.RichTextBoxReport.Text.Replace(vbCr, ""))
                 ' Any message apart from the ones starting "Open" would fail here.
                 Assert.All(Messages, Sub(m) Assert.StartsWith("Open", m))
             End Sub)
    End Sub

    <Fact>
    Public Sub Version1OpensAndANonDataFileIsRefused()
        OnUI(Sub()
                 Dim main = Started()
                 Assert.EndsWith("v1.dat", Open(main, "v1.dat", Trial(1)))
                 Assert.Equal(601, SampleCount)
                 Assert.InRange(velocity(300), 4.99!, 5.01!)

                 ' The first header line does not match a data file, so Open returns "".
                 Assert.Equal("", Open(main, "notes.dat", {"shopping list", "eggs"}))
                 Assert.Contains("Selected file is not a data file", String.Join(vbLf, Messages))
                 ' Still 601: the refused file left the trial already loaded in place.
                 Assert.Equal(601, SampleCount)

                 ' Units with just the six tokens, and a save writes the samples the file gave.
                 Array.Clear(hforceraw, 0, hforceraw.Length)
                 Dim six = Trial(1)
                 ' Index 4 is the version 1 unit line, now cut to six tokens.
                 six(4) = "seconds meters meters/second Newtons kjoules Watts"
                 Assert.EndsWith("six.dat", Open(main, "six.dat", six))
                 ' The power unit is taken from the sixth token.
                 Assert.Equal("Watts", powerunits)
                 Dim saved = Path.Combine(PublicDocs, "resaved.dat")
                 main.SaveData(saved)
                 Dim row = File.ReadAllLines(saved)(7 + 350).Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                 ' hforceraw was cleared before six.dat was opened, so 130.0 shows the saved
                 ' values come from that file. The velocity is the derived 5 m/s, not the file's
                 ' 0.
                 Assert.Equal({"3.500", "17.500", "5.000", "130.0"}, row.Take(4).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelInTheTrialFileDialogsSavesAndOpensNothing()
        OnUI(Sub()
                 Dim main = Started()
                 Open(main, "v6.dat", Trial(6))
                 ' Set false first, so the assert below shows that the cancelled save did not set
                 ' it.
                 datasaved = False
                 ' The Cancel answer holds for both dialogs that follow: the save and the open.
                 FileDialogAnswer = DialogResult.Cancel
                 main.SaveFileDialog.FileName = Path.Combine(PublicDocs, "earlier.dat")
                 ' An empty name sends the save through the dialog, which is answered Cancel.
                 main.SaveData("")
                 Assert.False(File.Exists(main.SaveFileDialog.FileName))
                 Assert.False(datasaved)
                 ' The Open helper has already written v1.dat, so the "" here comes from the
                 ' cancelled dialog, not from a missing file.
                 Assert.Equal("", Open(main, "v1.dat", Trial(1)))
                 ' The label still names the first trial.
                 Assert.EndsWith("v6.dat", main.LabelMessage.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub APacerFileWithoutAKnownVersionIsNotLoaded()
        OnUI(Sub()
                 Dim main = Started()
                 main.OpenFileDialog.FileName = Path.Combine(PublicDocs, "course.dat")
                 ' Version 9 is the version the test expects to be refused.
                 File.WriteAllLines(main.OpenFileDialog.FileName, {"Pacer Performance System", "Version 9 pacerfile", "0 0 0"})
                 Click(main.ButLoadPacer)
                 Assert.Contains(Messages, Function(m) m.Contains("Selected file is not a pacer file"))
                 Assert.False(pacerloaded)
                 ' The button keeps its unloaded caption.
                 Assert.Equal("Load PacerFile", main.ButLoadPacer.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub AProgramFileCutShortLeavesTheNextLoadWorkingAndCancelSavesNothing()
        OnUI(Sub()
                 Dim main = Started()
                 main.OpenFileDialog.FileName = Path.Combine(PublicDocs, "cut.prg")
                 ' A program file that ends after one short row.
                 File.WriteAllLines(main.OpenFileDialog.FileName, {"Version 1 programfile", "cut short", "sprint", "0"})
                 main.LoadProgramFile("new")
                 main.OpenFileDialog.FileName = Path.Combine(PublicDocs, "defaultprogram.prg")
                 ' The second load follows the failed one; the asserts check it still fills the
                 ' grid.
                 main.LoadProgramFile("new")
                 ' Single means only the cut file raised the error, and the second load raised
                 ' none.
                 Assert.Single(Messages, Function(m) m.Contains("Error loading program file"))
                 Assert.Equal("Walk", CStr(main.GridProgram(1, 0).Value).Trim())

                 FileDialogAnswer = DialogResult.Cancel
                 main.TextBoxProgramDescription.Text = "changed"
                 Click(main.ButtonSaveProgram)
                 ' OpenFileDialog still names defaultprogram.prg; under Cancel its text must not
                 ' gain the changed description.
                 Assert.DoesNotContain("changed", File.ReadAllText(main.OpenFileDialog.FileName))
             End Sub)
    End Sub

    <Fact>
    Public Sub Method2StepRateIsTheRateOfTheFootStrikes()
        OnUI(Sub()
                 Dim main = Started()
                 main.RadioButtonMethod2.Checked = True
                 ' 12 s that start in flight: a foot strike every 0.5 s, from 0.25 s.
                 Open(main, "strikes.dat", Trial(6, 1200, 25))
                 ' 12 s with strikes at 0.25, 0.75 … 11.75 s gives 24 strikes, so more than 10
                 ' leaves room at the ends.
                 Assert.True(stepcount > 10)
                 ' One strike per 0.5 s is 2.0 steps a second, checked to three decimals.
                 Assert.Equal(2.0!, steprate(1), 3)
                 Assert.Equal(2.0!, steprate(5), 3)
             End Sub)
    End Sub

    <Fact>
    Public Sub SmoothingAtFourHertzPassesATwoHertzSine()
        OnUI(Sub()
                 Dim wave(3000) As Single
                 For i = 0 To 3000
                     ' 2 Hz at 1000 samples a second: one cycle every 500 samples.
                     wave(i) = CSng(Math.Sin(2 * Math.PI * 2 * i / 1000))
                 Next
                 Smooth(3000, wave, 1000, 4)
                 ' Four passes at the corrected cutoff leave about 98% of a wave at half of it.
                 Assert.InRange(wave.Skip(1000).Take(1000).Max(), 0.95!, 1.0!)
             End Sub)
    End Sub

    Private Shared Sub MouseOver(ByVal chart As Control, ByVal x As Integer)
        ' Calls the protected OnMouseMove by reflection, which raises the chart's MouseMove
        ' handlers as a real move at (x, 20) would.
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart, {New MouseEventArgs(MouseButtons.None, 0, x, 20, 0)})
    End Sub

    <Fact>
    Public Sub HoverReadOutsStayInsideTheirArrays()
        OnUI(Sub()
                 Dim main = Started()
                 SampleRate = 1000
                 ' 1,100,000 samples at 1000 Hz is 1100 s. The 1050 s view below reads near sample
                 ' 1,050,000, past an index of 1,000,000.
                 SampleCount = 1100000
                 Try
                     main.CheckBoxPlotHeartRate.Checked = True
                     main.CheckBoxPlotTarget.Checked = True
                     ' Late in a trial of more than 1,000,001 samples, with no pacer file.
                     main.TChartGraphs.Axes.Bottom.SetMinMax(1050, 1050.001)
                     MouseOver(main.TChartGraphs, 100)
                     Assert.Contains("hr = ", main.LabelGraphValues.Text)
                     Assert.Contains("target = ", main.LabelGraphValues.Text)
                     ' The stride chart in seconds: the force profiles end at 10000 samples.
                     main.TChartStride.Axes.Bottom.Title.Text = "time (secs)"
                     ' 12 s at 1000 Hz is sample 12000, past the 10000 where the profiles end.
                     main.TChartStride.Axes.Bottom.SetMinMax(12, 12.001)
                     main.LabelGaitValues.Text = "none"
                     MouseOver(main.TChartStride, 100)
                     ' The label keeps its marker, so no read-out was written for that point.
                     Assert.Equal("none", main.LabelGaitValues.Text)
                 Finally
                     ' The large count is reset even when an assert fails, so it cannot reach the
                     ' next test.
                     SampleCount = 0
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub CopyDataFromTheGaitTabCopiesTheSeriesTheChartShows()
        OnUI(Sub()
                 Dim main = Started()
                 SampleRate = 1000
                 stepcount = 3
                 ' 0.01 s at 1000 Hz is 10 samples. The profile copy below then has rows 0 to 10,
                 ' which with the header and the trailing "" gives the 13 lines.
                 contacttimemax = 0.01
                 For i = 1 To 3
                     ' Step lengths 0.5, 1.0 and 1.5 m.
                     steplength(i) = i / 2
                 Next
                 For Each c As CheckBox In {main.CheckBoxStepRate, main.CheckBoxContactTime, main.CheckBoxFlightTime, main.CheckBoxRightVForce, main.CheckBoxLeftHForce, main.CheckBoxRightHForce}
                     c.Checked = False
                 Next
                 main.CheckBoxStepLength.Checked = True
                 main.CheckBoxLeftVForce.Checked = True
                 ' With the Gait tab selected, the copy takes the stride chart.
                 main.TabControl.SelectedTab = main.TabPageGait
                 main.PlotSeries()
                 Dim copy = Global.PacerPerformanceSystem.My.MyProject.Forms.GraphActions.ButtonCopyGraphData
                 Click(copy)
                 Dim lines = Clipboard.GetText().Replace(vbCr, "").Split(vbLf(0))
                 ' Header, three steps formatted to three decimals (each line ending in a tab),
                 ' then "" after the final line break.
                 Assert.Equal({"step" & vbTab & "steplength" & vbTab, "1" & vbTab & "0.500" & vbTab, "2" & vbTab & "1.000" & vbTab, "3" & vbTab & "1.500" & vbTab, ""}, lines)
                 ' With no step measure ticked the chart shows the force profiles against seconds.
                 main.CheckBoxStepLength.Checked = False
                 main.PlotSeries()
                 Click(copy)
                 lines = Clipboard.GetText().Replace(vbCr, "").Split(vbLf(0))
                 Assert.Equal("time" & vbTab & "leftvforce" & vbTab, lines(0))
                 Assert.Equal(13, lines.Length)
             End Sub)
    End Sub

    <Fact>
    Public Sub SpeedUnitChangeConvertsTheShownSpeed()
        OnUI(Sub()
                 Dim main = Started()
                 SampleRate = 100
                 SampleCount = 500
                 For i = 0 To 500
                     distance(i) = i * 0.05!
                 Next
                 ' 0.05 m per sample at 100 Hz is 5 m/s.
                 Assert.Equal(5.0!, AverageSpeed(), 3)

                 main.ListBoxSpeedUnits.SelectedItem = "miles/hour"

                 ' 5 m/s × 2.23694 is 11.18 mph.
                 Assert.Equal(11.18!, AverageSpeed(), 2)
                 Assert.Equal("miles/hour", main.LabelSpeedUnits.Text)
                 ' The unit choice is saved straight to the config file.
                 Assert.Equal("miles/hour", GetFromINI("Options", "speedunits", "", configfile))

                 ' Distances held in feet give the same speed, shown and differentiated, and power in watts.
                 main.ListBoxDistanceUnits.SelectedItem = "feet"
                 For i = 0 To 500
                     distance(i) = i * 0.05! * 3.28084!
                     hforce(i) = 100
                 Next
                 ' Velocity is recomputed from the new feet distances.
                 Differentiate()
                 Assert.Equal(11.18!, AverageSpeed(), 2)
                 Assert.Equal(11.18!, velocity(250), 2)
                 ' 5 m/s × 100 N = 500 W, so power stays in SI while speed is shown in mph and
                 ' distance in feet.
                 Assert.Equal(500, power(250), 0)
             End Sub)
    End Sub

    <Fact>
    Public Sub CutoffAboveHalfTheSampleRateIsRefusedAndNotSaved()
        OnUI(Sub()
                 Dim main = Started()
                 SampleRate = 60
                 ' At 60 Hz half the rate is 30 Hz, so 40 is refused.
                 main.ListBoxAccFilterCutoff.SelectedItem = "40"
                 Assert.Contains("Filter cutoff frequency must be less than half the sample rate", String.Join(vbLf, Messages))
                 Assert.Equal(0.0!, accelerationfiltercutoff)
                 ' The refused value never reaches the INI, which stays at 0.
                 Assert.Equal("0", GetFromINI("Data Analysis", "accelerationfiltercutoff", "", configfile))

                 ' 20 Hz is under 30 Hz, so it is taken and saved.
                 main.ListBoxAccFilterCutoff.SelectedItem = "20"
                 Assert.Equal(20.0!, accelerationfiltercutoff)
                 Assert.Equal("20", GetFromINI("Data Analysis", "accelerationfiltercutoff", "", configfile))
             End Sub)
    End Sub

    <Fact>
    Public Sub PacerFromATwoStageProgramIsAtTheRightDistanceAtTheStageChange()
        OnUI(Sub()
                 Dim main = Started()
                 ' Two running stages; the last row's start ends the program, as ProgramStatus reads it.
                 main.GridProgram(1, 0).Value = "jog" : main.GridProgram(1, 1).Value = "0" : main.GridProgram(1, 2).Value = "2"
                 main.GridProgram(2, 0).Value = "run" : main.GridProgram(2, 1).Value = "5" : main.GridProgram(2, 2).Value = "4"
                 ' Jog at 2 m/s from 0 s, run at 4 m/s from 5 s, and the end row's 10 s start
                 ' closes the program.
                 main.GridProgram(3, 0).Value = "end" : main.GridProgram(3, 1).Value = "10" : main.GridProgram(3, 2).Value = "0"
                 For row = 4 To 10
                     main.GridProgram(row, 0).Value = ""
                 Next

                 main.CommitGridChanges()

                 Assert.True(pacerloaded)
                 ' A point per sample (1000 Hz), as a pacer file has.
                 Assert.Equal(10000, pacersamples)
                 Assert.Equal(5.0!, pacertimepoint(5000))
                 ' At 5 s the pacer has covered 5 × 2 = 10 m.
                 Assert.Equal(10.0!, pacerdistance(5000), 3)
                 Assert.Equal(4.0!, pacervelocity(5000))
                 ' Then 10 + 5 × 4 = 30 m by 10 s.
                 Assert.Equal(30.0!, pacerdistance(10000), 3)
                 Assert.Equal(10000, main.FastLinePacer.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub PlotSeriesFillsOnlyTheTickedSeries()
        OnUI(Sub()
                 Dim main = Started()
                 SampleRate = 100
                 SampleCount = 200
                 stepcount = 5
                 For Each c As CheckBox In {main.CheckBoxPlotDistance, main.CheckBoxPlotAcceleration, main.CheckBoxPlotPower, main.CheckBoxPlotHForce, main.CheckBoxPlotVForce, main.CheckBoxPlotTarget, main.CheckBoxPlotHeartRate, main.CheckBoxPlotCOPAP, main.CheckBoxPlotCOPML, main.CheckBoxStepRate, main.CheckBoxContactTime, main.CheckBoxFlightTime}
                     c.Checked = False
                 Next
                 main.CheckBoxPlotVelocity.Checked = True
                 main.CheckBoxStepLength.Checked = True

                 main.PlotSeries()

                 ' One point per sample: 200.
                 Assert.Equal(200, main.FastLineVelocity.Count)
                 Assert.Equal(0, main.FastLineDistance.Count)
                 Assert.Contains("secs", main.TChartGraphs.Axes.Bottom.Title.Text)
                 ' One point per step: 5.
                 Assert.Equal(5, main.FastLineStrideLength.Count)
                 Assert.Equal(0, main.FastLineStrideRate.Count)
                 Assert.Contains("step count", main.TChartStride.Axes.Bottom.Title.Text)

                 main.CheckBoxStepLength.Checked = False
                 ' No PlotSeries call follows, so unticking the box alone must clear the series
                 ' and switch the axis back to seconds.
                 Assert.Equal(0, main.FastLineStrideLength.Count)
                 Assert.Contains("secs", main.TChartStride.Axes.Bottom.Title.Text)
             End Sub)
    End Sub
End Class
