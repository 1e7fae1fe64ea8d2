''' <summary>
''' Shared codes for the whole program. Several groups are plain Integer or Boolean values, so the
''' compiler cannot catch a value from one group being passed where another is expected.
''' </summary>
Module Constants
    'Constants and publicly accessible variables

    'Switch Position Constants
    Public Const LOW As Boolean = False
    Public Const HIGH As Boolean = True

    'Buzzer On/Off Constants
    Public Const BUZZEROFF As Boolean = False
    Public Const BUZZERON As Boolean = True

    'Routing Constants

    Public Const USB As Integer = 0
    Public Const PACKET As Integer = 1
    Public Const USBandPACKET As Integer = 2

    'Add Constants for DataChannelsOnly and All
    Public Const DATACHANNELS As Integer = 3
    ''' <summary>
    ''' These continue the routing numbers after USBandPACKET (3 to 5), so one routing argument can
    ''' carry any of the six values.
    ''' </summary>
    Public Const ALL As Integer = 4
    Public Const LOGGING As Integer = 5

    'Timer Reset Constants
    Public Const NoTimerReset As Boolean = False
    Public Const TimerReset As Boolean = True

    'Read_Queue_Status Constants
    Public Const ReadBufferNotEmpty As Integer = 0
    Public Const ReadBufferEmpty As Integer = 1
    Public Const ReadQueueError As Integer = 2

    'Read_Queue_Status Failure Returned in ProcessPacket
    Public Const ReadQueueStatusFailure As Integer = 0

    'System ValidateandProcessPacket State
    Public Const GoodData As Integer = 0
    Public Const BadChecksum As Integer = 1
    Public Const NoPacketStart As Integer = 2
    Public Const BadPacket As Integer = 3
    Public Const InsufficientData As Integer = 4
    Public Const FlowStop As Integer = 5

    'Constants used in ProcessPacket to set state

    Public Const NoDataCount As Integer = 3
    Public Const GotSomeData As Integer = 0
    Public Const GotNoData As Integer = 1
    Public Const GotReadQueueError As Integer = 2
    Public Const GotQueueStatusFailure As Integer = 3
    Public Const GotDeviceNotFound As Integer = 4

    Public Const RESTART As Integer = 12

    'Constants used with consistently labeling input and other Endpoints
    Public Const RxD As Boolean = False
    Public Const TxD As Boolean = True

    'USB Read Period - Used to set a timer in the USB Interface Class
    Public Const DefaultUSBReadPeriod As Integer = 30 'Original was 50

    'Disconnect wait time
    Public Const DisconnectWaitPeriod As Integer = 510

    'Refresh Period - Used to set a timer in the performanceTest form
    Public Const RefreshPeriod As Integer = 120

    'Time to wait for Data

    Public Const RunDisplayPeriod As Integer = 750
    ''' <summary>
    ''' Both periods are whole multiples of the 30 ms USB read period: 750 = 25 * 30 and 150 = 5 *
    ''' 30.
    ''' </summary>
    Public Const RunBlankPeriod As Integer = 150

    'Used to delay in milliseconds

    Public Const DELAY30MS As Integer = 30
    Public Const DELAY60MS As Integer = 60
    Public Const DELAY120MS As Integer = 120
    Public Const DELAY210MS As Integer = 210
    Public Const DELAY600MS As Integer = 600

    'Used to calculate display and blank periods

    Public Const RunDisplayCount As Integer = 25
    ''' <summary>
    ''' These are the same periods counted in 30 ms read ticks: 25 * 30 = 750 ms and 5 * 30 = 150
    ''' ms. RefreshPeriod follows the same rule: DefaultRefreshCount 4 * 30 = 120 ms.
    ''' </summary>
    Public Const RunBlankCount As Integer = 5

    'DA Test Constants

    Public Const DELAY30 As Integer = 1
    ''' <summary>
    ''' Each DELAYnn count is the matching DELAYnnMS value divided by 30, for example 210 / 30 = 7
    ''' and 600 / 30 = 20. They are fixed numbers, so changing DefaultUSBReadPeriod does not rescale
    ''' them.
    ''' </summary>
    Public Const DELAY60 As Integer = 2
    Public Const DELAY120 As Integer = 4
    Public Const DELAY210 As Integer = 7
    Public Const DELAY600 As Integer = 20

    'Default Refresh Count

    Public Const DefaultRefreshCount As Integer = 4

    'Try Count Max when finding the PacerLab
    Public Const TryCountMax As Integer = 3

    'Device Error
    Public Const DeviceError As Integer = -6

    'Product Numbers and ID Constants
    Public Const NotFound As Integer = -5
    ''' <summary>
    ''' Negative values are status results and share the Integer with product codes, which run from
    ''' 1 upwards. 0 is kept for an undefined product.
    ''' </summary>
    Public Const Connected As Integer = -4
    Public Const NoChannels As Integer = -7
    Public Const Disconnection As Integer = -3
    Public Const NotInitialised As Integer = -2
    Public Const UnAuthorisedChange As Integer = -1
    Public Const UndefinedProduct As Integer = 0

    'XPV6 Branch - Allowing 0 to be Undefined
    Public Const CustomSelection As Integer = 1

    Public Const XPV6 As Integer = 2
    Public Const XPV6KMS As Integer = 3
    Public Const XPV6BMS As Integer = 4
    Public Const Force_2_200Hz As Integer = 5
    Public Const Force_3_200Hz As Integer = 6
    Public Const Curve_3_200Hz As Integer = 7
    Public Const P400S_200Hz As Integer = 8
    Public Const P400S_600Hz As Integer = 9
    Public Const P400S_1000Hz As Integer = 10

    Public Const Force_2_1000Hz As Integer = 11
    Public Const Force_3_1000Hz As Integer = 12
    Public Const Curve_3_1000Hz As Integer = 13

    'XPV8 P400S Branch
    Public Const P400S_1000Hz_XPV8 As Integer = 14
    Public Const Force_2_1000Hz_XPV8 As Integer = 15
    Public Const Force_3_1000Hz_XPV8 As Integer = 16
    Public Const Curve_3_1000Hz_XPV8 As Integer = 17
    ''' <summary>
    ''' ProductNumber equals the highest product code, 17. MaxDevice is one more, so an array
    ''' indexed directly by product code 0 to 17 needs 18 entries.
    ''' </summary>
    Public Const ProductNumber As Integer = 17
    Public Const MaxDevice As Integer = 18

    'Device and Channel Constants
    'Uses Indexing from XPV6 and XPV7Manager Classes

    Public Const UNKNOWNDEVICE As Integer = -2
    ''' <summary>
    ''' The unknown markers are negative, so they cannot collide with the channel indices 0 to 7
    ''' below.
    ''' </summary>
    Public Const UNKNOWNRESOURCE As Integer = -1
    Public Const FORCECHANNELNUMBER As Integer = 0
    Public Const DISPLACEMENTCHANNELNUMBER As Integer = 1
    Public Const DTOACHANNELNUMBER As Integer = 2
    Public Const HEARTRATE As Integer = 3
    Public Const SWITCHINPUTS As Integer = 4
    Public Const TACHOMETER As Integer = 5
    Public Const TIMER As Integer = 6
    Public Const BUZZER As Integer = 7

    'Constants used to indicate the type of displayed device information
    Public Const Concise As Boolean = False
    Public Const Verbose As Boolean = True
    Public Const SNFULL As Boolean = True
    Public Const NUMBERONLY As Boolean = False

    'Constants used to identify limits, bitmasks, shift values etc in the configuration setup 
    'Some bits and bytes are assigned specific BIT positions in a byte. 
    '                 Eg  Option01 = Bits 0 and 1 in Byte 0        
    '                 Eg  256 Hz High, Level 3 Converter and L4 Ranges can be stored in Byte 0 using Option 23            
    'This means that one byte may hold the data for multiple different channel device options 
    'A range of Mask constants have been defined for this book of channels 
    '                     ( a book is up to 16 channels)
    'The value of each option selected is tested against its mask constant. 
    'Identifies the Index (INT value) of the Device Option and Channels - Used to reference correct Mask Constants
    Public Const Option01 As Integer = 1
    ''' <summary>
    ''' Option indices start at 1, not 0. Option01 to OptionYZ are 1 to 18, and MaxXPV7Option (16)
    ''' stops at OptionUV.
    ''' </summary>
    Public Const Option23 As Integer = 2
    Public Const Option45 As Integer = 3
    Public Const Option67 As Integer = 4
    Public Const Option89 As Integer = 5
    Public Const OptionAB As Integer = 6
    Public Const OptionCD As Integer = 7
    Public Const OptionEF As Integer = 8
    Public Const OptionGH As Integer = 9
    Public Const OptionIJ As Integer = 10
    Public Const OptionKL As Integer = 11
    Public Const OptionMN As Integer = 12
    Public Const OptionOP As Integer = 13
    Public Const OptionQR As Integer = 14
    Public Const OptionST As Integer = 15
    Public Const OptionUV As Integer = 16
    Public Const OptionWX As Integer = 17
    Public Const OptionYZ As Integer = 18

    'Option Index for Linked Channels

    Public Const OptionlcAB As Integer = 19
    ''' <summary>
    ''' Linked channel indices follow straight on from OptionYZ. They run from 19 to 31, and
    ''' MaxOption (31) is OptionlcYZ.
    ''' </summary>
    Public Const OptionlcCD As Integer = 20
    Public Const OptionlcEF As Integer = 21
    Public Const OptionlcGH As Integer = 22
    Public Const OptionlcIJ As Integer = 23
    Public Const OptionlcKL As Integer = 24
    Public Const OptionlcMN As Integer = 25
    Public Const OptionlcOP As Integer = 26
    Public Const OptionlcQR As Integer = 27
    Public Const OptionlcST As Integer = 28
    Public Const OptionlcUV As Integer = 29
    Public Const OptionlcWX As Integer = 30
    Public Const OptionlcYZ As Integer = 31

    'The maximum XPV7 option number

    Public Const MaxXPV7Option As Integer = 16

    'The maximum XPV8 option number

    Public Const MaxOption As Integer = 31

    'Used to overcome childs inability to perform a bitwise shift with long integers
    Public Const ScaleBy1 As Integer = 1
    ''' <summary>
    ''' Multiplying by 16 gives the same result as a 4-bit left shift, for example 3 * 16 = 48 =
    ''' &amp;H30.
    ''' </summary>
    Public Const ScaleBy16 As Integer = 16

    'Used to perform correction to the cfgbyte for Index4Bar
    Public Const BarGraphAdjustment As Double = 1.5

    'A collection of baud rate constants

    Public Const NotDefined As Integer = 0
    Public Const B110bps As Integer = 110
    Public Const B300bps As Integer = 300
    Public Const B600bps As Integer = 600
    Public Const B1000bps As Integer = 1000
    Public Const B1200bps As Integer = 1200
    Public Const B2400bps As Integer = 2400
    Public Const B4800bps As Integer = 4800
    Public Const B9600bps As Integer = 9600
    Public Const B19200bps As Integer = 19200
    Public Const B115kbps As Integer = 115000
    Public Const B500kbps As Integer = 500000
    Public Const B1Mbps As Integer = 1000000

    'XPNet Constants
    Public Const DAWritten As Integer = 2
    Public Const DAClipped As Integer = 1
    Public Const DANoChange As Integer = 0
    Public Const DAError As Integer = -1
    Public Const XPCmdMin As Integer = &HC0
    ''' <summary>
    ''' &amp;HC0 to &amp;HCF is 192 to 207. That range covers exactly the XP command codes from
    ''' XPStop to XPReqsysinfo listed below.
    ''' </summary>
    Public Const XPCmdMax As Integer = &HCF
    Public Const XPSwitchDataHeader As Integer = &HDC
    Public Const XPADCDataHeader As Integer = &HDD
    Public Const XPId As Integer = &HDF
    Public Const XPIdLength As Integer = 5
    Public Const XPADControlBitsMask As Integer = &HF
    Public Const XPDefaultChannels As Integer = &HF
    Public Const XPNONE As Integer = &H0
    Public Const XPCH1 As Integer = &H1
    Public Const XPCH2 As Integer = &H2
    Public Const XPCH3 As Integer = &H4
    Public Const XPCH4 As Integer = &H8
    ''' <summary>
    ''' Each XPCHn is a single bit, so channels combine with Or. XPCH1 Or XPCH2 Or XPCH3 Or XPCH4 =
    ''' &amp;HF, which is the same value as XPDefaultChannels and XPADControlBitsMask.
    ''' </summary>
    Public Const XPALL As Integer = &HF
    Public Const XPBlockLength As Integer = 16

    'Mask constants

    Public Const BYTEMASK As Integer = &HFF
    ''' <summary>
    ''' And with BYTEMASK keeps the low 8 bits, and And with WORDMASK keeps the low 16 bits.
    ''' </summary>
    Public Const WORDMASK As Integer = &HFFFF

    'Associated constants for the 222 bytes received from each device in response to a ReqSysInfo command.
    Public Const DEVICEUPDATE As Integer = -4
    Public Const NODEVICE As Integer = -3
    Public Const DATAERROR As Integer = -2
    Public Const NOSIGNAL As Integer = -1

    Public Const DEVICEFAULT As Integer = 0
    Public Const UNCODED As Integer = 0
    Public Const DEVICEOK As Integer = 1

    ''' <summary>
    ''' Keeps bits 0 to 4, so a masked transmitter code lies in 0 to 31.
    ''' </summary>
    Public Const TXCODEMASK As Integer = &H1F
    Public Const HEARTRATESIGNALMASK As Integer = &H100  'Bit 8
    Public Const HEARTRATECODEMASK As Integer = &H200
    Public Const HEARTCODEID As Integer = &H5000
    ''' <summary>
    ''' Keeps only the top 4 bits of a 16-bit word, for example &amp;H5123 And &amp;HF000 =
    ''' &amp;H5000.
    ''' </summary>
    Public Const HEARTCODEMASK As Integer = &HF000
    ''' <summary>
    ''' TachoFault and BrakeFault also give &amp;H5000 after And HEARTCODEMASK. A test against
    ''' HEARTCODEID on the masked value therefore matches these faults too, so compare the full word
    ''' to tell them apart.
    ''' </summary>
    Public Const TachoFault As Integer = &H5400
    Public Const BrakeFault As Integer = &H5800

    'XPVn Block
    Public Const XPVnLongBlockLength As Integer = 59
    Public Const XPVnShortBlockLength As Integer = 39

    'Used in XPV6.Sampling Rates as Earlier firmware 
    Public Const S200Hz As Integer = 5
    Public Const S400Hz As Integer = 8
    Public Const S600Hz As Integer = 10
    Public Const S1000Hz As Integer = 11

    Public Const Count_For_Read_Fault As Integer = 200
    'PacerLab and PacerDriver Function and Status Constants
    'Define these constants for each function so that the message can be labelled 
    'FirmwareStatus.Expected is set to the Index(function) value so that that status can be labels

    Public Const NullFunction As Integer = 0
    ''' <summary>
    ''' Function codes are spaced by ten, and related steps take the numbers that follow, for
    ''' example EEPROMRead 50, EEPROMReading 51 and EEReadAll 52.
    ''' </summary>
    Public Const ReadSystemInfo As Integer = 10
    Public Const ReadCalInfo As Integer = 20
    Public Const IsXPVnAwake As Integer = 25
    Public Const TachoReset As Integer = 30
    Public Const SendAveraging As Integer = 40
    Public Const GetOneSample As Integer = 41
    Public Const SetSampleLimit As Integer = 42
    Public Const EEPROMRead As Integer = 50
    Public Const EEPROMReading As Integer = 51
    Public Const EEReadAll As Integer = 52
    Public Const EEPROMWrite As Integer = 60
    Public Const SequenceComplete As Integer = 70
    Public Const ForceBurnOutTest As Integer = 80
    Public Const BurnOutOn As Integer = 81
    Public Const UpdateDA As Integer = 90

    ''' <summary>
    ''' These are the decimal forms of XPCmdMin to XPCmdMax, 192 (&amp;HC0) to 207 (&amp;HCF), one
    ''' code per value.
    ''' </summary>
    Public Const XPStop As Integer = 192
    Public Const XPGetSwitchStateAndTime As Integer = 193
    Public Const XPBuzzerControl As Integer = 194
    Public Const XPBuzzerDuration As Integer = 195
    Public Const XPBuzzerOn As Integer = 196
    Public Const XPBuzzerOff As Integer = 197
    Public Const XPBuzzerOnAutoOff As Integer = 198
    Public Const XPResetTimer As Integer = 199
    Public Const XPResetAndStartTimer As Integer = 200
    Public Const XPStart As Integer = 201
    Public Const XPStopWithoutTimerReset As Integer = 202
    Public Const XPdaout As Integer = 203
    Public Const XPADSamplingRate As Integer = 204
    Public Const XPADControlBits As Integer = 205
    Public Const XPNotUsed As Integer = 206
    Public Const XPReqsysinfo As Integer = 207

    ''' <summary>
    ''' The reset codes 250 to 255 lie above the XP command range, so they cannot be mistaken for an
    ''' XP command.
    ''' </summary>
    Public Const ResetComplete As Integer = 250
    Public Const ForceSoftwareReset As Integer = 251
    Public Const ForceResetHold As Integer = 252
    Public Const ForceResetHigh As Integer = 253
    Public Const ForceResetLow As Integer = 254
    Public Const ForceHardwareReset As Integer = 255

    'Current Used Specific Constants

    Public Const Channels As Integer = 5
    Public Const DataArraySize As Integer = 1000000
    Public Const DeviceData As Integer = 5

    Public Const LogArray As Integer = 10

    'Address constants for physical client - Use PCS as longterm interface with clients in the field

    Public Const EEPROMSIZE As Integer = 4096
    ''' <summary>
    ''' An erased EEPROM byte reads as &amp;HFF, so a freshly erased 4096-byte area holds &amp;HFF
    ''' in every byte.
    ''' </summary>
    Public Const ERASEDSTATE As Integer = &HFF

End Module
