Option Explicit On
Public Class XPVn_Support
    ''' <summary>
    ''' USBReadStatus is shared by ReadToBuffer and ServiceUSBReadDelay; 0 means the last read
    ''' succeeded.
    ''' </summary>
    Private USBReadStatus As Integer
#Region "    Procedures Developed for the XPV6"
    Public Function GetADSamplingRate() As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To return the overall system sample rate for the A/D converters in samples per second.
        ' INPUT: None.
        ' OUTPUT: Either the overall system sample rate (Success), or -1 (Fail).
        ' NOTES: 1. The rate is only returned for an XPV7 or XPV8. Fail means that no XPV7 or XPV8 is connected.
        '        2. Gear 4 version only.
        ' *************************************************************************************************************
        Dim Resp As Integer = -1 'return value
        If IsDeviceAnXPV7() Or IsDeviceAnXPV8() Then
            ' Options 12 and 14 are the fast and ultra-fast flags. Neither gives 200 Hz, 12 alone
            ' gives 600 Hz, and 14 gives 1000 Hz with or without 12.
            If Not OptionList(12) And Not OptionList(14) Then Return (200) ' If not fast or ultra-fast return 200 Hz
            If OptionList(12) And Not OptionList(14) Then Return (600)     ' Fast(600 ) Hz
            If OptionList(14) Then Return (1000)                           ' Ultrafast (1kHz)
        End If
        If IsDeviceAnXPV6() Then
        End If
        ' An XPV6 returns -1.
        Return (Resp)
    End Function 'End GetADSamplingRate
    Public Function SetADSamplingRate(ByVal Samples As Integer) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To set the overall system sample rate for the XPV6 A/D converters.
        ' INPUT: The required A/D overall sample rate in samples per second (200 to 600).
        ' OUTPUT: True if OK, otherwise False.
        ' NOTES: This is an XPV6 function only. Fail means that it has been executed with XPV7 connected.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True 'return value

        If GetResource(DISPLACEMENTCHANNELS) < 1 Then Resp = False 'NO CONNECTION AVAILABLE
        Resp = Resp And IsXPV6Function() 'NOT AN XPV6 or UNABLE TO OPEN USB CHANNEL
        If Not Resp Then Exit Function
        If Samples = 0 Then
            XPVn(XPADSamplingRate, 0)
        Else
            ' The unit counts a 1 kHz clock. 200 gives a period of 5, 600 gives 1 and 300 gives 3.
            ' With integer division the real rate is 1000 / Period, so 300 requested gives about
            ' 333.
            Dim Period As Integer = 1000 \ Samples ' Extern samples at 1kHz
            ' Clamped to one byte. Rates above 1000, and negative rates, give period 1; rates
            ' below 4 give 255. A rate of 0 is sent as 0 above, avoiding division by zero.
            If Period < 1 Then Period = 1
            If Period > 255 Then Period = 255
            XPVn(XPADSamplingRate, Period)
        End If
        ' Records the requested rate, not 1000 / Period.
        XPV6SampleRate = Samples
        Return (Resp)
    End Function 'SetADSamplingRate
    Public Function SetADChannelFlags(ByVal EnableFlags As Integer) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To set the A/D converters ON/OFF flag so that only channels that are required can be enabled.
        ' INPUT: The converter channel flags where bit-0:Ch-1, bit-1:Ch-2 ... to be Enabled (only bits 0 to 3 are used).
        ' OUTPUT: True if OK, otherwise False.
        ' NOTES: This is an XPV6 function only. Fail means that it has been executed with XPV7 connected.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True 'return value
        ' Only the four channel bits are kept: 0x1F becomes 0x0F.
        EnableFlags = EnableFlags And XPADControlBitsMask

        If GetResource(DISPLACEMENTCHANNELS) < 1 Then Resp = False 'NO CONNECTION AVAILABLE
        Resp = Resp And IsXPV6Function() 'NOT AN XPV6 or UNABLE TO OPEN USB CHANNEL
        If Not Resp Then Exit Function
        XPVn(XPADControlBits, EnableFlags) 'SET an A/D channel enable flags where bit-0: channel-1, ...
        XPV6ADChannelFlags = EnableFlags
        Resp = True 'RETURN SUCCESS
        Return (Resp)
    End Function 'End SetADChannelFlags
    Public Function GetBuzzerState() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To get the ON/OFF return state of the buzzer
        ' INPUT: None.
        ' OUTPUT: True if the buzzer is ON, otherwise False.
        ' NOTES: 1. This is an XPV6 function only. The return value is not intended to be an echo of current state.
        '        2. This function assumes that on start-up the buzzer is off.
        ' *************************************************************************************************************
        Return (XPV6LastBuzzerState) 'return logical TRUE or FALSE depending on buzzer state
    End Function 'End GetBuzzerState
    Public Function SetBuzzerState(ByVal State As Boolean) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: Turns the buzzer (ON/OFF) and records logical buzzer state.
        ' INPUT: Either OK (Buzzer ON) or NOT OK (Buzzer OFF).
        ' OUTPUT: True if OK, otherwise False.
        ' NOTES: 1. This is an XPV6 function only. Fail means that it has been executed with XPV7 connected.
        '        2. A change in state without command should turn the buzzer off.
        ' *************************************************************************************************************
        Dim Resp As Boolean
        Resp = True
        ' Resource 7 is the buzzer; LoadResourceTable gives one only to an XPV6.
        If GetResource(BUZZER) < 1 Then Resp = False 'NO CONNECTION AVAILABLE
        Resp = Resp And IsXPV6Function() 'NOT AN XPV6 or UNABLE TO OPEN USB CHANNEL
        If Not Resp Then Return Resp
        'SEND A COMMAND FOR THE BUZZER TO TURN ON/OFF
        If State Then XPVn(XPBuzzerOn, 0) Else XPVn(XPBuzzerOff, 0)

        ' GetBuzzerState returns this record, not a reading from the unit.
        XPV6LastBuzzerState = State 'RECORD THE BUZZER STATE
        Return (Resp) 'RECORD STATUS GOOD
    End Function 'End SetBuzzerState
    Public Function SetBuzzerOnAutoOff() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To turn the buzzer ON and automatically OFF after a defined duration.
        ' INPUT: None.
        ' OUTPUT: True if OK, otherwise False.
        ' NOTES: 1. This is an XPV6 function only. Fail means that it has been executed with XPV7 connected.
        ' *************************************************************************************************************
        Dim Resp As Boolean
        Resp = True
        If GetResource(BUZZER) < 1 Then Resp = False 'NO CONNECTION AVAILABLE
        Resp = Resp And IsXPV6Function() 'NOT AN XPV6 or UNABLE TO OPEN USB CHANNEL
        If Not Resp Then Exit Function
        XPVn(XPBuzzerOnAutoOff, 0) 'SEND A COMMAND FOR THE BUZZER TO TURN ON THEN AUTOMATICALLY OFF
        ' The unit switches the buzzer off by itself, so the record is left as off.
        XPV6LastBuzzerState = False 'RECORD THE BUZZER STATE
        Return (Resp)
    End Function 'End SetBuzzerOnAutoOff
    Public Function SetBuzzerDuration(ByVal Duration As Single) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To set the buzzer ON duration in seconds before turning OFF after a Set-On command is received.
        ' INPUT: The ON duration in seconds (0.1 to 25.5).
        ' OUTPUT: True if OK, otherwise False.
        ' NOTES: 1. This is an XPV6 function only. Fail means that it has been executed with XPV7 connected.
        '        2. Not an echo, rather a duration counter that increments in steps of 100mS (0.1S).
        ' *************************************************************************************************************
        Dim Resp As Boolean
        ' These limits keep the value sent below within 1 to 255.
        If Duration < 0.1 Then Duration = 0.1 ' Error trapping
        If Duration > 25.5 Then Duration = 25.5
        Resp = True
        If GetResource(BUZZER) < 1 Then Resp = False 'NO CONNECTION AVAILABLE
        Resp = Resp And IsXPV6Function() 'NOT AN XPV6 or UNABLE TO OPEN USB CHANNEL
        If Not Resp Then Exit Function
        ' Sent in 0.1 s units in one byte: 2.5 s gives 25 and 25.5 s gives 255. Convert.ToInt32
        ' rounds to the nearest integer, halves to even.
        XPVn(XPBuzzerDuration, Convert.ToInt32(Duration * 10)) ' Send the time
        Return (Resp) 'RECORD STATUS
    End Function 'End SetBuzzerDuration
#End Region

#Region "    General Procedures"
    ''' <summary>
    ''' Indexes match the device codes, so ProductName(5) is code 5 in SelectSystem and
    ''' DeviceToProduct. Entries 14 to 17 are not set here.
    ''' </summary>
    Public Sub InitialiseDefaultData()
        For I = 1 To MaxOption
            OptionList(I) = False
        Next I

        OptionList(16) = False

        ProductName(CustomSelection) = "Custom Selection"
        ProductName(XPV6) = Model(1)
        ProductName(XPV6KMS) = Model(1) & "  KMS, 1000Hz"
        ProductName(XPV6BMS) = Model(1) & "  BMS, 1000Hz"
        ProductName(Force_2_200Hz) = "Force 2, 200Hz"
        ProductName(Force_3_200Hz) = "Force 3, 200Hz"
        ProductName(Curve_3_200Hz) = "Curve 3, 200Hz"
        ProductName(P400S_200Hz) = "400S, 200Hz"
        ProductName(P400S_600Hz) = "400S, 600Hz"
        ProductName(P400S_1000Hz) = "400S+, 1000Hz"
        ProductName(Force_2_1000Hz) = "Force 2, 1000Hz"
        ProductName(Force_3_1000Hz) = "Force 3, 1000Hz"
        ProductName(Curve_3_1000Hz) = "Curve 3, 1000Hz"

    End Sub
    Public Function IsDeviceAnXPV6() As Boolean
        ' ==========================================================================
        ' PURPOSE: This function will test if the connected product is an XPV6.
        ' INPUT: None.
        ' OUTPUT: True if this device is an XPV6, otherwise False (not connected, or other devices).
        ' ==========================================================================
        Return (XPV6Found)
    End Function 'IsDeviceAnXPV6
    ''' <summary>
    ''' True only when the EEPROM status read was "FACTORY". An "EMPTY" or "TAMPERED" unit returns
    ''' False.
    ''' </summary>
    Public Function IsDeviceAnXPV78() As Boolean
        ' ==========================================================================
        ' PURPOSE: This function will return TRUE if either an XPV7 or XPV8
        ' INPUT: None.
        ' OUTPUT: True if this device is an XPV7 or an XPV8, otherwise False.
        ' ==========================================================================
        Return (PreProg)
    End Function 'IsDeviceAnXPV78
    Public Function IsDeviceAnXPV7() As Boolean
        ' ==========================================================================
        ' PURPOSE: This function will display if the connected product is an XPV7.
        ' INPUT: None.
        ' OUTPUT: Yes if this device is an XPV7, otherwise False. (Not connected or connected to other device types).
        ' ==========================================================================
        Dim Resp As Boolean = False
        ' PreProg is required, and option 15 separates an XPV8 from an XPV7, so the two cannot
        ' both be True.
        If PreProg And Not OptionList(15) Then Resp = True
        Return (Resp)
    End Function 'TestDeviceIsXPV7
    Public Function IsDeviceAnXPV8() As Boolean
        ' ==========================================================================
        ' PURPOSE: This function will return TRUE if an XPV8 is connected, otherwise False.
        ' INPUT: None.
        ' OUTPUT: Yes if this device is an XPV8, otherwise False. (Not connected or connected to other device types).
        ' ==========================================================================
        Dim Resp As Boolean = False
        If PreProg And OptionList(15) Then Resp = True
        Return (Resp)
    End Function 'IsDeviceAnXPV8
    Public Function IsAnyKnownDeviceConnected() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To review all interface products to check they are connected.
        ' INPUT: None.
        ' OUTPUT: True if any device is connected, or False for each device that is not connected.
        ' NOTES: See also function: ShowConnectedDevice for connected device function value.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True
        If IsDeviceAnXPV6() Or IsDeviceAnXPV7() Or IsDeviceAnXPV8() Then Resp = True Else Resp = False
        Return (Resp)
    End Function 'IsAnyKnownDeviceConnected
    ''' <summary>
    ''' Open_USB_Device runs on every call, and any result other than USBisOpen counts as failure.
    ''' </summary>
    Public Function IsXPV6Function() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To open the USB channel and verify that the device is an XPV6
        ' INPUT: None.
        ' OUTPUT: True if XPV6 functions are available, otherwise False (Not an XPV6 or unable to open USB channel).
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True
        If Not IsDeviceAnXPV6() Then
            Resp = False
        Else
            ' *** CHECK FOR PROBLEMS OF USB PERMISSIONS ***
            If USBisOpen <> Open_USB_Device(DeviceBaudRate) Then Resp = False
        End If
        Return (Resp)
    End Function 'IsXPV6Function
    Public Function IsXPV78Function() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To open the USB channel and verify that the device is an XPV7 or XPV8.
        ' INPUT: None.
        ' OUTPUT: True if XPV7 or XPV8 functions are available, otherwise False (Not XPV7 or not XPV8).
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True
        If Not IsDeviceAnXPV7() And Not IsDeviceAnXPV8() Then
            Resp = False
        Else
            ' *** CHECK FOR PROBLEMS OF USB PERMISSIONS ***
            If USBisOpen <> Open_USB_Device(DeviceBaudRate) Then Resp = False
        End If
        Return (Resp)
    End Function
    ''' <summary>
    ''' Picks the start and stop commands used later by StartDataFlow and StopDataFlow. Codes below
    ''' 2 return False and change nothing. Codes 2 to 4 first refresh OptionList from PCB_Options.
    ''' </summary>
    Public Function DeviceToStartStop(ByVal Dcode As Integer) As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: Configures the start/stop and command sequences for the selected device
        ' INPUT: Function Code
        ' OUTPUT: Command String start or stop command strings and status (either OK or NOT OK)
        ' NOTES: XPV6 Start command is short = 0xC8, XPV7 and XPV8 = start and stop characters in ETX form.
        ' ********************************************************************************************************
        ' SET EXPECTED RETURN VALUES
        Dim RetVal As Boolean = False

        If Dcode < XPV6 Then Exit Function
        RetVal = True

        'IF ANY NEW INFORMATION THEN UPDATE THE OPTION LIST
        If (Dcode >= XPV6) And (Dcode <= XPV6BMS) Then UpdateOptionList()

        ' *** IS THE DEVICE CONFIGURED AS EACH XPV6 PRODUCT? ***
        If OptionList(4) = TRUE Then 'YES, IT WAS BORN XPV6
            StartCommand = Chr(&HC8S) ' START command as XPV6
            StopCommand = Chr(&HCAS) ' RESET command at XPV6
            RetVal = True

        Else 'IT WAS BORN AND IS CONFIGURED AS XPV7 PRODUCT AND/OR HIGHER
            ' Option 7 selects short packets. The PacketSize passed to ParseOnFly must match this
            ' choice (True for short).
            If OptionList(7) = False Then
                StartCommand = XPVnStartLong ' long packets start command
                StopCommand = XPVnStop ' all packets stop command
                RetVal = True
            Else
                StartCommand = XPVnStartShort ' short packets start command
                StopCommand = XPVnStop ' all packets stop command
                RetVal = True
            End If
        End If
        Return (RetVal)

    End Function 'End DeviceToStartStop
    Public Function OnStartDataFlow(ByVal Flag As Boolean) As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: Configures the start/stop and command sequences for the selected device
        ' INPUT: Function Code
        ' OUTPUT: Command String start or stop command strings and status (either OK or NOT OK)
        ' NOTES: XPV6 Start command is short = 0xC8, XPV7 and XPV8 = start and stop characters in ETX form.
        ' ********************************************************************************************************
        ' SET EXPECTED RETURN VALUES
        Dim RetVal As Boolean = IsDeviceAnXPV6()

        ' *** IS THE DEVICE CONFIGURED AS EACH XPV6 PRODUCT? ***
        If RetVal = True Then
            If Flag Then StartCommand = Chr(&HC8S) ' START command as XPV6
            If Not Flag Then StopCommand = Chr(&HC9S) ' RESET command at XPV6
        End If
        StartCommand = Chr(&HC8S) ' START command as XPV6

        Return (RetVal)
    End Function 'End OnStartDataFlow
    Public Function OnStopDataFlow(ByVal Flag As Boolean) As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: Configures the start/stop and command sequences for the selected device
        ' INPUT: Function Code
        ' OUTPUT: Command String start or stop command strings and status (either OK or NOT OK)
        ' NOTES: XPV6 Start command is short = 0xC8, XPV7 and XPV8 = start and stop characters in ETX form.
        ' ********************************************************************************************************
        ' SET EXPECTED RETURN VALUES
        Dim RetVal As Boolean = IsDeviceAnXPV6()

        ' *** IS THE DEVICE CONFIGURED AS EACH XPV6 PRODUCT? ***
        If RetVal = True Then
            If Flag Then StopCommand = Chr(&HC0S) ' STOP command as XPV6
            If Not Flag Then StopCommand = Chr(&HCAS) ' CLEAR command at XPV6
        End If

        Return (RetVal)
    End Function 'End OnStopDataFlow
    ''' <summary>
    ''' Returns Open_USB_Device's text. Only the exact text "USB open." starts streaming; any other
    ''' text is returned as it came.
    ''' </summary>
    Public Function StartDataFlow() As String
        ' ********************************************************************************************************
        ' PURPOSE: This function will start the XPVn for reading
        ' INPUT: Last Read Mode
        ' OUTPUT: Confirmation
        ' ********************************************************************************************************
        ' SET EXPECTED RETURN VALUE
        Dim RetVal As String = ""

        ' *** CAN ANY KNOWN DEVICES BE CONNECTED? ***
        If IsAnyKnownDeviceConnected() = False Then Return (RetVal)
        ' If the comms link to the XPV6 is not open then open the link and reset the USB buffers
        RetVal = Open_USB_Device(DeviceBaudRate)

        ' *** WAS THE USB DEVICE OPENED OK? ***
        If RetVal = "USB open." Then
            'CLEAR ANY DATA IN THE USB DRIVER BUFFER
            Purge(0)
            'SEND THE START COMMAND (DIFFERENT FOR XPV6 OR XPV7)
            USB_write(StartCommand) ' start streaming data

            'SET ZERO, WATCHDOG AND DUMP COUNT PARAMETERS
            ' Purge(0) above clears only the driver buffer and the bad counters. Text already in
            ' ReadBlock stays and is parsed first.
            MainForm.USB_Read_Period.Enabled = True ' begin polling the USB Controller

            NoDataThisTime = False ' reset the failure count
            ' With Run_Flag True, XPVn forwards no XPV6 byte commands, and XPVn and XPV6Command
            ' skip their waits.
            Run_Flag = True ' data is in stream
            ' ***************************************************

        End If
        Return(RetVal)
    End Function 'End StartDataFlow
    Public Function StopDataFlow() As String
        ' ********************************************************************************************************
        ' PURPOSE: To reset the read function to the start and stop the XPVn.
        ' INPUT: None.
        ' OUTPUT: Confirmation.
        ' ********************************************************************************************************
        ' SET EXPECTED RETURN VALUE
        Dim RetVal As String = ""

        ' *** CAN ANY KNOWN DEVICES BE CONNECTED? ***
        If IsAnyKnownDeviceConnected() = True Then USB_write(StopCommand) ' send the stop command

        ' The stop command is written before polling stops. Bytes arriving after it stay in the
        ' driver buffer until a later purge, such as the one in StartDataFlow.
        MainForm.USB_Read_Period.Enabled = False ' disable the polling timer interrupt

        Run_Flag = False ' set data flow status
        ' Always returns "".
        Return(RetVal)
    End Function
    Public Sub RecoverFromDataLoss()
        ' ***************************************************
        ' 1) STEP ONE: ISSUE A STOP COMMAND TO THE XPV6
        ' ***************************************************
        Purge(0)
        ' Purge also zeroes the bad packet and checksum counters, totals included.
        USB_write(StopCommand) ' stop streaming data
        ' ***************************************************
        ' 2) STEP TWO: ISSUE A START COMMAND TO THE XPV6
        ' ***************************************************
        Purge(1)
        ' Purge(1) above dropped the partial text in ReadBlock, so parsing restarts at the next
        ' "#" of the new stream.
        USB_write(StartCommand) ' start streaming data
        NoDataThisTime = False ' Reset this flag
    End Sub
    '-----------------------------------------------
    ' PROCEDURE: Read Data From USB Buffer
    Public Function ReadToBuffer(ByVal EnableNoDataTest As Boolean) As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To read the data passes from the USB Driver in driver buffers and into reader buffer.
        ' INPUT: None.
        ' OUTPUT: USB read status. Zero if OK, otherwise -4 being no data in the buffer..
        ' ********************************************************************************************************
        ' ACTION: Read the selected amount of data from USB to device read buffer.
        ' USBReadStatus values are:
        'USBReadStatus = 0 true-succeed
        'USBReadStatus = - 4 false-fail

        NewBlock = USB_read(USBReadStatus)
        ReadToBuffer = USBReadStatus
        If EnableNoDataTest = True Then NoDataThisTime = True Else NoDataThisTime = False
        NoDataThisTime = True
        ' NoDataThisTime ends True exactly when the read failed.
        If USBReadStatus = 0 Then
            ' New text is appended to what is held, so a packet split across reads is joined here.
            ReadBlock = Trim(ReadBlock) + NewBlock
            NoDataThisTime = False
        End If
    End Function    'End USB Read General
    Public Sub Purge(ByVal PurgeType As Integer)
        ' ********************************************************************************************************
        ' PURPOSE: To clear the USB driver buffer, the read buffer, the sample buffers or the bad data log.
        ' INPUT: Purge type (0 to 5).
        ' OUTPUT: None.
        ' ********************************************************************************************************
        BadPacketCount = 0
        BadChecksumCount = 0
        TotalBadPacketCount = 0
        TotalBadChecksumCount = 0
        Dim I As Integer
        ' Every type, including 5 and unknown values, first zeroes the four bad counters above. An
        ' unknown type does nothing more.
        Select Case PurgeType
            Case 0 ' USB driver buffer only
                USB_Purge()
            Case 1 ' Read buffer only
                ReadBlock = ""
            Case 2 ' USB driver buffer and read buffer
                USB_Purge()
                ReadBlock = ""
            Case 3 ' Sample buffers only
                ' The channel arrays must reach index 1,000,000, or ClearCurrentSample throws
                ' IndexOutOfRangeException.
                For I = 1 To 1000000
                    ClearCurrentSample(I)
                Next I
            Case 4 ' Everything
                USB_Purge()
                ReadBlock = ""
                For I = 1 To 1000000
                    ClearCurrentSample(I)
                Next I
            Case 5 ' Bad data log
                For I = 1 To 10
                    BadSample(I) = 0
                    BadPackets(I) = 0
                    RecvdChecksum(I) = 0
                    CalcdChecksum(I) = 0
                    PacketData(I) = ""
                Next I
                ' The bad data log restarts at slot 1.
                BadIndex = 1
                UnknownErrors = 0
        End Select
    End Sub
    Public Function GetBaudRate() As String
        ' ********************************************************************************************************
        ' PURPOSE: To return the USB data rate as text.
        ' ********************************************************************************************************
        Dim Resp As String = ""
        ' Device -5 means no unit is identified, so the rate shows as undefined even while
        ' DeviceBaudRate holds the rate being tried.
        If Device = NotFound Then Resp = USBBitRateString(0) Else Resp = USBBitRateString(DeviceBaudRate)
        Return (Resp)
    End Function
    ''' <summary>
    ''' Needs a heart code word that passed the 0x5000 filter in the packet decoders.
    ''' </summary>
    Public Function GetBrakeStatus() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To return the brake status.
        ' OUTPUT: 1 = ON, 0 = OFF, -2 = no valid status data, -3 = resource not available.
        ' ********************************************************************************************************
        Dim Resp As Integer = -3
        If GetResource(DTOACHANNELNUMBER) = 0 Then Return (Resp)
        Resp = -2
        If Not ((HeartCodeData And HEARTCODEID) = HEARTCODEID) Then Return (Resp)
        Resp = 1
        If IsDeviceAnXPV6() Then Return (Resp)
        ' Valid and bit 0x0800 clear means on: 0x5000 gives 1, 0x5800 gives 0. An XPV6 reports 1
        ' whenever the word is valid.
        If (HeartCodeData And 22528) = 20480 Then Resp = 1 Else Resp = 0
        Return (Resp)
    End Function
    Public Function GetHeartRate() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To return the heart rate from the current sample, or the (negative) heart rate status.
        ' ********************************************************************************************************
        Dim Resp As Integer = GetHeartRateStatus()
        If Resp < 0 Then Return (Resp)
        ' Heart rate is the high byte of channel 6: 0x4B20 gives 75. "\" binds tighter than And.
        Resp = Convert.ToInt16(Channel6(CurIndex) \ 256 And BYTEMASK)
        Return (Resp)
    End Function
    Public Function GetHeartRateStatus() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To return the heart rate receiver status.
        ' OUTPUT: -3 = resource not available, -2 = no valid status data, -1 = no receiver, 0 = no signal,
        '         otherwise the status code.
        ' ********************************************************************************************************
        Dim Resp As Integer = -3
        If GetResource(HEARTRATE) = 0 Then Return (Resp)
        Resp = -2
        If Not ((HeartCodeData And HEARTCODEID) = HEARTCODEID) Then Return (Resp)
        Resp = -1
        ' Bit 0x0100 set means a receiver is fitted, and bit 0x0200 set means it has a signal. The
        ' low five bits (0 to 31) are the status code. A code of 0 in those bits returns 0, the
        ' same as no signal.
        If (HeartCodeData And 256) = 0 Then Return (Resp)
        Resp = 0
        If (HeartCodeData And 512) = 0 Then Return (Resp)
        Resp = Convert.ToInt16(HeartCodeData And 31)
        Return (Resp)
    End Function
    Public Function GetTachoStatus() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To return the tachometer status.
        ' OUTPUT: 1 = ON, 0 = OFF, -2 = no valid status data, -3 = resource not available.
        ' ********************************************************************************************************
        Dim Resp As Integer = -3
        If GetResource(TACHOMETER) = 0 Then Return (Resp)
        Resp = -2
        If Not ((HeartCodeData And HEARTCODEID) = HEARTCODEID) Then Return (Resp)
        ' Bit 0x0400 clear means on: 0x5000 gives 1, 0x5400 gives 0.
        If (HeartCodeData And 21504) = 20480 Then Resp = 1 Else Resp = 0
        Return (Resp)
    End Function
    Public Function GetManufacturer() As String
        Dim Resp As String = NoData
        If IsAnyKnownDeviceConnected() Then Resp = ManufacturerName
        Return (Resp)
    End Function
    Public Function GetModelNumber() As String
        Dim Resp As String = NoData
        If IsAnyKnownDeviceConnected() Then Resp = ModelNumber
        Return (Resp)
    End Function
    Public Function GetProduct(ByVal State As Boolean) As String
        ' ********************************************************************************************************
        ' PURPOSE: To return the product name in long (State = True) or short form.
        ' ********************************************************************************************************
        Dim Resp As String = Undefined
        If IsAnyKnownDeviceConnected() Then
            If IsDeviceAnXPV7() Or IsDeviceAnXPV8() Then
                If State Then Resp = GetDeviceName(Device) Else Resp = GetShortDeviceName(Device)
            End If
        End If
        Return (Resp)
    End Function
    ''' <summary>
    ''' Codes: 0 force, 1 displacement, 2 D/A, 3 heart rate, 4 switch inputs, 5 tachometer, 6 timer,
    ''' 7 buzzer.
    ''' </summary>
    Public Function GetResource(ByVal Resource As Integer) As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To return the number of a resource available on the connected device.
        ' INPUT: Resource code (0 to 7).
        ' OUTPUT: The count of the resource, -1 for an unknown resource or -2 if the resource table is not loaded.
        ' ********************************************************************************************************
        Dim Resp As Integer = -2
        ' Loads the table on first use. ResetDeviceFlags clears RESOURCETABLELOADED, so the table
        ' is rebuilt after a reset.
        If Not RESOURCETABLELOADED AndAlso Not LoadResourceTable() Then Return (Resp)
        Resp = -1
        Select Case Resource
            Case FORCECHANNELNUMBER : Resp = FORCECHANNELS
            Case DISPLACEMENTCHANNELNUMBER : Resp = DISPLACEMENTCHANNELS
            Case DTOACHANNELNUMBER : Resp = DTOACHANNELS
            Case HEARTRATE : Resp = HEARTRATEAVAILABLE
            Case SWITCHINPUTS : Resp = SWITCHINPUTSAVAILABLE
            Case TACHOMETER : Resp = TACHOMETERAVAILABLE
            Case TIMER : Resp = TIMERAVAILABLE
            Case BUZZER : Resp = BUZZERAVAILABLE
            Case Else : Resp = -1
        End Select
        Return (Resp)
    End Function
    Public Function GetSerialNumber(ByVal [Type] As Boolean) As String
        ' ********************************************************************************************************
        ' PURPOSE: To return the full serial number (Type = True) or only its running number.
        ' ********************************************************************************************************
        Dim Resp As String = NoData
        If Not IsAnyKnownDeviceConnected() Then Return (Resp)
        Resp = BadData
        If Not TestSerialNumber() Then Return (Resp)
        If [Type] Then
            Resp = SerialNumber
        Else
            ' XPV6 serials have a three-digit running number at offset 4. XPV7 and XPV8 serials
            ' are ten characters: four-digit year, two-digit month and four-digit running number
            ' at offset 6. Substring throws if SerialNumber is shorter than these.
            If IsDeviceAnXPV6() Then Resp = SerialNumber.Substring(4, 3) Else Resp = SerialNumber.Substring(6, 4)
        End If
        Return (Resp)
    End Function
    Public Function MakeValueFromSerialNumber(ByVal Serial As String, ByVal Dcode As Integer) As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To make a numeric value from the parts of a serial number.
        ' OUTPUT: The value, or -1 on fail.
        ' ********************************************************************************************************
        Dim Resp As Integer = -1
        If Dcode < 2 Then Return (Resp)
        ' Passes only a non-empty, all-digit string. So blanks, signs and spaces are rejected, and
        ' Convert.ToInt16 cannot fail on the short parts below.
        If Not TestForNonDigits(Serial) Then Return (Resp)
        If Dcode >= 2 And Dcode <= 4 Then
            If Serial.Length <> 7 Then Return (Resp)
            Resp = Convert.ToInt16(Serial.Substring(0, 2))
            Resp += Convert.ToInt16(Serial.Substring(2, 2))
            ' Seven-digit form: "1234567" gives 12 + 34 + 567 = 613.
            Resp += Convert.ToInt16(Serial.Substring(4, 3))
        End If
        If Dcode > 4 Then
            If Serial.Length <> 10 Then Return (Resp)
            Resp = Convert.ToInt16(Serial.Substring(0, 4))
            Resp += Convert.ToInt16(Serial.Substring(4, 2))
            Resp += Convert.ToInt16(Serial.Substring(6, 4))
            ' Ten-digit form, less 2000: "1234567890" gives 1234 + 56 + 7890 - 2000 = 7180.
            Resp -= 2000
        End If
        Return (Resp)
    End Function
    Public Function GetVersionNumber() As String
        Dim Resp As String = NoData
        If Not IsAnyKnownDeviceConnected() Then Return (Resp)
        Resp = BadData
        If Not TestVersionNumber() Then Return (Resp)
        Resp = VersionNumber
        Return (Resp)
    End Function
    ''' <summary>
    ''' XPV6 versions have two parts: "1.5" gives 1 * 100 + 5 = 105. Others have three: "2.0.4"
    ''' gives 2000 + 0 + 4 = 2004, the form behind the 2003 and 2004 thresholds. Ordering holds only
    ''' while the middle part is 0–9 and the last is 0–99: "2.10.0" gives 3000, the same as "3.0.0".
    ''' </summary>
    Public Function GetVersion(ByVal VersStr As String) As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To convert a version string into a comparable integer.
        ' ********************************************************************************************************
        Dim Resp As Integer = 0
        If Not IsAnyKnownDeviceConnected() Then Return (Resp)
        If IsDeviceAnXPV6() Then
            Resp += Convert.ToInt32(Val(StringToChar(Trim(VersStr), ".")) * 100)
            VersStr = StringAfterChar(Trim(VersStr), ".")
            ' The last part goes through Convert.ToInt32, which throws FormatException if it is
            ' blank or not a decimal number. So the string must have exactly two or three parts.
            ' For an XPV6, TestVersionNumber checks that both version nibbles are 0–9.
            Resp += Convert.ToInt32(Trim(VersStr))
        Else
            Resp = Convert.ToInt32(Val(StringToChar(Trim(VersStr), ".")) * 1000)
            VersStr = StringAfterChar(Trim(VersStr), ".")
            Resp += Convert.ToInt32(Val(StringToChar(Trim(VersStr), ".")) * 100)
            VersStr = StringAfterChar(Trim(VersStr), ".")
            Resp += Convert.ToInt32(Trim(VersStr))
        End If
        Return (Resp)
    End Function
    ''' <summary>
    ''' Counts come from the decoded OptionList, so UpdateOptionList must run first. Device codes
    ''' below 2 leave the table unloaded, and GetResource then returns -2.
    ''' </summary>
    Public Function LoadResourceTable() As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: To load the table of resources available on the connected device from its options.
        ' ********************************************************************************************************
        Dim Resp As Boolean = False
        If Device < XPV6 Then
            RESOURCETABLELOADED = Resp
        Else
            If OptionList(4) Then ' XPV6
                FORCECHANNELS = 1
                DISPLACEMENTCHANNELS = 1
                DTOACHANNELS = 1
                SWITCHINPUTSAVAILABLE = 1
                TACHOMETERAVAILABLE = 0
                TIMERAVAILABLE = 1
                BUZZERAVAILABLE = 1
                HEARTRATEAVAILABLE = 0
                Resp = True
            Else
                SWITCHINPUTSAVAILABLE = 0
                TIMERAVAILABLE = 0
                BUZZERAVAILABLE = 0
                ' Option 9 off gives four force channels, with a tachometer per option 13. Option
                ' 9 on gives five force channels with option 10, otherwise one, and a tachometer
                ' in both cases.
                If Not OptionList(9) Then
                    FORCECHANNELS = 4
                    If OptionList(13) Then TACHOMETERAVAILABLE = 1 Else TACHOMETERAVAILABLE = 0
                Else
                    If OptionList(10) Then
                        FORCECHANNELS = 5
                        TACHOMETERAVAILABLE = 1
                    Else
                        FORCECHANNELS = 1
                        TACHOMETERAVAILABLE = 1
                    End If
                End If
                If OptionList(2) Then DTOACHANNELS = 1 Else DTOACHANNELS = 0
                If OptionList(8) Then DISPLACEMENTCHANNELS = 1 Else DISPLACEMENTCHANNELS = 0
                If OptionList(11) Then HEARTRATEAVAILABLE = 1 Else HEARTRATEAVAILABLE = 0
                Resp = True
            End If
            RESOURCETABLELOADED = Resp
        End If
        Return (Resp)
    End Function
    Public Function SetSamplePeriod(ByVal Period As Integer) As Boolean
        If Period < 0 Then Period = 1
        If Period > 255 Then Period = 255
        Dim Resp As Boolean = IsXPV6Function()
        ' Period * 10 above 255 is split by XPV6Command into channel and data bytes: 30 becomes
        ' 300, sent as channel 1 and data 44. A Period of 0 stays 0.
        If Resp Then XPVn(XPADSamplingRate, Period * 10)
        Return (Resp)
    End Function
    Public Function RequestSwAndTime() As Boolean
        Dim Resp As Boolean = True
        If GetResource(SWITCHINPUTS) < 1 Then Resp = False
        If Resp Then XPVn(XPGetSwitchStateAndTime, 0)
        Return (Resp)
    End Function
    Public Function DAoutput(ByVal Dadata As Single) As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To set the analogue output in percent (0 to 100).
        ' OUTPUT: -1 = not available, 0 = unchanged, 1 = clamped, 2 = sent.
        ' ********************************************************************************************************
        Dim Resp As Integer = DAError
        If GetResource(DTOACHANNELNUMBER) < 1 Then Return (Resp)
        If Dadata < 0 Then
            Dadata = 0
            Resp = DAClipped
        End If
        If Dadata > 100 Then
            Dadata = 100
            Resp = DAClipped
        End If
        ' The comparison uses the clamped value, so a repeated out-of-range request also returns
        ' 0.
        If LastDtoAValue = Dadata Then
            Resp = DANoChange
        Else
            If IsXPV6Function() Then
                ' 8-bit on an XPV6, 12-bit otherwise. 50% gives 127.5, rounded to 128, and 2047.5,
                ' rounded to 2048; Convert.ToInt32 rounds halves to even.
                XPVn(XPdaout, Convert.ToInt32(Dadata * 255 / 100))
                If Resp = DAError Then Resp = DAWritten
            End If
            If IsXPV78Function() Then
                XPVn(UpdateDA, Convert.ToInt32(Dadata * 4095 / 100))
                If Resp = DAError Then Resp = DAWritten
            End If
            LastDtoAValue = Dadata
        End If
        Return (Resp)
    End Function
    Public Function GetUSBConnectionStatus() As Integer
        Dim Resp As Integer = 0
        ' A reply starting with "!!!" gives -5, and any other reply gives -4. Device -3 overrides
        ' both. These are the codes DeviceToProduct names.
        If Mid(Is_USB_Device_Connected(), 1, 3) <> "!!!" Then Resp = Connected Else Resp = NotFound
        If Device = Disconnection Then Resp = Disconnection
        Return (Resp)
    End Function
    Public Sub ResetDeviceFlags()
        Dim I As Integer
        For I = 0 To 16
            XPV6IdBytes(I) = 0
        Next I
        InfoStatus = ""
        NewSystemInformation = False
        NewADSettings = False
        NewTxData = False
        ReadBlock = ""
        SerialNumber = ""
        VersionNumber = ""
        SystemInformationString = ""
        ADSettingsString = ""
        TxDataString = ""
        PCB_Options = ""
        InitialisationTryCounter = 0
        XPV6Found = False
        XPVnFound = False
        PreProg = False
        XPVnNotConfigured = False
        IllegalWrite = False
        DeviceFound = False
        StopOnBufferFull = True
        ExecutingInitialisation = False
        USBDisconnection = False
        Run_Flag = False
        LoggingFlag = False
        ExpectingData = False
        SysFail = False
        ' Forces GetResource to rebuild the resource table on its next call.
        RESOURCETABLELOADED = False
        ' -5 is the "not found" code tested by GetBaudRate, SendDataToXPVn and the name functions.
        Device = NotFound
        WasConnected = False
    End Sub
    Public Function ResetTimer() As Boolean
        Dim Resp As Boolean = True
        If GetResource(TIMER) < 1 Then Resp = False
        If Resp Then XPVn(XPResetTimer, 0)
        Return (Resp)
    End Function
    Public Function StartTimer() As Boolean
        Dim Resp As Boolean = True
        If GetResource(TIMER) < 1 Then Resp = False
        If Resp Then XPVn(XPStart, 0)
        Return (Resp)
    End Function
    Public Function StopTimer() As Boolean
        Dim Resp As Boolean = True
        If GetResource(TIMER) < 1 Then Resp = False
        If Resp Then XPVn(XPStop, 0)
        Return (Resp)
    End Function
    ''' <summary>
    ''' Same rate table as TryNewDevice, but this selects the given rate, not the next one.
    ''' </summary>
    Public Sub StartingDevice(ByVal TryBaudRate As Integer)
        Select Case TryBaudRate
            Case B1Mbps
                DeviceBaudRate = B1Mbps
                ReadSystemInformation = XPVnReadSystemInfo
            Case B500kbps
                DeviceBaudRate = B500kbps
                ReadSystemInformation = XPVnReadSystemInfo
            Case B115kbps
                DeviceBaudRate = B115kbps
                ReadSystemInformation = Chr(XPReqsysinfo)
        End Select
        XPVn(ForceHardwareReset, DeviceBaudRate) ' JUST RESET (COLD RESTART)
    End Sub
    ''' <summary>
    ''' Consumes complete packets from ReadBlock and leaves an incomplete tail in place for the next
    ''' read to extend. A packet begins after a "#". It is taken only when at least 59 (long) or 39
    ''' (short) characters follow that "#".
    ''' </summary>
    Public Sub ParseOnFly(ByVal Dcode As Integer, ByVal EnableDisplay As Boolean, ByVal AutoStop As Boolean, ByVal PacketSize As Boolean, ByRef FlowStoppedStatus As Integer)
        ' ********************************************************************************************************
        ' PURPOSE: To split the read buffer into packets and decode each packet into the sample buffers.
        ' INPUT: Device code, display flag, auto stop flag and packet size (False = long, True = short).
        ' OUTPUT: FlowStoppedStatus = packet status, 4 = incomplete packet, 5 = data flow stopped.
        ' ********************************************************************************************************
        ' Only device codes above 4 are parsed here. Codes 2 to 4 consume nothing.
        If Dcode > XPV6BMS Then
            If Not PacketSize Then XPVnBlockLength = XPVnLongBlockLength Else XPVnBlockLength = XPVnShortBlockLength
            Do
                ' StringAfterChar ignores a "#" at position 0, so the search finds the first "#"
                ' after the first character.
                If StringAfterChar(ReadBlock, "#") = "" Then Exit Sub
                If StringAfterChar(ReadBlock, "#").Length < XPVnBlockLength Then
                    ' A device stop notice arrives as "#---!!!" and gives status 5. Status 4 means
                    ' the rest of a packet is still to come.
                    If StringAfterChar(ReadBlock, "#") = "---!!!" Then FlowStoppedStatus = FlowStop Else FlowStoppedStatus = InsufficientData
                    Exit Sub
                End If
                ' Drops everything up to this packet's "#". The decoders then consume the packet
                ' from the front of ReadBlock.
                ReadBlock = StringAfterChar(ReadBlock, "#")
                Dim PacketStatus As Integer
                If Not PacketSize Then PacketStatus = ProcessLongPacket() Else PacketStatus = ProcessShortPacket()
                FlowStoppedStatus = PacketStatus
                Select Case PacketStatus
                    Case GoodData ' Good packet
                        ' A good packet zeroes BadChecksumCount, so that count holds consecutive
                        ' bad checksums. BadPacketCount is not reset here.
                        BadChecksumCount = 0
                        ' Snapshot of this sample, used to fill the slot of a later bad-checksum
                        ' packet.
                        SaveGoodSample(CurIndex)
                        ReadUpdate += 1
                        ' With EnableDisplay True the index does not advance, so each packet
                        ' overwrites the same CurIndex slot.
                        If Not EnableDisplay Then PointerIncrement(AutoStop)
                    Case BadChecksum ' Bad checksum
                        BadChecksumCount += 1
                        TotalBadChecksumCount += 1
                        If LoggingPackets Then
                            ' The log is a ring of ten entries in slots 1 to 10. The eleventh
                            ' overwrites slot 1.
                            BadSample(BadIndex) = CurIndex
                            CalcdChecksum(BadIndex) = Checksum
                            RecvdChecksum(BadIndex) = Rxchks
                            BadIndex += 1
                            If BadIndex > 10 Then BadIndex = 1
                        End If
                        ' Without replacement the slot keeps the values of the failed packet and
                        ' the index stays, so the next packet overwrites it.
                        If ReplaceSampleOnBadChecksums Then
                            RestoreGoodSample(CurIndex)
                            If Not EnableDisplay Then PointerIncrement(AutoStop)
                        End If
                    Case NoPacketStart
                        Exit Sub
                    Case BadPacket ' Bad packet
                        ' A malformed packet never advances the index. The decoder may have
                        ' consumed part of ReadBlock; the next "#" search finds the following
                        ' packet.
                        BadPacketCount += 1
                        TotalBadPacketCount += 1
                        If LoggingPackets Then
                            BadPackets(BadIndex) = CurIndex
                            PacketData(BadIndex) = StringAfterChar(ReadBlock, "#")
                            BadIndex += 1
                            If BadIndex > 10 Then BadIndex = 1
                        End If
                End Select
                If AutoStop Then
                    If CurIndex > Samples Then
                        MainForm.StopStreaming(False)
                        CurIndex = Samples
                    End If
                End If
            Loop
        End If
    End Sub
    ''' <summary>
    ''' CurIndex never passes Samples. At the limit, with auto stop on, streaming is stopped once;
    ''' AlreadyStopped guards repeats.
    ''' </summary>
    Public Sub PointerIncrement(ByVal Astop As Boolean)
        If CurIndex < Samples Then
            CurIndex += 1
            ' Every SampleRate samples, RelativeRun takes the milliseconds since StartRun. The
            ' test is equality, so it fires once per block.
            If CurIndex - LastIndex = SampleRate Then
                RelativeRun = CInt(PacerFunctions.timeGetTime() - StartRun)
                LastIndex = CurIndex
                UpdateSampleRateDisplay = True
            End If
        Else
            If Not AlreadyStopped Then
                If Astop Then MainForm.StopStreaming(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' If MinData is greater than MaxData, the result is MinData.
    ''' </summary>
    Public Function DataClamp(ByVal InputData As Integer, ByVal MinData As Integer, ByVal MaxData As Integer) As Integer
        Dim Resp As Integer = InputData
        If InputData > MaxData Then Resp = MaxData
        If InputData < MinData Then Resp = MinData
        Return (Resp)
    End Function
    Public Sub ClearCurrentSample(ByVal LocalIndex As Integer)
        Channel1(LocalIndex) = 0
        Channel2(LocalIndex) = 0
        Channel3(LocalIndex) = 0
        Channel4(LocalIndex) = 0
        Channel5(LocalIndex) = 0
        Channel6(LocalIndex) = 0
    End Sub
    ''' <summary>
    ''' Channel7 and Channel8 are not part of the snapshot.
    ''' </summary>
    Private Sub SaveGoodSample(ByVal LocalIndex As Integer)
        SavedCh1 = Channel1(LocalIndex)
        SavedCh2 = Channel2(LocalIndex)
        SavedCh3 = Channel3(LocalIndex)
        SavedCh4 = Channel4(LocalIndex)
        SavedCh5 = Channel5(LocalIndex)
        SavedCh6 = Channel6(LocalIndex)
    End Sub
    Private Sub RestoreGoodSample(ByVal LocalIndex As Integer)
        Channel1(LocalIndex) = SavedCh1
        Channel2(LocalIndex) = SavedCh2
        Channel3(LocalIndex) = SavedCh3
        Channel4(LocalIndex) = SavedCh4
        Channel5(LocalIndex) = SavedCh5
        Channel6(LocalIndex) = SavedCh6
    End Sub
    ''' <summary>
    ''' Setting the policy also zeroes both counters.
    ''' </summary>
    Public Sub AutoStopOnBadChecksum(ByVal State As Boolean, ByVal Count As Integer, ByVal ReplaceSample As Boolean)
        BadChecksumCount = 0
        TotalBadChecksumCount = 0
        AutoStopOnBadChecksums = State
        ReplaceSampleOnBadChecksums = ReplaceSample
        MaximumBadChecksumCount = Count
    End Sub
    Public Sub AutoStopOnBadPacket(ByVal State As Boolean, ByVal Count As Integer, ByVal ReplaceSample As Boolean)
        BadPacketCount = 0
        TotalBadPacketCount = 0
        AutoStopOnBadPackets = State
        ReplaceSampleOnBadPackets = ReplaceSample
        MaximumBadPacketCount = Count
    End Sub
    ''' <summary>
    ''' Layout as read here: eight fields, each an "H", exactly four hex digits and a comma. The
    ''' fields are six channels, the checksum, then the heart code word. The checksum is the 16-bit
    ''' sum of the six channels only; for example, 0xFFFF + 0x0002 gives 0x0001.
    ''' </summary>
    Private Function ProcessLongPacket() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To decode a long packet (comma separated hex words) into the sample buffers.
        ' OUTPUT: 0 = good, 1 = bad checksum, 3 = bad packet.
        ' ********************************************************************************************************
        Checksum = 0
        Dim Resp As Integer = BadPacket
        ' "H" can mark fields because hex digits never contain it.
        ReadBlock = StringAfterChar(ReadBlock, "H")
        ' The length test comes first. StringToChar gives "" when no comma follows, so
        ' Substring(0, 4) is reached only when four characters are present.
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel1(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel1(CurIndex)) And WORDMASK)
        ' StringAfterChars with 2 stops at the first "H" after position 0, which is the next
        ' field.
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel2(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel2(CurIndex)) And WORDMASK)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel3(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel3(CurIndex)) And WORDMASK)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel4(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel4(CurIndex)) And WORDMASK)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel5(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel5(CurIndex)) And WORDMASK)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel6(CurIndex) = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel6(CurIndex)) And WORDMASK)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Rxchks = Convert.ToUInt32(StringToChar(ReadBlock, ","), 16)
        ReadBlock = StringAfterChars(ReadBlock, "H", 2)
        If StringToChar(ReadBlock, ",").Length <> 4 Then Return (Resp)
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        HeartCodeTemp = Convert.ToUInt16(StringToChar(ReadBlock, ","), 16)
        ' Only a word whose top nibble is 5 (0x5000) is kept. Any other leaves HeartCodeData at 0,
        ' which the status getters report as no valid data (-2).
        If (HeartCodeTemp And HEARTCODEMASK) = HEARTCODEID Then HeartCodeData = HeartCodeTemp Else HeartCodeData = 0
        ReadBlock = StringAfterChar(ReadBlock, ",")
        Resp = BadChecksum
        ' On a mismatch the channel values are already written at CurIndex; only Tachosample is
        ' left as it was.
        If Checksum <> Rxchks Then Return (Resp)
        ' The tachometer count is the low byte of channel 6. GetHeartRate reads the high byte.
        Tachosample(CurIndex) = Convert.ToUInt32(Channel6(CurIndex) And BYTEMASK)
        Resp = GoodData
        Return (Resp)
    End Function
    ''' <summary>
    ''' Layout: nine 4-digit hex words back to back, with no separators. They are six channels, the
    ''' heart code, a status word and the checksum. Here the checksum covers eight words, including
    ''' the heart code and status. ParseOnFly calls this only once 39 characters follow the "#", so
    ''' the fixed offsets up to 36 are always present.
    ''' </summary>
    Private Function ProcessShortPacket() As Integer
        ' ********************************************************************************************************
        ' PURPOSE: To decode a short packet (packed hex words) into the sample buffers.
        ' OUTPUT: 0 = good, 1 = bad checksum, 3 = bad packet.
        ' ********************************************************************************************************
        Checksum = 0
        Dim Resp As Integer = BadPacket
        If TestForNonHexChar(ReadBlock.Substring(0, 4)) Then Return (Resp)
        Channel1(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(0, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel1(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(4, 4)) Then Return (Resp)
        Channel2(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(4, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel2(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(8, 4)) Then Return (Resp)
        Channel3(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(8, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel3(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(12, 4)) Then Return (Resp)
        Channel4(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(12, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel4(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(16, 4)) Then Return (Resp)
        Channel5(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(16, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel5(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(20, 4)) Then Return (Resp)
        Channel6(CurIndex) = Convert.ToUInt32(ReadBlock.Substring(20, 4), 16)
        Checksum = Convert.ToUInt16((Checksum + Channel6(CurIndex)) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(24, 4)) Then Return (Resp)
        HeartCodeTemp = Convert.ToUInt16(ReadBlock.Substring(24, 4), 16)
        Channel7(CurIndex) = HeartCodeTemp
        Checksum = Convert.ToUInt16((Checksum + HeartCodeTemp) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(28, 4)) Then Return (Resp)
        XPVStatus = Convert.ToUInt32(ReadBlock.Substring(28, 4), 16)
        Channel8(CurIndex) = XPVStatus
        Checksum = Convert.ToUInt16((Checksum + XPVStatus) And WORDMASK)
        If TestForNonHexChar(ReadBlock.Substring(32, 4)) Then Return (Resp)
        Rxchks = Convert.ToUInt32(ReadBlock.Substring(32, 4), 16)
        ' Same top-nibble filter as the long packet, applied after the raw word is kept in
        ' Channel7.
        If (HeartCodeTemp And HEARTCODEMASK) = HEARTCODEID Then HeartCodeData = HeartCodeTemp Else HeartCodeData = 0
        Resp = BadChecksum
        If Checksum <> Rxchks Then Return (Resp)
        Tachosample(CurIndex) = Convert.ToUInt32(Channel6(CurIndex) And BYTEMASK)
        Resp = GoodData
        Return (Resp)
    End Function
    Private Function ProcessXPV6PlusPacket() As Integer
        Return (0)
    End Function
    ''' <summary>
    ''' A log entry whose sample index is 0 counts as empty.
    ''' </summary>
    Public Function AnyBadData() As Boolean
        Dim Resp As Boolean = False
        Dim I As Integer
        For I = 1 To 10
            If BadSample(I) <> 0 Then Resp = True
            If BadPackets(I) <> 0 Then Resp = True
        Next I
        Return (Resp)
    End Function
#End Region

#Region "    Flag, Resource and Information Requests Made Generally"
    ''' <summary>
    ''' Not a blocking delay. It arms the one-shot USB_Read_Delay timer and returns at once. The
    ''' work that follows the wait runs later in ServiceUSBReadDelay, chosen by Read_Function. So
    ''' code placed after a WaitFor_mS call runs before the delay, not after it.
    ''' </summary>
    Private Sub WaitFor_mS(ByVal Delay As Integer)
        ' *** SET UP A TIMED DELAY TO INTERNALLY CALL USB READ ***
        MainForm.USB_Read_Delay.Interval = Delay ' WAIT A CERTAIN TIME
        MainForm.USB_Read_Delay.Enabled = True ' USE THAT DELAY AS A POLL INTERVAL
        ' While a connection has been seen, the connection timer is paused for the wait. It is
        ' turned back on only at the end of ServiceUSBReadDelay.
        If WasConnected = True Then
            MainForm.USBConnectionTimer.Enabled = False
            USBReadStatus = 0
        End If
    End Sub 'End Wait for mSeconds
    ''' <summary>
    ''' Tick handler for USB_Read_Delay and the step engine of the connection state machine. It
    ''' reads whatever has arrived, then acts on Read_Function. The timer is disabled first, so the
    ''' sequence continues only when a state calls WaitFor_mS again, directly or through XPVn.
    ''' </summary>
    Public Sub ServiceUSBReadDelay() ' SERVICE INTERRUPT ROUTINE
        ' *** DISABLE THE READ TIMER DELAY INTERVAL ***
        MainForm.USB_Read_Delay.Enabled = False 'DISABLE THE READY INTERRUPT
        ' *** PROCEDURE TO READ AND SAVE DATA FROM XPVn ***
        TempReadBlock = USB_read(USBReadStatus)
        ' On a failed read the buffer keeps its earlier text and nothing is appended. Trim only
        ' removes spaces at both ends of the text already held.
        If USBReadStatus <> 0 Then ReadBlock = Trim(ReadBlock) Else ReadBlock = Trim(ReadBlock) & TempReadBlock
        ' If the USB has been disconnected
        If USBDisconnection = True Then Read_Function = SequenceComplete
        ' Every XPVn call sets Read_Function. When one state makes several XPVn calls, the last
        ' one decides the next state.
        Select Case Read_Function

            Case XPGetSwitchStateAndTime ' *** - 3) REQUEST THE SWITCH AND TIMER STATE ***
                If Run_Flag = False Then
                End If

                '*** - 6) POLL FOR SYSTEM INFORMATION PASSED ***
            Case ReadSystemInfo
                ' *** WAS THE XPVn CONNECTED ON EITHER TYPE OF BAUD RATE ***
                If (DeviceBaudRate = B1Mbps Or DeviceBaudRate = B500kbps) Then
                    ' PURPOSE: READ SYSTEM INFORMATION AND PARSE
                    ' *** ONLY THE FIRST BLOCK IN THE DATA STREAM OF INFORMATION IS VALID ***
                    InfoStatus = StringToChar(Trim(ReadBlock), ",")
                    ' The first comma field is the EEPROM status word that XPVnInformation tests
                    ' for "EMPTY", "FACTORY" or "TAMPERED". A blank field means no reply has
                    ' arrived yet. ExecutingInitialisation then stays as it was, and the request
                    ' is repeated below.
                    If Trim(InfoStatus) <> "" Then
                        ExecutingInitialisation = True

                        If Not NewSystemInformation Then
                            ' *** ... AND READ ONLY ONCE ***
                            SystemInformationString = ReadBlock
                            NewSystemInformation = True
                        End If
                        ' XPVnInformation returns False only when the reply ends before all of its
                        ' fields are read. An unrecognised status word still returns True.
                        If XPVnInformation(InfoStatus, DeviceBaudRate) = False Then XPVn(ForceHardwareReset, DeviceBaudRate) 'FAIL: RESTART
                        ' *** CHANGE TO CHECK IF THE DEVICE NEEDS CONFIGURATION ***
                        If PCB_Options = "" Then XPVn(ForceHardwareReset, DeviceBaudRate)
                        ' Calibration data is asked for only when no restart was asked for above.
                        If Read_Function <> ForceHardwareReset Then XPVn(ReadCalInfo, DeviceBaudRate)
                    End If
                End If

                '*** ONLY FOR LEGACY XPV7 AND RESOLVE IN UPDATE TO XPV7
                If DeviceBaudRate = B115kbps Then
                    ' At this rate the reply is a binary block of at least five bytes: a marker
                    ' byte, a version byte and three serial bytes. GetXPV6IdBlock copies them into
                    ' XPV6IdBytes(1) to (5).
                    If ReadBlock.Length < 5 Then
                        ' Short replies only count a try. XPVn case 10 also raises
                        ' InitialisationTryCounter when the request is resent below, so each short
                        ' reply adds two.
                        InitialisationTryCounter += 1 ' Don't expect an immediate response
                        ExecutingInitialisation = False ' Ready to try again
                    Else
                        ' *** IF THE REPLY IS AN XPV6 ***
                        If ReadBlock.Substring(0, 1) = Chr(XPId) Then ' last byte of ASCII control character prefix 
                            ' The block is recognised only by its first byte being 0xDF.
                            ' TestVersionNumber and TestSerialNumber check the same byte before
                            ' using XPV6IdBytes.
                            XPV6Found = True ' THE XPV6 VERSION IS IN THE READ BUFFER
                            ExecutingInitialisation = True ' DON'T EXECUTE THIS PROCEDURE AGAIN
                            ' Only try to read the response once or could cause a loop condition in the data.
                            If NewSystemInformation = False Then
                                ' *** ... AND READ ONLY ONCE ***
                                GetXPV6IdBlock() ' Parse the message into discrete bytes in the system array XPV6IdBytes(n)
                                ' READ INTO MEMORY
                                SystemInformationString = DisplayHexByte(XPV6IdBytes(1)) _
                                & DisplayHexByte(XPV6IdBytes(2)) _
                                & DisplayHexByte(XPV6IdBytes(3)) _
                                & DisplayHexByte(XPV6IdBytes(4)) _
                                & DisplayHexByte(XPV6IdBytes(5))

                                ' *** DECODE AND ASSIGN SERIAL AND VERSION NUMBER ***
                                SerialNumber = GetXPV6SerialNumber(ReadBlock)
                                ' Both decoders read fixed offsets 1 to 4 of ReadBlock, which the
                                ' length test above guarantees.
                                VersionNumber = GetXPV6VersionNumber(ReadBlock)

                                NewSystemInformation = True ' Do not read again if back to this state.
                            End If
                            ManufacturerName = Manuf(1) ' From constant string array
                            ModelNumber = Model(1) ' From constant string array
                            Copyright = ""              ' From constant (or in EEPROM from XPV7 onwards.
                            ' No option string is read from this unit, so a fixed one is set.
                            ' UpdateOptionList sets the same string whenever XPV6Found is True.
                            PCB_Options = "12578ACEHIKMORSU" ' Assume all options are available with XPV6

                            ' Goes straight to standby. This path makes no calibration request.
                            XPVn(SequenceComplete, DeviceBaudRate)
                        End If ' Got XPV6 version data but nothing more.
                    End If ' Message not empty
                End If ' XPV7 legacy code.

                If ExecutingInitialisation = False Then
                    ' *** NOT IN PROCESS OF INITIALISATION ***
                    XPVn(ReadSystemInfo, DeviceBaudRate) ' REQUEST A SAMPLE OF SYSTEM INFORMATION
                    ' After more than three unanswered requests the port is closed and the next
                    ' rate in TryNewDevice's cycle is tried. Its cold restart zeroes the counter
                    ' through ResetDeviceFlags.
                    If InitialisationTryCounter > TryCountMax Then
                        ' *** CLOSE THE CONNECTION BECAUSE IT IS NOT ROBUST ENOUGH ***
                        Close_USB_Port()
                        TryNewDevice(DeviceBaudRate)
                    End If
                End If

                ' *** REQUEST XPVn CALIBRATION DATA ***
            Case ReadCalInfo
                If USBDisconnection Then
                    XPVn(SequenceComplete, DeviceBaudRate)
                Else
                    ' *** RESTART IF THE CALIBRATION DATA CANNOT BE DECODED ***
                    If XPVn_Cal_Data() = False Then
                        XPVn(ForceHardwareReset, DeviceBaudRate) ' switch device or baud rate
                    End If
                End If
                If Read_Function <> ForceHardwareReset Then XPVn(SequenceComplete, DeviceBaudRate) ' Go to standby now, unless restarting.

            Case IsXPVnAwake ' *** REQUEST XPV7 AWAKE STATUS ***
                ' The reply must hold exactly "XPV7 AWAKE" before its first comma. A reply with no
                ' comma yields a blank and counts as not awake.
                If StringToChar(Trim(ReadBlock), ",") <> "XPV7 AWAKE" Then
                    AutoCheckOfXPV7 = False ' The XPV7 is not online
                Else
                    AutoCheckOfXPV7 = True ' The XPV7 was answered, no buttons, switches online yet.
                End If

            Case ResetComplete
                ' *** NO CONNECTION ***
                If USBDisconnection Then
                    XPVn(SequenceComplete, DeviceBaudRate) ' Assume failure because of no connection
                Else
                    WaitFor_mS(10)
                    XPVn(ReadSystemInfo, DeviceBaudRate) ' Its 600 ms wait for the reply replaces the 10 ms.
                End If

            Case ForceResetHold ' When Closing USB, stops the timer without reponse if function is executed after close ...
                ' This state does not re-arm the delay timer. After the close sequence in XPVn, no
                ' further ticks run until another XPVn call arms it.
                Read_Function = 252 'If the USB is closed then is is trying to read and so this keeps the function going.

            Case ForceHardwareReset
                ' *** FIRST TIME FOR NO CONNECTION ***
                If USBDisconnection Then
                    XPVn(SequenceComplete, DeviceBaudRate) ' Assume failure because of no connection
                Else
                    ' *** RESET AT LOWER BAUD RATE ***
                    Read_Function = ForceResetLow ' Reset required
                    ' First half of the reset pulse. The line goes False here, True in state 254
                    ' after 10 ms, and state 253 then waits 500 ms before state 250 asks for
                    ' system information again. XPVn(255) has already driven the line True and
                    ' waited 200 ms before this state runs.
                    USB_Reset_Line(False) ' Issue reset to XPVn
                    WaitFor_mS(10) ' Delay and then set reset line to ON
                End If

                ' *** SECOND STEP IN RESET ***
            Case ForceResetLow
                Read_Function = ForceResetHigh
                USB_Reset_Line(True)
                WaitFor_mS(10)

                ' *** THIRD STEP IN RESET ***
            Case ForceResetHigh
                Read_Function = ResetComplete ' No match now so sends a status
                ' Only after this 500 ms wait does state 250 send the information request.
                WaitFor_mS(500)

                ' *** FOURTH STEP IN RESET ***
            Case ForceSoftwareReset
                Open_USB_Device(DeviceBaudRate)
                Purge(2)
                Read_Function = ResetComplete ' No match now so sends a status
                WaitFor_mS(50)

            Case 40 ' *** REQUEST XPVn NOTICE ***
                If USBDisconnection Then
                    XPVn(SequenceComplete, DeviceBaudRate) ' Assume failure because of no connection
                Else
                    Open_USB_Device(DeviceBaudRate) ' Ensure figure is set
                    Read_Function = 41
                    USB_write("B" + CarriageReturn)
                    WaitFor_mS(1000)
                End If

            Case EEPROMWrite
                XPVn(ForceHardwareReset, DeviceBaudRate)

            Case EEPROMReading ' *** REQUEST XPVn EEPROM CONTENTS ***
                If USBDisconnection Then
                    XPVn(SequenceComplete, DeviceBaudRate) ' Assume failure because of no connection
                Else
                    ' Start reading EEPROM process after nulls filtered.
                    For I1 = 0 To 255
                        ' Each tick stores one 256-byte block, given as comma-separated decimal
                        ' values, at EEDATA(EEBLOCK * 256 + I1). Every value, the last included,
                        ' needs a following comma. StringToChar returns blank when no comma
                        ' follows, and Val turns that blank into 0. Convert.ToByte throws
                        ' OverflowException for a value that rounds above 255. Sixteen blocks fill
                        ' EEDATA indexes 0 to 4095.
                        EEDATA(I1 + EEBLOCK * 256) = Convert.ToByte(Val(StringToChar(ReadBlock, ","))) 'Load Up Buffer from string.
                        ReadBlock = StringAfterChar(ReadBlock, ",") ' Move pointer along to next comma
                    Next I1
                    EEBLOCK = EEBLOCK + 1 'Inc Counter for full block of memory
                    ' XPVn case 51 sends no further request once EEBLOCK reaches 16 and sets the
                    ' state to 52.
                    XPVn(EEPROMReading, DeviceBaudRate) ' GO BACK AND GET MORE EEPROM DATA
                End If

            Case EEReadAll ' *** XPVn IS CONFINGURED AND READY FOR FURTHER ACTIONS ***
                Read_Function = SequenceComplete ' Wait
                WaitFor_mS(10)

            Case SequenceComplete ' *** STANDBY AFTER RECEIVING A RESPONSE ***
                ' This state does not re-arm the delay timer itself, so polling rests here until
                ' the next XPVn call.
                MainForm.ConnectionComplete() ' Complete the startup process and give an indication

            Case UpdateDA ' *** SET ANALOGUE OUTPUT ***

            Case SetSampleLimit

        End Select

        ' Pairs with WaitFor_mS, which paused this timer while a connection was known.
        If WasConnected = True Then MainForm.USBConnectionTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Scans the text one character at a time, and digits are counted. A character that XlateChar
    ''' maps is appended to the result. It is lower-cased when an odd number of digits came since
    ''' the last appended character, and the digit count then restarts. Other characters are skipped
    ''' without touching the count. The scan stops as soon as the appended text equals
    ''' SerialNumberSpecificPassword.
    ''' </summary>
    Public Function TranslatePassword(ByVal strng As String, ByRef SerNumSum As Integer) As String
        '#####################################################################
        ' PURPOSE: TranslatePassword - Translates Ver1.0 Password to the
        '                              Internal Password.
        ' INPUT: strng = Alphanumeric text (a password) to be translated.
        ' OUTPUT: strng = returns as blank no password matched found.
        ' NOTES: The password can be found anywhere in the text, the
        '        text can have garbage before and after.
        '#####################################################################
        Dim XlatedStr As String, Index As Integer, Incgrbg As Integer, TransChar As String, XlatedChar As String

        'Initialize all indices to zero
        Index = 0
        Incgrbg = 0
        XlatedStr = ""
        'This loop is to identify if the password exists anywhere in the
        'garbage given
        While Index < Strng.Length
            'Scan each character in the text
            transchar = Strng.Substring(Index, 1)

            'If the character matches a number then remember that we saw a number
            'and when we get another character do a case by case examination
            If (Asc(Transchar) >= Asc("0")) And (Asc(Transchar) <= Asc("9")) Then
                'Got a number like 3, lets count it.
                Incgrbg += 1
                Index += 1

            Else
                'Lets not translate garbage
                If XlateChar(TransChar) <> "" Then
                    'The password may be embedded with garbage
                    xlatedchar = LowerString(Xlatechar(transchar), incgrbg)
                    If XlatedChar <> "" Then
                        'Obviously some recognizable character
                        XlatedStr = XlatedStr + XlatedChar
                        'Whenever we come across a good letter, consider
                        'starting over again
                        IncGrbg = 0
                    End If
                End If
                index = index + 1
            End If
            ' Equality is exact. A mapped character ahead of the password makes the text longer,
            ' and it can then never match. Only characters that XlateChar leaves unmapped may
            ' precede the password. On a match the rest of the input is read as hex into
            ' SerNumSum. Convert.ToInt16 with base 16 throws FormatException on a non-hex
            ' character and OverflowException beyond four digits, and "FFFF" gives -1.
            If SerialNumberSpecificPassword = XlatedStr Then
                'The password has been found, lets get out of here
                If Strng.Length > Index Then SerNumSum = Convert.ToInt16(Strng.Substring(Index, Strng.Length - Index), 16)
                Index = Strng.Length
            End If
        End While
        ' Returns the translated text whether or not it matched. SerNumSum is unchanged unless a
        ' match had text after it.
        Return (xlatedstr)
    End Function
    Private Function LowerString(ByVal strng As String, ByVal Count As Integer) As String
        '#####################################################################
        'PURPOSE: LowerString - This will return a lower string if the count
        '                       passed is an odd value.
        'INPUT: strng - The string to be lowered in its case
        '       Count - The number telling us how many times we have
        '               seen a number
        'OUTPUT: String - Return a string
        '#####################################################################
        LowerString = strng
        ' An odd count lowers the letter. After "3" the next mapped letter is lower case; after
        ' "33" it is not.
        If (Count And 1) <> 0 Then
            LowerString = LCase(strng)
        End If
    End Function
    ''' <summary>
    ''' Characters not in the table return "", which TranslatePassword skips. Upper- and lower-case
    ''' inputs map to results of the same case.
    ''' </summary>
    Private Function XlateChar(ByVal SCharIn As String) As String
        '#####################################################################
        'PURPOSE: XlateChar - Translate a single character to the
        '                     tranlation table given. Translation for the
        '                     internal password
        'INPUT: SCharin - A single character to be ranslated
        'OUTPUT: The translated character (blank if not in the table)
        '#####################################################################
        XlateChar = ""
        Select Case SCharIn
            Case "c" : XlateChar = "p"
            Case "q" : XlateChar = "p"
            Case "w" : XlateChar = "p"
            Case "v" : XlateChar = "p"
            Case "z" : XlateChar = "h"
            Case "i" : XlateChar = "h"
            Case "j" : XlateChar = "h"
            Case "k" : XlateChar = "h"
            Case "b" : XlateChar = "r"
            Case "s" : XlateChar = "r"
            Case "t" : XlateChar = "r"
            Case "u" : XlateChar = "r"
            Case "p" : XlateChar = "o"
            Case "n" : XlateChar = "o"
            Case "m" : XlateChar = "o"
            Case "l" : XlateChar = "o"
            Case "h" : XlateChar = "g"
            Case "f" : XlateChar = "g"
            Case "e" : XlateChar = "g"
            Case "d" : XlateChar = "g"
            Case "o" : XlateChar = "z"
            Case "y" : XlateChar = "z"
            Case "x" : XlateChar = "z"
            Case "a" : XlateChar = "z"
            Case "C" : XlateChar = "P"
            Case "Q" : XlateChar = "P"
            Case "W" : XlateChar = "P"
            Case "V" : XlateChar = "P"
            Case "Z" : XlateChar = "H"
            Case "I" : XlateChar = "H"
            Case "J" : XlateChar = "H"
            Case "K" : XlateChar = "H"
            Case "B" : XlateChar = "R"
            Case "S" : XlateChar = "R"
            Case "T" : XlateChar = "R"
            Case "U" : XlateChar = "R"
            Case "P" : XlateChar = "O"
            Case "N" : XlateChar = "O"
            Case "M" : XlateChar = "O"
            Case "L" : XlateChar = "O"
            Case "H" : XlateChar = "G"
            Case "F" : XlateChar = "G"
            Case "E" : XlateChar = "G"
            Case "D" : XlateChar = "G"
            Case "O" : XlateChar = "Z"
            Case "Y" : XlateChar = "Z"
            Case "X" : XlateChar = "Z"
            Case "A" : XlateChar = "Z"

        End Select
    End Function
#End Region

#Region "    Hardware Changes"
#Region "       XPVn Serial Bytes"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Sub TryNewDevice(ByVal TryBaudRate As Integer)
        ' ********************************************************************************************************
        ' PURPOSE: Switches to the next baud rate to try and restarts the device connection.
        ' INPUT: The baud rate that has just been tried.
        ' OUTPUT: None.
        ' ********************************************************************************************************
        Select Case TryBaudRate
            ' The cycle is 1,000,000, then 500,000, then 115,000, then back to 1,000,000. The
            ' 115,000 rate uses a single-byte information request instead of XPVnReadSystemInfo.
            ' An unknown rate keeps DeviceBaudRate and only restarts.
            Case B1Mbps
                DeviceBaudRate = B500kbps
                ReadSystemInformation = XPVnReadSystemInfo
            Case B500kbps
                DeviceBaudRate = B115kbps
                ReadSystemInformation = Chr(XPReqsysinfo)
            Case B115kbps
                DeviceBaudRate = B1Mbps
                ReadSystemInformation = XPVnReadSystemInfo
        End Select
        XPVn(ForceHardwareReset, DeviceBaudRate) ' JUST RESET (COLD RESTART)
    End Sub ' End OpenNewDevice
    '--------------------------------------------------
    ' PROCEDURE: Return Baud Rate
    Private Function USBBitRateString(ByVal BitRate As Integer) As String
        ' ********************************************************************************************************
        ' PURPOSE: Get the USB baud rate as text.
        ' INPUT: USB baud rate in bits per second (bps).
        ' OUTPUT: USB bit rate as string (bps, kbps, Mbps).
        ' ********************************************************************************************************
        Dim RetVal As String = "ERROR"

        ' *** RECORD INPUT ERRORS AS -1 or UNDEF ***
        If BitRate < 0 Then Return (RetVal) ' Default is ERROR
        RetVal = PublicStorage.Undefined ' Rewrite text if unknown baud rate returned
        'UNDEFINED is returned if baudrate is externally defined as zero

        ' *** CONVERT DATA RATE TO MBPS, KBPS, BPS ***
        If BitRate = 0 Then Return (RetVal) ' Abort the procedure leaving text as UNDEFINED
        ' Integer division truncates. 1,500,000 gives "1 Mbps", 115,000 gives "115 kbps" and 999
        ' gives "999 bps". A negative rate gives "ERROR" and 0 gives Undefined.
        If BitRate \ 1000000 >= 1 Then
            Return((BitRate \ 1000000).ToString + " Mbps")
        Else
            If BitRate \ 1000 >= 1 Then
                Return((BitRate \ 1000).ToString + " kbps")
            Else
                Return(BitRate.ToString + " bps")
            End If
        End If
    End Function   'End Return Baud Rate
    Public Sub Disconnected()
        ' *** TURN OFF THE POLL INTERRUPT WHEN THE CONNECTION IS LOST ***
        Run_Flag = False ' set acquisition flag to OFF
        MainForm.USB_Read_Period.Enabled = False
        MainForm.USB_Read_Delay.Enabled = False
    End Sub
    Public Function GetProductCode(ByVal ProductString As String) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To return a specified integer in the product name array.
        ' INPUT: String of the product (named in the list).
        ' OUTPUT: The index corresponding to the product name, or return a fail with 0.
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As Integer = 0
        ' Compares indexes 1 to 17, so ProductName needs index 17. A duplicate name returns its
        ' highest index.
        For I = 1 To ProductNumber
            If ProductName(I) = ProductString Then Resp = I
        Next I
        Return (Resp) ' If set to zero the value is unknown.
    End Function 'GetProductCode
    ''' <summary>
    ''' Only reports the state; nothing is sent to the unit.
    ''' </summary>
    Public Function SetChannelEnables(ByVal ChNum As Integer) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To return the state (enabled) of a specified channel number dependant on the device option. 
        ' INPUT: The channel number 1 to 6 if only one of each possible channel is required.
        ' OUTPUT: True if the channel is enabled, otherwise False.
        ' NOTES: The enable settings are made internally in the FPGA.
        ' *************************************************************************************************************
        If OptionList(13) = True Then ' FASTSCANNING
            If ChNum = 5 Then Return(False) Else Return(True) ' Return true for any channel but 5
        Else ' MICROSTEPPER (NARROW TRACK) OR BURIED ANTENNA
            If OptionList(10) = True Then Return(True) ' Return true for any channel response
            If ChNum = 5 Then Return(True) Else Return(False) ' Return true if channel number is 5 only for any other option
        End If
    End Function
    ''' <summary>
    ''' Loads a preset option set for a product code. The codes match ProductName and
    ''' DeviceToProduct: 2 to 17, and 1 for the custom set. An unknown code keeps the current list.
    ''' After every preset, option 11 is cleared when option 14 is on and option 7 is off. So code
    ''' 15 sets option 11 but ends with it off.
    ''' </summary>
    Public Sub SelectSystem(ByVal Dcode As Integer)
        ' *************************************************************************************************************
        ' PURPOSE:  To provide a shortcut to selecting predefined device options.
        ' INPUT: Device function code.
        ' OUTPUT: Specifies which options can be enabled.
        ' NOTES: Not all devices available in firmware are available in hardware versions.
        ' *************************************************************************************************************
        Select Case Dcode
            ' These presets set option 4, which DeviceToStartStop and LoadResourceTable treat as
            ' the XPV6 case.
            Case XPV6 To XPV6BMS ' Custom or BMS or KMS
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = True
                OptionList(5) = True
                OptionList(6) = False
                OptionList(7) = False
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = False
                OptionList(11) = False
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case Force_2_200Hz ' Force2 200Hz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = False
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case Force_3_200Hz ' Force3 200 Hz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case Curve_3_200Hz ' Curve 3 200Hz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = False
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = True
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case P400S_200Hz ' 400S 200Hz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = True
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = False
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case P400S_600Hz ' 400S 600Hz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = True
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = False
                OptionList(12) = True
                OptionList(13) = False
                OptionList(14) = False
                OptionList(15) = False
                OptionList(16) = False

            Case P400S_1000Hz ' 400S+ 1kHz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = True
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = False
                OptionList(12) = True
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = False
                OptionList(16) = False

            Case Force_2_1000Hz ' Force 2 PLUS 1kHz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = False
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = False
                OptionList(16) = False

            Case Force_3_1000Hz ' Force 3 PLUS 1kHz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = False
                OptionList(16) = False

            Case Curve_3_1000Hz ' Curve 3 PLUS 1kHz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = False
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = True
                OptionList(14) = True
                OptionList(15) = False
                OptionList(16) = False

            Case P400S_1000Hz_XPV8 ' 400S++ 1kHz (Dual Belt)
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = True
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = False
                OptionList(12) = True
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = True
                OptionList(16) = False

            Case Force_2_1000Hz_XPV8 ' Force2+ 1kHz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = False
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = False
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = True
                OptionList(16) = False

            Case Force_3_1000Hz_XPV8 ' Force3+ 1kHz
                OptionList(1) = False
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = False
                OptionList(9) = True
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = True
                OptionList(16) = False

            Case Curve_3_1000Hz_XPV8 ' Curve3+ 1kHz
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = True
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = False
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = True
                OptionList(12) = False
                OptionList(13) = True
                OptionList(14) = True
                OptionList(15) = True
                OptionList(16) = False

            Case CustomSelection ' Custom Selection
                OptionList(1) = True
                OptionList(2) = True
                OptionList(3) = False
                OptionList(4) = False
                OptionList(5) = True
                OptionList(6) = True
                OptionList(7) = True
                OptionList(8) = True
                OptionList(9) = False
                OptionList(10) = True
                OptionList(11) = False
                OptionList(12) = True
                OptionList(13) = False
                OptionList(14) = True
                OptionList(15) = True
                OptionList(16) = False


        End Select
        ' *** CHANGE FOR DTOA SWITCHCLOSURE OPTION AVIALABLE ONLY FOR ULTRA-FAST XPV7 OR XPV8 ***
        If OptionList(7) = False And OptionList(14) = True Then OptionList(11) = False
    End Sub
    ''' <summary>
    ''' Precedence on a non-XPV6: disconnected (-3), then no XPVn reply (-5), unconfigured (-2),
    ''' tampered (-1), and last the option pattern of a factory-programmed unit. A unit that matches
    ''' no pattern, or is not PreProg, stays at -6.
    ''' </summary>
    Public Function OptionToDevice(ByVal XPV6Type As Integer) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To perform  a series of tests on the device information to return a single integer that defines the
        '          device type.
        ' INPUT: XPV6 type as integer (code 0 fail, 1 KMS, 3 Force 2 or 4 Force 3 function).
        ' OUTPUT: Integer which specifies the read device type of calibration.
        ' *************************************************************************************************************
        '        - 3 - DISCONNECTED
        '        - 2 - UNCONFIGURED
        '        - 1 - TAMPERED = INCORRECT SETTINGS
        ' *** IF IT IS RECOGNISED AS AN XPV6 ***
        Dim Resp As Integer = DeviceError ' Set the error to unexpected...
        If XPV6Found Then
            Select Case XPV6Type
                Case 3
                    Resp = XPV6KMS
                Case 4
                    Resp = XPV6BMS
                Case Else
                    Resp = XPV6
            End Select
        Else ' Device was not XPV6
            If USBDisconnection Then
                Resp = Disconnection ' DISCONNECTED
            ElseIf Not XPVnFound Then
                Resp = NotFound ' RETURN ERROR
            ElseIf XPVnNotConfigured Then
                Resp = NotInitialised ' UNCONFIGURED
            ElseIf IllegalWrite Then
                Resp = UnAuthorisedChange ' TAMPERED = INCORRECT SETTINGS
            Else
                ' The tests below are checked in turn, and a later match overwrites an earlier
                ' one. Each mirrors a SelectSystem preset: options 1 on, 8 off, 9 off, 13 on, 14
                ' off and 15 off give 7. Option 12 is not tested for 10 and 14, so either value of
                ' it maps there.
                If PreProg Then ' POSSIBLE FACTORY OR TAMPERED ERROR

                    ' Default To XPV7 Returns
                    If OptionList(1) = True And OptionList(8) = False And OptionList(9) = False And OptionList(13) = True And OptionList(14) = False And OptionList(15) = False Then Resp = Curve_3_200Hz
                    If OptionList(1) = True And OptionList(8) = False And OptionList(9) = False And OptionList(13) = True And OptionList(14) = True And OptionList(15) = False Then Resp = Curve_3_1000Hz
                    If OptionList(1) = True And OptionList(8) = False And OptionList(9) = False And OptionList(13) = True And OptionList(14) = True And OptionList(15) = True Then Resp = Curve_3_1000Hz_XPV8
                    ' XPV7
                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = False And OptionList(13) = False And OptionList(14) = False And OptionList(15) = False Then Resp = Force_2_200Hz
                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = False And OptionList(13) = False And OptionList(14) = True And OptionList(15) = False Then Resp = Force_2_1000Hz
                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = False And OptionList(13) = False And OptionList(14) = True And OptionList(15) = True Then Resp = Force_2_1000Hz_XPV8

                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = True And OptionList(13) = False And OptionList(14) = False And OptionList(15) = False Then Resp = Force_3_200Hz
                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = True And OptionList(13) = False And OptionList(14) = True And OptionList(15) = False Then Resp = Force_3_1000Hz
                    If OptionList(1) = False And OptionList(8) = False And OptionList(9) = True And OptionList(10) = True And OptionList(13) = False And OptionList(14) = True And OptionList(15) = True Then Resp = Force_3_1000Hz_XPV8

                    ' XPV8
                    If OptionList(1) = True And OptionList(8) = True And OptionList(9) = False And OptionList(12) = False And OptionList(13) = False And OptionList(14) = False And OptionList(15) = False Then Resp = P400S_200Hz
                    If OptionList(1) = True And OptionList(8) = True And OptionList(9) = False And OptionList(12) = True And OptionList(13) = False And OptionList(14) = False And OptionList(15) = False Then Resp = P400S_600Hz

                    If OptionList(1) = True And OptionList(8) = True And OptionList(9) = False And OptionList(13) = False And OptionList(14) = True And OptionList(15) = False Then Resp = P400S_1000Hz
                    If OptionList(1) = True And OptionList(8) = True And OptionList(9) = False And OptionList(13) = False And OptionList(14) = True And OptionList(15) = True Then Resp = P400S_1000Hz_XPV8
                End If
                If IllegalWrite Then Resp = UnAuthorisedChange ' TAMPERED = INCORRECT SETTINGS
            End If
        End If
        Return (Resp)
    End Function 'End Checksum Test XPVn
    ''' <summary>
    ''' When no device is identified (Device -5) and RestartCounter has fallen below zero, a cold
    ''' restart is issued first, and the data is still written. XPVn(255) writes nothing through
    ''' here, so this does not recurse.
    ''' </summary>
    Public Sub SendDataToXPVn(ByVal OutputString As String)
        ' *** IF A WRITE COMMAND FAILS, RETURN RESET CALL IMMEDIATELY ***
        If Device = NotFound Then
            ' ACTUAL COMMAND IS DUMPED IF MORE THAN 1 RESTARTS
            If RestartCounter < 0 Then XPVn(ForceHardwareReset, DeviceBaudRate)
            USB_write(OutputString)
            LogData(TxD, OutputString)
        Else ' Send expected data to the device
            USB_write(OutputString)
            LogData(TxD, OutputString)
        End If
    End Sub
    Public Sub LogData(ByVal Direction As Boolean, ByRef Strng As String)
        ' *************************************************************************************************************
        ' PURPOSE: To save the transmitted data to the open log file.
        ' INPUT: Direction and command data (not formated).
        ' OUTPUT: None.
        ' NOTES: 1. Can only be called in XPVn function (Possible conflict with logged events and the time).
        '        2. Can only log one connection (ie one XPV device) to one USB channel.
        ' *************************************************************************************************************
        If LoggingFlag = False Then Exit Sub
        ' Only outgoing data is logged; a False Direction adds nothing.
        If Direction = TxD Then LogString += (ShowTxD + ShowTransmittedData(Strng))
    End Sub
    ''' <summary>
    ''' Example: "A", then Chr(200), then a carriage return gives "A&lt;0xC8&gt;&lt;cr&gt;".
    ''' </summary>
    Public Function ShowTransmittedData(ByVal OutputString As String) As String
        ' *************************************************************************************************************
        ' PURPOSE: To convert a text string of transmitted data into an informative string literal. Text characters
        '          (characters greater than numeric 32 and less than numeric 128) are shown as text characters and all
        '          others shown as hexadecimal numbers, or control characters in sharp brackets.
        ' INPUT: OutputString as string.
        ' OUTPUT: Modified display data string.
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As String = "" ' Assume returned fail
        Dim I As Integer
        For I = 0 To OutputString.Length - 1
            'If the number is within the range of 32nd ASCII character to 7EHex (126 decimal), the '127th' character
            'is a 'rubout' or 'delete' which is not usually printable. All other characters including control
            'characters and other non-ASCII codes are changed to their hexadecimal equivalent strings.
            If (Asc(OutputString.Substring(I, 1)) >= 32) And (Asc(OutputString.Substring(I, 1)) <> 127) Then
                'This is an ASCII character from the recognised set above.
                If Asc(OutputString.Substring(I, 1)) < 128 Then 'a readable character
                    Resp += OutputString.Substring(I, 1)
                Else ' an unreadable character
                    'This character is not ASCII - often denotes the presence of a token like the international currency symbol.
                    Resp += DisplayHexByte(Asc(OutputString.Substring(I, 1)))
                End If
            Else ' a control character
                Resp += ControlCode(Asc(OutputString.Substring(I, 1)))
            End If
        Next I
        Return (Resp)
    End Function
#End Region

#Region "    XPVn Command Control Settings"
#Region "       XPVn General Commands To The Interface Unit"
    ''' <summary>
    ''' Sends one command and sets Read_Function so that the next USB_Read_Delay tick handles its
    ''' reply. On an XPV6 the codes 192 to 206 are also passed to XPV6Command, but only while
    ''' Run_Flag is False. Those codes then fall through to Case Else below, which sends nothing
    ''' more.
    ''' </summary>
    Public Sub XPVn(ByVal Function_Type As Integer, ByVal LocalBaudRate As Integer)
        ' *************************************************************************************************************
        ' PURPOSE: To connect and prepare the device for reading and action commands and responses.
        ' INPUT: Function_Type = XPV command function type function code being called on.
        '        LocalBaudRate = The desired comms channel bit rate.
        ' OUTPUT: Device action as confirmation/acceptance (OK = true) echo of either settings or the device.
        ' ********************************************************************************************************
        If XPV6Found Then
            ' While Run_Flag is True, no XPV6 byte command is forwarded from here.
            If Not Run_Flag Then
                If Function_Type >= XPStop And Function_Type < XPReqsysinfo Then
                    XPV6Command(Function_Type, LocalBaudRate)
                Else
                    If Function_Type >= 193 And Function_Type < 200 Then XPV6Command(Function_Type, LocalBaudRate)
                    If Function_Type >= 203 And Function_Type < 206 Then XPV6Command(Function_Type, LocalBaudRate)
                End If
            End If
        End If

        '****************************************************************
        If Function_Type <> UpdateDA And (Function_Type < XPStop Or Function_Type > XPNotUsed) Then
            ' Code 90 carries the D/A value in LocalBaudRate, and the XPV6 commands 192 to 206
            ' their data, so these skip reopening the port and leave DeviceBaudRate alone.
            Open_USB_Device(LocalBaudRate)
            DeviceBaudRate = LocalBaudRate
        End If
        ' Set before the purge and the send, so any reply is handled by this command's state.
        Read_Function = Function_Type
        ' Drops both buffers, so a late reply to the previous command is not taken as the answer
        ' to this one. Purge also zeroes the bad packet and checksum counters.
        Purge(2)
        'Clear the whole buffer since we are changing communication function

        If USBDisconnection Then
            Select Case Function_Type
                Case SequenceComplete
                    WaitFor_mS(10)
                    Exit Sub
            End Select
        End If
        Select Case Function_Type
            Case UpdateDA ' *** SET ANALOGUE OUTPUT DATA ***
                Read_Function = 90
                ' Str$ puts a leading space before a positive number, which Trim$ removes. For
                ' example, 2048 is sent as XPVnSendDAdata, then "2048", then a carriage return.
                ' Convert.ToInt16 throws above 32767, well over the 4095 that DAoutput sends.
                SendDataToXPVn(XPVnSendDAdata & Trim$(Str$(Convert.ToInt16(LocalBaudRate))) & CarriageReturn)
                'Wait between checks
                If Not Run_Flag Then WaitFor_mS(50)

            Case SequenceComplete ' *** STANDBY REQUEST ***
                WaitFor_mS(10)

            Case ReadSystemInfo
                ' *** REQUEST SYSTEM INFORMATION ***
                InitialisationTryCounter = InitialisationTryCounter + 1
                Read_PCB_Info = True
                GotXPVnSystemInfo = False
                ' SendDataToXPVn tests RestartCounter before it is lowered below. Once the counter
                ' is under zero and Device is still -5, each later send is preceded by a cold
                ' restart.
                SendDataToXPVn(ReadSystemInformation)
                ' *****************************************
                ' *** MONITOR THE RESTART COUNTER HERE ***
                ' *****************************************
                RestartCounter = RestartCounter - 1
                ' The reply is parsed by state 10 when this wait ends.
                WaitFor_mS(DELAY600MS)

            Case ReadCalInfo
                ' *** REQUEST CALIBRATION INFORMATION ***
                GotXPV7CalInfo = False
                SendDataToXPVn(XPVnReadCalInfo)
                WaitFor_mS(DELAY600MS)

            Case TachoReset
                ' *** XPVn RESET THE TACHO PULSE COUNTER ***
                SendDataToXPVn(XPVnTachoReset)
                WaitFor_mS(50)

            Case ForceBurnOutTest
                ' *** LOAD ANALOGUE OUTPUT ***
                SendDataToXPVn(XPVnBurnOutTest)
                WaitFor_mS(500)

                '**********************************************
            Case IsXPVnAwake ' *** REQUEST AWAKE STATUS ***
                AutoCheckOfXPV7 = False
                SendDataToXPVn(XPVnIsItAwake)
                WaitFor_mS(50)

            Case BurnOutOn ' *** BURN TEST OPERATION ***
                SendDataToXPVn(XPVnBurnOutOn)
                WaitFor_mS(50)

            Case SetSampleLimit ' *** SET SAMPLE LIMIT ***
                SendDataToXPVn(XPVnSampleLimit)
                WaitFor_mS(50)

            ' ResetDeviceFlags sets Device to -5 and clears the identity strings, PCB_Options and
            ' the resource table flag, so everything must be read again. Read_Function stays 255,
            ' so the next tick continues the reset pulse in ServiceUSBReadDelay.
            Case ForceHardwareReset
                ' *** COLD BOOT RESTART AT SET BAUD RATE ***
                ' HAS RETURNED ERROR - DO A HARD RESET
                ResetDeviceFlags()
                Purge(2) 'CLEAR ANY DATA IN THE USB DRIVER BUFFER
                Open_USB_Device(LocalBaudRate)
                USB_Reset_Line(True)
                WaitFor_mS(200)

            Case ForceResetHold ' When Closing USB, stops the timer without reponse if function is executed after close ...
                Read_Function = 252
                ResetDeviceFlags()
                ' The line is driven False and the port closed. State 252 does not re-arm the
                ' timer, so the tick 200 ms later ends polling.
                USB_Reset_Line(False)
                WaitFor_mS(200)
                'CLEAR ANY DATA IN THE USB DRIVER BUFFER
                Purge(0)
                Close_USB_Port()

            Case EEPROMRead ' *** REQUEST EEPROM READ ***
                ' The block counter restarts at 0 and the state is set to 51, so the reply handler
                ' stores the first block at EEDATA(0).
                EEBLOCK = 0
                Read_Function = EEPROMReading
                SendDataToXPVn(XPVnEEPROMRead)
                WaitFor_mS(50)

            Case EEPROMReading ' *** REQUEST EEPROM READ CONTENTS ***
                ' 16 blocks of 256 bytes. After the last one the state moves to 52 without a
                ' further request.
                If EEBLOCK < 16 Then
                    SendDataToXPVn(XPVnEEPROMReading)
                Else
                    Read_Function = EEReadAll
                End If
            Case Else
        End Select
    End Sub 'End XPVn
    ''' <summary>
    ''' Builds the XPV6 byte protocol: one command byte, optionally followed by a channel byte and a
    ''' data byte.
    ''' </summary>
    Public Sub XPV6Command(ByVal XPCommand As Integer, ByVal XPdata As Integer)
        ' *************************************************************************************************************
        ' PURPOSE: To send a specific command to an XPV6 only.
        ' INPUT: Command code and device command string string (protected).
        ' OUTPUT: Echo of command string (protected).
        ' *************************************************************************************************************
        Dim ChannelNum As Integer = 0
        ' XPdata above 255 carries a channel in its high byte: 0x0305 sends channel 3 with data 5.
        ' XPdata must stay within 0 to 65535, or Convert.ToByte below throws OverflowException.
        If XPdata > 255 Then ChannelNum = XPdata \ 256 : XPdata = (XPdata And BYTEMASK) ' Seperate Channel and new data
        Read_Function = XPCommand
        Purge(1)
        Purge(2)

        If USBDisconnection Then
            Select Case XPCommand
                Case SequenceComplete
                    WaitFor_mS(10)
                    Exit Sub
            End Select
        End If

        'Lets depending on the command decide what to do
        Select Case XPCommand

            Case SequenceComplete ' *** STANDBY REQUEST ***
                WaitFor_mS(10)

            ' Single-byte commands. XPdata is ignored.
            Case XPStop To XPGetSwitchStateAndTime, XPBuzzerOn To XPStopWithoutTimerReset ' With No Channel
                ' *** STOP-IPDS/LOAD-IPDS/BUZZER-ON/BUZZER-OFF/RESET-TIMER/SET-BUZZER-ON-AUTO/START-IPDS/CLEAR BUFFER/READ BUFFER/SET A2D EXTERN***
                SendDataToXPVn(Chr(Convert.ToByte(XPCommand)))
                If Not Run_Flag Then WaitFor_mS(100)

            Case XPBuzzerControl To XPBuzzerDuration, XPdaout To XPADControlBits ' With Channel OR No Channel
                ' *** REQUEST SWITCH AND TIMER STATES/SET ANALOGUE OUTPUT/IS DEVICE ATTACHED/SET BUZZER DURATION/SET D_TO_A CHANNEL ENABLES ***
                If ChannelNum = 0 Then
                    ' Two bytes when no channel was packed in, three when one was. For example,
                    ' XPV6Command(204, 300) sends the bytes 204, 1, 44.
                    SendDataToXPVn(Chr(Convert.ToByte(XPCommand)) & Chr(Convert.ToByte(XPdata)))
                Else
                    SendDataToXPVn(Chr(Convert.ToByte(XPCommand)) & Chr(Convert.ToByte(ChannelNum)) & Chr(Convert.ToByte(XPdata)))
                End If
                ' While streaming there is no wait, and the read period timer alone keeps polling.
                If Not Run_Flag Then WaitFor_mS(100)

        End Select
    End Sub 'End XPV6Commands
#End Region

    Public Function DeviceToModelNumber(ByVal Dcode As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To convert the device option data to the model number name.
        ' INPUT: Device code as intger.
        ' OUTPUT: The official model number.
        ' NOTES: Returns as text string "ERROR" if fail to identify model number.
        ' *************************************************************************************************************
        Dim Resp As String = "ERROR"

        Select Case Dcode

            Case XPV6 To XPV6BMS ' XPV6 KMS/BMS
                Resp = Model(1)
            Case Force_2_200Hz To Curve_3_1000Hz
                Resp = Model(2)
            ' Codes 14 to 17 are exactly the presets with option 15, the XPV8 flag, on. Code 1 and
            ' unknown codes give "ERROR".
            Case P400S_1000Hz_XPV8 To Curve_3_1000Hz_XPV8
                Resp = Model(3)
        End Select
        Return (Resp)
    End Function
    Public Function GetShortDeviceName(ByVal Dcode As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To get the short device name from a product and option configuration.
        ' INPUT: The device code as an integer.
        ' OUTPUT: The short name of the device ready for display on the monitor.
        ' NOTES: This is a see-through function.
        ' *************************************************************************************************************
        Dim Resp As String = DeviceToProduct(Dcode)

        ' Text before the first comma: "Force 2, 200Hz" gives "Force 2".
        Select Case Dcode
            Case XPV6 To ProductNumber
                'Circuit Board is Known?
                Resp = StringToChar(ProductName(Dcode), ",")
                ' *** COMMENTS ON UN-KNOWN CONNECTION ***
            Case NotFound
                Resp = "NO USB DEVICE FOUND"
            Case Connected
                Resp = "USB DEVICE CONNECTED"
            Case Disconnection
                Resp = "USB DEVICE DISCONNECTED"
        End Select
        Return (Resp)
    End Function

    Public Function DeviceToProduct(ByVal DCode As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To convert the device function code into a human-readable name.
        ' INPUT: Device function code.
        ' OUTPUT: Device name in long format.
        ' NOTES: None.
        ' *************************************************************************************************************
        ' Set fail message to Bad Data or Illegal
        Dim Resp As String = BadData
        Select Case DCode
            Case DeviceError
                Resp = "UNEXPECTED ERROR"
            Case NotFound
                Resp = "DEVICE NOT FOUND"
            Case Connected
                Resp = "DEVICE CONNECTED"
            Case Disconnection
                Resp = "DEVICE DISCONNECTED"

                ' *** IF A KNOWN DEVICE HAS NOT BEEN CONFIGURED - ERROR ***
            Case NotInitialised
                If Not OptionList(15) Then
                    Resp = Model(2) & " UNCONFIGURED"
                Else
                    Resp = Model(3) & " UNCONFIGURED"
                End If
            Case UnAuthorisedChange ' TAMPERED NOT XPVn
                Resp = "SETTINGS INCORRECT"
            Case UndefinedProduct ' Undefined or reserved
                Resp = "UNDEFINED PRODUCT"
            Case CustomSelection ' Custom code
                Resp = "CUSTOM SELECTION"
            Case XPV6 To ProductNumber
                Resp = ProductName(DCode)
            Case Else
                Resp = "UNDEFINED PRODUCT"
        End Select
        Return(Resp)
    End Function
    Public Function GetDeviceName(ByVal Dcode As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To return the full name of an XPV device within a ToolStrip menu item.
        ' INPUT: The device code, connection status/error as an integer.
        ' OUTPUT: Description of devices in full name.
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As String = Model(1)

        ' *** CHECK IF THERE ARE COMMENTS ON UN-KNOWN CONNECTION ***
        If Dcode < NotFound Then
            Resp = DeviceToProduct(Dcode)
            Return (Resp)
        End If

        ' *** CHECK IF THERE IS A SPECIFIED DEVICE NAME ***
        If Dcode >= XPV6 Then
            Resp = ProductName(Dcode)
            If Dcode <> 1 Then
                If Dcode > XPV6BMS Then
                    ' "Force 2, 200Hz" becomes "Force 2  200Hz TREADMILL"; the space after the
                    ' comma is kept, giving two. Codes 8, 9, 10 and 14 get "PLATFORM" instead.
                    Resp = StringToChar(ProductName(Dcode), ",") & " " & StringAfterChar(ProductName(Dcode), ",")
                    If (Dcode = P400S_200Hz) Or (Dcode = P400S_600Hz) Or (Dcode = P400S_1000Hz) Or (Dcode = P400S_1000Hz_XPV8) Then
                        Resp &= " PLATFORM"
                    Else
                        Resp &= " TREADMILL"
                    End If
                End If
            End If
        End If

        ' AND UNCONFIGURED WHEN READ FROM THE EEPROM
        If Dcode = NotFound Then Resp = "NO USB DEVICE FOUND" ' Unknown Device
        If Dcode = Connected Then Resp = "USB DEVICE CONNECTED" ' Undefined device
        If Dcode = Disconnection Then Resp = "USB DEVICE DISCONNECTED" ' USB Disconnected

        If Dcode = NotInitialised Then
            If Not OptionList(15) Then
                Resp = Model(2) & " UNCONFIGURED"
            Else
                Resp = Model(3) & " UNCONFIGURED"
            End If
        End If
        Return(Resp)
    End Function
    ''' <summary>
    ''' Returns only the state held by the character at 1-based Index, by its parity after undoing
    ''' SetOption's offsets. "9" gives True, "A" False, "2" True, "3" False. Index must be 1 to
    ''' PCB_Options.Length, or Substring throws ArgumentOutOfRangeException. Characters outside
    ''' "0"–"9", "A"–"Z" and "a"–"z" give False.
    ''' </summary>
    Public Function GetOption(ByVal Index As Integer) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To read from the firmware settings file a character to represent an option or a state then convert
        '          it to a logical for enabling the option. If odd then true, if even then false.
        ' INPUT: Index of the option position in the string (integer).
        ' OUTPUT: If odd returns true, if even returns false.
        ' *************************************************************************************************************
        Dim Resp As Boolean = False
        Dim Code As Integer = Asc(PCB_Options.Substring(Index - 1, 1))
        ' *** CHECK IF THE OPTION CHARACTER IS WITHIN THE VALID RANGES ***
        If Code < 48 Then Exit Function ' Fail
        If (Code > 57) And (Code < 65) Then Exit Function ' Fail
        If (Code > 90) And (Code < 97) Then Exit Function ' Fail
        If Code > 122 Then Exit Function
        ' For upper case, subtracting 7 undoes SetOption's offset: "A" (65) becomes 58, "Z" (90)
        ' becomes 83.
        If Code > 64 Then Code -= 7
        If Code > 97 Then Code -= 6
        Select Case Code
            Case 50 : Code = 51
            Case 51 : Code = 50
        End Select
        If Code Mod 2 <> 0 Then Resp = True
        Return (Resp) ' 0= Option off, 1=Option ON
    End Function
    ''' <summary>
    ''' Replaces the character at 1-based Index with the code for (Index, State) and keeps the rest:
    ''' ChangeOption("0234", 1, True) gives "1234". An Index past the end returns Options unchanged.
    ''' An Index below 1 makes Substring throw.
    ''' </summary>
    Public Function ChangeOption(ByVal Options As String, ByVal Index As Integer, ByVal State As Boolean) As String
        ' *************************************************************************************************************
        ' PURPOSE: To add or modify the character which represents the device option or state, to the output options
        '          string for send it to the interface unit (text).
        ' INPUT: Options string, index of the option in the string (integer) and output state (Boolean).
        ' OUTPUT: The modified string to answer with the output state change (text).
        ' *************************************************************************************************************
        'ONLY ON FAILURE - CONTINUE WITH PREVIOUS OPTIONS
        ChangeOption = Options
        'See if length of strng is of adequate length.
        If Options.Length < Index Then Exit Function

        ' INSERT ONE NEW VALID OPTION CODE AT THE RELEVANT POSITION IN THE STRING - THE INDEX NUMBER
        ChangeOption = Options.Substring(0, Index - 1) ' Add the first part of the string to the initial stub
        ChangeOption += SetOption(Index, State) ' Add the requested option
        'CHECK IF the rest of the string comes after the character change, else finish
        If Options.Length <> Index Then ChangeOption += Options.Substring(Index, Options.Length - Index)
    End Function
    ''' <summary>
    ''' Encodes one option as one character that holds both its index and its state. The value is 2
    ''' * Index + 46, plus 1 when on, plus 7 above index 5, plus another 6 above index 18. This maps
    ''' indexes 1–5 onto "0"–"9", 6–18 onto "A"–"Z" and 19–31 onto "a"–"z". Examples: (1, False)
    ''' gives "0", (5, True) gives "9", (6, False) gives "A", (18, True) gives "Z", (31, True) gives
    ''' "z".
    ''' </summary>
    Public Function SetOption(ByVal Index As Integer, ByVal State As Boolean) As String
        ' *************************************************************************************************************
        ' PURPOSE: To convert a Boolean and index to a character option index required by the interface units for the
        '          same use.
        ' INPUT: Index of the option (integer) and Boolean state.
        ' OUTPUT: Returns a text character which represents the ON/OFF state of the respective option.
        ' *************************************************************************************************************
        Dim Resp As Integer
        'Make even if false, odd if true for option setting
        If Not State Then
            Resp = Index * 2 + 46
        Else
            Resp = Index * 2 + 47
        End If
        If Index > 5 Then Resp += 7
        If Index > 18 Then Resp += 6
        ' Index 2 is stored with its two codes swapped: on is "2" and off is "3". GetOption and
        ' DeviceOptionToOptionList undo the same swap.
        Select Case Resp
            Case 50 : Resp = 51 ' (character 2 swapped with character 3)
            Case 51 : Resp = 50
        End Select
        Return (Chr(Resp))
    End Function
    Public Function ShowXPVnStatus(ByVal Found As Boolean, ByVal Dcode As Integer, ByVal ShowUSBRate As Boolean) As String
        ' *************************************************************************************************************
        ' PURPOSE: To compose the status heading of the connected interface unit.
        ' *************************************************************************************************************
        Dim Resp As String = Trim(HeadingMsg)
        If Found Then
            If Dcode > XPV6BMS Then
                ' Ten characters is the XPV7/XPV8 serial length. Anything else is shown with the
                ' raw SerialNumber and an error mark.
                If GetSerialNumber(True).Length = 10 Then
                    Resp = Resp & " -- [Model: " & GetModelNumber() & " Version: " & GetVersionNumber() & " S/N: " & GetSerialNumber(False) & "]"
                Else
                    Resp = Resp & " -- [Model: " & GetModelNumber() & " Version: " & GetVersionNumber() & " S/N: " & SerialNumber & " <- Error]"
                End If
            End If
            If Dcode >= XPV6 And Dcode < Force_2_200Hz Then Resp = Resp & " -- [Model: " & GetModelNumber() & " Version: " & GetVersionNumber() & " S/N: " & GetSerialNumber(True) & "]"
        Else
            If Dcode = NotFound Then Resp = Resp & " -- Interface Unit [NOT FOUND] -- [USB Data Rate: " & GetBaudRate() & "]"
            If Dcode = Connected Then Resp = Resp & " -- Interface Unit [CONNECTED] -- [Trying USB Data Rate: " & GetBaudRate() & "]"
            If Dcode = Disconnection Then Resp &= " -- Interface Unit [DISCONNECTED]"
        End If
        ' Code -4 already shows the rate being tried, so it is not added twice.
        If ShowUSBRate And Not (Dcode = Connected) Then Resp = Resp & " -- [USB Data Rate: " & GetBaudRate() & "]"
        Return (Resp)
    End Function
    ''' <summary>
    ''' Writes options 1 to 16, or 1 to 31 when option 16 is on. Each character carries its own
    ''' index, so DeviceOptionToOptionList can decode the result.
    ''' </summary>
    Public Function MakeOptionString() As String
        ' *************************************************************************************************************
        ' PURPOSE: To build the device option string from the option list.
        ' *************************************************************************************************************
        Dim Resp As String = ""
        Dim I As Integer, GoToNo As Integer
        If Not OptionList(16) Then GoToNo = MaxXPV7Option Else GoToNo = MaxOption
        For I = 1 To GoToNo
            Resp += SetOption(I, OptionList(I))
        Next I
        Return (Resp)
    End Function
    Public Sub ReviewOptions()
        ' *************************************************************************************************************
        ' PURPOSE: To make the option list and model number consistent with each other.
        ' *************************************************************************************************************
        If XPV6Found Then
            ModelNumber = Model(1)
            ModelNumberFlag = True
        Else
            If Not OptionList(9) Then
                OptionList(1) = True
                OptionList(8) = True
                ModelNumber = Model(2)
                ModelNumberFlag = True
            Else
                OptionList(1) = False
                OptionList(8) = False
                ModelNumber = Model(2)
                ModelNumberFlag = True
            End If
            If Not OptionList(10) Then
                ModelNumber = Model(2)
                ModelNumberFlag = True
            Else
                ModelNumber = Model(2)
                ModelNumberFlag = True
            End If
            ' Applied after the option 9 rule, so option 13 overrides options 1 and 8 set there.
            If OptionList(13) Then
                OptionList(1) = True
                OptionList(3) = True
                OptionList(8) = False
                ModelNumber = Model(2)
                ModelNumberFlag = True
            End If
            ' Option 15 marks an XPV8 and overrides the model number set above.
            If OptionList(15) Then
                ModelNumber = Model(3)
                ModelNumberFlag = True
            End If
        End If
    End Sub
#End Region

#Region "       XPVn EEPROM Configuration Data"
    ''' <summary>
    ''' Expected reply: comma-separated offset and gain pairs, then sample rate and averaging. There
    ''' are four pairs (channels 0–3), or five when option 9 is on. Each offset, gain and rate must
    ''' equal one of the table strings exactly, so "08" or "+8" fails. On the first bad value it
    ''' returns False, with earlier entries already stored and ReadBlock partly consumed.
    ''' </summary>
    Private Function XPVn_Cal_Data() As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: To set up the software flags and return true if XPV7 data can be decoded.
        ' INPUT: None.
        ' OUTPUT: True if OK, otherwise False which could be data out of range, modified with constant, unknown value.
        ' ********************************************************************************************************
        Dim Resp As Boolean
        ' *** OK UNLESS IT BECOMES BAD FOR ANY REASON ***
        Resp = True
        ' *** SAVE DATA FLOW AND ATTEMPT TO SAVE IT ***
        NewADSettings = True ' data has now been read
        ADSettingsString = Trim(ReadBlock)

        Dim LastChannel As Integer
        ' GetOption reads the raw PCB_Options string, not OptionList.
        If Not GetOption(9) Then LastChannel = 3 Else LastChannel = 4

        For I1 = 0 To LastChannel
            If Not TestOffsetXPV7(StringToChar(Trim(ReadBlock), ",")) Then
                Resp = False
                Exit Function ' Once one is wrong then all wrong
            Else
                Atod_Offset(I1) = Convert.ToInt16(StringToChar(Trim(ReadBlock), ","))
            End If
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If Not TestGainXPV7(StringToChar(Trim(ReadBlock), ",")) Then
                Resp = False
                Exit Function ' Once one is wrong then all wrong
            Else
                Atod_Gain(I1) = Convert.ToInt16(StringToChar(Trim(ReadBlock), ","))
            End If
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
        Next I1

        If Not TestSampleRateXPV7(StringToChar(Trim(ReadBlock), ",")) Then
            Resp = False
            Exit Function ' Once one is wrong then all wrong
        Else
            Atod_Sample_Rate(0) = Convert.ToInt16(StringToChar(Trim(ReadBlock), ","))
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            ' Averaging goes through Val, so a non-numeric field is stored as 0 rather than
            ' rejected.
            Atod_Average(0) = Convert.ToInt16(Val(StringToChar(Trim(ReadBlock), ",")))
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            GotXPV7CalInfo = True
        End If
        Return (Resp)
    End Function   ' End XPVnCalData
    ' PROCEDURE: XPVn Information Processing
    Private Function XPVnInformation(ByVal EEPROMStatus As String, ByVal lBaudRate As Integer) As Boolean
        ' ********************************************************************************************************
        ' PURPOSE: Get the system information of the connected device.
        ' INPUT: EEPROM Memory status, EEPROM data containing the system information and baud rate.
        ' OUTPUT: Information as global strings.
        ' ********************************************************************************************************
        Dim RetVal As Boolean

        Dim CurrentYear As Integer = System.DateTime.Now.Year
        Dim CurrentMonth As Integer = System.DateTime.Now.Month

        RetVal = False ' Assume that there will be an error
        ' *** WAS IT EMPTY AND NOT CONFIGURED ***
        XPVnNotConfigured = False
        If Trim(EEPROMStatus) = "EMPTY" Then XPVnNotConfigured = True
        ' *** WAS IT PRE-PROGRAMMED AND ALREADY CONFIGURED ***
        PreProg = False
        If Trim(EEPROMStatus) = "FACTORY" Then PreProg = True
        ' *** WAS THE DATA TAMPERED WITH ***
        IllegalWrite = False
        If Trim(EEPROMStatus) = "TAMPERED" Then IllegalWrite = True
        ' * HAS SOME OF THE DATA BEEN READ IN SO FAR? ***
        XPVnFound = False
        ' Any of the three known status words means an XPVn answered.
        If (XPVnNotConfigured = True) Or (PreProg = True) Or (IllegalWrite = True) Then
            XPVnFound = True

            ' DOESN'T MEAN DATA AVAILABLE - CONTINUE TO WAIT FOR THE EEPROM TO FINISH DOWNLOADING
            If ReadBlock.Length < 1 Then Exit Function

            ' *** NEW EEPROM FORMAT FIRST BLOCK IS THE FIRMWARE ID AND EEPROM STATUS ***

            SystemInformationString = Trim(ReadBlock)
            NewSystemInformation = True
            Calibration_Status = Trim(EEPROMStatus)
            ' *** FIRST BLOCK STRING IS THE SYSTEM INFORMATION TO FIND THE POSITIONS IN THE ARRAY ***
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            Copyright = StringToChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ManufacturerName = StringToChar(Trim(ReadBlock), ",")
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ModelNumber = StringToChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            VersionNumber = StringToChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ' An unprogrammed unit gets a provisional serial: the current year, a two-digit month,
            ' then LatestSerialNumber. The month is the current one when it is later than
            ' characters 5–6 of the serial field; otherwise those characters are used.
            ' Convert.ToInt16 throws if that field is shorter than six characters or not numeric
            ' there.
            If Trim(EEPROMStatus) = "EMPTY" Then
                SerialNumber = CurrentYear.ToString
                If ReadBlock.Length < 1 Then Exit Function
                If CurrentMonth > Convert.ToInt16(StringToChar(Trim(ReadBlock), ",").Substring(4, 2)) Then
                    If CurrentMonth < 10 Then SerialNumber &= ("0" + CurrentMonth.ToString) Else SerialNumber &= CurrentMonth.ToString
                Else
                    If ReadBlock.Length < 1 Then Exit Function
                    SerialNumber = Trim(SerialNumber) + StringToChar(Trim(ReadBlock), ",").Substring(4, 2)
                End If
                SerialNumber = Trim(SerialNumber) + LatestSerialNumber
            Else
                If ReadBlock.Length < 1 Then Exit Function
                SerialNumber = StringToChar(Trim(ReadBlock), ",")
            End If
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            Calibration_Date = StringToChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            Data_Write_Count_XPV7 = Convert.ToInt32(StringToChar(Trim(ReadBlock), ","))
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            OPMode_in_XPV7 = Convert.ToInt32(Val(StringToChar(Trim(ReadBlock), ",")))
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            DAMode_in_XPV7 = Convert.ToInt32(Val(StringToChar(Trim(ReadBlock), ",")))
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            ExtMode_in_XPV7 = Convert.ToInt32(Val(StringToChar(Trim(ReadBlock), ",")))
            If ReadBlock.Length < 1 Then Exit Function
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function
            Sys_fault_in_XPV7 = Convert.ToInt32(Val(StringToChar(Trim(ReadBlock), ",")))
            ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            If ReadBlock.Length < 1 Then Exit Function

            ' *** FROM VERSION 2004 ON ALL PCB OPTIONS HAVE BEEN DOWNLOADED AS EEPROM DATA ***

            If GetVersion(VersionNumber) >= 2004 Then
                ' From version 2004 ("2.0.4") the option string follows the fault code.
                If ReadBlock.Length < 1 Then Exit Function
                PCB_Options = StringToChar(Trim(ReadBlock), ",")

                If ReadBlock.Length < 1 Then Exit Function
                ReadBlock = StringAfterChar(Trim(ReadBlock), ",")
            End If
            ' *** PROCESSES THE OPTIONS BETWEEN VERSIONS OF THE XPV ***

            If GetVersion(VersionNumber) > 2003 And GetVersion(VersionNumber) < 2007 Then

                ' For versions 2004 to 2006, options 9 to 13 are appended from the model. Each
                ' character carries its own index, so appending at the end is enough for
                ' DeviceOptionToOptionList.
                If Not GetOption(1) Then
                    PCB_Options = Trim(PCB_Options) + Trim(SetOption(9, True))
                    If Trim(ModelNumber) = Model(2) Then PCB_Options = Trim(PCB_Options) + Trim(SetOption(10, True))
                    If Trim(ModelNumber) = Model(1) Then PCB_Options = Trim(PCB_Options) + Trim(SetOption(10, False))
                Else
                    PCB_Options = Trim(PCB_Options) + Trim(SetOption(9, False))
                    PCB_Options = Trim(PCB_Options) + Trim(SetOption(10, False))
                End If
                PCB_Options = Trim(PCB_Options) + Trim(SetOption(11, False))
                PCB_Options = Trim(PCB_Options) + Trim(SetOption(12, False))
                PCB_Options = Trim(PCB_Options) + Trim(SetOption(13, False))
            End If

            ' A 12-character string gets both steps. "O" makes it 13, then "QSU" makes it 16, and
            ' its seventh character is replaced by "C".
            If PCB_Options.Length = 12 Then PCB_Options = Trim(PCB_Options) + "O"
            If PCB_Options.Length = 13 Then
                PCB_Options = Trim(PCB_Options) + "QSU"
                ' Translate the differentiator option
                PCB_Options = PCB_Options.Substring(0, 6) + "C" + PCB_Options.Substring(7)
            End If
        End If
        ' *************************************************
        ' FORCE A FLAG IF THE XPV IS PRE-PROGRAMMED
        If (PreProg = True) Or (IllegalWrite = True) Then GotXPVnSystemInfo = True
        RetVal = True
        Return (RetVal)
    End Function   ' End XPVn Information
    ''' <summary>
    ''' Rebuilds OptionList from PCB_Options. With fewer than 11 characters it returns False and
    ''' leaves the list untouched. It does the same when the string is shorter than the 16 or 31
    ''' entries expected.
    ''' </summary>
    Public Function UpdateOptionList() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To take a text string (array) of device options and use it to arrange a logical list of device
        '          options across the board for checking, displaying and controlling these options in the firmware and
        '          forms of this software.
        ' INPUT: The text string of device options (global).
        ' OUTPUT: A list of ON/OFF types of device option conditions which define the device functions (global).
        ' NOTES: The device options are specified in terms of a code list built by the firmware writers.
        ' *************************************************************************************************************

        Dim RetVal As Boolean, I As Integer
        ' *** CONDITION TO CHECK THAT INCONSISTENT AMOUNTS OF DATA IS NOT RECORDED FROM THE DEVICE ***
        If PCB_Options.Length < 11 Then Exit Function
        RetVal = True
        ' *** CHECK IF THE XPV6 HAS BEEN LOADED AND IF SO THEN JUST ENABLE ALL FUNCTIONS ***
        If XPV6Found Then
            OptionList(16) = False
            PCB_Options = "12578ACEHIKMORSU"
        End If

        ' *** CHECK IF INDEX FOR BASIC OPTIONS MATCH STRING LENGTH ***
        Dim GoToNo As Integer
        ' The choice between 16 and 31 entries uses OptionList(16) as it stood before this pass.
        ' The pass itself may change that entry.
        If Not OptionList(16) Then GoToNo = MaxXPV7Option Else GoToNo = MaxOption
        If PCB_Options.Length < GoToNo Then Exit Function

        ' *** RUN THROUGH EACH OF THE POSSIBLE DEVICE OPTIONS ***
        For I = 1 To GoToNo
            DeviceOptionToOptionList(I)
        Next I
        Return (RetVal)
    End Function   ' End Update Function

    ' *** I = POSITION OF DEVICE OPTION IN THE STRING - GET THE STATE OF THE DEVICE OPTION IN TERMS OF THE INDEX ***
    Private Function DeviceOptionToOptionList(ByVal Index As Integer) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To take the setting firmware flags data and use that data to modify and set the device options.
        ' INPUT: Index as Integer which defines the location of the ASCII character which represents a device option
        '        setting.
        ' OUTPUT: Boolean used for error checking (TRUE if completed).
        ' NOTES: The device options are specified in terms of a code list built by the firmware writers.
        ' *************************************************************************************************************
        Dim RetVal As Boolean = False
        Dim CharCode As Integer
        ' Decodes the character at position Index. Its state is stored in OptionList at the index
        ' the character itself encodes, not at Index: "A" sets OptionList(6) to False wherever it
        ' sits in the string. A character outside the valid ranges leaves OptionList unchanged and
        ' returns False.
        CharCode = Asc(PCB_Options.Substring(Index - 1, 1))
        ' *** CHECK IF THE OPTION CHARACTER IS WITHIN THE VALID RANGES ***
        If CharCode < 48 Then Exit Function ' Fail
        If (CharCode > 57) And (CharCode < 65) Then Exit Function ' Fail
        If (CharCode > 90) And (CharCode < 97) Then Exit Function ' Fail
        If CharCode > 122 Then Exit Function
        If CharCode > 64 Then CharCode -= 7
        If CharCode >= 97 - 7 Then CharCode -= 6 ' a lower-case letter, 97 and up before the 7 above
        Select Case CharCode
            Case 50
                CharCode = 51
            Case 51
                CharCode = 50
        End Select
        ' Inverse of SetOption's 2 * Index + 46. "Z" gives 83, then (83 - 46) \ 2 = 18. "0" gives
        ' 48, then 1. "3" gives 50 after the swap, then 2.
        Dim OptionIndex As Integer = (CharCode - 46) \ 2
        If OptionIndex > PCB_Options.Length Then Return (False) ' FAIL RETURN
        'OPTION LIST(1) IS DEFINED AS INDEX 1 WHERE 0 IS SCRAP SO START AT 1
        RetVal = False
        If CharCode Mod 2 <> 0 Then RetVal = True
        OptionList(OptionIndex) = RetVal
        RetVal = True
        Return (RetVal)
    End Function
    ''' <summary>
    ''' Str is only length-checked; the states are read from PCB_Options by position through
    ''' GetOption. Returns False when Str is shorter than 31 characters, even when only 16 options
    ''' would be read.
    ''' </summary>
    Private Function SetOptionsFromDevice(ByVal Str As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To take the setting firmware flags string from the text input string and use that string to modify
        '          the device options.
        ' INPUT: Text string of modifiers.
        ' OUTPUT: True for all complete, false for stopped. Updates the global option list.
        ' *************************************************************************************************************
        Dim RetVal As Boolean, I As Integer, GoToNo As Integer

        RetVal = True

        If Not GetOption(16) Then GoToNo = 16 Else GoToNo = 31
        If Str.Length < 31 Then RetVal = False : Exit Function

        ' *** LOOK ONLY AT POSSIBLE BASE OPTIONS FIRST ***
        For I = 1 To GoToNo
            OptionList(I) = GetOption(I)
        Next I
        Return (RetVal)
    End Function 'End Options from Devices

#End Region

#Region "       X-Platform Startup Variable Settings"
    Public Sub XPVnParameterInitialisation(ByVal Samples As Integer)
        ' **************************************************************************************************************
        ' PURPOSE: TO INITIALISE AD CONVERTERS ONLY AT STARTUP
        'INPUT: Samples - the sample rate for all channels.
        'OUTPUT: Initialise the system variables ready for work
        ' ************************************************************************************************************
        Read_PCB_Info = False
        Info_flag = False
        Calibration_flag = False
        LatestSerialNumber = "0001"
        ' *** FOR ALL XPV7 ANALOGUE INPUTS ***
        For I = 1 To 5
            ' Fills indexes 1 to 5. Index 0, which XPVn_Cal_Data also writes, is not set here.
            Atod_Offset(I) = 3
            Atod_Gain(I) = 7
            Atod_Sample_Rate(I) = Samples
        Next I
    End Sub
    Public Sub XPV8ParameterInitialisation() ' APPLIES TO ALL XPV8 OPTIONS
        ' *************************************************************************************
        'INPUT: None.
        ' OUTPUT: Initialises the system variables ready for work
        Read_PCB_Info = False
        Info_flag = False
        Calibration_flag = False
        LatestSerialNumber = "0001"
        'FOR ALL XPV7 ANALOGUE BOARD INPUTS
        For I = 1 To 5
            Atod_Offset(I) = 3
            Atod_Gain(I) = 6
            Atod_Sample_Rate(I) = 8
        Next I
    End Sub

#End Region

    Public Function DeviceToManufacturer(ByVal Dcode As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To get the name of the manufacturer of an XPV product from Dcode.
        ' INPUT: Dcode as integer for the XPV user device.
        ' OUTPUT: The name of the manufacturer as string (blank fail).
        ' *************************************************************************************************************
        Dim Resp As String = "" ' Assume lack of capability...

        If (Dcode >= XPV6) And (Dcode < Force_2_200Hz) Then Resp = Manuf(1)
        If (Dcode > XPV6BMS) And (Dcode < P400S_1000Hz_XPV8) Then Resp = Manuf(2)
        If (Dcode > Curve_3_1000Hz) And (Dcode < MaxDevice) Then Resp = Manuf(3)

        Return (Resp)
    End Function
    Private Function Translate_Offset(ByVal InputData As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To compose the amount of % offset used by the Analogue Input Channel Board.
        ' INPUT: Integer representation of the offset value as code.
        ' OUTPUT: Value of % offset from integer to string.
        ' *************************************************************************************************************
        Select Case InputData
            ' Steps of one twelfth (8.3%) from the middle. Index 10 is one step up, and 16 is
            ' seven steps, 58.3%. Indexes 8 and 9 both mean zero, shown as "-0.0%" and "0.0%".
            ' Codes outside 1–16 give "UNDEF".
            Case 1 : Translate_Offset = "-58.3%"
            Case 2 : Translate_Offset = "-50.0%"
            Case 3 : Translate_Offset = "-41.6%"
            Case 4 : Translate_Offset = "-33.3%"
            Case 5 : Translate_Offset = "-25.0%"
            Case 6 : Translate_Offset = "-16.7%"
            Case 7 : Translate_Offset = " -8.3%"
            Case 8 : Translate_Offset = " -0.0%"
            Case 9 : Translate_Offset = "  0.0%"
            Case 10 : Translate_Offset = "  8.3%"
            Case 11 : Translate_Offset = " 16.7%"
            Case 12 : Translate_Offset = " 25.0%"
            Case 13 : Translate_Offset = " 33.3%"
            Case 14 : Translate_Offset = " 41.6%"
            Case 15 : Translate_Offset = " 50.0%"
            Case 16 : Translate_Offset = " 58.3%"
            Case Else : Translate_Offset = "UNDEF"
        End Select
    End Function
#End Region

#Region "MOVED FROM Two-CHANNEL.BAS procedures tweaked as necessary"

#Region "FRAME 1: TWO CHANNEL EEPROM"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Gain_from_XPV7(ByVal Index As Integer) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To get the gain index of the gain value as an integer (index of the gain). This function is the
        '           converse of the gain_to_XPV7 function
        ' INPUTS: GAIN VALUE
        ' OUTPUT: GAIN INDEX (INTEGER)
        ' *************************************************************************************************************
        Select Case Index
            ' Inverse of Gain_to_XPV7. An unknown gain returns 1, the same as gain 1.
            Case 1 : Return(1)
            Case 2 : Return(2)
            Case 4 : Return(3)
            Case 8 : Return(4)
            Case 16 : Return(5)
            Case 32 : Return(6)
            Case 64 : Return(7)
            Case 128 : Return(8)
        End Select
        Return (1)
    End Function    'End Gain_from_XPV
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Sample_from_XPV7(ByVal Index As Integer) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To get the sample rate index from the XPV7 sample rate
        'INPUT: Sample rate Hz
        'OUTPUT: Sample rate index
        '*************************************************************************************************************
        Select Case Index
            ' Inverse of Sample_to_XPV7. An unknown rate returns 1, the same as 50 Hz.
            Case 50   ' 1
                Return (1)
            Case 60   ' 2
                Return (2)
            Case 100  ' 3
                Return (3)
            Case 120  ' 4
                Return (4)
            Case 200  ' 5
                Return (5)
            Case 240  ' 6
                Return (6)
            Case 300  ' 7
                Return (7)
            Case 400  ' 8
                Return (8)
            Case 480  ' 9
                Return (9)
            Case 600  ' 10
                Return (10)
            Case 1200 ' 11
                Return (11)
        End Select
        Return (1)
    End Function    'End Sample_from_XPV7
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Offset_from_XPV7(ByVal Index As Integer) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To translate the offset value from XPV7 into relevant indexes used in the XPV6.
        ' INPUT: Offset value as an integer.
        'OUTPUT: Offset value as a index (integer).
        ' *************************************************************************************************************
        Offset_from_XPV7 = 0 ' Default Value if the input does not fit the options
        ' Inverse of Offset_to_XPV7. Any other value gives 0, which is not one of the 16 codes.
        Select Case Index
            Case -58
                Offset_from_XPV7 = 1
            Case -50
                Offset_from_XPV7 = 2
            Case -42
                Offset_from_XPV7 = 3
            Case -33
                Offset_from_XPV7 = 4
            Case -25
                Offset_from_XPV7 = 5
            Case -17
                Offset_from_XPV7 = 6
            Case -8
                Offset_from_XPV7 = 7
            Case -1
                Offset_from_XPV7 = 8
            Case 0
                Offset_from_XPV7 = 9
            Case 8
                Offset_from_XPV7 = 10
            Case 17
                Offset_from_XPV7 = 11
            Case 25
                Offset_from_XPV7 = 12
            Case 33
                Offset_from_XPV7 = 13
            Case 42
                Offset_from_XPV7 = 14
            Case 50
                Offset_from_XPV7 = 15
            Case 58
                Offset_from_XPV7 = 16
        End Select
    End Function    'End Offset_from_XPV7
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function TestOffsetXPV7(ByVal NumStr As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To test if the offset value received from the XPV7 EEPROM is valid
        ' INPUT: Target string to evaluate and numstr
        ' OUTPUT: True if valid, otherwise False.
        ' *************************************************************************************************************
        Dim RetVal As Boolean, I As Integer
        RetVal = False
        For I = 1 To 16
            If NumStr = Offset_to_XPV7(I) Then RetVal = True : Exit For
        Next I
        Return (RetVal)
    End Function    'End Function TestOffsetXPV7
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
#End Region

#Region "FRAME 2: TWO CHANNEL EEPROM"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function TestGainXPV7(ByVal NumStr As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: READ IN AND TEST GAIN VALUE FROM XPV7 EEROM
        'INPUT: Target string to evaluate and numstr
        'OUTPUT: True if valid, otherwise False.
        ' *************************************************************************************************************
        Dim RetVal As Boolean, I As Integer
        RetVal = False
        For I = 1 To 8
            If NumStr = Gain_to_XPV7(I) Then RetVal = True : Exit For
        Next I
        Return (RetVal)
    End Function 'END TESTGAINXPVn
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----

    Private Function TestSampleRateXPV7(ByVal NumStr As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To read in and test the sample rate from the XPV7 EEPROM.
        ' INPUT: Target string to evaluate and numstr
        ' OUTPUT: True if valid, otherwise False.
        ' *************************************************************************************************************
        Dim RetVal As Boolean, I As Integer
        RetVal = False
        For I = 1 To 11
            If NumStr = Sample_to_XPV7(I) Then RetVal = True : Exit For
        Next I
        Return (RetVal)
    End Function    'END TestSampleRateXPVn
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
#End Region

#Region "FRAME 2: TWO CHANNEL OTHER PROCEDURES"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function GetXPV6SerialNumber(ByVal stng As String) As String
        ' *************************************************************************************************************
        ' PURPOSE:  This procedure converts a device description into its respective serial number string.
        ' INPUT: stng = XPV6 identification block.
        ' OUTPUT: GetXPV6SerialNumber = XPVn Serial Number as hex of bytes 3 and 4 and decimal of byte 5.
        ' NOTES: This function is used on all XPV6 devices ONLY.
        ' *************************************************************************************************************
        GetXPV6SerialNumber = Hex(Asc(stng.Substring(2, 1))) & Hex(Asc(stng.Substring(3, 1))) & Format((Val(Asc(stng.Substring(4, 1)))), "000")
    End Function 'GetXPV6SerialNumber

    ''' <summary>
    ''' Version byte read as two nibbles: 0x15 gives "1.5". Hex does not pad; TestVersionNumber
    ''' checks that both nibbles are 0–9, so GetVersion can convert the parts.
    ''' </summary>
    Private Function GetXPV6VersionNumber(ByVal stng As String) As String
        ' *************************************************************************************************************
        ' PURPOSE: Compose the version number from the firmware data received from the XPV6.
        ' INPUT: Version number as char
        ' OUTPUT: Major Version #.Minor Version #
        ' NOTES: XPV6 FUNCTION ONLY
        ' *************************************************************************************************************
        GetXPV6VersionNumber = Hex(Asc(stng.Substring(1, 1)) \ 16) + "." + Hex(Asc(stng.Substring(1, 1)) And 15)

    End Function 'END GETVERSIONNUMBER
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Public Function GetAbytesFromFlags(ByVal Flags As Byte) As Integer
        ' *************************************************************************************************************
        ' PURPOSE: To return the number of analogue data bytes for the enabled A/D channel flags (bits 0 to 3).
        ' *************************************************************************************************************
        Dim Resp As Integer = 0
        ' Two data bytes per enabled channel: flags 0x0F give 8, 0x05 give 4.
        If (Flags And XPCH1) = XPCH1 Then Resp += 2
        If (Flags And XPCH2) = XPCH2 Then Resp += 2
        If (Flags And XPCH3) = XPCH3 Then Resp += 2
        If (Flags And XPCH4) = XPCH4 Then Resp += 2
        Return (Resp)
    End Function
    '#######################################################################################
    Private Sub GetXPV6IdBlock()
        ' PUT XPV6 ID BLOCK INTO XPV6IDBYTES ARRAY
        ' INPUT: NC
        ' OUTPUT: XPV6IDBYTES ARRAY POPULATED
        ' *************************************************************************************************************
        XPV6IdBytes(1) = CByte(Asc(ReadBlock.Substring(0, 1)))
        XPV6IdBytes(2) = CByte(Asc(ReadBlock.Substring(1, 1)))
        XPV6IdBytes(3) = CByte(Asc(ReadBlock.Substring(2, 1)))
        XPV6IdBytes(4) = CByte(Asc(ReadBlock.Substring(3, 1)))
        XPV6IdBytes(5) = CByte(Asc(ReadBlock.Substring(4, 1)))
    End Sub
    Private Function TestVersionNumber() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: TO TEST THAT A VERSION NUMBER CAN BE READ CORRECTLY FROM THE DEVICE.
        ' INPUT: N/A
        ' OUTPUT: False if incorrectly formatted or partial data left in the received data buffer, such that the
        '         version number cannot be read.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True
        If XPV6Found = True Then
            If XPV6IdBytes(1) = XPId Then
                ' *** TEST VERSION NUMBER DATA ***
                If (TestDigits(CByte(XPV6IdBytes(2) \ 16), 0, 9) = False) Or (TestDigits(CByte(XPV6IdBytes(2) And 15), 0, 9) = False) Then Resp = False
            End If
        End If
        ' A factory unit must report a version of at least "2.0.3", which GetVersion gives as
        ' 2003.
        If PreProg Then
            ' ONLY AN XPV7 OR XPV8 CAN DO THIS
            If GetVersion(VersionNumber) < 2003 Then Resp = False
        End If
        Return (Resp)
    End Function 'Function TestVersionNumber
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function TestSerialNumber() As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To test that a serial number can be read correctly from the device.
        ' INPUT: N/A
        ' OUTPUT: False if incorrectly formatted or partial data left in the received data buffer, such that the
        '         serial number cannot be read.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True
        ' The nibble tests require each byte to read as two decimal digits, such as 0x12. Hex then
        ' shows those digits, so bytes 0x12 and 0x34 with a third byte of 7 give "1234007". The
        ' serial is seven characters only when both of those bytes are 0x10 or more.
        If XPV6Found = True Then
            If XPV6IdBytes(1) = &HDF Then
                ' *** TEST SERIAL NUMBER DATA FROM BOARD ***
                If (Not TestDigits(CByte(XPV6IdBytes(3) \ 16), 0, 9)) Or (Not TestDigits(CByte(XPV6IdBytes(3) And 15), 0, 9)) Then Resp = False
                ' *** TEST WEEK NUMBER ***
                If (XPV6IdBytes(3) < 1) Or (XPV6IdBytes(3) > &H52S) Then Resp = False
                ' *** TEST RUNNING NUMBER ***
                If (Not TestDigits(CByte(XPV6IdBytes(4) \ 16), 0, 9)) Or (Not TestDigits(CByte(XPV6IdBytes(4) And 15), 0, 9)) Then Resp = False
            End If
        End If

        If PreProg Then
            ' For a factory unit the serial is year, month and running number: year at least 2003,
            ' month 1–12, running number 0–2000. Substring throws ArgumentOutOfRangeException if
            ' SerialNumber is shorter than ten characters.
            If Val(SerialNumber.Substring(0, 4)) < 2003 Then Resp = False
            If Val(SerialNumber.Substring(4, 2)) < 1 Or Val(SerialNumber.Substring(4, 2)) > 12 Then Resp = False
            If Val(SerialNumber.Substring(6, 4)) < 0 Or Val(SerialNumber.Substring(6, 4)) > 2000 Then Resp = False
        End If

        ' *** SUCCESS=TRUE IF GOT TO HERE ***
        Return (Resp)
    End Function ' end test XPV7 Serial Number

#End Region
#End Region
#Region "FRAME 1: TEST SERIAL NUMBER ROUTINE JUST BELOW TEST SERIAL NUMBER IN CHANNEL TWO"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function TestDigits(ByVal Digit As Byte, ByVal MinVal As Byte, ByVal MaxVal As Byte) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To test if the integer passed to the procedure is a number within the range. If not a number,
        '          return a false.
        ' INPUT: Byte convertable integer and min-max limits of the integer.
        ' OUTPUT: True for number within range, fail for number outside range.
        ' NOTES: None.
        ' *************************************************************************************************************
        Dim Resp As Boolean = True

        ' Both limits are inclusive.
        If Digit < MinVal Then Return (False) ' TOO LOW TO BE A DIGIT
        If Digit > MaxVal Then Return (False) ' TOO HIGH TO BE A DIGIT
        Return (Resp)
    End Function    'End DGTTEST

    Public Function TestForNonDigits(ByVal Strng As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To test for the presence of nondigits within a numeric string. Nondigits are anything not within
        '          the range Asc("0") TO Asc("9").
        ' INPUT: Numeric as string.
        ' OUTPUT: True if a number, else false if empty or non-number characters such as letters, punctuation...
        ' *************************************************************************************************************
        Dim Resp As Boolean = False ' FALSE FOR ANY CHARACTER THAT CANNOT BE NUMERIC

        ' *** BLANKS OR NULLS CANNOT BE NUMBERS ***
        If Strng.Length = 0 Then Exit Function
        Dim I As Integer
        For I = 0 To Strng.Length - 1
            If (Asc(Strng.Substring(I, 1)) < 48) Or (Asc(Strng.Substring(I, 1))) > 57 Then Exit Function
        Next I

        ' *** IF ALL IS SUCCESSFULLY TESTED ***
        Return (True)
    End Function
    Private Function StringOfBytes(ByVal Strng As String) As String
        ' *************************************************************************************************************
        ' PURPOSE: To show each character of a string as a hexadecimal byte.
        ' input: Test string
        ' OUTPUT: String of hexadecimal bytes, null string if empty.
        ' *************************************************************************************************************
        Dim Resp As String = ""
        ' BLANKS OR NULLS CANNOT BE NUMBERS

        If Strng.Length = 0 Then Resp = "" : Return (Resp)

        Dim I As Integer
        For I = 0 To Strng.Length - 1
            ' "AB" gives "<0x41><0x42>".
            Resp += DisplayHexByte(Asc(Strng.Substring(I, 1)))
        Next I
        Return (Resp)
    End Function    'End StringOfBytes()


#End Region

#Region "MOVED TO OTHER....XPV7 VALUES"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Gain_to_XPV7(ByVal Index As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To get the string gain value in terms of XPV7
        'OUTPUT: String gain value in XPV7
        ' *************************************************************************************************************
        Gain_to_XPV7 = "UNDEF"
        Select Case Index
            Case 1 : Gain_to_XPV7 = "1"
            Case 2 : Gain_to_XPV7 = "2"
            Case 3 : Gain_to_XPV7 = "4"
            Case 4 : Gain_to_XPV7 = "8"
            Case 5 : Gain_to_XPV7 = "16"
            Case 6 : Gain_to_XPV7 = "32"
            Case 7 : Gain_to_XPV7 = "64"
            Case 8 : Gain_to_XPV7 = "128"
        End Select
    End Function 'End Gain_to_XPV7
#End Region

#Region "XPV7 VALUE PROCEDURES"
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Sample_to_XPV7(ByVal Index As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: Gets the sample rate index as a string in terms of XPV7
        ' OUTPUT: String sample rate value in XPV7
        ' *************************************************************************************************************
        Sample_to_XPV7 = "UNDEF"
        Select Case Index
            Case 1 : Sample_to_XPV7 = "50"
            Case 2 : Sample_to_XPV7 = "60"
            Case 3 : Sample_to_XPV7 = "100"
            Case 4 : Sample_to_XPV7 = "120"
            Case 5 : Sample_to_XPV7 = "200"
            Case 6 : Sample_to_XPV7 = "240"
            Case 7 : Sample_to_XPV7 = "300"
            Case 8 : Sample_to_XPV7 = "400"
            Case 9 : Sample_to_XPV7 = "480"
            Case 10 : Sample_to_XPV7 = "600"
            Case 11 : Sample_to_XPV7 = "1200"
        End Select
    End Function 'End Sample_to_XPV7
    '-----***-----***-----***-----***-----***-----***-----***-----***-----***-----
    Private Function Offset_to_XPV7(ByVal Index As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To get the analogue board offset code in terms of XPV7.
        ' INPUT: Integer offset index.
        ' OUPUT: String offset value.
        ' *************************************************************************************************************
        Offset_to_XPV7 = "UNDEF"
        ' Same 16 codes as Translate_Offset in whole percent. Code 8 is written as "-1", not "-0".
        Select Case Index
            Case 1 : Offset_to_XPV7 = "-58"
            Case 2 : Offset_to_XPV7 = "-50"
            Case 3 : Offset_to_XPV7 = "-42"
            Case 4 : Offset_to_XPV7 = "-33"
            Case 5 : Offset_to_XPV7 = "-25"
            Case 6 : Offset_to_XPV7 = "-17"
            Case 7 : Offset_to_XPV7 = "-8"
            Case 8 : Offset_to_XPV7 = "-1"
            Case 9 : Offset_to_XPV7 = "0"
            Case 10 : Offset_to_XPV7 = "8"
            Case 11 : Offset_to_XPV7 = "17"
            Case 12 : Offset_to_XPV7 = "25"
            Case 13 : Offset_to_XPV7 = "33"
            Case 14 : Offset_to_XPV7 = "42"
            Case 15 : Offset_to_XPV7 = "50"
            Case 16 : Offset_to_XPV7 = "58"
        End Select
    End Function ' End Offset_to_XPV7
    '------------------------------------------------------------------

#End Region

#Region "String Procedures"
    Public Function StringToChar(ByVal Str As String, ByVal Character As String) As String
        ' *************************************************************************************************************
        ' PURPOSE: To return the part of a string before the first occurrence of a character.
        ' OUTPUT: The leading part, or blank if the character is not found.
        ' *************************************************************************************************************
        Dim Resp As String, I As Integer, Found As Integer = 0
        Resp = ""
        If Str.Length = 0 Then Return (Resp)
        I = 0
        Do While Found = 0
            If Str.Length - 1 < I Then Found = -1
            If Found <> -1 Then
                If Str.Substring(I, 1) = Character Then Found = 1
            End If
            I += 1
        Loop
        ' "12,34" gives "12". "1234" gives "" as no comma follows, and ",34" also gives "". So
        ' every field to be read needs a comma after it.
        If Found = 1 Then Resp = Str.Substring(0, I - 1) Else Resp = ""
        Return (Resp)
    End Function
    Public Function StringAfterChar(ByVal Str As String, ByVal Character As String) As String
        ' *************************************************************************************************************
        ' PURPOSE: To return the part of a string after the first occurrence of a character (not at the start).
        ' *************************************************************************************************************
        Dim Resp As String = ""
        If Str.Length = 0 Then Return (Resp)
        Dim I As Integer
        For I = 0 To Str.Length - 1
            If Str.Substring(I, 1) = Character Then
                ' A match at position 0 is skipped: "#A#B" gives "B", "A#B" gives "B" and "AB#"
                ' gives "".
                If I <> 0 Then
                    Resp = Str.Substring(I + 1, Str.Length - (I + 1))
                    Exit For
                End If
            End If
        Next I
        Return (Resp)
    End Function
    Public Function StringAfterChars(ByVal Str As String, ByVal Character As String, ByVal Number As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To return the part of a string after a number of occurrences of a character (not at the start).
        ' *************************************************************************************************************
        Dim Resp As String = ""
        If Str.Length = 0 Then Return (Resp)
        Dim I As Integer
        For I = 0 To Str.Length - 1
            If Str.Substring(I, 1) = Character Then
                If I <> 0 Then
                    Resp = Str.Substring(I + 1, Str.Length - (I + 1))
                    ' The loop stops when Number reaches 1. So 2 returns the text after the first
                    ' match not at position 0, the same as StringAfterChar, while 1 never stops
                    ' and returns the text after the last match. ("aHbHc", "H", 2) gives "bHc";
                    ' with 1 it gives "c".
                    Number -= 1
                    If Number = 1 Then Exit For
                End If
            End If
        Next I
        Return (Resp)
    End Function
    ''' <summary>
    ''' True means a non-hex character was found. An empty string gives False.
    ''' </summary>
    Public Function TestForNonHexChar(ByVal strng As String) As Boolean
        ' *************************************************************************************************************
        ' PURPOSE: To test for any character that is not a hexadecimal digit.
        ' OUTPUT: True if a non-hex character is found, otherwise False.
        ' *************************************************************************************************************
        Dim Resp As Boolean = False
        Dim I As Integer
        For I = 0 To strng.Length - 1
            Select Case strng.Substring(I, 1)
                Case "0" To "9"
                Case "A" To "F"
                Case "a" To "f"
                Case Else
                    Resp = True
                    Exit For
            End Select
        Next I
        Return (Resp)
    End Function
    Public Function DisplayHexByte(ByVal Data_Byte As Integer) As String
        ' No padding: 5 gives "<0x5>".
        Return ("<0x" & Hex(Data_Byte) & ">")
    End Function
    Public Function ControlCode(ByVal Code As Integer) As String
        ' *************************************************************************************************************
        ' PURPOSE: To return the name of an ASCII control character in sharp brackets.
        ' *************************************************************************************************************
        Dim Resp As String = ""
        ' Covers only 0–31 and 127, the codes ShowTransmittedData sends here. Anything else
        ' returns "".
        Select Case Code
            Case 0 : Resp = "<nul>"
            Case 1 : Resp = "<soh>"
            Case 2 : Resp = "<stx>"
            Case 3 : Resp = "<etx>"
            Case 4 : Resp = "<eot>"
            Case 5 : Resp = "<enq>"
            Case 6 : Resp = "<ack>"
            Case 7 : Resp = "<bel>"
            Case 8 : Resp = "<bs>"
            Case 9 : Resp = "<tab>"
            Case 10 : Resp = "<lf>"
            Case 11 : Resp = "<vt>"
            Case 12 : Resp = "<ff>"
            Case 13 : Resp = "<cr>"
            Case 14 : Resp = "<so>"
            Case 15 : Resp = "<si>"
            Case 16 : Resp = "<dle>"
            Case 17 : Resp = "<dc1>"
            Case 18 : Resp = "<dc2>"
            Case 19 : Resp = "<dc3>"
            Case 20 : Resp = "<dc4>"
            Case 21 : Resp = "<nak>"
            Case 22 : Resp = "<syn>"
            Case 23 : Resp = "<etb>"
            Case 24 : Resp = "<can>"
            Case 25 : Resp = "<em>"
            Case 26 : Resp = "<sub>"
            Case 27 : Resp = "<esc>"
            Case 28 : Resp = "<fs>"
            Case 29 : Resp = "<gs>"
            Case 30 : Resp = "<rs>"
            Case 31 : Resp = "<us>"
            Case 127 : Resp = "<del>"
        End Select
        Return (Resp)
    End Function
#End Region
End Class
