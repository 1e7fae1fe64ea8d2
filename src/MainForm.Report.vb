Option Strict Off
Option Explicit On
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports System.Math
Imports System.Drawing.Printing
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

#Region "menu code for printing, reporting and saving filtering edittextevents checkboxclicks and options"

    ''' <summary>
    ''' Builds the report for the span from graphstart to graphend. It averages and takes peaks over
    ''' samples whose time falls in that span, and steps whose toe-off time falls in it. It shows
    ''' the text in RichTextBoxReport with the headings in bold and the symmetry line in red.
    ''' </summary>
    Public Sub GeneratePerformanceReport()
        Dim count As Integer
        Dim splitcount As Integer
        Dim Report As String
        Dim point As Integer
        ' Split times use slots 1 to 100; slot 0 is never written.
        Dim splittimes(100) As Single
        ' Only slots 0 to 6 are filled (start, then every 10 s up to 60 s), and the report prints
        ' only those.
        Dim velprofile(10) As Single
        Dim splitinterval As Integer = 1
        Dim firstsplit As Integer = 1
        Dim tmpdistance, tmptime As Single
        Dim tmpcount As Integer
        ' This axis-based value is overwritten further down by graphend minus graphstart, so only
        ' the selected span reaches the report.
        PacerDeclaresselectedSampleRate.totaltime = TChartGraphs.Axes.Bottom.Maximum - TChartGraphs.Axes.Bottom.Minimum
        ' Peaks start at zero, so only a positive value can set a peak and its time of peak.
        PacerDeclaresselectedSampleRate.peakhforce = 0
        PacerDeclaresselectedSampleRate.peakvforce = 0
        PacerDeclaresselectedSampleRate.peakpower = 0
        PacerDeclaresselectedSampleRate.peakvelocity = 0
        PacerDeclaresselectedSampleRate.avgvelocity = 0
        PacerDeclaresselectedSampleRate.avgpower = 0
        PacerDeclaresselectedSampleRate.avghforce = 0
        PacerDeclaresselectedSampleRate.avgvforce = 0
        tmpcount = 0
        Dim distancestart As Single
        Dim distancefound As Boolean = False
        Dim distanceend As Single


        ' Equal start and end means no span was picked, so the whole recording is used, from 0 to
        ' the time of the last sample.
        If PacerDeclaresselectedSampleRate.graphstart = PacerDeclaresselectedSampleRate.graphend Then
            'no points selected
            PacerDeclaresselectedSampleRate.graphstart = 0
            PacerDeclaresselectedSampleRate.graphend = PacerDeclaresselectedSampleRate.timepoint(PublicStorage.SampleCount)
        End If

        For count = 1 To PublicStorage.SampleCount
            If PacerDeclaresselectedSampleRate.timepoint(count) >= PacerDeclaresselectedSampleRate.graphstart And PacerDeclaresselectedSampleRate.timepoint(count) <= PacerDeclaresselectedSampleRate.graphend Then
                ' The first sample inside the span gives the start distance; later samples in the
                ' span leave it alone.
                If distancefound = False Then
                    distancestart = PacerDeclaresselectedSampleRate.distance(count) 'get the start distance traversed at the start time
                    distancefound = True
                    ' The split marks passed before the span are skipped: the first one looked for
                    ' is the first beyond the start distance.
                    If PacerDeclaresselectedSampleRate.splitdistance > 0 Then splitinterval = Int(distancestart / PacerDeclaresselectedSampleRate.splitdistance) + 1
                    firstsplit = splitinterval
                End If
                ' The end distance comes from an in-span sample whose next sample lies at or
                ' beyond graphend.
                If PacerDeclaresselectedSampleRate.timepoint(count) <= PacerDeclaresselectedSampleRate.graphend And PacerDeclaresselectedSampleRate.timepoint(count + 1) >= PacerDeclaresselectedSampleRate.graphend Then
                    'at end of bout
                    distanceend = PacerDeclaresselectedSampleRate.distance(count)
                End If
                PacerDeclaresselectedSampleRate.avgvelocity += PacerDeclaresselectedSampleRate.velocity(count)
                ' Strict greater-than keeps the earliest time when the peak value repeats.
                If PacerDeclaresselectedSampleRate.velocity(count) > PacerDeclaresselectedSampleRate.peakvelocity Then
                    PacerDeclaresselectedSampleRate.peakvelocity = PacerDeclaresselectedSampleRate.velocity(count)
                    PacerDeclaresselectedSampleRate.tmpkvelocity = PacerDeclaresselectedSampleRate.timepoint(count)
                End If
                If count >= 1 Then
                    ' The start speed is taken from the sample whose neighbours straddle
                    ' graphstart.
                    If PacerDeclaresselectedSampleRate.timepoint(count - 1) <= PacerDeclaresselectedSampleRate.graphstart And PacerDeclaresselectedSampleRate.timepoint(count + 1) > PacerDeclaresselectedSampleRate.graphstart Then
                        'start point
                        velprofile(0) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    ' Each 10 s mark is caught on the one sample where elapsed time first reaches
                    ' it, with the previous sample still below. For example, samples at 9.98 s and
                    ' 10.02 s after the start give the 10 s speed from the 10.02 s sample.
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 10 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 10 Then
                        velprofile(1) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 20 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 20 Then
                        velprofile(2) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 30 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 30 Then
                        velprofile(3) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 40 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 40 Then
                        velprofile(4) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 50 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 50 Then
                        velprofile(5) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                    If PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.graphstart >= 60 And PacerDeclaresselectedSampleRate.timepoint(count - 1) - PacerDeclaresselectedSampleRate.graphstart < 60 Then
                        velprofile(6) = PacerDeclaresselectedSampleRate.velocity(count)
                    End If
                End If
                PacerDeclaresselectedSampleRate.avgpower += PacerDeclaresselectedSampleRate.power(count)
                If PacerDeclaresselectedSampleRate.power(count) > PacerDeclaresselectedSampleRate.peakpower Then
                    PacerDeclaresselectedSampleRate.peakpower = PacerDeclaresselectedSampleRate.power(count)
                    PacerDeclaresselectedSampleRate.tmpkpower = PacerDeclaresselectedSampleRate.timepoint(count)
                End If
                PacerDeclaresselectedSampleRate.avghforce += PacerDeclaresselectedSampleRate.hforce(count)
                If PacerDeclaresselectedSampleRate.hforce(count) > PacerDeclaresselectedSampleRate.peakhforce Then
                    PacerDeclaresselectedSampleRate.peakhforce = PacerDeclaresselectedSampleRate.hforce(count)
                    PacerDeclaresselectedSampleRate.tmpkhforce = PacerDeclaresselectedSampleRate.timepoint(count)
                End If
                PacerDeclaresselectedSampleRate.avgvforce += PacerDeclaresselectedSampleRate.vforce(count)
                If PacerDeclaresselectedSampleRate.vforce(count) > PacerDeclaresselectedSampleRate.peakvforce Then
                    PacerDeclaresselectedSampleRate.peakvforce = PacerDeclaresselectedSampleRate.vforce(count)
                    PacerDeclaresselectedSampleRate.tmpkvforce = PacerDeclaresselectedSampleRate.timepoint(count)
                End If
                ' The cap of 100 matches the upper bound of splittimes, since splitinterval
                ' indexes it directly.
                If count > 1 And splitinterval <= 100 Then
                    ' A split mark is crossed when it lies between the previous and current sample
                    ' distances. Only one mark is recorded per sample.
                    If splitinterval * PacerDeclaresselectedSampleRate.splitdistance >= PacerDeclaresselectedSampleRate.distance(count - 1) And splitinterval * PacerDeclaresselectedSampleRate.splitdistance <= PacerDeclaresselectedSampleRate.distance(count) Then
                        'find interpolated time - between samples
                        tmptime = PacerDeclaresselectedSampleRate.timepoint(count) - PacerDeclaresselectedSampleRate.timepoint(count - 1)
                        ' This is the fraction of the way between the two samples where the mark
                        ' falls. For example, with a split distance of 10, distances 9.5 and 10.5,
                        ' and times 1.00 and 1.10 s, the fraction is 0.5 and the split time is
                        ' 1.05 s.
                        tmpdistance = (splitinterval * PacerDeclaresselectedSampleRate.splitdistance - PacerDeclaresselectedSampleRate.distance(count - 1)) / (PacerDeclaresselectedSampleRate.distance(count) - PacerDeclaresselectedSampleRate.distance(count - 1))
                        splittimes(splitinterval) = PacerDeclaresselectedSampleRate.timepoint(count - 1) + (tmptime * tmpdistance)
                        splitinterval += 1
                    End If
                End If
                ' Counts in-span samples; this is the divisor for the four sample averages.
                tmpcount += 1

            End If
        Next count

        PacerDeclaresselectedSampleRate.rightcount = 0
        PacerDeclaresselectedSampleRate.averagerightsteplength = 0
        PacerDeclaresselectedSampleRate.averagerightsteprate = 0
        PacerDeclaresselectedSampleRate.averagerightstephforce = 0
        PacerDeclaresselectedSampleRate.averagerightstepvforce = 0
        PacerDeclaresselectedSampleRate.averagerightstepwork = 0
        PacerDeclaresselectedSampleRate.averagerightsteppower = 0

        PacerDeclaresselectedSampleRate.leftcount = 0
        PacerDeclaresselectedSampleRate.averageleftsteplength = 0
        PacerDeclaresselectedSampleRate.averageleftsteprate = 0
        PacerDeclaresselectedSampleRate.averageleftstephforce = 0
        PacerDeclaresselectedSampleRate.averageleftstepvforce = 0
        PacerDeclaresselectedSampleRate.averageleftstepwork = 0
        PacerDeclaresselectedSampleRate.averageleftsteppower = 0

        PacerDeclaresselectedSampleRate.averageflighttime = 0
        PacerDeclaresselectedSampleRate.averageleftflighttime = 0
        PacerDeclaresselectedSampleRate.averagerightflighttime = 0

        PacerDeclaresselectedSampleRate.averagecontacttime = 0
        PacerDeclaresselectedSampleRate.averageleftcontacttime = 0
        PacerDeclaresselectedSampleRate.averagerightcontacttime = 0


        For count = 1 To PacerDeclaresselectedSampleRate.stepcount
            ' Steps are assigned to the span by toe-off time, so a step whose contact began before
            ' graphstart still counts.
            If PacerDeclaresselectedSampleRate.toeofftime(count) >= PacerDeclaresselectedSampleRate.graphstart And PacerDeclaresselectedSampleRate.toeofftime(count) <= PacerDeclaresselectedSampleRate.graphend Then
                ' Any step not flagged as right is counted as left.
                If PacerDeclaresselectedSampleRate.rightleg(count) Then
                    PacerDeclaresselectedSampleRate.rightcount += 1
                    PacerDeclaresselectedSampleRate.averagerightsteplength += PacerDeclaresselectedSampleRate.steplength(count)
                    PacerDeclaresselectedSampleRate.averagerightsteprate += PacerDeclaresselectedSampleRate.steprate(count)
                    PacerDeclaresselectedSampleRate.averagerightstephforce += PacerDeclaresselectedSampleRate.stepavghforce(count)
                    PacerDeclaresselectedSampleRate.averagerightstepvforce += PacerDeclaresselectedSampleRate.stepavgvforce(count)
                    PacerDeclaresselectedSampleRate.averagerightstepwork += PacerDeclaresselectedSampleRate.stepwork(count)
                    PacerDeclaresselectedSampleRate.averagerightsteppower += PacerDeclaresselectedSampleRate.stepavgpower(count)
                    PacerDeclaresselectedSampleRate.averagerightcontacttime += PacerDeclaresselectedSampleRate.contacttime(count)
                    PacerDeclaresselectedSampleRate.averagerightflighttime += PacerDeclaresselectedSampleRate.flighttime(count)
                Else
                    PacerDeclaresselectedSampleRate.leftcount += 1
                    PacerDeclaresselectedSampleRate.averageleftsteplength += PacerDeclaresselectedSampleRate.steplength(count)
                    PacerDeclaresselectedSampleRate.averageleftsteprate += PacerDeclaresselectedSampleRate.steprate(count)
                    PacerDeclaresselectedSampleRate.averageleftstephforce += PacerDeclaresselectedSampleRate.stepavghforce(count)
                    PacerDeclaresselectedSampleRate.averageleftstepvforce += PacerDeclaresselectedSampleRate.stepavgvforce(count)
                    PacerDeclaresselectedSampleRate.averageleftstepwork += PacerDeclaresselectedSampleRate.stepwork(count)
                    PacerDeclaresselectedSampleRate.averageleftsteppower += PacerDeclaresselectedSampleRate.stepavgpower(count)
                    PacerDeclaresselectedSampleRate.averageleftcontacttime += PacerDeclaresselectedSampleRate.contacttime(count)
                    PacerDeclaresselectedSampleRate.averageleftflighttime += PacerDeclaresselectedSampleRate.flighttime(count)
                End If
            End If
        Next
        ' The per-leg sums are turned into means over each leg's own step count.
        PacerDeclaresselectedSampleRate.averagerightsteplength /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightstephforce /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightstepvforce /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightstepwork /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightsteppower /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightsteprate /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightcontacttime /= PacerDeclaresselectedSampleRate.rightcount
        PacerDeclaresselectedSampleRate.averagerightflighttime /= PacerDeclaresselectedSampleRate.rightcount

        PacerDeclaresselectedSampleRate.averageleftsteplength /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftsteprate /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftstephforce /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftstepvforce /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftstepwork /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftsteppower /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftcontacttime /= PacerDeclaresselectedSampleRate.leftcount
        PacerDeclaresselectedSampleRate.averageleftflighttime /= PacerDeclaresselectedSampleRate.leftcount

        ' Each ratio is left over right, so 1.000 means both legs are equal.
        PacerDeclaresselectedSampleRate.steplengthratio = PacerDeclaresselectedSampleRate.averageleftsteplength / PacerDeclaresselectedSampleRate.averagerightsteplength
        PacerDeclaresselectedSampleRate.stephforceratio = PacerDeclaresselectedSampleRate.averageleftstephforce / PacerDeclaresselectedSampleRate.averagerightstephforce
        PacerDeclaresselectedSampleRate.stepvforceratio = PacerDeclaresselectedSampleRate.averageleftstepvforce / PacerDeclaresselectedSampleRate.averagerightstepvforce
        PacerDeclaresselectedSampleRate.stepworkratio = PacerDeclaresselectedSampleRate.averageleftstepwork / PacerDeclaresselectedSampleRate.averagerightstepwork
        PacerDeclaresselectedSampleRate.steppowerratio = PacerDeclaresselectedSampleRate.averageleftsteppower / PacerDeclaresselectedSampleRate.averagerightsteppower
        ' Taking reciprocals turns rates into step periods, so this equals the right rate over the
        ' left rate. For example, left 2.0 Hz and right 2.5 Hz give 0.5 / 0.4 = 1.25.
        PacerDeclaresselectedSampleRate.steprateratio = (1 / PacerDeclaresselectedSampleRate.averageleftsteprate) / (1 / PacerDeclaresselectedSampleRate.averagerightsteprate)
        PacerDeclaresselectedSampleRate.flightratio = PacerDeclaresselectedSampleRate.averageleftflighttime / PacerDeclaresselectedSampleRate.averagerightflighttime
        PacerDeclaresselectedSampleRate.contactratio = PacerDeclaresselectedSampleRate.averageleftcontacttime / PacerDeclaresselectedSampleRate.averagerightcontacttime
        Dim symmetryindex As Single

        'treadmill
        If PacerDeclaresselectedSampleRate.treadmilltype = 1 Then
            ' Type 1 averages six ratios. Flight and contact ratios are reported but are not part
            ' of the index. For example, ratios of 1.02, 0.98, 1.00, 1.04, 0.96 and 1.00 give
            ' 1.000.
            symmetryindex = PacerDeclaresselectedSampleRate.steplengthratio + PacerDeclaresselectedSampleRate.stephforceratio + PacerDeclaresselectedSampleRate.stepvforceratio + PacerDeclaresselectedSampleRate.stepworkratio + PacerDeclaresselectedSampleRate.steppowerratio + PacerDeclaresselectedSampleRate.steprateratio
            symmetryindex /= 6
        End If

        'static
        If PacerDeclaresselectedSampleRate.treadmilltype = 2 Then
            ' Type 2 uses only the force and power ratios. Any other type leaves the index at 0,
            ' the default for a Single.
            symmetryindex = PacerDeclaresselectedSampleRate.stephforceratio + PacerDeclaresselectedSampleRate.stepvforceratio + PacerDeclaresselectedSampleRate.steppowerratio
            symmetryindex /= 3
        End If

        ' splitinterval ends one past the last split found, so this is the number of splits
        ' recorded.
        splitcount = splitinterval - 1

        PacerDeclaresselectedSampleRate.avgvelocity /= tmpcount
        PacerDeclaresselectedSampleRate.avgpower /= tmpcount
        PacerDeclaresselectedSampleRate.avghforce /= tmpcount
        PacerDeclaresselectedSampleRate.avgvforce /= tmpcount

        ' This is the distance covered within the span only, not from the start of the recording.
        PacerDeclaresselectedSampleRate.totaldistance = distanceend - distancestart
        PacerDeclaresselectedSampleRate.totaltime = PacerDeclaresselectedSampleRate.graphend - PacerDeclaresselectedSampleRate.graphstart


        ' Str puts a leading space before a positive number, which appears after "Bodyweight: ".
        Report = "Performance Report" & vbCrLf & "ID: " & Athlete(CurrentAthlete).PlayerID & " " & vbCrLf & "Name: " & Athlete(CurrentAthlete).Firstname & " " & Athlete(CurrentAthlete).Surname & vbCrLf & "Bodyweight: " & Microsoft.VisualBasic.Str(Athlete(CurrentAthlete).Bodymass) & vbCrLf & System.DateTime.Now & vbCrLf
        Report &= "Period = " & Format(PacerDeclaresselectedSampleRate.graphstart, "0.00") & " to " & Format(PacerDeclaresselectedSampleRate.graphend, "0.00") & " seconds." & vbCrLf
        Report &= "Total distance = " & Format(PacerDeclaresselectedSampleRate.totaldistance, "0.0") & " " & PacerDeclaresselectedSampleRate.distanceunits & " in a time of " & Format(PacerDeclaresselectedSampleRate.totaltime, "0.00") & " seconds" & vbCrLf & vbCrLf
        Report &= "             " & vbTab & "Avg" & vbTab & vbTab & "Peak" & vbTab & vbTab & "Time of Peak" & vbCrLf
        Report &= "Velocity " & vbTab & Format(PacerDeclaresselectedSampleRate.avgvelocity, "0.0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.peakvelocity, "0.0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.tmpkvelocity, "0.0") & vbCrLf
        Report &= "Power    " & vbTab & Format(PacerDeclaresselectedSampleRate.avgpower, "0.") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.peakpower, "0.") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.tmpkpower, "0.00") & vbCrLf
        Report &= "HForce   " & vbTab & Format(PacerDeclaresselectedSampleRate.avghforce, "0.") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.peakhforce, "0.") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.tmpkhforce, "0.00") & vbCrLf
        Report &= "VForce   " & vbTab & Format(PacerDeclaresselectedSampleRate.avgvforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.peakvforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.tmpkvforce, "0.00") & vbCrLf
        Report &= vbCrLf & "Velocity Profile" & vbCrLf
        Report &= "time" & vbTab & "speed" & vbTab & vbTab & "perc" & vbCrLf

        For count = 0 To 6
            If velprofile(count) > 0 Then
                ' Speed at each mark is shown as a percentage of the span's peak; for example, 8.0
                ' against a peak of 10.0 gives 80.0%. A slot left at 0, such as a mark the span
                ' never reaches, is skipped.
                Report &= Format(count * 10, "0") & vbTab & Format(velprofile(count), "0.00") & vbTab & vbTab & Format((velprofile(count) / PacerDeclaresselectedSampleRate.peakvelocity) * 100, "0.0") & "%" & vbCrLf
            End If
        Next
        Report &= vbCrLf & "Gait Parameters" & vbCrLf
        Report &= "Total number of steps = " & Format(PacerDeclaresselectedSampleRate.leftcount + PacerDeclaresselectedSampleRate.rightcount, "0") & " consisting of " & Microsoft.VisualBasic.Str(PacerDeclaresselectedSampleRate.leftcount) & " left and " & Microsoft.VisualBasic.Str(PacerDeclaresselectedSampleRate.rightcount) & " right" & vbCrLf
        Report &= "Parameter   " & vbTab & vbTab & "Avg" & vbTab & vbTab & "Left" & vbTab & vbTab & "Right" & vbTab & vbTab & "Ratio" & vbCrLf
        ' The Avg column is the plain mean of the left and right means, so it is not weighted by
        ' how many steps each leg had.
        Report &= "rate (Hz)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averageleftsteprate + PacerDeclaresselectedSampleRate.averagerightsteprate) / 2), "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftsteprate, "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightsteprate, "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.steprateratio, "0.000") & vbCrLf
        Report &= "length (m)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averageleftsteplength + PacerDeclaresselectedSampleRate.averagerightsteplength) / 2), "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftsteplength, "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightsteplength, "0.00") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.steplengthratio, "0.000") & vbCrLf
        Report &= "hforce (N)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightstephforce + PacerDeclaresselectedSampleRate.averageleftstephforce) / 2), "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftstephforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightstephforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.stephforceratio, "0.000") & vbCrLf
        Report &= "vforce (N)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightstepvforce + PacerDeclaresselectedSampleRate.averageleftstepvforce) / 2), "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftstepvforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightstepvforce, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.stepvforceratio, "0.000") & vbCrLf
        ' Flight and contact times are held in seconds and shown in milliseconds.
        Report &= "flight (ms)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightflighttime + PacerDeclaresselectedSampleRate.averageleftflighttime) / 2) * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftflighttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightflighttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.flightratio, "0.000") & vbCrLf
        Report &= "contact (ms)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightcontacttime + PacerDeclaresselectedSampleRate.averageleftcontacttime) / 2) * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftcontacttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightcontacttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.contactratio, "0.000") & vbCrLf

        ' The work row appears only for type 1, the same type whose symmetry index includes the
        ' work ratio.
        If PacerDeclaresselectedSampleRate.treadmilltype = 1 Then
            Report &= "work (j)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightstepwork + PacerDeclaresselectedSampleRate.averageleftstepwork) / 2), "0.0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftstepwork, "0.0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightstepwork, "0.0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.stepworkratio, "0.000") & vbCrLf
        End If
        ' The symmetry line is printed for every type. It shows 0.000 when the type is neither 1
        ' nor 2.
        Report &= "power (W)" & vbTab & vbTab & Format(((PacerDeclaresselectedSampleRate.averagerightsteppower + PacerDeclaresselectedSampleRate.averageleftsteppower) / 2), "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averageleftsteppower, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.averagerightsteppower, "0") & vbTab & vbTab & Format(PacerDeclaresselectedSampleRate.steppowerratio, "0.000") & vbCrLf
        Report &= "SYMMETRY INDEX = " & Format(symmetryindex, "0.000") & vbCrLf

        count = 1
        splitinterval = firstsplit
        Report &= vbCrLf & "Split Times" & vbCrLf & "dist" & vbTab & "time" & vbCrLf
        While splitinterval <= splitcount
            Report &= Format(splitinterval * PacerDeclaresselectedSampleRate.splitdistance, "0") & vbTab & Format(splittimes(splitinterval), "0.00") & vbCrLf
            splitinterval += 1

        End While
        Dim BoldFont As System.Drawing.Font
        Dim NormalFont As System.Drawing.Font
        BoldFont = New System.Drawing.Font(RichTextBoxReport.Font, FontStyle.Bold)
        NormalFont = New System.Drawing.Font(RichTextBoxReport.Font, FontStyle.Regular)
        ' The text is set first and the whole box reset to regular, so bold is applied only to the
        ' headings found below.
        RichTextBoxReport.Text = Report
        RichTextBoxReport.SelectAll()
        RichTextBoxReport.SelectionFont = NormalFont
        ' Headings are located by their exact text. Renaming a heading in the report string must
        ' be matched in these searches, or its styling is lost.
        point = RichTextBoxReport.Find("Performance Report")
        RichTextBoxReport.SelectionStart = point
        RichTextBoxReport.SelectionFont = BoldFont
        point = RichTextBoxReport.Find("Velocity Profile")
        RichTextBoxReport.SelectionStart = point
        RichTextBoxReport.SelectionFont = BoldFont
        point = RichTextBoxReport.Find("Gait Parameters")
        RichTextBoxReport.SelectionStart = point
        RichTextBoxReport.SelectionFont = BoldFont
        point = RichTextBoxReport.Find("Split Times")
        RichTextBoxReport.SelectionStart = point
        RichTextBoxReport.SelectionFont = BoldFont
        ' Only the matched "SYMMETRY INDEX" text is coloured red.
        point = RichTextBoxReport.Find("SYMMETRY INDEX")
        RichTextBoxReport.SelectionStart = point
        RichTextBoxReport.SelectionColor = Color.Red

    End Sub


    'save report
    Private Sub ButtonSaveReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSaveReport.Click
        Dim strFname As String
        Try
            SaveFileDialog.InitialDirectory = datafolder
            SaveFileDialog.Filter = "Report files (*.rtf)|*.rtf|All files (*.*)|*.*"
            ' Cancelling the dialog leaves without writing anything.
            If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            strFname = SaveFileDialog.FileName
            ' Saving as RichText keeps the bold headings and red symmetry line. Plain text would
            ' drop them.
            RichTextBoxReport.SaveFile(strFname, RichTextBoxStreamType.RichText)

        Catch ex As Exception
            FileClose(1)
            MsgBox("Error saving performance report." & vbCrLf & ex.ToString)
        End Try
    End Sub


    'set the distance filter cutoff frequency
    Private Sub ListBoxDFilterCutoff_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBoxDFilterCutoff.SelectedIndexChanged
        ' The cutoff must be less than half the sample rate; for example, at 100 Hz a cutoff of up
        ' to 49 Hz is accepted. Val gives 0 for an item with no leading number, and 0 always
        ' passes this check. A rejected choice keeps the previous cutoff and does not save
        ' settings, even though the list still shows the rejected item.
        If Val(ListBoxDFilterCutoff.SelectedItem) * 2 >= PublicStorage.SampleRate Then
            MsgBox("Filter cutoff frequency must be less than half the sample rate or set to zero to turn OFF filter", MsgBoxStyle.Critical, "Set lower cutoff frequency or higher sample rate")
            Exit Sub
        End If
        distancefiltercutoff = Val(ListBoxDFilterCutoff.SelectedItem)
        ' Settings are saved on every accepted change.
        SaveSettings()
    End Sub

    'set the velocity filter cutoff frequency
    Private Sub ListBoxVFilterCutoff_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBoxVFilterCutoff.SelectedIndexChanged
        ' The same rule applies as for the distance cutoff: less than half the sample rate,
        ' with 0 always accepted. A rejected choice leaves velocityfiltercutoff unchanged.
        If Val(ListBoxVFilterCutoff.SelectedItem) * 2 >= PublicStorage.SampleRate Then
            MsgBox("Filter cutoff frequency must be less than half the sample rate or set to zero to turn OFF filter", MsgBoxStyle.Critical, "Set lower cutoff frequency or higher sample rate")
            Exit Sub
        End If
        velocityfiltercutoff = Val(ListBoxVFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub
#End Region

End Class
