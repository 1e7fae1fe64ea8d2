' Builds a performance report for the selected span of the graph, saves it as a rich-text file,
' and applies the filter cutoff choices. GeneratePerformanceReport reads the shared sample and
' step arrays in PacerDeclares and writes averages, peaks and left/right ratios back into
' PacerDeclares. It then composes tab-aligned text and styles its headings in RichTextBoxReport.
' The save handler writes whatever that box currently holds, so a report has to be generated
' before saving gives a file with content. The two list-box handlers check a chosen cutoff against
' PublicStorage.SampleRate before storing it and calling SaveSettings.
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
    ''' Works in three passes over shared data. The first walks the samples inside
    ''' graphstart..graphend for sums, peaks, velocity checkpoints and interpolated split times. The
    ''' second walks the steps whose toe-off falls in the same span, for left and right gait
    ''' averages. The third turns the results into text and formats it in RichTextBoxReport. All
    ''' results are also left in PacerDeclares fields, so other code reading them sees the last
    ''' report's values.
    ''' </summary>
    Public Sub GeneratePerformanceReport()
        Dim count As Integer
        Dim splitcount As Integer
        Dim Report As String
        Dim point As Integer
        ' Indexed by split number, so at most 100 split marks can be timed; the guard in the
        ' sample loop keeps splitinterval within this bound.
        Dim splittimes(100) As Single
        ' Slot k holds the velocity at the first sample reached k*10 seconds after graphstart,
        ' with slot 0 holding the start. Only slots 0 to 6 are filled and printed.
        Dim velprofile(10) As Single
        Dim splitinterval As Integer = 1
        Dim firstsplit As Integer = 1
        Dim tmpdistance, tmptime As Single
        Dim tmpcount As Integer
        PacerDeclares.totaltime = TChartGraphs.Axes.Bottom.Maximum - TChartGraphs.Axes.Bottom.Minimum
        ' These peaks and sums are shared fields built up with += and compared with >, so they
        ' must be zeroed here, or a second report would add onto the first.
        PacerDeclares.peakhforce = 0
        PacerDeclares.peakvforce = 0
        PacerDeclares.peakpower = 0
        PacerDeclares.peakvelocity = 0
        PacerDeclares.avgvelocity = 0
        PacerDeclares.avgpower = 0
        PacerDeclares.avghforce = 0
        PacerDeclares.avgvforce = 0
        tmpcount = 0
        Dim distancestart As Single
        Dim distancefound As Boolean = False
        Dim distanceend As Single


        ' Equal start and end means no span is selected, so the whole recording from 0 to the last
        ' sample time is used. The widened span is written back into the shared graphstart and
        ' graphend, so later code sees it too.
        If PacerDeclares.graphstart = PacerDeclares.graphend Then
            'no points selected
            PacerDeclares.graphstart = 0
            PacerDeclares.graphend = PacerDeclares.timepoint(PublicStorage.SampleCount)
        End If

        For count = 1 To PublicStorage.SampleCount
            ' Both ends are inclusive; a sample exactly at graphstart or graphend counts toward
            ' every average and peak.
            If PacerDeclares.timepoint(count) >= PacerDeclares.graphstart And PacerDeclares.timepoint(count) <= PacerDeclares.graphend Then
                If distancefound = False Then
                    distancestart = PacerDeclares.distance(count) 'get the start distance traversed at the start time
                    distancefound = True
                    ' The split marks passed before the span are skipped: the first one looked for
                    ' is the first beyond the start distance.
                    If PacerDeclares.splitdistance > 0 Then splitinterval = Int(distancestart / PacerDeclares.splitdistance) + 1
                    ' Example: a span starting at 23 m with a 10 m split distance gives Int(2.3)+1
                    ' = 3, so the first mark looked for is 30 m. firstsplit keeps this so the
                    ' split table later starts printing at 30 m.
                    firstsplit = splitinterval
                End If
                ' The end distance is taken from the last sample at or before graphend whose
                ' following sample reaches graphend. The total distance is then this minus the
                ' start distance.
                If PacerDeclares.timepoint(count) <= PacerDeclares.graphend And PacerDeclares.timepoint(count + 1) >= PacerDeclares.graphend Then
                    'at end of bout
                    distanceend = PacerDeclares.distance(count)
                End If
                PacerDeclares.avgvelocity += PacerDeclares.velocity(count)
                ' The strict > keeps the earliest sample when the peak value repeats, so the time
                ' of peak is the first time it was reached.
                If PacerDeclares.velocity(count) > PacerDeclares.peakvelocity Then
                    PacerDeclares.peakvelocity = PacerDeclares.velocity(count)
                    PacerDeclares.tmpkvelocity = PacerDeclares.timepoint(count)
                End If
                If count >= 1 Then
                    ' Picks the sample whose neighbours straddle graphstart, which is the velocity
                    ' at the start of the span.
                    If PacerDeclares.timepoint(count - 1) <= PacerDeclares.graphstart And PacerDeclares.timepoint(count + 1) > PacerDeclares.graphstart Then
                        'start point
                        velprofile(0) = PacerDeclares.velocity(count)
                    End If
                    ' A checkpoint is caught on the one sample where elapsed time first reaches
                    ' the threshold while the previous sample was still below it. Example: with
                    ' graphstart 2.00 and samples at 11.99 and 12.00, the 12.00 sample fills slot
                    ' 1. A span shorter than a checkpoint leaves that slot at 0, and the report
                    ' then skips it.
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 10 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 10 Then
                        velprofile(1) = PacerDeclares.velocity(count)
                    End If
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 20 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 20 Then
                        velprofile(2) = PacerDeclares.velocity(count)
                    End If
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 30 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 30 Then
                        velprofile(3) = PacerDeclares.velocity(count)
                    End If
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 40 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 40 Then
                        velprofile(4) = PacerDeclares.velocity(count)
                    End If
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 50 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 50 Then
                        velprofile(5) = PacerDeclares.velocity(count)
                    End If
                    If PacerDeclares.timepoint(count) - PacerDeclares.graphstart >= 60 And PacerDeclares.timepoint(count - 1) - PacerDeclares.graphstart < 60 Then
                        velprofile(6) = PacerDeclares.velocity(count)
                    End If
                End If
                PacerDeclares.avgpower += PacerDeclares.power(count)
                If PacerDeclares.power(count) > PacerDeclares.peakpower Then
                    PacerDeclares.peakpower = PacerDeclares.power(count)
                    PacerDeclares.tmpkpower = PacerDeclares.timepoint(count)
                End If
                PacerDeclares.avghforce += PacerDeclares.hforce(count)
                If PacerDeclares.hforce(count) > PacerDeclares.peakhforce Then
                    PacerDeclares.peakhforce = PacerDeclares.hforce(count)
                    PacerDeclares.tmpkhforce = PacerDeclares.timepoint(count)
                End If
                PacerDeclares.avgvforce += PacerDeclares.vforce(count)
                If PacerDeclares.vforce(count) > PacerDeclares.peakvforce Then
                    PacerDeclares.peakvforce = PacerDeclares.vforce(count)
                    PacerDeclares.tmpkvforce = PacerDeclares.timepoint(count)
                End If
                ' count > 1 is needed because the test below reads the previous sample's distance.
                If count > 1 And splitinterval <= 100 Then
                    ' The current split mark lies between the previous and current sample
                    ' distances, so its crossing time is found by linear interpolation, and only
                    ' one mark is consumed per sample.
                    If splitinterval * PacerDeclares.splitdistance >= PacerDeclares.distance(count - 1) And splitinterval * PacerDeclares.splitdistance <= PacerDeclares.distance(count) Then
                        'find interpolated time - between samples
                        tmptime = PacerDeclares.timepoint(count) - PacerDeclares.timepoint(count - 1)
                        tmpdistance = (splitinterval * PacerDeclares.splitdistance - PacerDeclares.distance(count - 1)) / (PacerDeclares.distance(count) - PacerDeclares.distance(count - 1))
                        ' Example: a 20 m mark, distances 19.5 and 20.5 m, and times 3.00 and 3.01
                        ' s give a fraction of 0.5/1.0 = 0.5, so the split time is 3.00 + 0.01*0.5
                        ' = 3.005 s.
                        splittimes(splitinterval) = PacerDeclares.timepoint(count - 1) + (tmptime * tmpdistance)
                        splitinterval += 1
                    End If
                End If
                tmpcount += 1

            End If
        Next count

        ' The side counts and sums are shared fields accumulated with +=, so they are reset here
        ' before the step pass.
        PacerDeclares.rightcount = 0
        PacerDeclares.averagerightsteplength = 0
        PacerDeclares.averagerightsteprate = 0
        PacerDeclares.averagerightstephforce = 0
        PacerDeclares.averagerightstepvforce = 0
        PacerDeclares.averagerightstepwork = 0
        PacerDeclares.averagerightsteppower = 0

        PacerDeclares.leftcount = 0
        PacerDeclares.averageleftsteplength = 0
        PacerDeclares.averageleftsteprate = 0
        PacerDeclares.averageleftstephforce = 0
        PacerDeclares.averageleftstepvforce = 0
        PacerDeclares.averageleftstepwork = 0
        PacerDeclares.averageleftsteppower = 0

        PacerDeclares.averageflighttime = 0
        PacerDeclares.averageleftflighttime = 0
        PacerDeclares.averagerightflighttime = 0

        PacerDeclares.averagecontacttime = 0
        PacerDeclares.averageleftcontacttime = 0
        PacerDeclares.averagerightcontacttime = 0


        For count = 1 To PacerDeclares.stepcount
            ' A step belongs to the span when its toe-off time lies inside it, inclusive at both
            ' ends. The rightleg flag decides which side's sums it adds to.
            If PacerDeclares.toeofftime(count) >= PacerDeclares.graphstart And PacerDeclares.toeofftime(count) <= PacerDeclares.graphend Then
                If PacerDeclares.rightleg(count) Then
                    PacerDeclares.rightcount += 1
                    PacerDeclares.averagerightsteplength += PacerDeclares.steplength(count)
                    PacerDeclares.averagerightsteprate += PacerDeclares.steprate(count)
                    PacerDeclares.averagerightstephforce += PacerDeclares.stepavghforce(count)
                    PacerDeclares.averagerightstepvforce += PacerDeclares.stepavgvforce(count)
                    PacerDeclares.averagerightstepwork += PacerDeclares.stepwork(count)
                    PacerDeclares.averagerightsteppower += PacerDeclares.stepavgpower(count)
                    PacerDeclares.averagerightcontacttime += PacerDeclares.contacttime(count)
                    PacerDeclares.averagerightflighttime += PacerDeclares.flighttime(count)
                Else
                    PacerDeclares.leftcount += 1
                    PacerDeclares.averageleftsteplength += PacerDeclares.steplength(count)
                    PacerDeclares.averageleftsteprate += PacerDeclares.steprate(count)
                    PacerDeclares.averageleftstephforce += PacerDeclares.stepavghforce(count)
                    PacerDeclares.averageleftstepvforce += PacerDeclares.stepavgvforce(count)
                    PacerDeclares.averageleftstepwork += PacerDeclares.stepwork(count)
                    PacerDeclares.averageleftsteppower += PacerDeclares.stepavgpower(count)
                    PacerDeclares.averageleftcontacttime += PacerDeclares.contacttime(count)
                    PacerDeclares.averageleftflighttime += PacerDeclares.flighttime(count)
                End If
            End If
        Next
        ' Each side's sums are divided by that side's step count, giving per-side means over the
        ' steps in the span.
        PacerDeclares.averagerightsteplength /= PacerDeclares.rightcount
        PacerDeclares.averagerightstephforce /= PacerDeclares.rightcount
        PacerDeclares.averagerightstepvforce /= PacerDeclares.rightcount
        PacerDeclares.averagerightstepwork /= PacerDeclares.rightcount
        PacerDeclares.averagerightsteppower /= PacerDeclares.rightcount
        PacerDeclares.averagerightsteprate /= PacerDeclares.rightcount
        PacerDeclares.averagerightcontacttime /= PacerDeclares.rightcount
        PacerDeclares.averagerightflighttime /= PacerDeclares.rightcount

        PacerDeclares.averageleftsteplength /= PacerDeclares.leftcount
        PacerDeclares.averageleftsteprate /= PacerDeclares.leftcount
        PacerDeclares.averageleftstephforce /= PacerDeclares.leftcount
        PacerDeclares.averageleftstepvforce /= PacerDeclares.leftcount
        PacerDeclares.averageleftstepwork /= PacerDeclares.leftcount
        PacerDeclares.averageleftsteppower /= PacerDeclares.leftcount
        PacerDeclares.averageleftcontacttime /= PacerDeclares.leftcount
        PacerDeclares.averageleftflighttime /= PacerDeclares.leftcount

        ' Ratios are left over right, so 1.000 means the two sides match. Example: a left step
        ' length of 2.10 m and a right one of 2.00 m give 1.050.
        PacerDeclares.steplengthratio = PacerDeclares.averageleftsteplength / PacerDeclares.averagerightsteplength
        PacerDeclares.stephforceratio = PacerDeclares.averageleftstephforce / PacerDeclares.averagerightstephforce
        PacerDeclares.stepvforceratio = PacerDeclares.averageleftstepvforce / PacerDeclares.averagerightstepvforce
        PacerDeclares.stepworkratio = PacerDeclares.averageleftstepwork / PacerDeclares.averagerightstepwork
        PacerDeclares.steppowerratio = PacerDeclares.averageleftsteppower / PacerDeclares.averagerightsteppower
        ' Uses the reciprocals of step rate, which are step durations, so this equals the right
        ' rate over the left rate. Example: left 3.0 Hz and right 3.2 Hz give (1/3.0)/(1/3.2) =
        ' 1.067.
        PacerDeclares.steprateratio = (1 / PacerDeclares.averageleftsteprate) / (1 / PacerDeclares.averagerightsteprate)
        PacerDeclares.flightratio = PacerDeclares.averageleftflighttime / PacerDeclares.averagerightflighttime
        PacerDeclares.contactratio = PacerDeclares.averageleftcontacttime / PacerDeclares.averagerightcontacttime
        Dim symmetryindex As Single

        'treadmill
        If PacerDeclares.treadmilltype = forcetreadmill Then
            symmetryindex = PacerDeclares.steplengthratio + PacerDeclares.stephforceratio + PacerDeclares.stepvforceratio + PacerDeclares.stepworkratio + PacerDeclares.steppowerratio + PacerDeclares.steprateratio
            symmetryindex /= 6
        End If

        'static
        If PacerDeclares.treadmilltype = curve3 Then
            ' For this type only the two force ratios and the power ratio are averaged.
            symmetryindex = PacerDeclares.stephforceratio + PacerDeclares.stepvforceratio + PacerDeclares.steppowerratio
            symmetryindex /= 3
        End If

        ' splitinterval stands one past the last mark found, so splitcount is the number of the
        ' last timed mark. When no mark was crossed, it is firstsplit - 1 and the split table
        ' prints no rows.
        splitcount = splitinterval - 1

        ' The sample means divide by tmpcount, the number of samples that fell inside the span in
        ' the first pass.
        PacerDeclares.avgvelocity /= tmpcount
        PacerDeclares.avgpower /= tmpcount
        PacerDeclares.avghforce /= tmpcount
        PacerDeclares.avgvforce /= tmpcount

        PacerDeclares.totaldistance = distanceend - distancestart
        ' The reported time is the span length itself, from graphstart to graphend, and not the
        ' time between the first and last samples found.
        PacerDeclares.totaltime = PacerDeclares.graphend - PacerDeclares.graphstart


        ' Str puts a leading space before a positive number, which is why the name and body mass
        ' lines read with single spacing here.
        Report = "Performance Report" & vbCrLf & "ID: " & Athlete(CurrentAthlete).PlayerID & " " & vbCrLf & "Name: " & Athlete(CurrentAthlete).Firstname & " " & Athlete(CurrentAthlete).Surname & vbCrLf & "Bodyweight: " & Microsoft.VisualBasic.Str(Athlete(CurrentAthlete).Bodymass) & vbCrLf & System.DateTime.Now & vbCrLf
        Report &= "Period = " & Format(PacerDeclares.graphstart, "0.00") & " to " & Format(PacerDeclares.graphend, "0.00") & " seconds." & vbCrLf
        Report &= "Total distance = " & Format(PacerDeclares.totaldistance, "0.0") & " " & PacerDeclares.distanceunits & " in a time of " & Format(PacerDeclares.totaltime, "0.00") & " seconds" & vbCrLf & vbCrLf
        ' The columns are lined up only with tabs, so each row's label padding and tab count must
        ' stay matched to this header for the table to align.
        Report &= "             " & vbTab & "Avg" & vbTab & vbTab & "Peak" & vbTab & vbTab & "Time of Peak" & vbCrLf
        Report &= "Velocity " & vbTab & Format(PacerDeclares.avgvelocity, "0.0") & vbTab & vbTab & Format(PacerDeclares.peakvelocity, "0.0") & vbTab & vbTab & Format(PacerDeclares.tmpkvelocity, "0.0") & vbCrLf
        Report &= "Power    " & vbTab & Format(PacerDeclares.avgpower, "0.") & vbTab & vbTab & Format(PacerDeclares.peakpower, "0.") & vbTab & vbTab & Format(PacerDeclares.tmpkpower, "0.00") & vbCrLf
        Report &= "HForce   " & vbTab & Format(PacerDeclares.avghforce, "0.") & vbTab & vbTab & Format(PacerDeclares.peakhforce, "0.") & vbTab & vbTab & Format(PacerDeclares.tmpkhforce, "0.00") & vbCrLf
        Report &= "VForce   " & vbTab & Format(PacerDeclares.avgvforce, "0") & vbTab & vbTab & Format(PacerDeclares.peakvforce, "0") & vbTab & vbTab & Format(PacerDeclares.tmpkvforce, "0.00") & vbCrLf
        Report &= vbCrLf & "Velocity Profile" & vbCrLf
        Report &= "time" & vbTab & "speed" & vbTab & vbTab & "perc" & vbCrLf

        For count = 0 To 6
            If velprofile(count) > 0 Then
                ' Each checkpoint's speed is shown as a percentage of the span's peak velocity.
                ' Example: 8.50 at 10 s against a peak of 10.0 prints 85.0%.
                Report &= Format(count * 10, "0") & vbTab & Format(velprofile(count), "0.00") & vbTab & vbTab & Format((velprofile(count) / PacerDeclares.peakvelocity) * 100, "0.0") & "%" & vbCrLf
            End If
        Next
        Report &= vbCrLf & "Gait Parameters" & vbCrLf
        Report &= "Total number of steps = " & Format(PacerDeclares.leftcount + PacerDeclares.rightcount, "0") & " consisting of " & Microsoft.VisualBasic.Str(PacerDeclares.leftcount) & " left and " & Microsoft.VisualBasic.Str(PacerDeclares.rightcount) & " right" & vbCrLf
        Report &= "Parameter   " & vbTab & vbTab & "Avg" & vbTab & vbTab & "Left" & vbTab & vbTab & "Right" & vbTab & vbTab & "Ratio" & vbCrLf
        ' The Avg column is the plain mean of the left and right averages, not a mean over all
        ' steps, so it weights both sides equally even when their step counts differ.
        Report &= "rate (Hz)" & vbTab & vbTab & Format(((PacerDeclares.averageleftsteprate + PacerDeclares.averagerightsteprate) / 2), "0.00") & vbTab & vbTab & Format(PacerDeclares.averageleftsteprate, "0.00") & vbTab & vbTab & Format(PacerDeclares.averagerightsteprate, "0.00") & vbTab & vbTab & Format(PacerDeclares.steprateratio, "0.000") & vbCrLf
        Report &= "length (m)" & vbTab & vbTab & Format(((PacerDeclares.averageleftsteplength + PacerDeclares.averagerightsteplength) / 2), "0.00") & vbTab & vbTab & Format(PacerDeclares.averageleftsteplength, "0.00") & vbTab & vbTab & Format(PacerDeclares.averagerightsteplength, "0.00") & vbTab & vbTab & Format(PacerDeclares.steplengthratio, "0.000") & vbCrLf
        Report &= "hforce (N)" & vbTab & vbTab & Format(((PacerDeclares.averagerightstephforce + PacerDeclares.averageleftstephforce) / 2), "0") & vbTab & vbTab & Format(PacerDeclares.averageleftstephforce, "0") & vbTab & vbTab & Format(PacerDeclares.averagerightstephforce, "0") & vbTab & vbTab & Format(PacerDeclares.stephforceratio, "0.000") & vbCrLf
        Report &= "vforce (N)" & vbTab & vbTab & Format(((PacerDeclares.averagerightstepvforce + PacerDeclares.averageleftstepvforce) / 2), "0") & vbTab & vbTab & Format(PacerDeclares.averageleftstepvforce, "0") & vbTab & vbTab & Format(PacerDeclares.averagerightstepvforce, "0") & vbTab & vbTab & Format(PacerDeclares.stepvforceratio, "0.000") & vbCrLf
        ' Flight and contact times are multiplied by 1000 so they appear in milliseconds, as the
        ' row labels state.
        Report &= "flight (ms)" & vbTab & vbTab & Format(((PacerDeclares.averagerightflighttime + PacerDeclares.averageleftflighttime) / 2) * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.averageleftflighttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.averagerightflighttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.flightratio, "0.000") & vbCrLf
        Report &= "contact (ms)" & vbTab & vbTab & Format(((PacerDeclares.averagerightcontacttime + PacerDeclares.averageleftcontacttime) / 2) * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.averageleftcontacttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.averagerightcontacttime * 1000, "0") & vbTab & vbTab & Format(PacerDeclares.contactratio, "0.000") & vbCrLf

        ' The work row is written only for the force treadmill type, which is also the only type
        ' whose symmetry index includes the work ratio.
        If PacerDeclares.treadmilltype = forcetreadmill Then
            Report &= "work (j)" & vbTab & vbTab & Format(((PacerDeclares.averagerightstepwork + PacerDeclares.averageleftstepwork) / 2), "0.0") & vbTab & vbTab & Format(PacerDeclares.averageleftstepwork, "0.0") & vbTab & vbTab & Format(PacerDeclares.averagerightstepwork, "0.0") & vbTab & vbTab & Format(PacerDeclares.stepworkratio, "0.000") & vbCrLf
        End If
        Report &= "power (W)" & vbTab & vbTab & Format(((PacerDeclares.averagerightsteppower + PacerDeclares.averageleftsteppower) / 2), "0") & vbTab & vbTab & Format(PacerDeclares.averageleftsteppower, "0") & vbTab & vbTab & Format(PacerDeclares.averagerightsteppower, "0") & vbTab & vbTab & Format(PacerDeclares.steppowerratio, "0.000") & vbCrLf
        Report &= "SYMMETRY INDEX = " & Format(symmetryindex, "0.000") & vbCrLf

        count = 1
        ' Printing restarts from the first mark beyond the start distance, so marks passed before
        ' the span are not listed.
        splitinterval = firstsplit
        Report &= vbCrLf & "Split Times" & vbCrLf & "dist" & vbTab & "time" & vbCrLf
        While splitinterval <= splitcount
            ' Each row shows the mark's distance, which is its number times splitdistance, and its
            ' interpolated crossing time.
            Report &= Format(splitinterval * PacerDeclares.splitdistance, "0") & vbTab & Format(splittimes(splitinterval), "0.00") & vbCrLf
            splitinterval += 1

        End While
        Dim BoldFont As System.Drawing.Font
        Dim NormalFont As System.Drawing.Font
        BoldFont = New System.Drawing.Font(RichTextBoxReport.Font, FontStyle.Bold)
        NormalFont = New System.Drawing.Font(RichTextBoxReport.Font, FontStyle.Regular)
        ' The whole text is first set to the regular font so that any earlier styling is cleared
        ' before the headings are made bold.
        RichTextBoxReport.Text = Report
        RichTextBoxReport.SelectAll()
        RichTextBoxReport.SelectionFont = NormalFont
        ' Find selects the first match of the literal and returns its start position, and the
        ' following font assignment styles that selection. Renaming a heading in the report text
        ' therefore means changing the matching Find string too.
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
        ' Only the "SYMMETRY INDEX" label is coloured red; the number after it keeps the default
        ' colour.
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
            If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            strFname = SaveFileDialog.FileName
            ' RichText keeps the bold headings and red label in the saved file. A cancelled dialog
            ' leaves without writing anything.
            RichTextBoxReport.SaveFile(strFname, RichTextBoxStreamType.RichText)

        Catch ex As Exception
            FileClose(1)
            ' The message shows the full exception text, including the stack trace, and the method
            ' then returns without rethrowing.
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
        ' Val reads the leading number of the item text, so an item such as "20 Hz" stores 20.
        ' Only an accepted value reaches distancefiltercutoff and is persisted through
        ' SaveSettings.
        distancefiltercutoff = Val(ListBoxDFilterCutoff.SelectedItem)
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
        ' Only an accepted value is stored in velocityfiltercutoff and persisted through
        ' SaveSettings.
        velocityfiltercutoff = Val(ListBoxVFilterCutoff.SelectedItem)
        SaveSettings()
    End Sub
#End Region

End Class
