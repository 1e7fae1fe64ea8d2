' Calibrates the treadmill force readings and loads, edits, saves and runs the exercise program
' grid. The plot checkboxes only redraw through PlotSeries. Each calibration button clears the
' relevant factor or offset, sets calmode, sets a timed end point of 1 or 2 seconds and starts a
' run with StartStopTest. CalZero then averages the recorded samples for that calmode, stores an
' offset or a raw reading, returns calmode to datacollect and appends a log line. The program grid
' has one header row and rows 1 to 1000, matching the Program array; loading fills both, and
' saving writes the array after CommitGridChanges.
Imports Steema.TeeChart
Imports SourceGrid2
Imports SourceGrid2.Cells.Real

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every plot checkbox handler from here down does nothing but call PlotSeries, so a new
    ''' plotted quantity needs another handler of the same form.
    ''' </summary>
    Private Sub CheckBoxVForceGait_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PlotSeries()
    End Sub

    Private Sub CheckBoxHForceGait_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotDistance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotDistance.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotVelocity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotVelocity.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotAcceleration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotAcceleration.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotPower_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotPower.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotHForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotHForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotVForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotVForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotTarget_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotTarget.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotHeartRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotHeartRate.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxStepLength_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStepLength.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxLeftVForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLeftVForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxRightVForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRightVForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxLeftHForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLeftHForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxRightHForce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRightHForce.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxStepRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStepRate.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxContactTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxContactTime.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxFlightTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFlightTime.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotCOPAP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotCOPAP.CheckedChanged
        PlotSeries()
    End Sub

    Private Sub CheckBoxPlotCOPML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlotCOPML.CheckedChanged
        PlotSeries()
    End Sub

    ''' <summary>
    ''' The one-second timed run records the resting horizontal readings that CalZero averages into
    ''' the new offset; hforceoffset starts the run at zero.
    ''' </summary>
    Private Sub ButtonZeroHForce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZeroHForce.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "1.0"
        calmode = zerohforce
        hforceoffset = 0
        StartStopTest()
    End Sub

    ''' <summary>
    ''' All five vertical offsets, the combined one and the four per-channel ones, are cleared
    ''' before the run, as CalZero recomputes each of them.
    ''' </summary>
    Private Sub ButtonZeroVForce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZeroVForce.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "1.0"
        calmode = zerovforce
        vforceoffset = 0
        vforceoffset1 = 0
        vforceoffset2 = 0
        vforceoffset3 = 0
        vforceoffset4 = 0

        StartStopTest()
    End Sub

    ''' <summary>
    ''' Averages samples 2 to SampleCount of the channel chosen by calmode and scales the mean by
    ''' forceconv and the current calibration factor. The zero modes store the negated mean as an
    ''' offset; the two-point modes store the positive mean and recompute the slope. Every branch
    ''' returns calmode to datacollect and undoes the timed end point set by its button. Every call,
    ''' including one where calmode matches no case, appends a line to the calibration log.
    ''' </summary>
    Sub CalZero()
        Dim i As Integer
        Select Case calmode
            Case zerohforce
                hforceoffset = 0
                ' Sample 1 is left out of the sum, which is why the divisor is SampleCount - 1
                ' rather than SampleCount.
                For i = 2 To SampleCount
                    hforceoffset = hforceoffset + hforce(i)
                Next
                ' Example: with SampleCount 5, samples 2 to 5 summing to 400 give a mean of 100;
                ' with forceconv 2 and hforcecal 1 the offset becomes -50.
                hforceoffset = -hforceoffset / (SampleCount - 1) / forceconv / hforcecal
                calmode = datacollect
                ' Setting this text fires TextBoxHForceOffset_TextChanged, which reads it back
                ' with Val, so the invariant culture keeps the decimal point a period.
                TextBoxHForceOffset.Text = hforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture)
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"

            Case zerovforce
                vforceoffset = 0
                vforceoffset1 = 0
                vforceoffset2 = 0
                vforceoffset3 = 0
                vforceoffset4 = 0
                For i = 2 To SampleCount
                    vforceoffset = vforceoffset + vforce(i)
                    vforceoffset1 = vforceoffset1 + vforce1(i)
                    vforceoffset2 = vforceoffset2 + vforce2(i)
                    vforceoffset3 = vforceoffset3 + vforce3(i)
                    vforceoffset4 = vforceoffset4 + vforce4(i)
                Next
                vforceoffset = -vforceoffset / (SampleCount - 1) / forceconv / vforcecal
                vforceoffset1 = -vforceoffset1 / (SampleCount - 1) / forceconv / vforcecal
                vforceoffset2 = -vforceoffset2 / (SampleCount - 1) / forceconv / vforcecal
                vforceoffset3 = -vforceoffset3 / (SampleCount - 1) / forceconv / vforcecal
                vforceoffset4 = -vforceoffset4 / (SampleCount - 1) / forceconv / vforcecal
                calmode = datacollect
                ' Only the combined vertical offset is shown and parsed back from its textbox; the
                ' four per-channel offsets keep the values computed above.
                TextBoxVForceOffset.Text = vforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture)
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"

            ' The HForce buttons set hforcecal to 1 before the run, so this division leaves the
            ' mean in raw units scaled only by forceconv.
            Case calhforce1
                ADHForce1 = 0
                For i = 2 To SampleCount
                    ADHForce1 = ADHForce1 + hforce(i)
                Next
                ADHForce1 = ADHForce1 / (SampleCount - 1) / forceconv / hforcecal
                calmode = datacollect
                LabelADhForce1.Text = Format$(ADHForce1, "0.")
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"
                ' The slope is recomputed after either point is taken, so it uses whatever value
                ' the other point last held.
                CalculateHForceSlope()
            Case calhforce2
                ADHForce2 = 0
                For i = 2 To SampleCount
                    ADHForce2 = ADHForce2 + hforce(i)
                Next
                ADHForce2 = ADHForce2 / (SampleCount - 1) / forceconv / hforcecal
                calmode = datacollect
                LabelADHForce2.Text = Format$(ADHForce2, "0.")
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"
                CalculateHForceSlope()

            Case calvforce1
                ADVForce1 = 0
                For i = 2 To SampleCount
                    ADVForce1 = ADVForce1 + vforce(i)
                Next
                ADVForce1 = ADVForce1 / (SampleCount - 1) / forceconv / vforcecal
                calmode = datacollect
                LabelADVForce1.Text = Format$(ADVForce1, "0.")
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"
                CalculateVForceSlope()
            Case calvforce2
                ADVForce2 = 0
                For i = 2 To SampleCount
                    ADVForce2 = ADVForce2 + vforce(i)
                Next
                ADVForce2 = ADVForce2 / (SampleCount - 1) / forceconv / vforcecal
                calmode = datacollect
                LabelADVForce2.Text = Format$(ADVForce2, "0.")
                CheckBoxTimeEndPoint.Checked = False
                TextTimeTarget.Text = "0.0"
                CalculateVForceSlope()
        End Select
        ' File number 1 is also used by the program file routines, so it is closed straight after
        ' the single line is written.
        FileOpen(1, PPSPublicFolder + "PacerCalibrationLog.txt", OpenMode.Append)
        ' Fields are the date, vforcecal, the combined and four per-channel vertical offsets,
        ' hforcecal and hforceoffset, whichever mode ran.
        PrintLine(1, Date.Today.ToShortDateString, Format(vforcecal, "0.0000"), Format(vforceoffset, "0"), Format(vforceoffset1, "0"), Format(vforceoffset2, "0"), Format(vforceoffset3, "0"), Format(vforceoffset4, "0"), Format(hforcecal, "0.0000"), Format(hforceoffset, "0"))
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Builds a two-point calibration factor: the known loads, converted to newtons, divided by the
    ''' difference of the two raw readings. Example: loads 0 and 10 kg give 0 and 98.0665 N;
    ''' readings 100 and 300 give 98.0665 / 200 = 0.4903325, shown as 0.49033.
    ''' </summary>
    Sub CalculateHForceSlope()
        Dim ADHForce1Value, ADHForce2Value As Single
        ' Equal readings would divide by zero; the text "undefined" is set instead, and the
        ' TextChanged handler then reads it with Val as 0.
        If (ADHForce2 - ADHForce1) = 0 Then
            TextBoxHForceCalFactor.Text = "undefined"
            Exit Sub
        End If
        ' If none of the three unit buttons is checked, both values stay 0 and the factor comes
        ' out 0.
        If RadioButtonNUnits.Checked Then
            ADHForce1Value = Val(TextBoxHForce1.Text)
            ADHForce2Value = Val(TextBoxHForce2.Text)
        End If
        If RadioButtonKGUnits.Checked Then
            ADHForce1Value = Val(TextBoxHForce1.Text) * 9.80665
            ADHForce2Value = Val(TextBoxHForce2.Text) * 9.80665
        End If
        If RadioButtonPoundsUnits.Checked Then
            ADHForce1Value = Val(TextBoxHForce1.Text) * 4.4482216
            ADHForce2Value = Val(TextBoxHForce2.Text) * 4.4482216
        End If
        hforcecal = (ADHForce2Value - ADHForce1Value) / (ADHForce2 - ADHForce1)
        ' Writing this text fires TextBoxHForceCalFactor_TextChanged, which parses it back with
        ' Val. The stored factor is therefore the five-decimal rounded value, written with a
        ' period whatever the system's decimal separator, as Val reads only that.
        TextBoxHForceCalFactor.Text = hforcecal.ToString("0.00000", System.Globalization.CultureInfo.InvariantCulture)
    End Sub
    ''' <summary>
    ''' Same two-point slope as CalculateHForceSlope, using the vertical load textboxes and
    ''' readings, and also rounded to five decimals by the read-back through
    ''' TextBoxVForceCalFactor_TextChanged.
    ''' </summary>
    Sub CalculateVForceSlope()
        Dim ADVForce1Value, ADVForce2Value As Single
        If (ADVForce2 - ADVForce1) = 0 Then
            TextBoxVForceCalFactor.Text = "undefined"
            Exit Sub
        End If
        If RadioButtonNUnits.Checked Then
            ADVForce1Value = Val(TextBoxVForce1.Text)
            ADVForce2Value = Val(TextBoxVForce2.Text)
        End If
        If RadioButtonKGUnits.Checked Then
            ADVForce1Value = Val(TextBoxVForce1.Text) * 9.80665
            ADVForce2Value = Val(TextBoxVForce2.Text) * 9.80665
        End If
        If RadioButtonPoundsUnits.Checked Then
            ADVForce1Value = Val(TextBoxVForce1.Text) * 4.4482216
            ADVForce2Value = Val(TextBoxVForce2.Text) * 4.4482216
        End If
        vforcecal = (ADVForce2Value - ADVForce1Value) / (ADVForce2 - ADVForce1)
        TextBoxVForceCalFactor.Text = vforcecal.ToString("0.00000", System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Factor 1 and offset 0 make the two-second run record readings that CalZero averages as raw
    ''' values for the first known load.
    ''' </summary>
    Private Sub ButtonHForce1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHForce1.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "2.0"
        hforcecal = 1
        hforceoffset = 0
        calmode = calhforce1
        StartStopTest()
    End Sub

    ''' <summary>
    ''' Second point of the horizontal calibration; it may be taken before or after the first, as
    ''' the slope uses the difference of the two.
    ''' </summary>
    Private Sub ButtonHForce2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHForce2.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "2.0"
        hforcecal = 1
        hforceoffset = 0
        calmode = calhforce2
        StartStopTest()
    End Sub

    ''' <summary>
    ''' Only the combined vertical offset is cleared here; the four per-channel offsets keep their
    ''' current values during this run.
    ''' </summary>
    Private Sub ButtonVForce1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVForce1.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "2.0"
        vforcecal = 1
        vforceoffset = 0
        calmode = calvforce1
        StartStopTest()
    End Sub

    Private Sub ButtonVForce2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVForce2.Click
        CheckBoxTimeEndPoint.Checked = True
        TextTimeTarget.Text = "2.0"
        vforcecal = 1
        vforceoffset = 0
        calmode = calvforce2
        StartStopTest()
    End Sub

    ''' <summary>
    ''' These four handlers make each textbox the source of its value: any text change, typed or set
    ''' by code, replaces the variable with Val of the text, which stops at the first character it
    ''' cannot read and gives 0 for non-numeric text.
    ''' </summary>
    Private Sub TextBoxHForceCalFactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHForceCalFactor.TextChanged
        hforcecal = Val(TextBoxHForceCalFactor.Text)
    End Sub

    Private Sub TextBoxVForceCalFactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVForceCalFactor.TextChanged
        vforcecal = Val(TextBoxVForceCalFactor.Text)
    End Sub

    Private Sub TextBoxHForceOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHForceOffset.TextChanged
        hforceoffset = Val(TextBoxHForceOffset.Text)
    End Sub

    Private Sub TextBoxVForceOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVForceOffset.TextChanged
        vforceoffset = Val(TextBoxVForceOffset.Text)
    End Sub

    ''' <summary>
    ''' Builds the grid once: a fixed header row, then rows 1 to 1000 of blank string cells, and
    ''' finally loads the file named by programfile. Any exception is reported in a message box and
    ''' leaves the grid as far as it got.
    ''' </summary>
    Private Sub SetupProgramGrid()
        Dim i, j As Integer
        Try
            GridProgram.BorderStyle = BorderStyle.FixedSingle
            GridProgram.ColumnsCount = 6
            GridProgram.FixedRows = 1
            GridProgram.Rows.Insert(0)

            GridProgram(0, 0) = New SourceGrid2.Cells.Real.ColumnHeader("phase")
            GridProgram(0, 1) = New SourceGrid2.Cells.Real.ColumnHeader("start time")
            GridProgram(0, 2) = New SourceGrid2.Cells.Real.ColumnHeader("speed")
            GridProgram(0, 3) = New SourceGrid2.Cells.Real.ColumnHeader("load")
            GridProgram(0, 4) = New SourceGrid2.Cells.Real.ColumnHeader("instruction")
            GridProgram(0, 5) = New SourceGrid2.Cells.Real.ColumnHeader("sound file")
            For j = 0 To 5
                ' Each column starts at a sixth of the grid width and may then auto-size to its
                ' contents.
                GridProgram.Columns(j).Width = GridProgram.Width / 6
                GridProgram.Columns(j).AutoSizeMode = SourceGrid2.AutoSizeMode.EnableAutoSize
            Next

            ' The 1000 rows must match the bounds used by ClearProgramGrid, ClearProgramArray and
            ' the Program array, as rows and array entries share indices.
            For i = 1 To 1000

                GridProgram.Rows.Insert(i)
                For j = 0 To 5
                    GridProgram(i, j) = New Cell(" ", GetType(String))
                Next
            Next

            LoadProgramFile(programfile)


        Catch ex As Exception
            MsgBox("Error setting up the program grid." & Chr(13) & Chr(10) & ex.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' With action "new" the user picks a file; any other value loads programfolder + programfile.
    ''' The first line must contain "programfile" and the second is the description; after that each
    ''' stage is six fields in the order phase, start, speed, load, instruction, sound file, the
    ''' same layout ButtonSaveProgram_Click writes.
    ''' </summary>
    Sub LoadProgramFile(action As String)
        Dim i As Integer
        Dim taskline As String
        Dim programfilepath As String
        Try
            If action = "new" Then
                OpenFileDialog.InitialDirectory = programfolder
                OpenFileDialog.Filter = "Program files (*.prg)|*.prg|All files (*.*)|*.*"
                If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                programfilepath = OpenFileDialog.FileName
            Else
                programfilepath = programfolder + programfile
            End If
            FileOpen(1, programfilepath, OpenMode.Input)
            taskline = LineInput(1)
            ' A rejected file leaves the current grid, Program array and programstages unchanged.
            If InStr(taskline, "programfile") = 0 Then
                MsgBox("Selected file is not a program file", , "Error opening file")
                FileClose(1)
            Else
                programdescription = LineInput(1)

                TextBoxProgramDescription.Text = programdescription

                'clear grid first

                ClearProgramGrid()
                ClearProgramArray()

                i = 1
                Do
                    ' Each stage is read into Program(i) and copied into grid row i; numbers are
                    ' shown through Str, which gives a period decimal and a leading space for
                    ' positive values.
                    Input(1, Program(i).stage)
                    GridProgram(i, 0).Value = Program(i).stage
                    Input(1, Program(i).start)
                    GridProgram(i, 1).Value = Str(Program(i).start) 'start time
                    Input(1, Program(i).speed)
                    GridProgram(i, 2).Value = Str(Program(i).speed) 'speed
                    Input(1, Program(i).load)
                    GridProgram(i, 3).Value = Str(Program(i).load) 'load
                    Input(1, Program(i).instruction)
                    GridProgram(i, 4).Value = Program(i).instruction 'instruction
                    Input(1, Program(i).soundfile)
                    GridProgram(i, 5).Value = Program(i).soundfile
                    i = i + 1
                Loop Until EOF(1)
                ' i has already been advanced past the last stage read, so one is taken off to
                ' give the stage count.
                programstages = i - 1

                FileClose(1)
                SaveSettings()
            End If
        Catch ex As Exception
            ' Closing file number 1 here keeps it free for the later FileOpen calls on the same
            ' number.
            FileClose(1)
            MsgBox("Error loading program file." & Chr(13) & Chr(10) & ex.ToString)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Blanks only the displayed cells of rows 1 to 1000; the Program array and programstages are
    ''' not touched here.
    ''' </summary>
    Sub ClearProgramGrid()
        Dim j As Integer
        For j = 1 To 1000
            GridProgram(j, 0).Value = ""
            GridProgram(j, 1).Value = ""
            GridProgram(j, 2).Value = ""
            GridProgram(j, 3).Value = ""
            GridProgram(j, 4).Value = ""
            GridProgram(j, 5).Value = ""
        Next
    End Sub
    ''' <summary>
    ''' Resets every Program entry to empty strings and zero numbers, leaving programstages as it
    ''' was.
    ''' </summary>
    Sub ClearProgramArray()
        Dim i As Integer
        For i = 1 To 1000
            Program(i).stage = ""
            Program(i).start = 0
            Program(i).speed = 0
            Program(i).load = 0
            Program(i).instruction = ""
            Program(i).soundfile = ""
        Next
    End Sub
    Private Sub ButtonLoadProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadProgram.Click
        LoadProgramFile("new")

    End Sub

    ''' <summary>
    ''' The pacer is rebuilt from the program on every click, whether starting or stopping. The
    ''' button text doubles as the running state: "Run Program" starts from stage 0, anything else
    ''' stops and hides the on-screen instruction labels. StartStopTest is called in both cases to
    ''' toggle the test itself.
    ''' </summary>
    Private Sub ButtonStartProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartProgram.Click

        CreatePacerFromProgram()
        If ButtonStartProgram.Text = "Run Program" Then
            ButtonStartProgram.Text = "Stop Program"
            programstage = 0
            programrunning = True
        Else
            ButtonStartProgram.Text = "Run Program"
            LabelFlashMessage.Visible = False
            If CheckBoxShowGameConsole.Checked Then My.Forms.Console.LabelConsoleInstruction.Visible = False
            programrunning = False
        End If
        StartStopTest()


    End Sub

    ''' <summary>
    ''' The description and grid cells are cleared, but the Program array and programstages keep the
    ''' previous program.
    ''' </summary>
    Private Sub ButtonNewProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProgram.Click
        TextBoxProgramDescription.Text = ""
        ClearProgramGrid()
    End Sub

    ''' <summary>
    ''' Writes a header line containing "programfile" so LoadProgramFile accepts the file, then the
    ''' description, then the six fields of each of stages 1 to programstages, one per line.
    ''' CommitGridChanges is called first so that grid edits not yet committed are written too.
    ''' </summary>
    Private Sub ButtonSaveProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveProgram.Click
        Dim i As Long
        Dim filename As String
        Try
            CommitGridChanges()
            SaveFileDialog.InitialDirectory = programfolder
            SaveFileDialog.FileName = programfile
            SaveFileDialog.Filter = "Program files (*.prg)|*.prg|All files (*.*)|*.*"
            If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            filename = SaveFileDialog.FileName
            FileOpen(1, filename, OpenMode.Output)
            PrintLine(1, "Version 1 programfile")
            PrintLine(1, TextBoxProgramDescription.Text)
            For i = 1 To programstages
                ' Each field is written with an explicit CR LF so that Input reads it back as one
                ' field per line.
                Print(1, Program(i).stage & Chr(13) & Chr(10))
                Print(1, Program(i).start & Chr(13) & Chr(10))
                Print(1, Program(i).speed & Chr(13) & Chr(10))
                Print(1, Program(i).load & Chr(13) & Chr(10))
                Print(1, Program(i).instruction & Chr(13) & Chr(10))
                Print(1, Program(i).soundfile & Chr(13) & Chr(10))
            Next
            FileClose(1)
        Catch ex As Exception
            FileClose(1)
            MsgBox("Error saving program file." & Chr(13) & Chr(10) & ex.ToString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the grid commits its pending edits, so Program already holds them before a run or
    ''' save starts.
    ''' </summary>
    Private Sub GridProgram_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridProgram.LostFocus
        CommitGridChanges()
    End Sub
End Class
