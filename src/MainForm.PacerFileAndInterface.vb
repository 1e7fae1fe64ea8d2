' Loads and unloads a pacer course, and drives the USB device's connection, streaming and stop
' cycle from the main form. The load button reads a version marker from the file's second line and
' skips that version's header lines. It then keeps the first three values of each record (time,
' distance, velocity) in the shared pacer arrays and sets pacersamples and pacerloaded; pressing
' it again clears the pacer. The connection timer, ConnectionComplete, StartStreaming and
' StopStreaming hand control to each other through the shared flags WasConnected, AlreadyStopped
' and Run_Flag, and through enabling or disabling USBConnectionTimer. Device work goes through a
' new XPVn_Support object, called late-bound through an Object variable.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Threading
Partial Class MainForm
	Inherits System.Windows.Forms.Form

    Private Sub ButLoadPacer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButLoadPacer.Click
        'open a pacercourse file
        Dim FileName As String
        Dim eline As Long
        Dim testdata As String
        Dim pacertmp As Single

        ' The button caption doubles as the loaded/unloaded state, so both branches must set it
        ' for the next click to take the right path.
        If ButLoadPacer.Text = "Load PacerFile" Then
            Try
                OpenFileDialog.InitialDirectory = datafolder
                OpenFileDialog.Filter = "dat files (*.dat)|*.dat|All files (*.*)|*.*"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.RestoreDirectory = True
                If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    FileName = OpenFileDialog.FileName
                    FileOpen(1, FileName, OpenMode.Input)
                    ' The first line is discarded; the second must contain "datafile" or
                    ' "pacerfile", or the file is rejected before any array is touched.
                    testdata = LineInput(1)
                    testdata = LineInput(1)
                    If (InStr(testdata, "datafile") <= 0) And (InStr(testdata, "pacerfile") <= 0) Then
                        FileClose(1)
                        MsgBox("Selected file is not a pacer file", , "Error opening file")
                        Exit Sub
                    End If
                    ' Version 1 skips three more header lines, then reads seven comma-separated
                    ' values per record, keeping only the first three. Version 2 reads eight
                    ' values, version 3 nine, and version 4 thirteen.
                    If InStr(testdata, "Version 1 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        ' Arrays are filled from index 1. The Do loop reads a record before
                        ' testing EOF, so eline ends one past the last record.
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    If InStr(testdata, "Version 2 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    If InStr(testdata, "Version 3 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    If InStr(testdata, "Version 4 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    ' Versions 5 and 6 have five header lines instead of three; their records have
                    ' thirteen values, of which only the first three are kept.
                    If InStr(testdata, "Version 5 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    If InStr(testdata, "Version 6 datafile") > 0 Then
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        testdata = LineInput(1)
                        eline = 1
                        Do
                            Input(1, pacertimepoint(eline))
                            Input(1, pacerdistance(eline))
                            Input(1, pacervelocity(eline))
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            Input(1, pacertmp)
                            eline = eline + 1
                        Loop Until EOF(1)
                    End If
                    FileClose(1)
                    ' A marker with no version read above leaves eline at 0: no pacer is loaded.
                    If eline = 0 Then
                        MsgBox("Selected file is not a pacer file", , "Error opening file")
                        Exit Sub
                    End If
                    ' For a file with 3 records, eline finishes at 4, giving pacersamples = 3.
                    pacersamples = eline - 1
                    pacerloaded = True
                    ButLoadPacer.Text = "Close PacerFile"
                    LoadRealtimeChart()
                    ' The wait cursor is restored only on a successful load; the reject and error
                    ' paths leave it as set.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Else
                    Exit Sub
                End If
            Catch ex As Exception
                ' Closes file number 1 if the exception happened while it was still open, so a
                ' later load can reuse that number.
                FileClose(1)
                MsgBox("Error loading pacer file." & vbCrLf & ex.ToString)
            End Try

        Else
            ' Unloading clears the person and pacer chart series, then refills the pacer series
            ' with one (0,0) point per loaded sample. The loop must run before pacersamples is
            ' zeroed, because it uses that count.
            ButLoadPacer.Text = "Load PacerFile"
            LabelPacerPosition.Text = "0.0"
            LabelPacerDistance.Text = "0.0"
            FastLinePerson.Clear()
            FastLinePacer.Clear()
            For eline = 1 To pacersamples
                FastLinePacer.Add(0, 0)
            Next
            pacersamples = 0
            pacerloaded = False
        End If
    End Sub
    Private Sub USB_Read_Delay_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USB_Read_Delay.Tick
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        ' All work for this tick is done by the support object.
        TheDevice.ServiceUSBReadDelay()    'do stuff at at USB read time
    End Sub
    ''' <summary>
    ''' On each period, pending stream data is read into the buffer and any complete records are
    ''' parsed straight away.
    ''' </summary>
    Private Sub USB_Read_Period_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USB_Read_Period.Tick
        'check read buffer at predefined interval
        ReadDataStream(StopOnBufferFull)
        XPV7ParseOnFly()    ' parse any records on the fly (we are doing it by packet by packet so no problem here)
    End Sub
    Private Sub USBConnectionTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles USBConnectionTimer.Tick
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        ' Once connected, the timer only reads the stream. A read status above 1 clears
        ' WasConnected, so the next tick falls through to the status query below.
        If WasConnected Then
            NoDataThisTime = False
            ReadDataStream(True)
            If ReadStatus > 1 Then  'bad status reading connection status
                WasConnected = False
            End If
            Exit Sub
        End If
        ' The timer is disabled while the status query and device start run, so a slow query
        ' cannot start another tick. Only the NotFound path and the restart-counter reset
        ' re-enable it here.
        USBConnectionTimer.Enabled = False
        Device = TheDevice.GetUSBConnectionStatus      'get connection status message - normally -5
        If Device = NotFound Then     'device not attached or not initialised
            TheDevice.ResetDeviceFlags()
            USBConnectionTimer.Enabled = True
            Exit Sub
        End If
        ' With a nonzero counter, StartingDevice is called and the timer stays off. It is turned
        ' back on by ConnectionComplete on SysFail, by StopStreaming, or by the reset branch.
        If RestartCounter <> 0 Then
            TheDevice.StartingDevice(StartingBaudRate)
        Else
            Device = NotFound
            TheDevice.ResetDeviceFlags()
            USBConnectionTimer.Enabled = True
            RestartCounter = RESTART
        End If
    End Sub
    ''' <summary>
    ''' Called once a connection attempt finishes. It saves the negotiated baud rate for the next
    ''' start, which XPVnInitialise reads back into StartingBaudRate.
    ''' </summary>
    Sub ConnectionComplete()
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        My.Settings.BaudRate = DeviceBaudRate
        Cursor = Windows.Forms.Cursors.Default
        ' After a system failure, flags are reset and polling resumes, but execution still goes on
        ' to the option-list check below.
        If SysFail Then     '10 seconds elapsed without getting valid device and must have something into XPVTEXT
            TheDevice.ResetDeviceFlags()
            USBConnectionTimer.Enabled = True
            USBDisconnection = False
            Device = NotFound
        End If
        ' If the option list is found, the device code is derived from it, the start/stop mode and
        ' buffers are set, and the display is updated. Setting WasConnected switches the
        ' connection timer into read mode.
        If TheDevice.UpdateOptionList = True Then
            Device = TheDevice.OptionToDevice(XPV6Product)
            TheDevice.DeviceToStartStop(Device)
            TheDevice.Purge(4)
            SetXPVTEXTFromDevice(Device)
            WasConnected = True
        Else
            TheDevice.XPVn(ForceHardwareReset, DeviceBaudRate)   'unable to find option list - just attempt to reboot XPVn
        End If
    End Sub
    Sub StartStreaming(ByVal State As Boolean)
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        ' A run already in progress makes this a no-op.
        If Run_Flag Then Exit Sub
        TheDevice.AutoStopOnBadPacket(False, 1, False)
        TheDevice.AutoStopOnBadPacket(False, 1, False)
        FlowStoppedStatus = 0

        ' Connection polling is stopped so the timer does not read the stream while data is
        ' flowing.
        USBConnectionTimer.Enabled = False
        FlowStatus = TheDevice.StartDataFlow
        ' The counters and start time are reset only when StartDataFlow returns exactly this text;
        ' any other reply leaves the previous values in place.
        If FlowStatus = "USB open." Then
            CurIndex = 1
            LastIndex = CurIndex
            SampleCount = 0
            Samples = 1000000
            SampleRate = TheDevice.GetADSamplingRate()
            ' Clearing AlreadyStopped re-arms StopStreaming for this run.
            AlreadyStopped = False
            StartRun = timeGetTime
        End If
    End Sub
    Sub StopStreaming(ByVal State As Boolean)
        ' VERY IMPORTANT: StopStreaming gets called from 2 places STOP BUTTON AND FROM XPV8 IN BINARY CONTINUOUS MODE TURNING OFF AUTOMATICALLY
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        ' AlreadyStopped is set before StopDataFlow, so the second of the two callers, or a
        ' re-entrant call, returns at once. A stop is only done while Run_Flag is set.
        If AlreadyStopped Then Exit Sub
        If Run_Flag Then
        Else
            Exit Sub

        End If
        AlreadyStopped = True
        FlowStatus = TheDevice.StopDataFlow
        ' Data still buffered when the flow stopped is read in before connection polling resumes.
        ReadDataStream(StopOnBufferFull)   ' read in remaining data from stop
        USBConnectionTimer.Enabled = True
    End Sub
    Private Sub XPVnInitialise()
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        RestartCounter = RESTART
        ' Starts in the not-found state, so the first connection timer tick queries the device.
        Device = NotFound     'no functional device attached or not initialised
        ' A start value of -6 means the first SetXPVTEXTFromDevice call with any other code is not
        ' skipped by its repeat check.
        LastDevice = -6
        XPVTEXTHeight = Height
        TreadmillOffset = 0
        Model(1) = "XPV6+"
        Model(2) = "XPV7"
        Model(3) = "XPV8"
        Model(4) = ""
        Model(5) = ""
        USBConnectionTimer.Enabled = True
        ' The last saved baud rate is used to start the device and is also the current rate until
        ' a connection changes it.
        StartingBaudRate = Convert.ToInt32(My.Settings.BaudRate)
        DeviceBaudRate = StartingBaudRate
        XPV6ADChannelFlags = My.Settings.XPV6Channels
        TheDevice.InitialiseDefaultData()
        ReadSystemInformation = XPVnReadSystemInfo
        HeadingMsg = "Your Application"
    End Sub
    Sub SetXPVTEXTFromDevice(ByVal Dcode As Integer)
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        ' Repeating the same device code does nothing, so status lines are not reported twice.
        If LastDevice = Dcode Then Exit Sub
        LastDevice = Dcode
        ' Codes of 2 and above count as a found device. Name, model, manufacturer, licence and
        ' date checks are then run, and the settings are loaded into the fields.
        If Dcode >= 2 Then
            DeviceFound = True
            ReportStatus("Device found:  " + TheDevice.GetDeviceName(Dcode))
            LabelMessage.Text = "Interface: " + TheDevice.GetDeviceName(Dcode)
            ModelNumber = TheDevice.DeviceToModelNumber(Dcode)
            ReportStatus("Model Number: " + TheDevice.DeviceToModelNumber(Dcode))

            ReportStatus("Serial Number: " & SerialNumber)
            CheckValidLicense()
            CheckDateLegal()
            ManufacturerName = TheDevice.DeviceToManufacturer(Dcode)
            ReportStatus("Manufacturer: " + TheDevice.DeviceToManufacturer(Dcode))
            LoadSettingsIntoFields()
        End If
        ' The last argument to ShowXPVnStatus is True for codes above -4 and False for -4 and
        ' below.
        If Dcode > -4 Then
            ReportStatus(TheDevice.ShowXPVnStatus(DeviceFound, Dcode, True))
        Else
            ReportStatus(TheDevice.ShowXPVnStatus(DeviceFound, Dcode, False))
        End If
    End Sub
    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' A running test is stopped first. Exit is then abandoned if CheckIfSaved returns False.
        If ButtonStartStop.Text = "Stop" Then StartStopTest()
        If Not CheckIfSaved() Then Exit Sub
        CleanUpForExit()
    End Sub
    Function NumberToStringLeadZero(ByVal num As Single) As String
        ' The "0" format rounds to a whole number. Values up to 9 get a leading zero, so 7 gives
        ' "07" and 12 gives "12".
        If num <= 9 Then
            Return "0" & VB.Format(num, "0")
        Else
            Return VB.Format(num, "0")
        End If
    End Function

End Class
