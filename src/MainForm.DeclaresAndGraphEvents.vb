' Holds the program-wide state shared by the measurement code, and wires MainForm controls to that
' state. The module keeps fixed-size per-sample arrays, per-step gait arrays, and unit,
' calibration and licensing fields as public globals that any code in the project can read and
' write. The form handlers copy control values into those globals and export the range of data the
' charts currently cover to columnar text files. The mouse-move handlers turn the cursor position
' into an array index and list the values at that index in a label. The method radio buttons set
' the global method before calling GaitMeasures and then PlotSeries.
Imports System.IO
Imports System.Globalization
Imports System.Math
Imports System.Threading.Thread
Imports System.Media
Imports System.Windows.Forms.Form
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports System.Net
Imports PacerPerformanceSystem.My
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Devices
Imports System.Globalization.CultureInfo

Module PacerDeclares
    ''' <summary>
    ''' ANSI entry point of the MCI command-string interface in winmm.dll. It takes a command
    ''' string, a return buffer and that buffer's length, and a callback window handle. It returns
    ''' zero on success and an MCI error code otherwise.
    ''' </summary>
    Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As IntPtr) As Integer
    ''' <summary>
    ''' ListBoxLanguage_SelectedIndexChanged overwrites this with one of "English", "Japanese" or
    ''' "Chinese" before it calls ChangeLanguage.
    ''' </summary>
    Public language As String = "English"

    ''' <summary>
    ''' ParseExact with the invariant culture reads the string day-first on every machine, whatever
    ''' the user's regional settings are.
    ''' </summary>
    Public builddate As Date = Date.ParseExact("12/01/2024", "dd/MM/yyyy", CultureInfo.InvariantCulture)
    Public VersionText As String = "2024.1"
    Public CopyrightText As String = "Copyright 2004-2024. All rights reserved."
    ' Main data input arrays based on input sample rate
    Public sample2process As Integer = 0
    ''' <summary>
    ''' The upper bound samplemax gives 1,200,001 elements. Each Single array takes
    ''' about 4.8 MB, and all of them are allocated when the module is first used.
    ''' </summary>
    Public timepoint(samplemax) As Single
    ' note all analog input channels are referred to as VForce but have been adjusted for horizontal or vertical support
    Public distanceraw(samplemax) As Single
    ''' <summary>
    ''' The raw channels share one index with timepoint, so element i of each array belongs to the
    ''' same input sample.
    ''' </summary>
    Public hforceraw(samplemax) As Single
    Public vforceraw(samplemax) As Single
    Public vforce1raw(samplemax) As Single
    Public vforce2raw(samplemax) As Single
    Public vforce3raw(samplemax) As Single
    Public vforce4raw(samplemax) As Single

    ' Main calculated arrays based on output sample rate
    ' note all analog input channels are referred to as VForce but have been adjusted for horizontal or vertical support
    Public distance(samplemax) As Single
    Public velocity(samplemax) As Single
    Public acceleration(samplemax) As Single
    Public work(samplemax) As Single
    Public power(samplemax) As Single
    Public hforce(samplemax) As Single
    Public vforce(samplemax) As Single
    Public vforce1(samplemax) As Single
    Public vforce2(samplemax) As Single
    Public vforce3(samplemax) As Single
    Public vforce4(samplemax) As Single

    ''' <summary>
    ''' The centre-of-pressure arrays use the same index as the other per-sample arrays.
    ''' TChartGraphs_MouseMove and the performance export read COPap(pos) and COPml(pos) at the
    ''' index they compute for every other channel.
    ''' </summary>
    Public COPap(samplemax) As Single
    Public COPml(samplemax) As Single
    ''' <summary>
    ''' Defaults to True, and CheckBoxCenterCOP_CheckedChanged replaces it with the checkbox state
    ''' whenever the box changes.
    ''' </summary>
    Public CenterCOP As Boolean = True
    Public platelength As Single = 0.816
    Public platewidth As Single = 0.3873
    Public vforcethreshold As Single = 40

    ''' <summary>
    ''' These arrays also follow the per-sample index. The graph tooltip shows pacervelocity as the
    ''' target only when pacerloaded is True and shows progvelocity otherwise. The performance
    ''' export always writes pacervelocity in its target column.
    ''' </summary>
    Public HRData(samplemax) As Single
    Public progvelocity(samplemax) As Single
    Public pacertimepoint(samplemax) As Single
    Public pacerdistance(samplemax) As Single
    Public pacervelocity(samplemax) As Single
    Public hrunits As String = "bpm"

    ''' <summary>
    ''' Each element of Program describes one stage. Program(1010) declares 1011 elements, indexes 0
    ''' through 1010.
    ''' </summary>
    Public Structure programstage
        Dim stage As String
        Dim start As Single
        Dim speed As Single
        Dim load As Single
        Dim instruction As String
        Dim soundfile As String
    End Structure
    Public Program(1010) As programstage

    Public recoveryfile As Boolean = False

    Public BrakePercentagesetting As Single = 0.0
    Public metricbrakemax As Short = 57
    Public englishbrakemax As Short = 125
    Public totalinertia As Single = 100
    Public friction As Single = 45

    Public lastsamplecount As Integer  'last sample count to detect new data from pacer

    ' common pacer routine declares
    Public distancecalibration As Single
    Public elapsedtime As Single
    ''' <summary>
    ''' The upper bound of the per-sample arrays above.
    ''' </summary>
    Public Const samplemax As Integer = 1200000
    Public licensed As Boolean
    Public licenseinfo As String
    Public validlicense As Boolean
    Public licensedate As Date
    Public licenseexpire As Date
    Public licenseename As String
    Public licensenum As String
    Public daystoexpiry As Integer
    Public XPV7Interface As Boolean
    Public MCCInterface As Boolean
    Public XPV7SerialNumber As String
    ''' <summary>
    ''' Both are compared with timepoint in ButtonExportPerformanceData_Click. A sample is written
    ''' when its time lies between them, with both ends included.
    ''' </summary>
    Public graphstart As Single
    Public graphend As Single
    Public gaitgraphstart As Long
    Public gaitgraphend As Long
    Public method As Integer
    Public averageflighttime As Single
    Public averageleftflighttime As Single
    Public averagerightflighttime As Single
    Public flightratio As Single
    Public averagecontacttime As Single
    Public averageleftcontacttime As Single
    Public averagerightcontacttime As Single
    Public contactratio As Single
    Public contacttimemax As Single
    ''' <summary>
    ''' The per-step arrays are indexed by step number, and the upper bound 10000 gives 10001
    ''' entries. The stride tooltip accepts step indexes only up to 9000. The gait export indexes
    ''' these arrays with the stride chart's bottom-axis range.
    ''' </summary>
    Public rightleg(10000) As Boolean
    Public stepcount As Integer
    Public flightcount As Integer
    Public leftcount As Integer
    Public rightcount As Integer
    Public flightthreshold As Single
    Public flighttime(10000) As Single
    Public contacttime(10000) As Single
    Public leftvforce(10000) As Single
    Public rightvforce(10000) As Single
    Public lefthforce(10000) As Single
    Public righthforce(10000) As Single
    Public toeofftime(10000) As Single
    Public footstriketime(10000) As Single
    Public steprate(10000) As Single
    Public stepflight(10000) As Single
    Public averageleftsteprate As Single
    Public averagerightsteprate As Single
    Public steprateratio As Single

    Public steplength(10000) As Single
    Public averageleftsteplength As Single
    Public averagerightsteplength As Single
    Public steplengthratio As Single
    Public stepavgvforce(10000) As Single
    Public averageleftstepvforce As Single
    Public averagerightstepvforce As Single
    Public stepvforceratio As Single
    Public stepavghforce(10000) As Single
    Public averageleftstephforce As Single
    Public averagerightstephforce As Single
    Public stephforceratio As Single
    Public stepwork(10000) As Single
    Public averageleftstepwork As Single
    Public averagerightstepwork As Single
    Public stepworkratio As Single
    Public stepavgpower(10000) As Single
    Public averageleftsteppower As Single
    Public averagerightsteppower As Single
    Public steppowerratio As Single
    Public leftsupport As Boolean
    Public rightsupport As Boolean
    Public flight As Boolean
    Public doublesupport As Boolean
    Public RTStrideLength As Single
    Public RTStrideFrequency As Single
    Public RTStrideLengthPerc As Single
    Public RTFlightTimePerc As Single
    Public RTContactTimePerc As Single
    Public RTVForcePerc As Single
    Public RTHForcePerc As Single
    Public RTWalk As Boolean
    Public leftsteps As Single
    Public rightsteps As Single
    Public currentspeed As Single
    Public accelerationfiltercutoff As Single
    Public velocityfiltercutoff As Single
    Public distancefiltercutoff As Single
    Public vforcefiltercutoff As Single
    Public hforcefiltercutoff As Single
    Public COPfiltercutoff As Single
    Public hforcecal As Single
    Public hforceoffset As Single
    Public vforcecal As Single
    Public loadcell1 As Single
    Public loadcell2 As Single
    Public loadcell3 As Single
    Public loadcell4 As Single
    Public vforceoffset As Single
    Public vforceoffset1 As Single
    Public vforceoffset2 As Single
    Public vforceoffset3 As Single
    Public vforceoffset4 As Single
    Public ADHForce1 As Single
    Public ADHForce2 As Single
    Public ADVForce1 As Single
    Public ADVForce2 As Single
    Public demo As Boolean
    Public showrealtime As Boolean
    Public pacertime As Long
    Public datarate As Single
    Public tachotally As Single
    Public worktally As Single
    Public timeunits As String
    Public distanceunits As String
    Public speedunits As String
    Public forceunits As String
    Public workunits As String
    Public powerunits As String
    Public prevunits As String
    Public distanceconv As Single
    Public speedconv As Single
    Public forceconv As Single
    Public workconv As Single
    Public powerconv As Single
    Public configfile As String
    Public PPSPublicFolder As String
    Public exepath As String
    Public exefolder As String
    Public datafolder As String
    Public programfolder As String
    Public helpfolder As String
    Public programfile As String
    Public soundfolder As String
    Public programdescription As String
    Public programrunning As Boolean
    Public programstages As Integer
    Public targetspeed As Single
    Public averagesamplerate As Single
    Public newrecoveryfile As Boolean
    Public messagestart As Long
    Public countinstage As Boolean
    Public demofile As String
    Public totaldistance As Single
    Public totaltime As Single
    Public peakvelocity As Single
    Public avgvelocity As Single
    Public peakpower As Single
    Public avgpower As Single
    Public peakhforce As Single
    Public avghforce As Single
    Public peakvforce As Single
    Public avgvforce As Single
    Public tmpkvelocity As Single
    Public tmpkpower As Single
    Public tmpkhforce As Single
    Public tmpkvforce As Single
    Public pacerloaded As Boolean
    Public pacersamples As Integer
    Public units As Integer
    ''' <summary>
    ''' These are the two values declared for the units field.
    ''' </summary>
    Public Const metric As Short = 1
    Public Const english As Short = 2
    Public calmode As Integer
    ''' <summary>
    ''' Seven distinct codes, 0 to 6, declared right after calmode. Code that compares calmode can
    ''' use these names.
    ''' </summary>
    Public Const datacollect As Short = 0
    Public Const zerohforce As Short = 1
    Public Const zerovforce As Short = 2
    Public Const calhforce1 As Short = 3
    Public Const calhforce2 As Short = 4
    Public Const calvforce1 As Short = 5
    Public Const calvforce2 As Short = 6

    Public treadmilltype As Short
    ''' <summary>
    ''' These are the two values declared for treadmilltype.
    ''' </summary>
    Public Const forcetreadmill As Short = 1
    Public Const curve3 As Short = 2
    Public timedstart As Boolean
    Public datasaved As Boolean
    Public collectingdata As Boolean
    Public splitdistance As Single
    Public exceloutput As Boolean
    ''' <summary>
    ''' The Excel fields are typed Object, so calls on them are late-bound and resolved at run time.
    ''' </summary>
    Public excelobj As Object
    Public excelrow As Integer
    Public excelversion As String
    ' squad evaluation defines
    Public xlSquad As Object
    Public xlSquadWbook As Object
    Public xlSquadSheet As Object
    Public SquadFileName As String
    Public NumAthletes As Integer
    ''' <summary>
    ''' One roster entry per athlete. Athlete(1000) declares 1001 slots, and CurrentAthlete and
    ''' NumAthletes are kept alongside it.
    ''' </summary>
    Structure AthleteInfo
        Public PlayerID As String
        Public Firstname As String
        Public Surname As String
        Public Bodymass As Single
    End Structure
    Public Athlete(1000) As AthleteInfo
    Public CurrentAthlete As Integer
    Public TimeStamp As String
    Public weight As Single
    Public ProgramDataDirectory As String
    Public testnew As Boolean

End Module

Partial Class MainForm

    Private Sub TextBoxCurve3Friction_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCurve3Friction.TextChanged
        ' Val reads the longest leading numeric prefix and always uses a period as the decimal
        ' separator. For example, "45.5kg" gives 45.5, while an empty box or text starting with a
        ' letter gives 0.
        friction = Val(TextBoxCurve3Friction.Text)
    End Sub

    Private Sub TextBoxCurve3Inertia_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCurve3Inertia.TextChanged
        ' Each keystroke reparses the whole text with Val, so a partly typed value such as "1" is
        ' stored until the next change.
        totalinertia = Val(TextBoxCurve3Inertia.Text)
    End Sub


    ''' <summary>
    ''' Writes one row per step across the range the stride chart's bottom axis currently shows. The
    ''' Long counter turns the axis minimum and maximum into step indexes. No Handles clause is
    ''' shown, so the handler runs only if it is attached elsewhere.
    ''' </summary>
    Private Sub ButtonExportGaitData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim c As Long
        Dim outfile As String
        Dim leg As String
        Try

            SaveFileDialog.InitialDirectory = datafolder
            SaveFileDialog.Filter = "Trial files (*.txt)|*.txt|All files (*.*)|*.*"
            ' Cancelling the dialog leaves without opening any file.
            If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            outfile = SaveFileDialog.FileName
            Cursor.Current = Cursors.WaitCursor
            ' File number 1 is fixed, and OpenMode.Output creates the file or truncates an
            ' existing one.
            FileOpen(1, outfile, OpenMode.Output)
            PrintLine(1, "stepcount", "time", "leg", "steplength", "steprate", "stepavgvforce", "stepavghforce", "stepwork", "stepavgpower")
            ' For example, an axis range of 20 to 25 writes six rows, for steps 20 through 25
            ' inclusive.
            For c = TChartStride.Axes.Bottom.Minimum To TChartStride.Axes.Bottom.Maximum
                If rightleg(c) Then
                    leg = "right"
                Else
                    leg = "left"
                End If
                ' The time column comes from toeofftime for the step, and leg is derived from
                ' rightleg: True writes "right", False writes "left".
                PrintLine(1, Format(c, "0"), Format(toeofftime(c), "0.000"), leg, Format(steplength(c), "0.000"), Format(steprate(c), "0.000"), Format(stepavgvforce(c), "0.0"), Format(stepavghforce(c), "0.0"), Format(stepwork(c), "0.00"), Format(stepavgpower(c), "0.0"))
            Next
            FileClose(1)
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            ' Closes file number 1 so the handle is not left open after a failure partway through
            ' the write.
            FileClose(1)
            MsgBox("Error saving trial data." & vbCrLf & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Writes every sample whose time falls inside graphstart..graphend, scanning indexes 0 through
    ''' SampleCount. The header lists eleven columns in the same order as the values on each row.
    ''' </summary>
    Private Sub ButtonExportPerformanceData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim c As Long
        Dim outfile As String

        Try
            SaveFileDialog.InitialDirectory = datafolder
            SaveFileDialog.Filter = "Trial files (*.txt)|*.txt|All files (*.*)|*.*"
            If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            outfile = SaveFileDialog.FileName
            Cursor.Current = Cursors.WaitCursor
            FileOpen(1, outfile, OpenMode.Output)
            PrintLine(1, "time", "distance", "velocity", "acceleration", "power", "hforce", "vforce", "target", "heartrate", "COPML", "COPAP")
            For c = 0 To SampleCount
                ' For example, with graphstart 2 and graphend 5, only samples whose timepoint is
                ' from 2 to 5 inclusive are written, and the rest of the scan is skipped row by
                ' row.
                If timepoint(c) >= graphstart And timepoint(c) <= graphend Then
                    PrintLine(1, Format(timepoint(c), "0.000"), Format(distance(c), "0.000"), Format(velocity(c), "0.000"), Format(acceleration(c), "0.000"), Format(power(c), "0.0"), Format(hforce(c), "0.0"), Format(vforce(c), "0.0"), Format(pacervelocity(c), "0.000"), Format(HRData(c), "0"), Format(COPml(c), "0.000"), Format(COPap(c), "0.000"))
                End If
            Next
            FileClose(1)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            FileClose(1)
            MsgBox("Error saving trial data." & vbCrLf & ex.ToString())
        End Try
    End Sub
    Private Sub CheckBoxCenterCOP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCenterCOP.CheckedChanged
        CenterCOP = CheckBoxCenterCOP.Checked
    End Sub
    Private Sub ButtonCheckLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheckLicense.Click
        Dim licensefile As String
        Dim webAddress As String
        Dim webfolder As String
        Dim checkversion As Boolean

        ' Without a network the handler only shows a message and touches no files.
        If My.Computer.Network.IsAvailable = True Then
            webAddress = "https://www.licenses.example/protected/"
            licensefile = "PPSLicense.enc"
            webfolder = PPSPublicFolder & "\"
            checkversion = False
            Try

            ' The current license file is renamed with an "Old" prefix before the download, so the
            ' new file can take the original name. If any step in the Try throws, execution jumps
            ' to the Catch and the Old-prefixed file is not deleted.
            My.Computer.FileSystem.RenameFile(PPSPublicFolder & "\" & licensefile, "Old" & licensefile)

            Dim MyWebClient1 As New WebClient
            ' Setting SecurityProtocol is process-wide and makes later WebClient requests in this
            ' process use TLS 1.2.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' download the updated license file
            MyWebClient1.DownloadFile(webAddress & licensefile, webfolder & licensefile)
            ' No error messages so safe to delete the old license file
            My.Computer.FileSystem.DeleteFile(PPSPublicFolder & "\" & "Old" & licensefile)
            MsgBox("License data updated")
            ' The license is rechecked only after the new file has been downloaded and the old
            ' copy deleted.
            validlicense = CheckValidLicense()
            Catch ex As Exception
                MsgBox("License could not be checked." & vbCrLf & ex.Message)
            End Try
        Else
            MsgBox("Internet connection required to check license")
        End If

    End Sub

    Private Sub TChartGraphs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartGraphs.MouseMove
        Dim pos As Long
        Dim gchartvalues As String
        ' CalcPosPoint converts the pixel column to a bottom-axis value in seconds, and
        ' multiplying by SampleRate gives a sample index. Assigning to Long rounds, so 2.5 s at
        ' 100 samples per second gives index 250.
        pos = TChartGraphs.Axes.Bottom.CalcPosPoint(e.X) * SampleRate
        ' A position left of the first sample or past SampleCount - 1 leaves the label showing its
        ' previous text.
        If pos < 0 Or pos > SampleCount - 1 Then Exit Sub
        ' The time line is always shown. Each series line below is added only when that series'
        ' checkbox is checked.
        gchartvalues = "time = " & Format(TChartGraphs.Axes.Bottom.CalcPosPoint(e.X), "0.000") & vbCrLf
        If (CheckBoxPlotDistance.Checked = True) Then
            gchartvalues &= "distance = " & Format(distance(pos), "0.00") & vbCrLf
        End If
        If (CheckBoxPlotVelocity.Checked = True) Then
            gchartvalues &= "velocity = " & Format(velocity(pos), "0.00") & vbCrLf
        End If
        If (CheckBoxPlotAcceleration.Checked = True) Then
            gchartvalues &= "acceleration = " & Format(acceleration(pos), "0.00") & vbCrLf
        End If
        If (CheckBoxPlotPower.Checked = True) Then
            gchartvalues &= "power = " & Format(power(pos), "0") & vbCrLf
        End If
        If (CheckBoxPlotHForce.Checked = True) Then
            gchartvalues &= "h-force = " & Format(hforce(pos), "0") & vbCrLf
        End If
        If (CheckBoxPlotVForce.Checked = True) Then
            gchartvalues &= "v-force = " & Format(vforce(pos), "0") & vbCrLf
        End If
        If (CheckBoxPlotCOPAP.Checked = True) Then
            gchartvalues &= "cop-ap = " & Format(COPap(pos), "0.000") & vbCrLf
        End If
        If (CheckBoxPlotCOPML.Checked = True) Then
            gchartvalues &= "cop-ml = " & Format(COPml(pos), "0.000") & vbCrLf
        End If
        If (CheckBoxPlotHeartRate.Checked = True) Then
            gchartvalues &= "hr = " & Format(HRData(pos), "0") & vbCrLf
        End If
        If (CheckBoxPlotTarget.Checked = True) Then
            If pacerloaded = True Then
                gchartvalues &= "target = " & Format(pacervelocity(pos), "0.00") & vbCrLf
            Else
                gchartvalues &= "target = " & Format(progvelocity(pos), "0.00") & vbCrLf
            End If
        End If
        LabelGraphValues.Text = gchartvalues
    End Sub
    Private Sub TChartStride_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartStride.MouseMove
        Dim pos As Long
        Dim SGaitvalues As String
        ' Starts empty, so if the axis title contains neither "secs" nor "step count" the label is
        ' cleared.
        SGaitvalues = ""
        If TChartStride.Axes.Bottom.Title.Text.Contains("secs") Then
            ' In time mode the axis value is seconds, scaled to a sample index into the force
            ' profiles, which hold 10001 samples of one contact.
            pos = TChartStride.Axes.Bottom.CalcPosPoint(e.X) * SampleRate
            ' The upper bound of leftvforce is checked as well as SampleCount, because the
            ' force-profile arrays are much shorter than the per-sample data.
            If pos < 0 Or pos > SampleCount - 1 Or pos > UBound(leftvforce) Then Exit Sub
            SGaitvalues = "time = " & Format(TChartStride.Axes.Bottom.CalcPosPoint(e.X), "0.000") & vbCrLf
            If (CheckBoxLeftVForce.Checked = True) Then
                SGaitvalues &= "LeftVForce = " & Format(leftvforce(pos), "0") & vbCrLf
            End If
            If (CheckBoxRightVForce.Checked = True) Then
                SGaitvalues &= "RightVForce = " & Format(rightvforce(pos), "0") & vbCrLf
            End If
            If (CheckBoxLeftHForce.Checked = True) Then
                SGaitvalues &= "LeftHForce = " & Format(lefthforce(pos), "0.0") & vbCrLf
            End If
            If (CheckBoxRightHForce.Checked = True) Then
                SGaitvalues &= "RightHForce = " & Format(righthforce(pos), "0.0") & vbCrLf
            End If
        End If
        ' In step-count mode the axis value itself is the step index, rounded to the nearest whole
        ' step when it is assigned to Long.
        If TChartStride.Axes.Bottom.Title.Text.Contains("step count") Then
            pos = TChartStride.Axes.Bottom.CalcPosPoint(e.X)
            ' Steps above 9000 are ignored even though the per-step arrays reach index 10000.
            If pos < 0 Or pos > 9000 Then Exit Sub
            SGaitvalues = "step# = " & Format(TChartStride.Axes.Bottom.CalcPosPoint(e.X), "0") & "  "
            ' The leg label comes from rightleg for the same step whose measures are listed below
            ' it.
            If rightleg(pos) Then
                SGaitvalues &= "right" & vbCrLf
            Else
                SGaitvalues &= "left" & vbCrLf
            End If

            If (CheckBoxStepLength.Checked = True) Then
                SGaitvalues &= "step length = " & Format(steplength(pos), "0.000") & vbCrLf
            End If
            If (CheckBoxStepRate.Checked = True) Then
                SGaitvalues &= "step rate = " & Format(steprate(pos), "0.000") & vbCrLf
            End If
            If (CheckBoxContactTime.Checked = True) Then
                SGaitvalues &= "contact time = " & Format(contacttime(pos), "0.000") & vbCrLf
            End If
            If (CheckBoxFlightTime.Checked = True) Then
                SGaitvalues &= "flight time = " & Format(flighttime(pos), "0.000") & vbCrLf
            End If
        End If
        LabelGaitValues.Text = SGaitvalues
    End Sub
    Private Sub CheckBoxDisplayGraphValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDisplayGraphValues.CheckedChanged
        If CheckBoxDisplayGraphValues.Checked = True Then
            LabelGraphValues.Visible = True
        Else
            LabelGraphValues.Visible = False
        End If
    End Sub
    Private Sub CheckBoxRecoveryFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRecoveryFile.CheckedChanged
        If CheckBoxRecoveryFile.Checked = True Then
            recoveryfile = True
        Else
            recoveryfile = False
        End If
    End Sub
    Private Sub ListBoxLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxLanguage.SelectedIndexChanged
        Select ListBoxLanguage.SelectedItem.ToString
            Case "English"
                language = "English"
            Case "Japanese"
                language = "Japanese"
            Case "Chinese"
                language = "Chinese"
        End Select
        ChangeLanguage()
    End Sub
    Private Sub CheckBoxAutoScaleMainGraphs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutoScaleMainGraphs.CheckedChanged
        ' Both autoscale checkboxes only trigger a redraw, so PlotSeries reads the checkbox states
        ' when it runs.
        PlotSeries()
    End Sub
    Private Sub CheckBoxAutoScaleGaitGraphs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutoScaleGaitGraphs.CheckedChanged
        PlotSeries()
    End Sub
    Private Sub RadioButtonMethod1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMethod1.CheckedChanged
        ' method must be set before GaitMeasures runs, and PlotSeries follows so the charts are
        ' drawn after GaitMeasures has run with the new method.
        method = 1
        GaitMeasures()
        PlotSeries()
    End Sub
    Private Sub RadioButtonMethod2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMethod2.CheckedChanged
        ' Changing the checked radio button raises CheckedChanged on both buttons. Whichever
        ' handler runs second sets method last and repeats GaitMeasures and PlotSeries.
        method = 2
        GaitMeasures()
        PlotSeries()
    End Sub
    Private Sub TChartGraphs_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartGraphs.MouseClick
        If e.Button = MouseButtons.Left Then
        End If
    End Sub
    Private Sub TChartGraphs_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartGraphs.MouseDoubleClick
        If e.Button = MouseButtons.Left Then
            ' A left double-click toggles the shared GraphActions form, showing it when hidden and
            ' closing it when visible. TChartStride_MouseDoubleClick uses the same toggle, so a
            ' double-click on either chart affects the same form.
            If GraphActions.Visible = False Then
                GraphActions.Show()
            Else
                GraphActions.Close()
            End If
        End If
    End Sub
    Private Sub TChartStride_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TChartStride.MouseDoubleClick
        If e.Button = MouseButtons.Left Then
            If GraphActions.Visible = False Then
                GraphActions.Show()
            Else
                GraphActions.Close()
            End If
        End If
    End Sub
    Private Sub CheckBoxShowGaitValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowGaitValues.CheckedChanged
        ' Mirrors the checkbox into the label's visibility without changing the label's text.
        If CheckBoxShowGaitValues.Checked = True Then
            LabelGaitValues.Visible = True
        Else
            LabelGaitValues.Visible = False
        End If
    End Sub

End Class
