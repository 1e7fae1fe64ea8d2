' Stand-in for the USB layer of the XPV interface: its USB driver, the XPV7 interface unit and the
' treadmill it reads, with a simulated runner on the belt. None of them is here. It answers the
' text commands XPVn_Support.vb sends, as that code parses the replies.
' PPS_XPV_MODEL picks the unit: force3 (default: factory-programmed Force 3, 1000 Hz, short
' packets), force3-200 (Force 3, 200 Hz, long packets), curve3 (Curve 3, 1000 Hz) or detached.
' PPS_XPV_LOAD, read at each start, replaces the runner by that many kg resting on the plate and
' hanging from the tether, as for the zero (0) and calibration runs.
Imports System.Diagnostics
Imports System.Text

Namespace PacerPerformanceSystem
    Public Module USBclass
        Private Const UnitBaudRate As Integer = 1000000   ' the unit answers only at this data rate
        Private Const CountsPerNewton As Double = 10      ' all five force channels
        Private Const MetresPerPulse As Double = 0.02     ' tachometer: one pulse per 2 cm of belt
        Private ReadOnly ZeroCounts() As Integer = {1980, 2040, 1960, 2020, 2010}  ' cells 1-4, tether
        Private portOpen As Boolean, portRate As Integer, resetHigh As Boolean = True
        Private ReadOnly pending As New StringBuilder()
        Private ReadOnly clock As New Stopwatch()
        Private streaming As Boolean, shortPackets As Boolean, rate As Integer, sent As Long
        Private load As Double, brake As Double, tachoZero As Long, speed As Double, travelled As Double

        Private Function Model() As String
            Dim m = Environment.GetEnvironmentVariable("PPS_XPV_MODEL")
            If String.IsNullOrEmpty(m) Then Return "force3"
            Return m.ToLowerInvariant()
        End Function

        ' Options 1 to 16 as the unit was programmed at the factory (1 = on).
        Private Function Options() As String
            Select Case Model()
                Case "force3-200" : Return "0100110011100000"
                Case "curve3" : Return "1110111001101100"
                Case Else : Return "0100111011100100"
            End Select
        End Function

        ' One character per option, holding its number and state (2 * number + 46, + 1 when on).
        Private Function OptionCodes() As String
            Dim codes As String = "", c As Integer
            For i = 1 To 16
                c = 2 * i + 46 + If(Options()(i - 1) = "1"c, 1, 0) + If(i > 5, 7, 0)
                If c = 50 Then c = 51 Else If c = 51 Then c = 50
                codes &= ChrW(c)
            Next
            Return codes
        End Function

        Private Function Listening() As Boolean
            Return portOpen AndAlso resetHigh AndAlso portRate = UnitBaudRate AndAlso Model() <> "detached"
        End Function

        Public Function Is_USB_Device_Connected() As String
            If Model() = "detached" Then Return "!!! No USB device found"
            Return "USB device attached"
        End Function

        Public Function Open_USB_Device(ByVal rate As Integer) As String
            If Model() = "detached" Then Return "USB device not found."
            portOpen = True
            portRate = rate
            Return "USB open."
        End Function

        Public Sub Close_USB_Port()
            portOpen = False
            streaming = False
            pending.Clear()
        End Sub

        ' Low holds the unit in reset: it stops streaming and drops what it had to send.
        Public Sub USB_Reset_Line(ByVal state As Boolean)
            resetHigh = state
            If Not state Then
                streaming = False
                pending.Clear()
            End If
        End Sub

        Public Sub USB_Purge()
            If streaming Then
                For n = sent + 1 To Due()
                    Move()
                Next
                sent = Due()
            End If
            pending.Clear()
        End Sub

        Public Sub USB_write(ByVal text As String)
            If Not Listening() Then Exit Sub
            For Each cmd In text.Split(ChrW(13))
                If cmd = "VO" Then
                    pending.Append("FACTORY,(c) 2019,XPV Interfaces,XPV7,2.3.1,2019060042,14/06/2019,3,0,0,0,0," & OptionCodes() & "," & vbCrLf)
                ElseIf cmd = "VH" Then
                    For i = 1 To If(Options()(8) = "1"c, 5, 4)
                        pending.Append("0,1,")        ' offset 0 %, gain 1 for each A/D channel
                    Next
                    pending.Append("1200,1," & vbCrLf)
                ElseIf cmd = "VW" Then
                    pending.Append("XPV7 AWAKE," & vbCrLf)
                ElseIf cmd = "TR" Then
                    If streaming Then tachoZero = Pulses()
                ElseIf cmd.StartsWith("D2=") Then
                    brake = Val(cmd.Substring(3)) / 4095
                ElseIf cmd = "U1" Or cmd = "U3" Then
                    streaming = True
                    shortPackets = cmd = "U3"
                    If Options()(13) = "1"c Then rate = 1000 Else If Options()(11) = "1"c Then rate = 600 Else rate = 200
                    If Not Double.TryParse(Environment.GetEnvironmentVariable("PPS_XPV_LOAD"), load) Then load = -1
                    sent = 0
                    tachoZero = 0
                    speed = 0
                    travelled = 0
                    clock.Restart()
                ElseIf cmd = "U0" And streaming Then
                    SendDue()
                    pending.Append("#---!!!")
                    streaming = False
                End If
            Next
        End Sub

        ' Status 0 with what has arrived, or -4 when nothing has.
        Public Function USB_read(ByRef status As Integer) As String
            If streaming Then SendDue()
            status = If(pending.Length = 0, -4, 0)
            Dim text = pending.ToString()
            pending.Clear()
            Return text
        End Function

        Private Function Due() As Long
            Return CLng(Math.Floor(clock.Elapsed.TotalSeconds * rate))
        End Function

        Private Sub SendDue()
            Dim last = Due()
            For n = sent + 1 To last
                Move()
                pending.Append(Packet(n / rate, n))
            Next
            sent = last
        End Sub

        ' The runner starts from rest and his speed closes on the top speed with a time constant of
        ' 1.5 s, so a change of the brake, which lowers the top speed, slows him smoothly.
        Private Function Top() As Double
            Return If(load >= 0, 0, 6.5 * (1 - 0.3 * brake))
        End Function

        ' One sample on.
        Private Sub Move()
            speed += (Top() - speed) / 1.5 / rate
            travelled += speed / rate
        End Sub

        Private Function Pulses() As Long
            Return CLng(Math.Floor(travelled / MetresPerPulse))
        End Function

        Private Function Packet(ByVal t As Double, ByVal n As Long) As String
            Dim vertical, horizontal, front, right As Double
            If load >= 0 Then
                vertical = load * 9.80665
                horizontal = vertical
            Else
                ' Steps alternate left and right, each a contact then flight; the foot lands at the
                ' front of the plate and the belt carries it back. The load is a half-sine whose
                ' last 5 % is cut off by the toe leaving, plus the heel strike: a sudden 300 N
                ' that dies away in 15 ms. The program finds steps by these sharp edges.
                Dim phase = 2.2 * t + 0.2 * travelled, stepRate = 2.2 + 0.2 * speed
                Dim contact = (0.32 - 0.02 * speed) * stepRate, u = phase - Math.Floor(phase), shape As Double = 0
                If u < contact Then
                    shape = Math.Sin(0.95 * Math.PI * u / contact)
                    vertical = 75 * 9.80665 * Math.PI / (2 * contact) * shape + 300 * Math.Exp(-u / stepRate / 0.015)
                    front = 0.5 - 0.9 * u / contact
                    right = If(CLng(Math.Floor(phase)) Mod 2 = 0, -0.5, 0.5)
                End If
                horizontal = (40 + 30 * (Top() - speed) / 1.5) * (0.6 + 0.8 * shape)
            End If
            Dim w(7) As Integer
            Dim share() As Double = {(1 - front) * (1 - right), (1 + front) * (1 - right), (1 + front) * (1 + right), (1 - front) * (1 + right)}
            For i = 0 To 3
                w(i) = Counts(i, vertical * share(i) / 4)
            Next
            w(4) = Counts(4, horizontal)
            Dim heart = CInt(95 + 60 * (1 - Math.Exp(-t / 20)))
            w(5) = heart * 256 + CInt((Pulses() - tachoZero) And 255)
            w(6) = &H5301                     ' heart code: receiver fitted, signal, code 1
            Dim text As New StringBuilder("#")
            If shortPackets Then
                For i = 0 To 7
                    text.Append(w(i).ToString("X4"))
                Next
                text.Append(((w(0) + w(1) + w(2) + w(3) + w(4) + w(5) + w(6) + w(7)) And &HFFFF).ToString("X4"))
            Else
                text.Append(n.ToString("X8"))
                For i = 0 To 5
                    text.Append("H" & w(i).ToString("X4") & ",")
                Next
                text.Append("H" & ((w(0) + w(1) + w(2) + w(3) + w(4) + w(5)) And &HFFFF).ToString("X4") & ",H" & w(6).ToString("X4") & ",")
            End If
            Return text.Append(vbCrLf).ToString()
        End Function

        Private Function Counts(ByVal channel As Integer, ByVal newtons As Double) As Integer
            Return CInt(Math.Max(0, Math.Min(65535, ZeroCounts(channel) + CountsPerNewton * newtons)))
        End Function
    End Module
End Namespace
