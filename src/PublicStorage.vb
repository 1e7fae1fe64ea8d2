''' <summary>
''' Holds the program's global state as public module fields, so every form and routine reads and
''' writes one shared copy instead of passing values to each other. It gathers device identity text,
''' sample buffers for eight channels plus a tacho channel, receive and error counters, status
''' flags, and the text commands written to the device. The fields are initialised when the module
''' is first used, in the order they are written, so an initialiser can only rely on fields declared
''' above it. The large sample arrays are allocated at that same moment.
''' </summary>
Module PublicStorage
#Region "Array DIMs"
    Public ADSettingsString As String
    Public TxDataString As String
    Public ManufacturerName As String
    ''' <summary>
    ''' New String(5) {} sets an upper bound of 5, so Model, Manuf and the other arrays sized (5) in
    ''' this module each hold six elements, indexed 0 to 5.
    ''' </summary>
    Public Model() As String = New String(5) {}
    Public Manuf() As String = New String(5) {}
    Public ModelNumber As String
    Public PCB_Options As String
    Public PlatformVersionNumber() As String = New String(5) {}
    ''' <summary>
    ''' ProductName has upper bound 17, giving eighteen entries, 0 to 17.
    ''' </summary>
    Public ProductName() As String = New String(17) {}
    Public ReadSystemInformation As String
    Public TemporaryString As String
    Public TemporaryString2 As String
    Public TreadmillVersionNumber() As String = New String(5) {}
    Public VersionNumber As String

    ''' <summary>
    ''' XPV6IdBytes holds seventeen bytes, indices 0 to 16.
    ''' </summary>
    Public XPV6IdBytes() As Byte = New Byte(16) {}
    ''' <summary>
    ''' The number is an upper bound, not a length, so EEDATA holds 4097 bytes and index 4096 is
    ''' still valid.
    ''' </summary>
    Public EEDATA(4096) As Byte
#End Region
#Region "Array Inits"
    ''' <summary>
    ''' Each (10) array here has eleven slots, 0 to 10, the same count as PacketData, CalcdChecksum
    ''' and RecvdChecksum.
    ''' </summary>
    Public BadSample(10) As Integer
    Public BadPackets(10) As Integer
    Public BarScale(5) As Integer
    Public CalcdChecksum(10) As Integer
    ''' <summary>
    ''' Each channel array holds 1,000,001 UInt32 values, about 4 MB. The eight channels plus
    ''' Tachosample reserve roughly 36 MB (9 × 4,000,004 bytes) as soon as the module initialises.
    ''' </summary>
    Public Channel1(1000000) As UInt32
    Public Channel2(1000000) As UInt32
    Public Channel3(1000000) As UInt32
    Public Channel4(1000000) As UInt32
    Public Channel5(1000000) As UInt32
    Public Channel6(1000000) As UInt32
    Public Channel7(1000000) As UInt32
    Public Channel8(1000000) As UInt32
    ''' <summary>
    ''' OptionList holds 32 flags, indices 0 to 31, and all of them start False.
    ''' </summary>
    Public OptionList(31) As Boolean
    Public PacketData() As String = New String(10) {}
    Public RecvdChecksum(10) As UInt32
    ''' <summary>
    ''' Tachosample has the same bound as the channel arrays, so any index that is valid for one of
    ''' them is valid for all nine.
    ''' </summary>
    Public Tachosample(1000000) As UInt32
    Public ZeroValue(5) As UInt32
#End Region
#Region "Variable Inits"
    ''' <summary>
    ''' These four arrays each hold six integers, 0 to 5, and every entry is zero until it is
    ''' written.
    ''' </summary>
    Public Atod_Average As Integer() = New Integer(5) {}
    Public Atod_Gain As Integer() = New Integer(5) {}
    Public Atod_Offset As Integer() = New Integer(5) {}
    Public Atod_Sample_Rate As Integer() = New Integer(5) {}
    Public ChEnStart As Integer = 15
    Public Clock As Integer = 0
    Public EEBLOCK As Integer
    Public EraseCounter As Integer
    Public FlowStoppedStatus As Integer
    Public HeartCodeData As UInt32
    Public HeartCodeTemp As UInt32
    Public LastHeartRateStatus As Integer
    Public LastTachoStatus As Long
    Public ReadUpdate As Integer
    Public RestartCounter As Integer = RESTART
    Public PassSum As Integer
    Public SampleRate As Integer
    ''' <summary>
    ''' The SavedCh and LocalCh values are separate scalars rather than arrays, so code that handles
    ''' all eight channels has to name each field in turn.
    ''' </summary>
    Public SavedCh1 As UInt32
    Public SavedCh2 As UInt32
    Public SavedCh3 As UInt32
    Public SavedCh4 As UInt32
    Public SavedCh5 As UInt32
    Public SavedCh6 As UInt32
    Public SavedCh7 As UInt32
    Public SavedCh8 As UInt32
    Public LocalCh1 As UInt32
    Public LocalCh2 As UInt32
    Public LocalCh3 As UInt32
    Public LocalCh4 As UInt32
    Public LocalCh5 As UInt32
    Public LocalCh6 As UInt32
    Public LocalCh7 As UInt32
    Public LocalCh8 As UInt32
    Public ShowTxData As Boolean
    Public AccessLevel As Integer
    Public SysFail As Boolean = False
    Public Tacho As Integer
    Public TachoScaling As Integer
    Public XPV6BuzzerControl As Byte
    Public XPV6Product As Integer
    Public XPVnBlockLength As Integer
#End Region
#Region "Strings"
    Public Running As String = "RUNNING"
    Public Stopped As String = "STOPPED"
    ''' <summary>
    ''' Blank is seven space characters, not an empty string, so String.IsNullOrEmpty(Blank) is
    ''' False.
    ''' </summary>
    Public Blank As String = "       "
    Public BadData As String = "BAD DATA"
    Public NoData As String = "NO DATA"
    Public Undefined As String = "Undefined"
    ''' <summary>
    ''' CarriageReturn must stay above the command strings. Initialisers run top to bottom, so if it
    ''' were declared later it would still be Nothing when they run, and "LB" &amp; Nothing would
    ''' produce "LB" with no terminator.
    ''' </summary>
    Public CarriageReturn As String = vbCr
    Public NoError As String = ""
    Public USBisOpen As String = "USB open."
    Public XPVnBurnOutOn As String = "LB" & CarriageReturn
    Public XPVnBurnOutTest As String = "LA" & CarriageReturn
    Public XPVnEEPROMRead As String = "MZ" & CarriageReturn
    Public XPVnEEPROMReading As String = "M+" & CarriageReturn
    Public XPVnIsItAwake As String = "VW" & CarriageReturn
    Public XPVnReadCalInfo As String = "VH" & CarriageReturn
    Public XPVnReadSystemInfo As String = "VO" & CarriageReturn
    ''' <summary>
    ''' XPVnSendDAdata and XPVnLimitSamples end in "=" and have no carriage return, unlike the fixed
    ''' commands around them.
    ''' </summary>
    Public XPVnSendDAdata As String = "D2="
    ''' <summary>
    ''' Each start string holds two commands, "U2" followed by either "U1" or "U3", each ended by a
    ''' carriage return, so a single write sends both in that order.
    ''' </summary>
    Public XPVnStartLong As String = "U2" & CarriageReturn & "U1" & CarriageReturn
    Public XPVnStartShort As String = "U2" & CarriageReturn & "U3" & CarriageReturn
    Public XPVnStop As String = "U0" & CarriageReturn
    Public XPVnLimitSamples As String = "UL="
    Public XPVnTachoReset As String = "TR" & CarriageReturn
    ''' <summary>
    ''' These two lines end with vbCrLf (CR then LF), rather than the lone CarriageReturn that ends
    ''' the device commands.
    ''' </summary>
    Public ShowTxD As String = "[PC] >----> [XPVn]" & vbCrLf
    Public ShowRxD As String = "[PC] <----< [XPVn]" & vbCrLf
#End Region
#Region "New variables for XPV7"
    Public AboutMessage As String = "This application allows configuration and fault finding of XPV6+, XPV7, and XPV8 based systems such as the 400S forceplate, Force 2, Force 3, and  Curve 3 Treadmill measurement systems. From version 2.3.01 firmware the XPV7 has a further increase in sampling rate to 1000 samples/second."
    Public AutoStopOnBadChecksums As Boolean = False
    Public AutoStopOnBadPackets As Boolean = False
    Public BadIndex As Integer
    Public Calibration_Date As String
    Public Copyright As String
    Public DefaultSerialNumber As String
    ''' <summary>
    ''' Both values start at -1, so they compare equal until one of them is assigned.
    ''' </summary>
    Public DtoAValue As Single = -1
    Public LastDtoAValue As Single = -1
    Public DeviceBaudRate As Integer
    Public HeadingMsg As String
    Public InfoStatus As String
    Public LastDevice As Integer
    Public LastSerialNumber As String
    Public LatestSerialNumber As String
    Public LoggingFlag As Boolean
    Public LoggingPackets As Boolean = False
    Public LogString As String
    Public ReadBlock As String
    Public NewBlock As String
    Public OutputModeData As Integer
    Public PasswordInput As String
    ''' <summary>
    ''' PasswordMatch starts True, while PreProg starts False.
    ''' </summary>
    Public PasswordMatch As Boolean = True
    Public PreProg As Boolean = False
    Public Read_Function As Integer
    Public RelativeRun As Integer
    Public StartRun As Integer
    Public TotalRun As Integer
    Public ReplaceSampleOnBadChecksums As Boolean = False
    Public ReplaceSampleOnBadPackets As Boolean = False
    Public Rxchks As UInt32
    Public SampleCount As Integer
    Public Samples As Integer
    Public SampleLimit As Integer
    Public Scheduled As String
    Public StartCommand As String
    Public StartingBaudRate As Integer
    Public StartStopEnable As Boolean = False
    Public StopCommand As String
    ''' <summary>
    ''' StopOnBufferFull defaults to True, whereas the AutoStop and ReplaceSample options default to
    ''' False.
    ''' </summary>
    Public StopOnBufferFull As Boolean = True
    Public SystemInformationString As String
    Public TempReadBlock As String
    Public TextBoxVisibility As Integer
    Public TradeMark As String
    Public XPVStatus As UInt32
    Public XPVTEXTHeight As Integer
#End Region
#Region "Storage for f-planner"
    Public XPV6BuzzerSwitchLevel As Byte = 0
    Public BUZZERAVAILABLE As Integer
    Public XPV6BuzzerEnableOnSwitch As Byte = 1
    ''' <summary>
    ''' XPV6ADChannelFlags takes the value of XPDefaultChannels once, at module initialisation.
    ''' </summary>
    Public XPV6ADChannelFlags As Integer = XPDefaultChannels
    Public XPV6SampleRate As Integer = 0
    ' The interface passwords come from the application settings (My Project/Settings.settings),
    ' which the program's .config file can set without a new build.
    Public NonSerialNumberPassword As String = My.Settings.NonSerialNumberPassword
    ''' <summary>
    ''' Each password field copies its setting once, when the module initialises. If My.Settings
    ''' changes later while the program runs, the field keeps the old value until it is assigned
    ''' again.
    ''' </summary>
    Public EditDevicePassword As String = My.Settings.EditDevicePassword
#End Region
#Region "New variables for XPV7"
    Public SerialNumberSpecificPassword As String = My.Settings.SerialNumberSpecificPassword
    Public SerialResult As Integer = 0
#End Region
#Region "Fields for XPVP receive"
    Public BadChecksumCount As Integer
    Public BadPacketCount As Integer
    Public Calibration_flag As Boolean
    Public ChannelDisplayEnable As Boolean
    Public Checksum As UInt16
    Public Info_flag As Boolean
    Public Run_Flag As Boolean = False
    Public CurIndex As Integer
    Public LastIndex As Integer
    Public DataFlow As String
    Public DataReading As Boolean
    Public DeviceFound As Boolean
    Public DisplayOptionCodes As Boolean = True
    Public DisconnectWaitCounter As Integer
    Public DtoaFlag As Boolean
    Public EEDisp As String
    Public ErasedFlag As Boolean
    Public ExecutingInitialisation As Boolean = False
    Public ExpectingData As Boolean = False
    Public ExtendedFlag As Boolean
    Public FlowStatus As String
    Public Calibration_Status As String
    Public GotXPV7CalInfo As Boolean
    Public GotXPVnSystemInfo As Boolean
    Public IgnoreChecksum As Boolean = False
    Public IllegalWrite As Boolean = False
    Public ManufacturerFlag As Boolean
    Public ModelNumberFlag As Boolean
    Public NewADSettings As Boolean = False
    Public NewSystemInformation As Boolean = False
    Public NewTxData As Boolean = False
    Public NoDataThisTime As Boolean = False
    Public OptionsFlag As Boolean
    Public OutputModeFlag As Boolean
    Public Read_PCB_Info As Boolean
    Public LastUpdate As String
    Public ReadStatus As Integer
    Public RunUpdateCounter As Integer
    Public SerialNumberFlag As Boolean
    Public SerialNumber As String
    Public TestFlag As Boolean
    Public UpdateChannels As Boolean = False
    Public UpdateHeartRate As Boolean = False
    Public UpdateSampleRateDisplay As Boolean = False
    Public UpdateTacho As Boolean = False
    ''' <summary>
    ''' The USB fields start in the disconnected state: USBConnectionState and USBDisconnection are
    ''' False, and USBConnectionCounter is 0.
    ''' </summary>
    Public USBConnectionState As Boolean = False
    Public USBConnectionCounter As Integer = 0
    Public USBDisconnection As Boolean = False
    Public USBRate As Boolean
    Public VersionNumberFlag As Boolean
    Public XPV6Found As Boolean = False
    Public XPVnNotConfigured As Boolean = False
    Public XPVnFound As Boolean = False
#End Region
#Region "XPV6"
    Public XPV6LastBuzzerState As Boolean = False
#End Region
#Region "XPV7"
    Public AlreadyStopped As Boolean = False
    Public AutoCheckOfXPV7 As Boolean
    Public DAUpdateCounter As Integer
    Public DAMode_in_XPV7 As Integer
    Public DISPLACEMENTCHANNELS As Integer
    Public DTOACHANNELS As Integer
    Public DtoaMode As Integer
    Public Data_Write_Count_XPV7 As Integer
    Public ExtMode_in_XPV7 As Integer
    Public ExtendedMode As Integer
    Public FORCECHANNELS As Integer
    Public HEARTRATEAVAILABLE As Integer
    Public MaxBarValue As Integer
    Public OPMode_in_XPV7 As Integer
    ''' <summary>
    ''' RunDisplayBlank starts True, while WasConnected and AlreadyStopped start False.
    ''' </summary>
    Public RunDisplayBlank As Boolean = True
    Public SWITCHINPUTSAVAILABLE As Integer
    Public Sys_fault_in_XPV7 As Long
    Public TACHOMETERAVAILABLE As Integer
    Public TIMERAVAILABLE As Integer
    Public TreadmillOffset As Integer
    Public WasConnected As Boolean = False
    Public ProgressBarUpdateCounter As Integer
    Public InitialisationTryCounter As Integer
    Public Device As Integer
    Public RESOURCETABLELOADED As Boolean = False
#End Region
#Region "For XPV7"
    Public XPVnSampleLimit As String
    ''' <summary>
    ''' The totals and maxima are kept in fields separate from BadChecksumCount and BadPacketCount,
    ''' so resetting those counts leaves these values untouched.
    ''' </summary>
    Public TotalBadChecksumCount As Integer = 0
    Public TotalBadPacketCount As Integer = 0
    Public MaximumBadChecksumCount As Integer = 0
    Public MaximumBadPacketCount As Integer = 0
    Public UnknownErrors As Integer = 0
#End Region
End Module
