' Saves and loads trial recordings as line-based text files through Visual Basic's file-number
' I/O, using file number 1 in both directions. SaveData writes a seven-line header and then one
' row of thirteen values per sample, taking distance and all force columns from the raw arrays.
' OpenDataFile reads the layouts of versions 1 to 6, which it tells apart by the second line, and
' fills the shared sample arrays from index 1. It then sets SampleCount and SampleRate, and calls
' Differentiate, SmoothDataSets, GaitMeasures, GeneratePerformanceReport and PlotSeries in that
' order on the loaded samples.
Imports System.Security
Imports Steema.TeeChart
Imports System.IO
Imports System.IO.Ports

Partial Friend Class MainForm
	Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Writes the current trial as a Version 6 file. An empty filename asks the user for a path
    ''' (Cancel saves nothing); any other name is taken as a recovery file, which leaves the trial
    ''' marked as unsaved.
    ''' </summary>
    Public Sub SaveData(ByVal filename As String)

        Dim i As Long
        Dim recoverfile As Boolean
        recoverfile = False
        'Save the trial data to disk
        Try
            ' An empty name opens the dialog. Cancel leaves before the cursor changes or any file
            ' opens, so nothing needs restoring.
            If filename = "" Then
                SaveFileDialog.InitialDirectory = datafolder
                SaveFileDialog.Filter = "Trial files (*.dat)|*.dat|All files (*.*)|*.*"
                If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                filename = SaveFileDialog.FileName
                datafolder = SaveFileDialog.InitialDirectory
                LabelMessage.Text = "Saving data..."
            Else
                LabelMessage.Text = "Creating data recovery file..."
                recoverfile = True
            End If

            Cursor.Current = Cursors.WaitCursor
            ' Both methods use file number 1, so a save and a load must not overlap.
            ' OpenMode.Output replaces any existing file at this path.
            FileOpen(1, filename, OpenMode.Output)

            ' The header is seven lines: title, version, athlete, treadmill type, date, column
            ' names and units. OpenDataFile skips five lines after the version line for Version 6,
            ' which makes the units line the one it parses.
            PrintLine(1, "Pacer Performance System")
            PrintLine(1, "Version 6 datafile")
            ' Athlete is indexed by CurrentAthlete, so that index must point at a loaded athlete
            ' before saving.
            PrintLine(1, Athlete(CurrentAthlete).PlayerID, Athlete(CurrentAthlete).Firstname, Athlete(CurrentAthlete).Surname, Athlete(CurrentAthlete).Bodymass)
            If treadmilltype = forcetreadmill Then
                PrintLine(1, "treadmilltype=Force3")
            Else
                PrintLine(1, "treadmilltype=Curve3")
            End If
            PrintLine(1, Date.Today)
            PrintLine(1, "time", "distance", "velocity", "hforce", "work", "power", "vforce", "target", "heartrate", "vforce1", "vforce2", "vforce3", "vforce4")
            ' The unit labels follow the column order of the names line. The eighth column is a
            ' speed and the heart-rate column uses hrunits.
            PrintLine(1, "seconds", distanceunits, speedunits, forceunits, workunits, powerunits, forceunits, speedunits, hrunits, forceunits, forceunits, forceunits, forceunits)

            '18 May 2019, now saving raw data which will be used next time data is loaded to recompute everything
            For i = 1 To SampleCount
                ' Column 8 holds pacervelocity when pacerloaded is set and progvelocity otherwise.
                ' On loading, this column is always read into progvelocity.
                If pacerloaded Then
                    ' Index 0 is never written. Rows run from 1 to SampleCount, which matches the
                    ' indexing used by OpenDataFile.
                    PrintLine(1, Format(timepoint(i), "0.000"), Format(distanceraw(i), "0.000"), Format(velocity(i), "0.000"), Format(hforceraw(i), "0.0"), Format(work(i), "0.0"), Format(power(i), "0.0"), Format(vforceraw(i), "0.0"), Format(pacervelocity(i), "0.00"), Format(HRData(i), "0"), Format(vforce1raw(i), "0.0"), Format(vforce2raw(i), "0.0"), Format(vforce3raw(i), "0.0"), Format(vforce4raw(i), "0.0"))
                Else
                    PrintLine(1, Format(timepoint(i), "0.000"), Format(distanceraw(i), "0.000"), Format(velocity(i), "0.000"), Format(hforceraw(i), "0.0"), Format(work(i), "0.0"), Format(power(i), "0.0"), Format(vforceraw(i), "0.0"), Format(progvelocity(i), "0.00"), Format(HRData(i), "0"), Format(vforce1raw(i), "0.0"), Format(vforce2raw(i), "0.0"), Format(vforce3raw(i), "0.0"), Format(vforce4raw(i), "0.0"))
                End If
            Next
            ' The file is closed before the labels and datasaved change, so those show success
            ' only after every row has been written.
            FileClose(1)
            Cursor.Current = Cursors.Default
            If recoverfile Then
                datasaved = False
                LabelDataSaved.Text = "Recoveryfile created"
                LabelMessage.Text = "Recoveryfile created"
                ReportStatus(vbNewLine + "Recoveryfile created at " + Date.Now)
            Else
                datasaved = True
                LabelDataSaved.Text = "Data has been saved"
                LabelMessage.Text = "Data saved to file"
                ReportStatus(vbNewLine + "Recoveryfile finished saving at " + Date.Now)

            End If
        Catch ex As Exception
            ' Closing file number 1 here frees it for the next save or load even when an exception
            ' interrupts the writing.
            FileClose(1)
            MsgBox("Error saving trial data." + vbNewLine + ex.ToString)
        End Try
    End Sub

    Private Sub ButtonOpenTrial_Click(sender As Object, e As EventArgs) Handles ButtonOpenData.Click
        ' The returned name is ignored here. OpenDataFile reports its own errors in a message box.
        OpenDataFile()
    End Sub

    ''' <summary>
    ''' Returns the chosen path on success. It returns an empty string on Cancel or when the second
    ''' line lacks "datafile", and "Error" when an exception is caught.
    ''' </summary>
    Public Function OpenDataFile() As String
        Dim filename As String
        Dim pointer As Long
        Try
            OpenFileDialog.InitialDirectory = datafolder
            OpenFileDialog.Filter = "Trial files (*.dat)|*.dat|All files (*.*)|*.*"
            If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Return ""
            filename = OpenFileDialog.FileName
            datafolder = OpenFileDialog.InitialDirectory

            If filename = "" Then
                Return ""
            End If
            Cursor.Current = Cursors.WaitCursor

            FileOpen(1, filename, OpenMode.Input)
            Dim line As String
            ' The first line is only a title and is discarded. The second line carries the version
            ' text.
            line = LineInput(1)
            line = LineInput(1)
            If InStr(line, "datafile") = 0 Then
                MsgBox("Selected file is not a data file", MsgBoxStyle.Exclamation, "Error opening file")
                FileClose(1)
                Return ""
            End If
            ' The version checks below are separate If blocks, not ElseIf. A version line that
            ' matches none of them reads no samples and leaves pointer at 1, giving SampleCount 0.
            Dim versionline = line
            pointer = 1
            ' Versions 1 to 4 have a five-line header, so three further reads reach the units
            ' line. Each version adds columns: Version 2 adds the target velocity, Version 3 adds
            ' heart rate and Version 4 adds the four vforce channels.
            If InStr(versionline, "Version 1 datafile") Then

                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                Call ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()

                ' Do...Loop Until runs at least once and reads one whole row per pass. Each field
                ' goes into index pointer, starting at 1.
                Do
                    Input(1, timepoint(pointer))
                    Input(1, distance(pointer))
                    Input(1, velocity(pointer))
                    Input(1, hforce(pointer))
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforce(pointer))
                    pointer = pointer + 1
                Loop Until EOF(1)
            End If
            If InStr(versionline, "Version 2 datafile") Then
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                Call ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()

                Do
                    Input(1, timepoint(pointer))
                    Input(1, distance(pointer))
                    Input(1, velocity(pointer))
                    Input(1, hforce(pointer))
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforce(pointer))
                    Input(1, progvelocity(pointer))
                    pointer = pointer + 1
                Loop Until EOF(1)

            End If
            If InStr(versionline, "Version 3 datafile") Then

                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()
                Do
                    Input(1, timepoint(pointer))
                    Input(1, distance(pointer))
                    Input(1, velocity(pointer))
                    Input(1, hforce(pointer))
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforce(pointer))
                    Input(1, progvelocity(pointer))
                    Input(1, HRData(pointer))
                    pointer = pointer + 1
                Loop Until EOF(1)
            End If

            If InStr(versionline, "Version 4 datafile") Then

                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()
                Do
                    Input(1, timepoint(pointer))
                    Input(1, distance(pointer))
                    Input(1, velocity(pointer))
                    Input(1, hforce(pointer))
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforce(pointer))
                    Input(1, progvelocity(pointer))
                    Input(1, HRData(pointer))
                    Input(1, vforce1(pointer))
                    Input(1, vforce2(pointer))
                    Input(1, vforce3(pointer))
                    Input(1, vforce4(pointer))
                    pointer = pointer + 1
                Loop Until EOF(1)
            End If

            If InStr(versionline, "Version 5 datafile") Then

                ' Version 5 has the same seven-line header as Version 6, but its values go into
                ' the processed arrays. The raw arrays are filled after the file closes.
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()
                pointer = 1
                Do
                    Input(1, timepoint(pointer))
                    Input(1, distance(pointer))
                    Input(1, velocity(pointer))
                    Input(1, hforce(pointer))
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforce(pointer))
                    Input(1, progvelocity(pointer))
                    Input(1, HRData(pointer))
                    Input(1, vforce1(pointer))
                    Input(1, vforce2(pointer))
                    Input(1, vforce3(pointer))
                    Input(1, vforce4(pointer))
                    pointer = pointer + 1
                Loop Until EOF(1)

            End If

            ' Version 6 stores raw distance and force values. Each one is read into its raw array
            ' and then also copied into the matching processed array, so both start equal before
            ' processing.
            If InStr(versionline, "Version 6 datafile") Then

                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)
                line = LineInput(1)

                ParseUnitsFromDataFile(line)
                LoadSettingsIntoFields()

                pointer = 1
                Do
                    Input(1, timepoint(pointer))
                    Input(1, distanceraw(pointer))
                    ' Velocity, work and power have no raw arrays, so they are read directly.
                    distance(pointer) = distanceraw(pointer)
                    Input(1, velocity(pointer))
                    Input(1, hforceraw(pointer))
                    hforce(pointer) = hforceraw(pointer)
                    Input(1, work(pointer))
                    Input(1, power(pointer))
                    Input(1, vforceraw(pointer))
                    vforce(pointer) = vforceraw(pointer)
                    Input(1, progvelocity(pointer))
                    Input(1, HRData(pointer))
                    Input(1, vforce1raw(pointer))
                    vforce1(pointer) = vforce1raw(pointer)
                    Input(1, vforce2raw(pointer))
                    vforce2(pointer) = vforce2raw(pointer)
                    Input(1, vforce3raw(pointer))
                    vforce3(pointer) = vforce3raw(pointer)
                    Input(1, vforce4raw(pointer))
                    vforce4(pointer) = vforce4raw(pointer)
                    pointer = pointer + 1
                Loop Until EOF(1)
            End If
            ' pointer is one past the last row filled. Three data rows leave pointer at 4, so
            ' SampleCount is 3.
            SampleCount = pointer - 1
            Samples = SampleCount
            FileClose(1)
            ' Versions 1 to 5 hold no raw columns: the values read are the raw data that a save
            ' writes.
            If InStr(versionline, "Version 6 datafile") = 0 Then
                ' The copy length is SampleCount + 1 because the arrays are used from index 1 but
                ' Array.Copy starts at 0. For 500 samples, elements 0 to 500 are copied.
                Array.Copy(distance, distanceraw, SampleCount + 1)
                Array.Copy(hforce, hforceraw, SampleCount + 1)
                Array.Copy(vforce, vforceraw, SampleCount + 1)
                Array.Copy(vforce1, vforce1raw, SampleCount + 1)
                Array.Copy(vforce2, vforce2raw, SampleCount + 1)
                Array.Copy(vforce3, vforce3raw, SampleCount + 1)
                Array.Copy(vforce4, vforce4raw, SampleCount + 1)
            End If
            ' The rate comes from the first time step alone. Timepoints 0.000 and 0.005 give 1 /
            ' 0.005 = 200 Hz, which the status line formats as "200".
            SampleRate = 1 / (timepoint(2) - timepoint(1))
            ReportStatus(vbNewLine & "Data File loaded with " & Str(SampleCount) & " samples at " & Format(SampleRate, "0") & " Hz")
            ' FindStringExact returns -1 when no entry matches the formatted rate, and setting
            ' SelectedIndex to -1 clears the list box selection.
            ListBoxSampleRate.SelectedIndex = ListBoxSampleRate.FindStringExact(NumberToStringLeadZero(SampleRate))
            ' These calls work on the arrays and SampleCount set above, so they must come after
            ' the raw arrays have been filled.
            Call Differentiate()
            Call SmoothDataSets()
            ' The graph window is reset to the whole trial, from 0 to the last timepoint, before
            ' the gait, report and plot calls run.
            graphstart = 0
            graphend = timepoint(SampleCount)
            Call GaitMeasures()
            Call GeneratePerformanceReport()
            Call PlotSeries()
            If demo Then
                demofile = filename
            End If
            ' demofile is recorded only in demo mode. The returned name is also shown in
            ' LabelMessage.
            OpenDataFile = filename
            LabelMessage.Text = filename
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            FileClose(1)
            MsgBox("Error opening trial data file." + vbNewLine + ex.ToString)
            ' The catch block closes file number 1 before returning "Error". Arrays filled before
            ' the failure keep their values, but SampleCount is not updated.
            OpenDataFile = "Error"
        End Try
    End Function
End Class
