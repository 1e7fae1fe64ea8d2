''' <summary>
''' Keeps the measurement program's shared calculations and settings. It finds, reads and writes the
''' configuration INI file, low-pass filters sampled signals, and derives acceleration, velocity,
''' horizontal force, power and work from the distance signal. It also detects steps from the
''' vertical force channels, both live and after a recording, and retitles main-form controls for
''' the chosen language. Nearly every routine reads and writes program-wide arrays and scalars such
''' as SampleCount, SampleRate, distance, vforce and its four channels, hforce, power and work, so
''' these must be filled up to SampleCount before a routine runs. FindProgramFolder has to succeed
''' first, because it sets configfile, the path that LoadSettings and SaveSettings pass to every INI
''' call. CalculateCurve3Data runs Differentiate before Calculatecurve3Work, and GaitMeasures sums
''' slices of power, hforce and work, so it gives meaningful step totals only after those arrays are
''' computed.
''' </summary>
Module PacerFunctions
    'Define these for the main loop timing
    Public lngStartTime As Long
    'start and system timing
    Public Declare Function timeGetTime Lib "winmm.dll" () As Long

    ' Modified May 17, 2008 to accept Unicode values for the language fonts
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" _
        Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpDefault As String, _
        ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' WritePrivateProfileString returns nonzero on success, which AddToINI turns into its Boolean
    ''' result.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" _
        Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    'Modified 07/02/2014
    'Prior to 07/02/2014 some of the below files were stored directly in the
    'program folder.  Program folders in Windows 7 and greater do not work
    'for this, therefore, the below files will now be stored under the public documents folder

    'This routine will search for the PPSConfig.ini file, if found then we know which
    'directory to use, if not found then generate an error
    Public Function FindProgramFolder() As Boolean
        ' Looks first under the Documents folder of the PUBLIC environment folder and then under
        ' ALLUSERSPROFILE; whichever holds PPSConfig.ini becomes PPSPublicFolder. When neither
        ' does, the user is told, False comes back and configfile keeps its earlier value.
        PPSPublicFolder = Environ("PUBLIC") & "\Documents\Pacer Performance System\"
        ' Dir returns an empty string when no file matches the pattern.
        If Dir(PPSPublicFolder & "PPSConfig.ini") = "" Then
            'If using WinXP here then PPSConfig.ini may be stored here
            PPSPublicFolder = Environ("ALLUSERSPROFILE") & "\Documents\Pacer Performance System\"
            If Dir(PPSPublicFolder & "PPSConfig.ini") = "" Then
                MsgBox(PPSPublicFolder & "PPSConfig.ini not found")
                Return False
            End If
        End If
        ' configfile is the full path that LoadSettings and SaveSettings hand to every GetFromINI
        ' and AddToINI call.
        configfile = PPSPublicFolder & "PPSConfig.ini"
        ' Dir returns only the file name, not its folder, so the found message shows just the
        ' name.
        Dim exists As String = Dir(configfile)
        If exists = "" Then
            MainForm.StatusMessage("Configuration file has NOT been found at " & configfile)
        Else
            MainForm.StatusMessage("Configuration file found: " & exists)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes every current setting under the same section and key names that LoadSettings reads,
    ''' so a save followed by a load restores the values. Fractional calibration values are written
    ''' with the invariant culture, so the decimal separator is a period, which is the only
    ''' separator Val accepts when they are read back. The results of AddToINI land in flag and are
    ''' not inspected.
    ''' </summary>
    Public Sub SaveSettings()
        Dim flag As Integer

        ' Profile key lookups ignore case, so this lowercase samplerate key is the same entry that
        ' LoadSettings reads as SampleRate.
        flag = AddToINI("Sampling and Calibration", "samplerate", CStr(SampleRate), configfile)
        flag = AddToINI("Sampling and Calibration", "distancecalibration", distancecalibration.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "hforcecal", hforcecal.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "hforceoffset", hforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforcecal", vforcecal.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "loadcell1", loadcell1.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "loadcell2", loadcell2.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "loadcell3", loadcell3.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "loadcell4", loadcell4.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforceoffset", vforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforceoffset1", vforceoffset1.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforceoffset2", vforceoffset2.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforceoffset3", vforceoffset3.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "vforceoffset4", vforceoffset4.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "friction", friction.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)
        flag = AddToINI("Sampling and Calibration", "totalinertia", totalinertia.ToString(System.Globalization.CultureInfo.InvariantCulture), configfile)

        ' Paths and unit names are stored as plain text without conversion.
        flag = AddToINI("Files and Folders", "programfile", programfile, configfile)
        flag = AddToINI("Files and Folders", "datafolder", datafolder, configfile)

        ' Booleans go out as lowercase true or false, which TrueFalseFromText accepts in any case.
        flag = AddToINI("Options", "countinstage", TextFromTrueFalse(countinstage), configfile)
        flag = AddToINI("Options", "showrealtime", TextFromTrueFalse(showrealtime), configfile)
        flag = AddToINI("Options", "distanceunits", distanceunits, configfile)
        flag = AddToINI("Options", "speedunits", speedunits, configfile)
        flag = AddToINI("Options", "forceunits", forceunits, configfile)
        flag = AddToINI("Options", "workunits", workunits, configfile)
        flag = AddToINI("Options", "powerunits", powerunits, configfile)
        flag = AddToINI("Options", "treadmilltype", CStr(treadmilltype), configfile)

        flag = AddToINI("Data Analysis", "velocityfiltercutoff", CStr(velocityfiltercutoff), configfile)
        flag = AddToINI("Data Analysis", "distancefiltercutoff", CStr(distancefiltercutoff), configfile)
        flag = AddToINI("Data Analysis", "accelerationfiltercutoff", CStr(accelerationfiltercutoff), configfile)
        flag = AddToINI("Data Analysis", "vforcefiltercutoff", CStr(vforcefiltercutoff), configfile)
        flag = AddToINI("Data Analysis", "hforcefiltercutoff", CStr(hforcefiltercutoff), configfile)
        flag = AddToINI("Data Analysis", "COPfiltercutoff", CStr(COPfiltercutoff), configfile)

        ' splitdistance is kept in the Options section, which is where LoadSettings looks for it.
        flag = AddToINI("Options", "splitdistance", CStr(splitdistance), configfile)
    End Sub

    ''' <summary>
    ''' Reads every setting with a fallback default. GetFromINI writes a default back when its key
    ''' is missing or empty, so the first load against a bare file also fills that file with
    ''' defaults. Val reads the leading number of the text, with a period as the decimal separator,
    ''' and returns 0 when the text does not start with a number, so a garbled entry loads as zero
    ''' rather than raising an error.
    ''' </summary>
    Public Sub LoadSettings()
        Try
            ' Example: with no SampleRate entry, GetFromINI writes SampleRate=1000 into the file
            ' and Val turns the returned text into 1000.
            SampleRate = Val(GetFromINI("Sampling and Calibration", "SampleRate", "1000", configfile))
            distancecalibration = Val(GetFromINI("Sampling and Calibration", "distancecalibration", "0.02", configfile))
            hforcecal = Val(GetFromINI("Sampling and Calibration", "hforcecal", "0.001", configfile))
            hforceoffset = Val(GetFromINI("Sampling and Calibration", "hforceoffset", "0.00", configfile))
            vforcecal = Val(GetFromINI("Sampling and Calibration", "vforcecal", "0.001", configfile))
            loadcell1 = Val(GetFromINI("Sampling and Calibration", "loadcell1", "1.00", configfile))
            loadcell2 = Val(GetFromINI("Sampling and Calibration", "loadcell2", "1.00", configfile))
            loadcell3 = Val(GetFromINI("Sampling and Calibration", "loadcell3", "1.00", configfile))
            loadcell4 = Val(GetFromINI("Sampling and Calibration", "loadcell4", "1.00", configfile))
            vforceoffset = Val(GetFromINI("Sampling and Calibration", "vforceoffset", "0.00", configfile))
            vforceoffset1 = Val(GetFromINI("Sampling and Calibration", "vforceoffset1", "0.00", configfile))
            vforceoffset2 = Val(GetFromINI("Sampling and Calibration", "vforceoffset2", "0.00", configfile))
            vforceoffset3 = Val(GetFromINI("Sampling and Calibration", "vforceoffset3", "0.00", configfile))
            vforceoffset4 = Val(GetFromINI("Sampling and Calibration", "vforceoffset4", "0.00", configfile))
            friction = Val(GetFromINI("Sampling and Calibration", "friction", "35.00", configfile))
            totalinertia = Val(GetFromINI("Sampling and Calibration", "totalinertia", "34.00", configfile))

            ' Text settings take the stored string as it is; only the numeric ones pass through
            ' Val.
            programfile = GetFromINI("Files and Folders", "programfile", "defaultprogram.prg", configfile)
            datafolder = GetFromINI("Files and Folders", "datafolder", "DataFolder", configfile)

            distanceunits = GetFromINI("Options", "distanceunits", "meters", configfile)
            speedunits = GetFromINI("Options", "speedunits", "meters/second", configfile)
            forceunits = GetFromINI("Options", "forceunits", "Newtons", configfile)
            workunits = GetFromINI("Options", "workunits", "kjoules", configfile)
            powerunits = GetFromINI("Options", "powerunits", "Watts", configfile)
            treadmilltype = Val(GetFromINI("Options", "treadmilltype", "1", configfile))
            ' CStr(True) yields True with a capital letter, which TrueFalseFromText still matches
            ' because it lowercases before comparing.
            countinstage = TrueFalseFromText(GetFromINI("Options", "countinstage", CStr(True), configfile))
            showrealtime = TrueFalseFromText(GetFromINI("Options", "showrealtime", CStr(False), configfile))

            velocityfiltercutoff = Val(GetFromINI("Data Analysis", "velocityfiltercutoff", "4", configfile))
            distancefiltercutoff = Val(GetFromINI("Data Analysis", "distancefiltercutoff", "0", configfile))
            accelerationfiltercutoff = Val(GetFromINI("Data Analysis", "accelerationfiltercutoff", "0", configfile))
            vforcefiltercutoff = Val(GetFromINI("Data Analysis", "vforcefiltercutoff", "0", configfile))
            hforcefiltercutoff = Val(GetFromINI("Data Analysis", "hforcefiltercutoff", "0", configfile))
            COPfiltercutoff = Val(GetFromINI("Data Analysis", "COPfiltercutoff", "0", configfile))

            splitdistance = Val(GetFromINI("Options", "splitdistance", "10", configfile))

        Catch ex As Exception
            ' If any assignment throws, the settings read before it keep their new values and the
            ' later ones keep whatever they held; the full exception text is shown.
            MsgBox("Error loading settings from registry." + vbNewLine + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored value for a key, or sDefault when the key is absent or empty, and writes
    ''' that default into the file unless it is itself empty.
    ''' </summary>
    Public Function GetFromINI(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String, ByVal sIniFile As String) As String
        ' The API needs a writable buffer; one space plus 254 more gives 255 characters, so a
        ' value longer than 254 characters comes back cut short.
        Dim sBuffer As String = " "
        Dim lLen As Long
        Dim i As Integer
        For i = 1 To 254
            sBuffer &= " "
        Next
        ' The API is given an empty default, so a missing key and a key with an empty value both
        ' return a length of 0 and are treated alike below.
        lLen = GetPrivateProfileString(sSection, sKey, "", sBuffer, Len(sBuffer), sIniFile)
        ' Example: a missing friction key with default 35.00 writes friction=35.00 into its
        ' section and returns 35.00.
        If lLen = 0 Then
            If sDefault <> "" Then AddToINI(sSection, sKey, sDefault, sIniFile)
            GetFromINI = sDefault
        Else
            ' The API null-terminates the copied text inside the space-filled buffer, and cutting
            ' before the first null drops both the terminator and the leftover spaces. Example: a
            ' stored 1000 returns length 4, and the buffer reads 1000, a null, then spaces, giving
            ' 1000.
            GetFromINI = Left(sBuffer, InStr(sBuffer, vbNullChar) - 1)
        End If
    End Function

    ''' <summary>
    ''' The API adds the section or key when it is absent and replaces an existing value; a nonzero
    ''' return means the write succeeded.
    ''' </summary>
    Public Function AddToINI(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, ByVal sIniFile As String) As Boolean
        Dim lLen As Long
        lLen = WritePrivateProfileString(sSection, sKey, sValue, sIniFile)
        AddToINI = (lLen <> 0)
    End Function

    ''' <summary>
    ''' Compares without regard to case; text that is neither true nor false, including an empty
    ''' string, leaves the function's default return value, False.
    ''' </summary>
    Public Function TrueFalseFromText(ByVal trueorfalse As String) As Boolean
        If LCase(trueorfalse) = "true" Then
            TrueFalseFromText = True
        End If
        If LCase(trueorfalse) = "false" Then
            TrueFalseFromText = False
        End If
    End Function

    ''' <summary>
    ''' Produces the lowercase form that SaveSettings writes and TrueFalseFromText reads back.
    ''' </summary>
    Public Function TextFromTrueFalse(ByVal trueorfalse As Boolean) As String
        If trueorfalse = True Then
            Return "true"
        Else
            If trueorfalse = False Then
                Return "false"
            Else
                Return "unknown"
            End If
        End If
    End Function

    ''' <summary>
    ''' Smooths dat1 in place by running a second-order low-pass section four times over a Double
    ''' copy: forward, backward, forward, backward. Each backward pass undoes the phase delay of the
    ''' forward pass before it, so peaks stay at their sample positions. Fc is passed by value, so
    ''' clamping it below does not change the caller's variable.
    ''' </summary>
    Public Sub Smooth(Num As Long, ByRef dat1 As Single(), Fs As Single, Fc As Single)

        ' MA is Static and so shared between calls, but every pass reseeds MA(0) and MA(1) before
        ' reading them, so nothing carries from one call to the next.
        Static MA(3) As Double
        Dim c As Single, sqrt2c As Single, csq As Single, k As Single
        Dim a0 As Single, a1 As Single, a2 As Single
        Dim b1 As Single, b2 As Single, norm As Single, i As Long
        ' Declared with upper bound Num, so it holds Num + 1 entries; only indices 0 to Num - 1
        ' are used.
        Dim fltBuffer(Num) As Double
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' At least two seconds of data are needed: at Fs = 1000, fewer than 2000 samples leaves
        ' dat1 unchanged.
        If Num < Fs * 2 Then Exit Sub
        ' Example: Fs = 1000 and Fc = 600 lowers Fc to 499 and tells the user before filtering.
        If Fc >= (Fs / 2) Then
            Fc = (Fs / 2) - 1
            MsgBox("Filter cutoff frequency is equal to greater than sample frequency / 2. Fc has been set to " & Str(Fc), MsgBoxStyle.Information, "Filter cutoff to high")
        End If
        For i = 0 To Num - 1 Step 1
            fltBuffer(i) = dat1(i)
        Next i
        'iteratively apply the filter

        'Check filter
        c = Math.Tan(3.141592654 * Fc / Fs) / 0.6595
        sqrt2c = Math.Sqrt(2) * c
        csq = c * c
        ' Example with Fs = 1000 and Fc = 4: c ≈ 0.01906, sqrt2c ≈ 0.02695, csq ≈ 0.000363, a0 ≈
        ' 0.000353, k ≈ 1.9468, b1 ≈ 1.9461 and b2 ≈ -0.9475.
        a0 = csq / (1 + sqrt2c + csq)
        ' The feed-forward weights are a0, 2·a0 and a0, so that part sums to 4·a0.
        a1 = a0 * 2
        a2 = a0
        k = 2 * a0 / csq
        b1 = -2 * a0 + k
        b2 = 1 - 2 * a0 - k
        ' Algebraically, 4·a0 + (k − 2·a0) + (1 − 2·a0 − k) equals 1. The steady-state gain (a0 +
        ' a1 + a2) / (1 − b1 − b2) works out to 4·a0 / 4·a0 = 1, so a constant signal comes out
        ' unchanged.
        norm = a0 + a1 + a2 + b1 + b2
        If norm < 0.9999 And norm > 1.0001 Then
            MsgBox("Error in determining filter parameters")
        End If
        ' Forward pass: the state starts from the first two raw samples. Each output is written
        ' two places behind the current index, because the raw values at i − 1 and i − 2 are still
        ' needed as inputs for this step and the next. Indices 0 and 1 keep their raw values, and
        ' the last three samples are not rewritten in this pass.
        MA(1) = fltBuffer(1)
        MA(0) = fltBuffer(0)
        For i = 2 To Num - 2
            MA(2) = a0 * fltBuffer(i) + a1 * fltBuffer(i - 1) + a2 * fltBuffer(i - 2) + b1 * MA(1) + b2 * MA(0)
            fltBuffer(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        ' The backward pass mirrors the forward one from the end. The state starts from the last
        ' two values, inputs come from i + 1 and i + 2, and outputs are written two places ahead
        ' of i, which is behind in this direction.
        MA(1) = fltBuffer(Num - 2)
        MA(0) = fltBuffer(Num - 1)
        For i = Num - 3 To 1 Step -1
            MA(2) = a0 * fltBuffer(i) + a1 * fltBuffer(i + 1) + a2 * fltBuffer(i + 2) + b1 * MA(1) + b2 * MA(0)
            fltBuffer(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        ' The second forward and backward passes repeat the first pair on the already filtered
        ' data, so the same section is applied four times in all.
        MA(1) = fltBuffer(1)
        MA(0) = fltBuffer(0)
        For i = 2 To Num - 2
            MA(2) = a0 * fltBuffer(i) + a1 * fltBuffer(i - 1) + a2 * fltBuffer(i - 2) + b1 * MA(1) + b2 * MA(0)
            fltBuffer(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = fltBuffer(Num - 2)
        MA(0) = fltBuffer(Num - 1)
        For i = Num - 3 To 1 Step -1
            MA(2) = a0 * fltBuffer(i) + a1 * fltBuffer(i + 1) + a2 * fltBuffer(i + 2) + b1 * MA(1) + b2 * MA(0)
            fltBuffer(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        'output resulting signal to return
        For i = 0 To Num - 1 Step 1
            ' Copying back narrows each Double result to Single.
            dat1(i) = fltBuffer(i)
        Next i
        ' Restores the default cursor that was replaced by the wait cursor at entry.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Uses the same four-pass filter, but the signal is first embedded between padding taken from
    ''' its own ends. The passes run over the padded array, and only the stretch aligned with the
    ''' original samples is copied back. This way the filter state has settled on pad values by the
    ''' time it reaches the first real sample.
    ''' </summary>
    Public Sub OLDSmooth(Num As Long, ByRef dat1 As Single(), Fs As Single, Fc As Single)
        'Digital filter designed by mkfilter/mkshape/gencode
        'Command line: mkfilter -Bu -Lp -o 4 -a 2.6102e-001 0.0000e+000 -l
        Static MA(3) As Double
        ' Sized for the data plus 2·Fs samples of padding on each side, with extra room.
        Dim matempl(Num + Fs * 4 + 30) As Double ' output of filter including temp data points on both sides
        Dim matempl2(Fs * 2) As Double 'temporary value holder
        Dim matotall(Num) As Double
        Dim matempr2(Fs * 2) As Double 'temporary value holder
        Dim c As Single, sqrt2c As Single, csq As Single, k As Single
        Dim a0 As Single, a1 As Single, a2 As Single
        Dim b1 As Single, b2 As Single, norm As Single, i As Long
        Dim datfirst As Double, datlast As Double
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If Num < Fs * 2 Then Exit Sub
        If Fc >= (Fs / 2) Then
            Fc = (Fs / 2) - 1
            MsgBox("Filter cutoff frequency is equal to greater than sample frequency / 2. Fc has been set to " & Str(Fc), MsgBoxStyle.Information, "Filter cutoff to high")
        End If
        'make new arrays with the ends twice as long as the Fs
        datfirst = (dat1(0))
        datlast = (dat1(Num - 1))
        ' The left pad is the first 2·Fs samples in reverse order, a mirror image about the first
        ' sample. Example with Fs = 2: data a0, a1, a2, ... gives the layout a3 a2 a1 a0 a1 a2
        ' ..., where a0 appears once because the copy of the data starts on the pad's last slot.
        For i = 0 To Fs * 2 - 1 Step 1
            matempl2(Fs * 2 - 1 - i) = (dat1(i))
        Next i
        For i = 0 To Num - 1 Step 1
            matotall(i) = (dat1(i))
        Next i
        ' The right pad is the last 2·Fs samples reversed, placed straight after the data, so the
        ' final sample appears twice: ..., aN−2, aN−1, aN−1, aN−2, ...
        For i = 0 To Fs * 2 - 1 Step 1
            matempr2(i) = (dat1(Num - 1 - i))
        Next i
        For i = 0 To Fs * 2 - 1 Step 1
            matempl(i) = matempl2(i)
        Next i
        For i = 0 To Num - 1 Step 1
            matempl(Fs * 2 - 1 + i) = matotall(i)
        Next i
        For i = 0 To Fs * 2 - 1 Step 1
            matempl(2 * Fs - 1 + Num + i) = matempr2(i)
        Next i
        'iteratively apply the filter

        'Check filter
        c = Math.Tan(3.141592654 * Fc / Fs) / 0.6595
        sqrt2c = Math.Sqrt(2 * c)
        csq = c * c
        a0 = csq / (1 + sqrt2c + csq)
        a1 = a0 * 2
        a2 = a0
        k = 2 * a0 / csq
        b1 = -2 * a0 + k
        b2 = 1 - 2 * a0 - k
        norm = a0 + a1 + a2 + b1 + b2
        If norm < 0.9999 And norm > 1.0001 Then
            MsgBox("Error in determining filter parameters")
        End If
        ' The passes work as in Smooth, but over indices 0 to Num + 2·Fs − 1 of the padded array.
        MA(1) = matempl(1)
        MA(0) = matempl(0)
        For i = 2 To Num + Fs * 2 - 2
            MA(2) = a0 * matempl(i) + a1 * matempl(i - 1) + a2 * matempl(i - 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(Num + Fs * 2 - 2)
        MA(0) = matempl(Num + Fs * 2 - 1)
        For i = Num + Fs * 2 - 3 To 1 Step -1
            MA(2) = a0 * matempl(i) + a1 * matempl(i + 1) + a2 * matempl(i + 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(1)
        MA(0) = matempl(0)
        For i = 2 To Num + Fs * 2 - 2
            MA(2) = a0 * matempl(i) + a1 * matempl(i - 1) + a2 * matempl(i - 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(Num + Fs * 2 - 2)
        MA(0) = matempl(Num + Fs * 2 - 1)
        For i = Num + Fs * 2 - 3 To 1 Step -1
            MA(2) = a0 * matempl(i) + a1 * matempl(i + 1) + a2 * matempl(i + 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i

        'output resulting signal to return
        For i = 0 To Num - 1 Step 1
            ' The data began at index 2·Fs − 1 of the padded array, so that offset lines each
            ' output up with its original sample.
            dat1(i) = matempl(Fs * 2 - 1 + i)
        Next i
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' A Double-precision padded filter for steadily changing signals such as distance. The pads
    ''' are point reflections through the end samples, 2·first − x on the left and 2·last − x on the
    ''' right, so the trend carries on past each end instead of folding back. Example: a ramp 0, 1,
    ''' 2, 3 gains a left pad ..., −3, −2, −1 and a right pad 3, 4, 5, ..., so apart from the
    ''' repeated end value the line stays straight. Fc is not clamped here; Differentiate checks
    ''' cutoff · 2 &lt; SampleRate before calling.
    ''' </summary>
    Public Sub SmoothDistance(Num As Long, ByRef dat1 As Double(), Fs As Single, Fc As Single)
        'Digital filter designed by mkfilter/mkshape/gencode
        'Command line: mkfilter -Bu -Lp -o 4 -a 2.6102e-001 0.0000e+000 -l
        Dim c As Double, sqrt2c As Double, csq As Double, k As Double
        Dim a0 As Double, a1 As Double, a2 As Double
        Dim b1 As Double, b2 As Double, norm As Double, i As Long
        ' MA is a fresh local array here, so calls share no filter state.
        Dim MA As Double() = New Double(3) {}
        Dim matempl(Num + Fs * 4 + 30) As Double 'temporary value holder
        Dim matempl2(Fs * 2) As Double 'temporary value holder
        Dim matotall(Num) As Double
        Dim matempr2(Fs * 2) As Double 'temporary value holder
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The same two-second minimum as in Smooth applies, counted in samples.
        If Num < Fs * 2 Then Exit Sub
        'make new arrays with the ends twice as long as the Fs
        Dim datfirst As Double = (dat1(0))
        Dim datlast As Double = (dat1(Num - 1))
        For i = 0 To Fs * 2 - 1 Step 1
            matempl2(Fs * 2 - 1 - i) = (datfirst * 2 - dat1(i))
        Next i
        For i = 0 To Num - 1 Step 1
            matotall(i) = (dat1(i))
        Next i
        For i = 0 To Fs * 2 - 1 Step 1
            matempr2(i) = (datlast * 2 - dat1(Num - 1 - i))
        Next i
        For i = 0 To Fs * 2 - 1 Step 1
            matempl(i) = matempl2(i)
        Next i
        For i = 0 To Num - 1 Step 1
            matempl(Fs * 2 - 1 + i) = matotall(i)
        Next i
        For i = 0 To Fs * 2 - 1 Step 1
            matempl(2 * Fs - 1 + Num + i) = matempr2(i)
        Next i
        'iteratively apply the filter

        'Check filter
        c = Math.Tan(3.141592654 * Fc / Fs) / 0.6595
        sqrt2c = Math.Sqrt(2 * c)
        csq = c * c
        a0 = csq / (1 + sqrt2c + csq)
        a1 = a0 * 2
        a2 = a0
        k = 2 * a0 / csq
        b1 = -2 * a0 + k
        b2 = 1 - 2 * a0 - k
        norm = a0 + a1 + a2 + b1 + b2
        If norm < 0.9999 And norm > 1.0001 Then
            MsgBox("Error in determining filter parameters")
        End If
        MA(1) = matempl(1)
        MA(0) = matempl(0)
        For i = 2 To Num + Fs * 2 - 2
            MA(2) = a0 * matempl(i) + a1 * matempl(i - 1) + a2 * matempl(i - 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(Num + Fs * 2 - 2)
        MA(0) = matempl(Num + Fs * 2 - 1)
        For i = Num + Fs * 2 - 3 To 1 Step -1
            MA(2) = a0 * matempl(i) + a1 * matempl(i + 1) + a2 * matempl(i + 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(1)
        MA(0) = matempl(0)
        For i = 2 To Num + Fs * 2 - 2
            MA(2) = a0 * matempl(i) + a1 * matempl(i - 1) + a2 * matempl(i - 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i - 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i
        MA(1) = matempl(Num + Fs * 2 - 2)
        MA(0) = matempl(Num + Fs * 2 - 1)
        For i = Num + Fs * 2 - 3 To 1 Step -1
            MA(2) = a0 * matempl(i) + a1 * matempl(i + 1) + a2 * matempl(i + 2) + b1 * MA(1) + b2 * MA(0)
            matempl(i + 2) = MA(0)
            MA(0) = MA(1)
            MA(1) = MA(2)
        Next i

        'output resulting signal to return
        For i = 0 To Num - 1 Step 1
            dat1(i) = matempl(Fs * 2 - 1 + i)
        Next i
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds acceleration and velocity from distance, each from its own low-passed copy so the two
    ''' can use different cutoffs. For the curve3 treadmill type it then rebuilds hforce from
    ''' acceleration, and finally it computes power from velocity and hforce. distance itself is not
    ''' changed. acceleration, velocity, hforce and power are written up to index SampleCount, so
    ''' they need room for SampleCount + 1 entries.
    ''' </summary>
    Public Sub Differentiate()
        Dim i As Integer
        Dim y1 As Double, y2 As Double, y3 As Double
        ' The copy has room for SampleCount + 2 entries; the differences below read at most index
        ' SampleCount − 1.
        Dim smoothdat(SampleCount + 1) As Double
        'added 7/17/2012 do not filter by option if set to 0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' At least four seconds of data are needed; with less, no array is touched.
        If SampleCount < SampleRate * 4 Then Exit Sub

        For i = 0 To SampleCount - 1
            smoothdat(i) = distance(i)
        Next

        ' A cutoff of 0, or any value not under half the sample rate, skips filtering, so the raw
        ' distance is differentiated. Example: at 1000 Hz a cutoff of 4 filters, while 500 does
        ' not, because 1000 is not below 1000.
        If accelerationfiltercutoff >= 1 And (accelerationfiltercutoff * 2 < SampleRate) Then
            SmoothDistance(SampleCount, smoothdat, SampleRate, accelerationfiltercutoff)
        End If

        Dim interval As Double
        ' The sample spacing in seconds; at 1000 Hz it is 0.001.
        interval = 1 / SampleRate

        ' For interior samples, y1 and y2 are slopes over two samples behind and ahead, and y3 is
        ' their difference over 2·interval, which equals (x(i+2) − 2·x(i) + x(i−2)) /
        ' (4·interval²). Example with interval 1 and x = 0, 4, 16 at i − 2, i, i + 2: y1 = 2, y2 =
        ' 6 and y3 = 2, the second derivative of t².
        For i = 0 To SampleCount - 1 Step 1
            If (i >= 2 And i <= (SampleCount - 3)) Then
                y1 = ((smoothdat(i) - smoothdat(i - 2)) / (2 * interval))
                y2 = ((smoothdat((i + 2)) - smoothdat(i)) / (2 * interval))
                y3 = ((y2 - y1) / (2 * interval))
            End If

            ' The first two and last two samples lack neighbours two places away, so they use
            ' one-sample differences on whichever side exists.
            If (i = 1) Then
                y1 = ((smoothdat(i) - smoothdat(i - 1)) / interval)
                y2 = ((smoothdat((i + 2)) - smoothdat(i)) / (2 * interval))
                y3 = ((y2 - y1) / (2 * interval))
            End If

            If (i = 0) Then
                y1 = ((smoothdat((i + 1)) - smoothdat(i)) / interval)
                y2 = ((smoothdat(i + 2) - smoothdat(i + 1)) / interval)
                y3 = ((y2 - y1) / interval)
            End If

            If (i = (SampleCount - 1)) Then
                y1 = ((smoothdat(i - 1) - smoothdat(i - 2)) / interval)
                y2 = ((smoothdat(i) - smoothdat(i - 1)) / interval)
                y3 = ((y2 - y1) / interval)
            End If

            If (i = (SampleCount - 2)) Then
                y1 = ((smoothdat(i) - smoothdat(i - 1)) / interval)
                y2 = ((smoothdat(i + 1) - smoothdat(i)) / interval)
                y3 = ((y2 - y1) / interval)
            End If

            acceleration(i) = y3
        Next

        ' Each step copies the value before it, so acceleration from SampleCount − 10 through
        ' SampleCount all end up equal to acceleration(SampleCount − 11). The next loop does the
        ' same from index 10 down to 0, using acceleration(11), which holds both ends flat.
        For i = (SampleCount - 10) To SampleCount Step 1
            acceleration(i) = acceleration(i - 1)
        Next

        For i = 10 To 0 Step -1
            acceleration(i) = acceleration(i + 1)
        Next

        ' smoothdat was filtered in place for acceleration, so the raw distance is copied in again
        ' before the velocity filter.
        For i = 0 To SampleCount - 1 Step 1
            smoothdat(i) = distance(i)
        Next

        If velocityfiltercutoff >= 1 And (velocityfiltercutoff * 2 < SampleRate) Then
            SmoothDistance(SampleCount, smoothdat, SampleRate, velocityfiltercutoff)
        End If


        For i = 0 To (SampleCount - 1) Step 1
            ' Velocity is a central difference over one sample on each side, taken back to metres
            ' (distanceconv) and then scaled by speedconv.
            If ((i >= 1) And (i <= (SampleCount - 3))) Then y1 = ((smoothdat((i + 1)) - smoothdat(i - 1)) / (2 * interval))
            If (i = 1) Then y1 = ((smoothdat((i + 1)) - smoothdat(i - 1)) / (2 * interval))
            ' At i = 0 a forward one-sample difference is used, and at the last index a backward
            ' one. At SampleCount − 2 no test matches, so y1 keeps the value computed for
            ' SampleCount − 3.
            If (i = 0) Then y1 = ((smoothdat(i + 1) - smoothdat(i)) / interval)
            If (i = (SampleCount - 1)) Then y1 = ((smoothdat(i) - smoothdat(i - 1)) / interval)
            velocity(i) = y1 / distanceconv * speedconv
        Next

        ' The same flat hold as for acceleration, using velocity(SampleCount − 11) and
        ' velocity(11).
        For i = (SampleCount - 10) To SampleCount Step 1
            velocity(i) = velocity(i - 1)
        Next

        For i = 10 To 0 Step -1
            velocity(i) = velocity(i + 1)
        Next

        ' Only the curve3 treadmill type derives hforce here, as acceleration times totalinertia
        ' plus friction; example: an acceleration of 0.5 with the defaults 34 and 35 gives 52. For
        ' other types, power uses the hforce already in the array.
        For i = 0 To SampleCount - 1 Step 1
            If treadmilltype = curve3 Then
                hforce(i) = acceleration(i) * totalinertia + friction
                If hforce(i) = 0 Then hforce(i) = 0
            End If
            ' Power uses the final velocity and hforce, which is why it comes last. velocity is
            ' divided by speedconv and hforce by forceconv, so the product is in watts before
            ' powerconv is applied.
            power(i) = (velocity(i) / speedconv * (hforce(i) / forceconv)) * powerconv
        Next

        ' After the loop i equals SampleCount, so this fills power(SampleCount) from the last
        ' computed sample.
        power(i) = power(i - 1)

        ' The last eleven power and hforce values are each set to the value before them; unlike
        ' acceleration and velocity, their start is left as computed.
        For i = (SampleCount - 10) To SampleCount Step 1
            power(i) = power(i - 1)
            hforce(i) = hforce(i - 1)
        Next
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' SetBrake also returns False in demonstration mode, so that case is reported as an error
    ''' after its own message box.
    ''' </summary>
    Public Sub AdjustBrakeSetting(ByVal setting As Single)
        If Not SetBrake(setting) Then
            ReportStatus("ERROR: Unable to set brake")
        End If
    End Sub

    ''' <summary>
    ''' DtoAValue records the requested setting before any check, so it changes even in
    ''' demonstration mode or when the device cannot take it. Only the six listed device types
    ''' receive the output; for any other, status keeps its initial 0. True comes back only when
    ''' status equals DAWritten.
    ''' </summary>
    Public Function SetBrake(ByVal brakeperc As Single) As Boolean
        Dim status As Integer = 0
        ' A new support object is created on every call.
        Dim TheDevice As XPVn_Support = New XPVn_Support()

        DtoAValue = brakeperc

        If demo Then
            MsgBox("Setting brake in Demonstration mode has no effect")
            Return False
        End If

        'call the auxiliary library function which sets the brake
        If Device = Force_2_200Hz Or Device = Force_3_200Hz Or Device = Force_2_1000Hz Or Device = Force_3_1000Hz Or Device = Force_2_1000Hz_XPV8 Or Device = Force_3_1000Hz_XPV8 Then
            status = TheDevice.DAoutput(brakeperc)
        End If

        If status = DAWritten Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Average speed over the last second: the distance gained across SampleRate samples, divided
    ''' by distanceconv and by the one-second span, then converted with speedconv. Example: at 1000
    ''' Hz with SampleCount 5000, distance(5000) − distance(4000) = 3.2 with distanceconv 1 gives
    ''' 3.2 before speedconv. With less than one second of data, the whole run is averaged, taking
    ''' the start distance as 0.
    ''' </summary>
    Public Function AverageSpeed() As Single
        Dim avgspeed As Single
        Dim averagetime As Single = 1

        If SampleCount > (SampleRate * averagetime) Then
            avgspeed = (distance(SampleCount) - distance(SampleCount - (SampleRate * averagetime))) / distanceconv / averagetime
        Else
            avgspeed = ((distance(SampleCount) - 0) / distanceconv) / (SampleCount / SampleRate)
        End If

        currentspeed = avgspeed * speedconv
        ' Results outside 0 to 30 in the converted unit, including NaN or infinity from a zero
        ' SampleCount, clear currentspeed and return 0.
        If currentspeed >= 0 And currentspeed <= 30 Then
            Return currentspeed
        Else
            currentspeed = 0
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Mean hforce over the latest second with both ends included, so a full window holds
    ''' SampleRate + 1 samples: at 1000 Hz and SampleCount 5000 it sums indices 4000 to 5000. With
    ''' less than a second recorded, the window shrinks to start at index 0. The loop includes
    ''' SampleCount itself, so count is at least 1.
    ''' </summary>
    Public Function AverageHForce() As Single
        Dim sum As Single
        Dim averagetime As Single = 1

        If SampleCount < (SampleRate * averagetime) Then
            averagetime = SampleCount / SampleRate
        End If

        Dim i As Integer
        Dim count As Integer = 0

        For i = (SampleCount - (SampleRate * averagetime)) To SampleCount Step 1
            sum = sum + hforce(i)
            count = count + 1
        Next
        Return (sum / count)
    End Function

    ''' <summary>
    ''' Uses the same windowing as AverageHForce, applied to power.
    ''' </summary>
    Public Function AveragePower() As Single
        Dim sum As Single = 0
        Dim averagetime As Single = 1

        If SampleCount < (SampleRate * averagetime) Then
            averagetime = SampleCount / SampleRate
        End If
        Dim i As Integer
        Dim count As Integer = 0

        For i = (SampleCount - (SampleRate * averagetime)) To SampleCount Step 1
            sum = sum + power(i)
            count = count + 1
        Next
        Return (sum / count)
    End Function

    ''' <summary>
    ''' Returns the heart-rate sample at SampleCount rather than an average over time.
    ''' </summary>
    Public Function AverageHR() As Single
        Return HRData(SampleCount)
    End Function

    'Called from timer1
    Public Sub SmoothHeartRate()
        ' Runs only once ten seconds are recorded and replaces HRData in place with moving
        ' averages in three stretches. The opening 2.5 seconds use a window from i forward 2.5
        ' seconds, the middle uses a window of 2.5 seconds on each side, and the closing stretch
        ' averages from five seconds before i to the last sample. Because values are overwritten
        ' as the loops advance, later windows already include smoothed values. Example at 100 Hz:
        ' opening windows hold 251 samples and middle windows 501.
        If SampleCount / SampleRate < 10 Then
            Exit Sub
        End If

        Dim sum As Single
        'avoid too much processing and yet have a decent buffer against hr beats below 40 or above 180
        'range in seconds over which to smooth the data
        Dim size As Single = 5
        Dim lowbound As Long
        Dim highbound As Long
        Dim counter As Long

        'going forward
        For i As Long = 0 To SampleRate * size / 2 Step 1
            counter = 0
            sum = 0
            lowbound = i
            highbound = i + SampleRate * size / 2 'after i so that it is never zero
            For j As Long = lowbound To highbound Step 1
                sum = sum + HRData(j)
                counter = counter + 1
            Next
            HRData(i) = sum / counter
        Next
        'going backward
        For i As Long = SampleRate * size / 2 To (SampleCount - SampleRate * size / 2) Step 1
            counter = 0
            sum = 0
            lowbound = i - SampleRate * size / 2
            highbound = i + SampleRate * size / 2 'after i so that it is never zero
            For j As Long = lowbound To highbound Step 1
                sum = sum + HRData(j)
                counter = counter + 1
            Next
            HRData(i) = sum / counter
        Next
        For i As Long = (SampleCount - SampleRate * size / 2) To SampleCount - 1 Step 1
            counter = 0
            sum = 0
            lowbound = i - SampleRate * size
            highbound = SampleCount - 1
            For j As Long = lowbound To highbound Step 1
                sum = sum + HRData(j)
                counter = counter + 1
            Next
            HRData(i) = sum / counter
        Next
    End Sub

    ''' <summary>
    ''' Detects live gait events from the newest samples. A rise on vforce3 or vforce2 marks a right
    ''' or left foot strike, and a levelling drop on vforce4 or vforce1 marks a right or left
    ''' toe-off. From these it sets the support, double support, flight and walking flags and the RT
    ''' summary values. Its event tests read only indices SampleCount − 6 to SampleCount, so an
    ''' event is caught only if the routine runs while those samples are the newest. The Static
    ''' variables carry strike, toe-off and peak state between calls and are reset whenever
    ''' SampleCount is 5 or less, which also keeps SampleCount − 6 from going below 0.
    ''' </summary>
    Public Sub RealtimeGaitMeasures()
        Static doublesupx As Long
        Static vforcemax As Single
        Static vforcemax1 As Single, vforcemax2 As Single, vforcemax3 As Single, vforcemax4 As Single
        Static rightstrikex As Long, leftstrikex As Long, righttoeoffx As Long, lefttoeoffx As Long
        Static rightsuppx As Long, leftsuppx As Long, rightvforcemaxx As Long, leftvforcemaxx As Long
        Static lefttorightdistance As Single, righttoleftdistance As Single

        ' This threshold value stands only when the reset branch below exits; otherwise flight is
        ' recomputed from the support flags further down.
        If vforce(SampleCount) <= 100 Then
            flight = True
        Else
            flight = False
        End If
        ' Running maxima of the total and of each channel since the last reset; strikes clear the
        ' channel 2 and 3 maxima, and toe-offs clear the total.
        If vforce(SampleCount) > vforcemax Then vforcemax = vforce(SampleCount)
        If vforce1(SampleCount) > vforcemax1 Then vforcemax1 = vforce1(SampleCount)
        If vforce2(SampleCount) > vforcemax2 Then vforcemax2 = vforce2(SampleCount)
        If vforce3(SampleCount) > vforcemax3 Then vforcemax3 = vforce3(SampleCount)
        If vforce4(SampleCount) > vforcemax4 Then vforcemax4 = vforce4(SampleCount)

        Dim leftsupptime As Long, rightsupptime As Long
        Dim leftvforcepeak As Single, rightvforcepeak As Single
        If SampleCount <= 5 Then
            leftsteps = 0
            rightsteps = 0
            vforcemax = 0
            vforcemax1 = 0
            vforcemax2 = 0
            vforcemax3 = 0
            vforcemax4 = 0
            RealTimeGait.stepsreset = 0
            RealTimeGait.totalsteps = 0
            RealTimeGait.prevtotalsteps = 0
            leftstrikex = 0
            lefttoeoffx = 0
            rightstrikex = 0
            righttoeoffx = 0
            leftsuppx = 0
            rightsuppx = 0
            leftvforcemaxx = 0
            rightvforcemaxx = 0
            Exit Sub
        End If
        ' A right strike on channel 3 needs four things: the rise from SampleCount − 5 to
        ' SampleCount − 3 exceeds 30; the latest two-sample rise beats the one a sample earlier;
        ' that middle rise is more than twice the rise one sample before it; and channel 3 now
        ' exceeds channel 2. Example with channel 3 at 0, 0, 10, 40, 70, 110, 160 from SampleCount
        ' − 6: the rises are 40 > 30, 90 > 70 and 40 > 2 × 10. The strike is then placed at
        ' SampleCount − 4, provided both feet's last recorded strikes are over 0.2 seconds older.
        If vforce3(SampleCount - 3) - vforce3(SampleCount - 5) > 30 And _
        ((vforce3(SampleCount) - vforce3(SampleCount - 2) > (vforce3(SampleCount - 1) - vforce3(SampleCount - 3))) And _
        (vforce3(SampleCount - 3) - vforce3(SampleCount - 5) > (vforce3(SampleCount - 4) - vforce3(SampleCount - 6)) * 2)) And _
        vforce3(SampleCount) > vforce2(SampleCount) Then
            'this is an increase to above 30 newtons
            'the time interval between strikes must be greater than 200 ms
            If ((SampleCount - 4 - rightsuppx) / SampleRate > 0.2) And (SampleCount - 4 - leftsuppx) / SampleRate > 0.2 Then
                rightstrikex = SampleCount - 4
            End If
        End If
        ' A left strike uses the same test on channel 2 and requires channel 2 to exceed channel
        ' 3.
        If vforce2(SampleCount - 3) - vforce2(SampleCount - 5) > 30 And _
        ((vforce2(SampleCount) - vforce2(SampleCount - 2) > (vforce2(SampleCount - 1) - vforce2(SampleCount - 3))) And _
        (vforce2(SampleCount - 3) - vforce2(SampleCount - 5) > (vforce2(SampleCount - 4) - vforce2(SampleCount - 6)) * 2)) And _
        vforce2(SampleCount) > vforce3(SampleCount) Then
            'this is an increase to above 30 newtons
            'the time interval between strikes must be greater than 200 ms
            If ((SampleCount - 4 - leftsuppx) / SampleRate > 0.2) And (SampleCount - 4 - rightsuppx) / SampleRate > 0.2 Then leftstrikex = SampleCount - 4
        End If

        ' A right toe-off on channel 4 needs the previous two-sample change to be a drop of more
        ' than 10 and the latest change to be under a third of it in size. Channel 3 must also
        ' have peaked higher than channel 2 since the last strike. The toe-off is placed at
        ' SampleCount − 1 once more than half a second has passed since the last recorded right
        ' toe-off.
        If Math.Abs((vforce4(SampleCount) - vforce4(SampleCount - 2)) * 3) < Math.Abs(vforce4(SampleCount - 1) - vforce4(SampleCount - 3)) And _
        (vforce4(SampleCount - 1) - vforce4(SampleCount - 3) < -10) And (vforcemax3 > vforcemax2) Then
            'the time interval between impacts must be greater than 500 ms
            If ((SampleCount - rightvforcemaxx) / SampleRate) > 0.5 Then
                righttoeoffx = SampleCount - 1
            End If
        End If
        ' A left toe-off mirrors this on channel 1 and needs channel 2's peak to be above channel
        ' 3's.
        If Math.Abs((vforce1(SampleCount) - vforce1(SampleCount - 2)) * 3) < Math.Abs(vforce1(SampleCount - 1) - vforce1(SampleCount - 3)) And _
        (vforce1(SampleCount - 1) - vforce1(SampleCount - 3) < -10) And (vforcemax2 > vforcemax3) Then
            'the time interval between impacts must be greater than 500 ms
            If ((SampleCount - leftvforcemaxx) / SampleRate) > 0.5 Then
                lefttoeoffx = SampleCount - 1
            End If
        End If

        ' Each new strike is registered once, since rightsuppx then catches up with rightstrikex.
        ' Its time in seconds is appended to the label and copied to the clipboard: index 1234 at
        ' 1000 Hz shows 1.234. Clearing the channel 2 and 3 maxima lets the next toe-off test
        ' compare peaks from the new stance only.
        If rightstrikex > rightsuppx Then
            rightsupport = True
            rightsteps = rightsteps + 1
            rightsuppx = rightstrikex
            RealTimeGait.LabelValues.Text = RealTimeGait.LabelValues.Text & Format(rightstrikex / SampleRate, "0.000") & vbNewLine
            Clipboard.SetText(RealTimeGait.LabelValues.Text)
            vforcemax3 = 0
            vforcemax2 = 0
        End If
        ' Left strikes are registered the same way and also clear both channel maxima.
        If leftstrikex > leftsuppx Then
            leftsupport = True
            leftsteps = leftsteps + 1
            leftsuppx = leftstrikex
            RealTimeGait.LabelValues.Text = RealTimeGait.LabelValues.Text & Format(leftstrikex / SampleRate, "0.000") & vbNewLine
            Clipboard.SetText(RealTimeGait.LabelValues.Text)
            vforcemax3 = 0
            vforcemax2 = 0
        End If

        ' rightvforcepeak and leftvforcepeak are locals, so they hold a peak only in the call where
        ' their event fires and are 0 otherwise.
        If (righttoeoffx > rightvforcemaxx) Then
            ' The recorded peak is the total-force maximum since the latest toe-off of either
            ' foot, because vforcemax is shared by both sides and cleared by each.
            rightsupport = False
            rightvforcepeak = vforcemax
            vforcemax = 0
            rightvforcemaxx = righttoeoffx
        End If
        If (lefttoeoffx > leftvforcemaxx) Then
            leftsupport = False
            leftvforcepeak = vforcemax
            vforcemax = 0
            leftvforcemaxx = lefttoeoffx
        End If

        ' doublesupx remembers the latest sample spent in double support; the walking test below
        ' measures time from it.
        If leftsupport = True And rightsupport = True Then
            doublesupport = True
            doublesupx = SampleCount
        Else
            doublesupport = False
        End If

        'current cap at 2 seconds between strikes to consider a person walking
        'therefore if 2 seconds have passed since the last strike then call the person running
        If ((SampleCount - doublesupx) / SampleRate > 2) Then
            RTWalk = False
        Else
            RTWalk = True
        End If

        ' This replaces the force-threshold flight value set at the top.
        If leftsupport = False And rightsupport = False Then
            flight = True
        Else
            flight = False
        End If

        ' Support times are counted in samples, and only when the toe-off follows the strike;
        ' otherwise the locals keep 0, and the percentages below are skipped or use 0.
        If (righttoeoffx - rightstrikex) > 0 Then rightsupptime = (righttoeoffx - rightstrikex)
        If (lefttoeoffx - leftstrikex) > 0 Then leftsupptime = (lefttoeoffx - leftstrikex)

        'Contact time percentage
        If rightsupptime <> 0 Then RTContactTimePerc = ((rightsupptime - leftsupptime) / rightsupptime) * 100

        'Peak Vertical Force Percentage
        If rightvforcepeak <> 0 Then RTVForcePerc = ((rightvforcepeak - leftvforcepeak) / rightvforcepeak) * 100

        'Stride Length
        If leftstrikex > rightstrikex Then
            ' Each half-stride distance is the belt distance between consecutive opposite-foot
            ' strikes. Both are Static, so the average below pairs the newest half with the
            ' previous other half. Example: 1.1 and 1.3 give a stride length of 1.2.
            righttoleftdistance = distance(leftstrikex) - distance(rightstrikex)
        End If
        If rightstrikex > leftstrikex Then
            lefttorightdistance = distance(rightstrikex) - distance(leftstrikex)
        End If
        RTStrideLength = (righttoleftdistance + lefttorightdistance) / 2

        'Stride Frequency
        If rightstrikex > leftstrikex And rightstrikex <> 0 And leftstrikex <> 0 Then
            If SampleRate <> 0 Then RTStrideFrequency = ((rightstrikex - leftstrikex) * 2) / SampleRate
        End If
        If SampleRate <> 0 And rightstrikex <> rightsuppx Then RTStrideFrequency = 1 / ((rightstrikex - rightsuppx) / SampleRate)

        ' Measures the asymmetry of the two halves relative to the right-to-left half: 1.3 and 1.1
        ' give (1.3 − 1.1) / 1.3 × 100, about 15.4.
        If righttoleftdistance <> 0 Then RTStrideLengthPerc = ((righttoleftdistance - lefttorightdistance) / righttoleftdistance) * 100

    End Sub

    ''' <summary>
    ''' Post-recording gait analysis. It clears the per-step result arrays, computes
    ''' centre-of-pressure coordinates for every sample, and optionally filters and centres them. It
    ''' then finds steps between graphstart and graphend seconds, either from peaks in COPap (method
    ''' 1) or from the vertical force crossing vforcethreshold (method 2). For each step it fills in
    ''' timing, rate, length, and force, work and power sums, and assigns a leg from COPml. Finally,
    ''' the summed per-leg force curves are divided by each leg's step count.
    ''' </summary>
    Public Sub GaitMeasures()
        Dim i As Long

        ' Up to 10000 entries are cleared, matching the 9999-step limit that stops detection
        ' below.
        For i = 0 To 9999 Step 1
            toeofftime(i) = 0
            steprate(i) = 0
            steplength(i) = 0
            stepavgvforce(i) = 0
            stepavghforce(i) = 0
            stepwork(i) = 0
            stepavgpower(i) = 0
            rightleg(i) = False
            rightvforce(i) = 0
            leftvforce(i) = 0
            righthforce(i) = 0
            lefthforce(i) = 0
        Next i
        stepcount = 0
        rightcount = 0
        leftcount = 0
        flightcount = 0

        Dim j As Long
        Dim stepstart As Integer, vforcezerocross As Integer
        Dim dipzone As Boolean

        'determine all center of pressure coordinates as distance from center of platform(s)
        For i = 1 To SampleCount Step 1
            If vforce(i) <> 0 And vforce(i) >= vforcethreshold Then
                COPap(i) = ((vforce2(i) + vforce3(i)) - (vforce1(i) + vforce4(i))) / vforce(i) * (platelength / 2)
                COPml(i) = ((vforce3(i) + vforce4(i)) - (vforce1(i) + vforce2(i))) / vforce(i) * (platewidth / 2)
            Else
                COPap(i) = 0
                COPml(i) = 0
            End If
        Next i

        ' Smooth lowers a cutoff of exactly SampleRate / 2 by one before filtering, so the top
        ' value allowed here is filtered just below it.
        If COPfiltercutoff >= 1 And COPfiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, COPap, SampleRate, COPfiltercutoff)
            Smooth(SampleCount, COPml, SampleRate, COPfiltercutoff)
        End If

        'it is this code which centers the COP data around
        'an average signal and then all steps, allAP between
        'all maxs and mins occur with what the computer will
        'consider a minus value
        If (CenterCOP = True) Then
            ' The means include the zero entries of samples below threshold, so long flight phases
            ' pull them toward 0.
            Dim APCenter As Single
            Dim MLCenter As Single
            For i = 1 To SampleCount Step 1
                APCenter = APCenter + COPap(i)
                MLCenter = MLCenter + COPml(i)
            Next i
            APCenter = APCenter / SampleCount
            MLCenter = MLCenter / SampleCount
            For i = 1 To SampleCount Step 1
                COPap(i) = COPap(i) - APCenter
                COPml(i) = COPml(i) - MLCenter
            Next i
        End If

        ' Step detection needs a sample rate of at least 20 and more than 1000 samples between
        ' graphstart and graphend, which are in seconds: 2 to 3 seconds at 1000 Hz gives exactly
        ' 1000, and the routine exits.
        If SampleRate < 20 Then Exit Sub
        'If point 2 is less than point 1 then exit
        If (graphend * SampleRate) - (graphstart * SampleRate) <= 1000 Then Exit Sub

        ' Starting both markers at 1 keeps the work(j − 1) reads at index 0 or above.
        stepstart = 1
        vforcezerocross = 1

        'collects gait data according to the method type chosen
        If method = 1 Then
            ' The scan starts 11 samples into the window and stops 5 before its end, so the i − 10
            ' and i + 5 lookups stay inside it. dipzone is armed when COPap goes from 0 or below
            ' ten samples back to positive now and five ahead. The next local maximum that is
            ' above both those neighbours, at least a third of COPap at the previous step start
            ' and more than 20 samples after it, ends a step.
            For i = (graphstart * SampleRate) + 11 To (graphend * SampleRate) - 5 Step 1
                If COPap(i - 10) <= 0 And COPap(i) > 0 And COPap(i + 5) > 0 Then dipzone = True
                If dipzone = True Then
                    'peak
                    If COPap(i - 1) < COPap(i) And COPap(i) > COPap(i + 1) And COPap(i) > COPap(i - 10) And COPap(i) > COPap(i + 5) Then
                        If COPap(i) >= COPap(stepstart) / 3 And ((i - stepstart) > 20) Then
                            dipzone = False
                            stepcount = stepcount + 1
                            If stepcount >= 9999 Then Exit Sub
                            ' Method 1 records the step time at the COPap peak in toeofftime, and
                            ' the rate below is based on it.
                            toeofftime(stepcount) = timepoint(i)
                            'if there is a previous toe off then
                            'use this for steprate and steplength
                            If stepcount >= 2 Then
                                steprate(stepcount) = 1 / (toeofftime(stepcount) - toeofftime(stepcount - 1))
                                steplength(stepcount) = distance(i) - distance(stepstart)
                                steprate(1) = steprate(2)
                                steplength(1) = steplength(2)
                                steprate(0) = steprate(2)
                                steplength(0) = steplength(2)
                            End If
                            ' The leg is right when COPml is higher than at the previous step
                            ' start.
                            If COPml(i) > COPml(stepstart) Then
                                rightleg(stepcount) = True
                            Else
                                rightleg(stepcount) = False
                            End If
                            ' If a step matches the previous leg but not the one before, it takes
                            ' the one before, forcing alternation: right, left, left becomes
                            ' right, left, right.
                            If stepcount > 2 Then
                                If rightleg(stepcount) = rightleg(stepcount - 1) _
                                Then If rightleg(stepcount) <> rightleg(stepcount - 2) _
                                Then rightleg(stepcount) = rightleg(stepcount - 2)
                            End If
                            ' Steps of 2000 samples or more are left out of the sums, and method 1
                            ' stores a step's sums under stepcount − 1. The work sum telescopes to
                            ' work(i) − work(stepstart − 1). Force curves are added by offset from
                            ' the step start, so each leg's array accumulates all its steps
                            ' aligned at their starts.
                            If (i - stepstart) < 2000 Then
                                For j = stepstart To i Step 1
                                    stepavgvforce(stepcount - 1) = stepavgvforce(stepcount - 1) + vforce(j)
                                    stepavghforce(stepcount - 1) = stepavghforce(stepcount - 1) + hforce(j)
                                    stepwork(stepcount - 1) = stepwork(stepcount - 1) + (work(j) - work(j - 1))
                                    stepavgpower(stepcount - 1) = stepavgpower(stepcount - 1) + power(j)
                                    If rightleg(stepcount) = True Then
                                        rightvforce(j - stepstart) = rightvforce(j - stepstart) + vforce(j)
                                        righthforce(j - stepstart) = righthforce(j - stepstart) + hforce(j)
                                    Else
                                        leftvforce(j - stepstart) = leftvforce(j - stepstart) + vforce(j)
                                        lefthforce(j - stepstart) = lefthforce(j - stepstart) + hforce(j)
                                    End If
                                Next j
                                stepavgvforce(stepcount - 1) = stepavgvforce(stepcount - 1) / (i - stepstart)
                                stepavghforce(stepcount - 1) = stepavghforce(stepcount - 1) / (i - stepstart)
                                stepavgpower(stepcount - 1) = stepavgpower(stepcount - 1) / (i - stepstart)
                            End If
                            ' These counts later divide the summed per-leg force curves.
                            If rightleg(stepcount) = True Then
                                rightcount = rightcount + 1
                            Else
                                leftcount = leftcount + 1
                            End If
                            ' The next step is measured from this peak.
                            stepstart = i
                        End If
                    End If
                End If
            Next i
        End If

        ' Method 2 uses vforcethreshold crossings. A fall through it is a toe-off, accepted only
        ' if more than 0.1 seconds after the previous toe-off. A rise through it is a foot strike,
        ' accepted only if more than 0.1 seconds after the previous strike. At 1000 Hz both gaps
        ' are 100 samples.
        If method = 2 Then
            'collects gait data and calculates COP signal from one of the methods
            Dim toeoffflag As Boolean, footstrikeflag As Boolean
            toeoffflag = False
            footstrikeflag = False

            For i = (graphstart * SampleRate) + 5 To (graphend * SampleRate) - 5 Step 1
                If vforce(i) < vforcethreshold And vforce((i - 1)) >= vforcethreshold Then
                    If (i - stepstart) > (SampleRate * 0.1) Then
                        stepcount = stepcount + 1
                        toeoffflag = True
                        toeofftime(stepcount) = timepoint(i)
                    Else
                        toeoffflag = False
                    End If
                Else
                    toeoffflag = False
                End If
                If vforce(i) >= vforcethreshold And vforce((i - 1)) < vforcethreshold Then
                    If (i - vforcezerocross) > (SampleRate * 0.1) Then
                        flightcount = flightcount + 1
                        footstrikeflag = True
                        footstriketime(flightcount) = timepoint(i)
                    Else
                        footstrikeflag = False
                    End If
                Else
                    footstrikeflag = False
                End If

                If toeoffflag = True Then
                    If stepcount >= 9999 Then Exit Sub
                    If stepcount >= 2 Then
                        ' Contact time is the toe-off time minus the most recent strike time.
                        contacttime(stepcount) = toeofftime(stepcount) - footstriketime(flightcount)
                    End If
                    If COPml(i) > COPml(stepstart) Then
                        rightleg(stepcount) = True
                    Else
                        rightleg(stepcount) = False
                    End If
                    If stepcount > 2 Then
                        If rightleg(stepcount) = rightleg(stepcount - 1) _
                        Then If rightleg(stepcount) <> rightleg(stepcount - 2) _
                        Then rightleg(stepcount) = rightleg(stepcount - 2)

                    End If
                    ' Sums run over the stance, from the last foot strike to this toe-off, and are
                    ' stored under stepcount itself, unlike method 1.
                    If (i - stepstart) < 9000 And vforcezerocross > 0 Then
                        For j = vforcezerocross To i Step 1
                            stepavgvforce(stepcount) = stepavgvforce(stepcount) + vforce(j)
                            stepavghforce(stepcount) = stepavghforce(stepcount) + hforce(j)
                            stepwork(stepcount) = stepwork(stepcount) + (work(j) - work(j - 1))
                            stepavgpower(stepcount) = stepavgpower(stepcount) + power(j)
                            If rightleg(stepcount) = True Then
                                rightvforce(j - vforcezerocross) = rightvforce(j - vforcezerocross) + vforce(j)
                                righthforce(j - vforcezerocross) = righthforce(j - vforcezerocross) + hforce(j)
                            Else
                                leftvforce(j - vforcezerocross) = leftvforce(j - vforcezerocross) + vforce(j)
                                lefthforce(j - vforcezerocross) = lefthforce(j - vforcezerocross) + hforce(j)
                            End If
                        Next j
                        stepavgvforce(stepcount) = stepavgvforce(stepcount) / (i - vforcezerocross)
                        stepavghforce(stepcount) = stepavghforce(stepcount) / (i - vforcezerocross)
                        stepavgpower(stepcount) = stepavgpower(stepcount) / (i - vforcezerocross)
                    End If
                    If rightleg(stepcount) = True Then
                        rightcount = rightcount + 1
                    Else
                        leftcount = leftcount + 1
                    End If
                    stepstart = i
                End If

                ' At each accepted strike after the first toe-off, three values are set. Step
                ' length is the distance since the previous strike, the rate is the inverse of the
                ' time between the two strikes, and flight time is this strike minus the latest
                ' toe-off. Strikes at 1.20 and 1.55 seconds with a toe-off at 1.45 give 2.857 per
                ' second and 0.10 seconds of flight.
                If footstrikeflag = True And stepcount > 0 Then
                    steplength(stepcount) = distance(i) - distance(vforcezerocross)
                    steprate(stepcount) = 1 / (footstriketime(flightcount) - footstriketime(flightcount - 1))
                    flighttime(flightcount) = footstriketime(flightcount) - toeofftime(stepcount)
                    vforcezerocross = i
                End If

            Next i
        End If

        ' contacttimemax ends as the largest contact time, in seconds, among the counted steps.
        For i = 1 To stepcount Step 1
            If contacttime(i) > contacttimemax Then contacttimemax = contacttime(i)
        Next i

        ' Converted to samples, it bounds the averaging: 0.3 seconds at 1000 Hz covers offsets 0
        ' to 300. Dividing each summed curve by its leg's step count gives that leg's mean force
        ' curve.
        For i = 0 To (contacttimemax * SampleRate) Step 1
            rightvforce(i) = rightvforce(i) / rightcount
            righthforce(i) = righthforce(i) / rightcount
            leftvforce(i) = leftvforce(i) / leftcount
            lefthforce(i) = lefthforce(i) / leftcount
        Next i
        ' Entry 0 copies entry 1, and entry 1 takes entry 2's value when the expression built from
        ' entries 1 and 2 exceeds 0.2 in size; rate, length, flight time and contact time are each
        ' treated this way.
        steprate(0) = steprate(1)
        If Math.Abs(steprate(2) - (steprate(1) / steprate(2))) > 0.2 Then steprate(1) = steprate(2)
        steplength(0) = steplength(1)
        If Math.Abs(steplength(2) - (steplength(1) / steplength(2))) > 0.2 Then steplength(1) = steplength(2)
        flighttime(0) = flighttime(1)
        If Math.Abs(flighttime(2) - (flighttime(1) / flighttime(2))) > 0.2 Then flighttime(1) = flighttime(2)
        contacttime(0) = contacttime(1)
        If Math.Abs(contacttime(2) - (contacttime(1) / contacttime(2))) > 0.2 Then contacttime(1) = contacttime(2)

    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash: for data\run1.dat, LastIndexOf gives 4, Mid
    ''' starts at position 6 and returns run1.dat. Mid stops at the end of the string, so the large
    ''' length argument has no effect, and with no backslash the whole name comes back.
    ''' </summary>
    Public Function TrimPathFromFileName(ByVal fullname As String) As String
        Return Mid(fullname, fullname.LastIndexOf("\") + 2, fullname.Length - fullname.LastIndexOf("\") + 1)
    End Function

    'Parses the string with the following format and extract add to the data structures
    '0.05 sec  meters m/sec Newtons kjoules Watts
    Public Sub ParseUnitsFromDataFile(ByVal units As String)
        ' Tokens are taken in order: time, distance, speed, force, work, power. Each is followed
        ' by a space, which is added after the power token when the line ends there. Trim lets
        ' several spaces separate tokens.
        timeunits = Trim(units.Substring(0, units.IndexOf(" ")))
        ' Each step drops the token just read by keeping the text from the first space on and
        ' trimming it, so the next token starts at position 0. Input with fewer than six tokens
        ' makes IndexOf return −1 on some step, and Substring then throws.
        units = Trim(units.Substring(units.IndexOf(" "), units.Length - units.IndexOf(" ")))
        distanceunits = Trim(units.Substring(0, units.IndexOf(" ")))
        units = Trim(units.Substring(units.IndexOf(" "), units.Length - units.IndexOf(" ")))
        speedunits = Trim(units.Substring(0, units.IndexOf(" ")))
        units = Trim(units.Substring(units.IndexOf(" "), units.Length - units.IndexOf(" ")))
        forceunits = Trim(units.Substring(0, units.IndexOf(" ")))
        units = Trim(units.Substring(units.IndexOf(" "), units.Length - units.IndexOf(" ")))
        workunits = Trim(units.Substring(0, units.IndexOf(" ")))
        ' The appended space gives the last token a terminator for IndexOf.
        units = Trim(units.Substring(units.IndexOf(" "), units.Length - units.IndexOf(" "))) & " "
        powerunits = Trim(units.Substring(0, units.IndexOf(" ")))
    End Sub

    ''' <summary>
    ''' Filters each raw data set in place with Smooth, each only when its cutoff lies from 1 to
    ''' SampleRate / 2. The total vertical force and its four channels share vforcefiltercutoff, so
    ''' they are filtered alike, and a cutoff of 0 leaves a set unfiltered.
    ''' </summary>
    Public Sub SmoothDataSets()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If distancefiltercutoff >= 1 And distancefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, distance, SampleRate, distancefiltercutoff)
        End If
        If vforcefiltercutoff >= 1 And vforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, vforce, SampleRate, vforcefiltercutoff)
        End If
        If vforcefiltercutoff >= 1 And vforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, vforce1, SampleRate, vforcefiltercutoff)
        End If
        If vforcefiltercutoff >= 1 And vforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, vforce2, SampleRate, vforcefiltercutoff)
        End If
        If vforcefiltercutoff >= 1 And vforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, vforce3, SampleRate, vforcefiltercutoff)
        End If
        If vforcefiltercutoff >= 1 And vforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, vforce4, SampleRate, vforcefiltercutoff)
        End If
        If hforcefiltercutoff >= 1 And hforcefiltercutoff <= (SampleRate / 2) Then
            Smooth(SampleCount, hforce, SampleRate, hforcefiltercutoff)
        End If
        ' Ends on the arrow cursor.
        System.Windows.Forms.Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The order matters: Differentiate can rewrite hforce, and Calculatecurve3Work then builds
    ''' work from that hforce and distance.
    ''' </summary>
    Public Sub CalculateCurve3Data()
        Differentiate()
        Calculatecurve3Work()
    End Sub

    ''' <summary>
    ''' Each work(i) is the running total, as on the Force 3: work(i - 1) plus the work of the
    ''' interval, the h-force's size times the distance covered. work(0) is left unchanged.
    ''' </summary>
    Public Sub Calculatecurve3Work()
        Dim i As Integer
        ' work(1) takes hforce(1) times distance(1), the distance from a zero start, with the
        ' force's sign kept.
        work(1) = (hforce(1) * distance(1))
        For i = 2 To SampleCount Step 1
            ' Example: an hforce of −50 over a distance step of 0.02 adds 1.0, because only the
            ' force's size counts; a negative distance step lowers the total.
            work(i) = work(i - 1) + (Math.Abs(hforce(i)) * (distance(i) - distance(i - 1)))
        Next i
    End Sub

    ''' <summary>
    ''' Coefficients are in ascending powers, c0 + c1·x + c2·x² and so on, with rise holding x to
    ''' the current power. Example: 1, 2, 3 at x = 2 gives 1 + 4 + 12 = 17; an empty list gives 0.
    ''' </summary>
    Public Function EvaluatePolynomial(coeffs As List(Of Double), x As Double) As Double
        Dim total As Double = 0.0
        Dim rise As Double = 1.0
        For i = 0 To coeffs.Count - 1
            total += rise * coeffs(i)
            rise *= x
        Next i
        Return total
    End Function

    ''' <summary>
    ''' Sums the squared vertical gaps between each point and the polynomial; 0 means the curve
    ''' passes through every point.
    ''' </summary>
    Public Function ErrorSquared(points As List(Of PointF), coeffs As List(Of Double)) As Double
        Dim total As Double = 0.0
        For Each pt In points
            Dim e As Double = pt.Y - EvaluatePolynomial(coeffs, pt.X)
            total += e * e
        Next pt
        Return total
    End Function

    ''' <summary>
    ''' Builds the normal equations of a least-squares polynomial fit as an augmented matrix of
    ''' degree + 1 rows and degree + 2 columns. Entry (row, col) is −Σ x^(row+col) and the last
    ''' column is −Σ x^row · y; negating both sides leaves the solution unchanged.
    ''' GaussianElimination then yields coefficients in the ascending order that EvaluatePolynomial
    ''' expects. Example: points (0, 1) and (1, 3) at degree 1 give 2·c0 + c1 = 4 and c0 + c1 = 3,
    ''' so c0 = 1 and c1 = 2, the line y = 1 + 2x.
    ''' </summary>
    Public Function FindPolynomialLeastSquaresFit(points As List(Of PointF), degree As Integer) As List(Of Double)
        Dim coeffs As List(Of Double)

        ' Bounds are inclusive, so these dimensions give exactly degree + 1 by degree + 2 entries.
        Dim mat(degree, degree + 1) As Double

        For row = 0 To degree
            mat(row, degree + 1) = 0
            For Each pt In points
                mat(row, degree + 1) -= (pt.X ^ row) * pt.Y
            Next pt
            For col As Integer = 0 To degree
                mat(row, col) = 0
                For Each pt In points
                    mat(row, col) -= pt.X ^ (col + row)
                Next pt
            Next col
        Next row

        Dim best_c() As Double = GaussianElimination(mat)
        coeffs = New List(Of Double)(best_c)
        Return coeffs
    End Function

    ''' <summary>
    ''' Performs Gauss-Jordan elimination on the augmented matrix in place, so the caller's array is
    ''' changed. For each column it swaps in a later row when the pivot is exactly zero, divides the
    ''' pivot row by its pivot, and subtracts multiples of it from every other row. The left block
    ''' ends as the identity, and the last column holds the solution. When no row offers a nonzero
    ''' entry for a column, ArithmeticException is raised.
    ''' </summary>
    Private Function GaussianElimination(
        ByVal coeffs As Double(,)) _
    As Double()
        ' GetUpperBound gives the last index, so num_rows is the last row and num_cols is the
        ' right-hand column.
        Dim num_rows As Integer = coeffs.GetUpperBound(0)
        Dim num_cols As Integer = coeffs.GetUpperBound(1)

        For r = 0 To num_rows
            If coeffs(r, r) = 0.0 Then
                For r2 = r + 1 To num_rows
                    If coeffs(r2, r) <> 0.0 Then
                        ' Only columns from r on need swapping, since earlier columns are already
                        ' 0 in both rows.
                        For c As Integer = r To num_cols
                            Dim tmp As Double = coeffs(r, c)
                            coeffs(r, c) = coeffs(r2, c)
                            coeffs(r2, c) = tmp
                        Next c
                        Exit For
                    End If
                Next r2
            End If
            Dim pivot As Double = coeffs(r, r)
            If pivot = 0.0 Then
                Throw New ArithmeticException(
                    String.Format("There is no unique solution for these points.", coeffs.GetUpperBound(0) - 1))
            End If
            For c As Integer = r To num_cols
                coeffs(r, c) /= pivot
            Next c
            ' Clearing column r above as well as below the pivot lets the answer be read straight
            ' from the last column without back-substitution.
            For r2 = 0 To num_rows
                If r2 <> r Then
                    Dim mult As Double = coeffs(r2, r)
                    For c As Integer = 0 To num_cols
                        coeffs(r2, c) -= coeffs(r, c) * mult
                    Next c
                End If
            Next r2
        Next r
        Dim soln(num_rows) As Double
        For c = 0 To num_rows
            soln(c) = coeffs(c, num_cols)
        Next c
        Return soln
    End Function

    ''' <summary>
    ''' Applies (value + offset) × scale to every sample from 0 to SampleCount of the named data
    ''' set, reading both numbers from the GraphActions text boxes; example: 700 with offset 10 and
    ''' scale 1.1 becomes 781. Val turns empty or non-numeric text into 0, so an empty scale box
    ''' zeroes the data. Any other dataset name changes nothing.
    ''' </summary>
    Public Sub ScaleOffset(ByVal dataset As String)
        Dim i As Integer
        Dim scalefactor As Single = Val(GraphActions.TextBoxScaleFactor.Text)
        Dim offset As Single = Val(GraphActions.TextBoxOffset.Text)
        If dataset = "vforce" Then
            For i = 0 To SampleCount Step 1
                vforce(i) = vforce(i) + offset
                vforce(i) = vforce(i) * scalefactor
                ' Each of the four channels gets a quarter of the offset, so their sum shifts by
                ' the same amount as vforce.
                vforce1(i) = vforce1(i) + (offset / 4)
                vforce1(i) = vforce1(i) * scalefactor
                vforce2(i) = vforce2(i) + (offset / 4)
                vforce2(i) = vforce2(i) * scalefactor
                vforce3(i) = vforce3(i) + (offset / 4)
                vforce3(i) = vforce3(i) * scalefactor
                vforce4(i) = vforce4(i) + (offset / 4)
                vforce4(i) = vforce4(i) * scalefactor
            Next i
        End If
        If dataset = "hforce" Then
            For i = 0 To SampleCount Step 1
                hforce(i) = hforce(i) + offset
                hforce(i) = hforce(i) * scalefactor
            Next i
        End If
        If dataset = "distance" Then
            For i = 0 To SampleCount Step 1
                distance(i) = distance(i) + offset
                distance(i) = distance(i) * scalefactor
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Sets main-form texts for English, Japanese or Chinese; any other language value leaves them
    ''' as they are. Tab pages are addressed by position, so the order of pages in TabControl
    ''' decides which title each gets.
    ''' </summary>
    Public Sub ChangeLanguage()
        Select Case language
            Case "English"
                MainForm.ButtonStartStop.Text = "Start"
                MainForm.CheckBoxCountIn.Text = "Count in Start"
                MainForm.ButtonSaveData.Text = "Save"
                MainForm.ButtonOpenData.Text = "Open"
                MainForm.ButtonZeroVForce.Text = "zero force"
                MainForm.ButtonExit.Text = "Exit"
                MainForm.LabelTime2.Text = "time"
                MainForm.LabelDistance2.Text = "distance"
                MainForm.LabelVelocity2.Text = "velocity"
                MainForm.LabelForce2.Text = "force"
                MainForm.LabelWork2.Text = "work"
                MainForm.LabelPower2.Text = "power"
                MainForm.LabelHeartRate2.Text = "heartrate"
                MainForm.TabControl.TabPages(0).Text = "Dashboard"
                MainForm.TabControl.TabPages(1).Text = "Program Designer"
                MainForm.TabControl.TabPages(2).Text = "Report"
                MainForm.TabControl.TabPages(3).Text = "Graph"
                MainForm.TabControl.TabPages(4).Text = "Gait"
                MainForm.TabControl.TabPages(5).Text = "Squad"
                MainForm.TabControl.TabPages(6).Text = "Options"
                MainForm.TabControl.TabPages(7).Text = "Help"
            Case "Japanese"
                MainForm.ButtonStartStop.Text = "スタート"
                MainForm.CheckBoxCountIn.Text = "スタートでカウント"
                MainForm.ButtonSaveData.Text = "データ保存"
                MainForm.ButtonOpenData.Text = "開く"
                MainForm.ButtonZeroVForce.Text = "力ゼロ"
                MainForm.ButtonExit.Text = "終了"
                MainForm.LabelTime2.Text = "時間"
                MainForm.LabelDistance2.Text = "距離"
                MainForm.LabelVelocity2.Text = "速度"
                MainForm.LabelForce2.Text = "力"
                MainForm.LabelWork2.Text = "作業"
                MainForm.LabelPower2.Text = "パワー"
                MainForm.LabelHeartRate2.Text = "心拍数"
                MainForm.TabControl.TabPages(0).Text = "ダッシュボード" 'Dashboard
                MainForm.TabControl.TabPages(1).Text = "プログラムデザイナー" 'Program Designer
                MainForm.TabControl.TabPages(2).Text = "報告" 'Report
                MainForm.TabControl.TabPages(3).Text = "グラフ" 'Graph
                MainForm.TabControl.TabPages(4).Text = "足並み" 'Gait
                MainForm.TabControl.TabPages(5).Text = "分隊" 'Squad
                MainForm.TabControl.TabPages(6).Text = "オプション" 'Options
                MainForm.TabControl.TabPages(7).Text = "助けて" 'Help
            Case "Chinese"
                MainForm.ButtonStartStop.Text = "开始"
                MainForm.CheckBoxCountIn.Text = "算上开始"
                MainForm.ButtonSaveData.Text = "保存"
                MainForm.ButtonOpenData.Text = "打开"
                MainForm.ButtonZeroVForce.Text = "零力"
                MainForm.ButtonExit.Text = "出口"
                MainForm.LabelTime2.Text = "时间"
                MainForm.LabelDistance2.Text = "距离"
                MainForm.LabelVelocity2.Text = "速度"
                MainForm.LabelForce2.Text = "力"
                MainForm.LabelWork2.Text = "工作"
                MainForm.LabelPower2.Text = "功率"
                MainForm.LabelHeartRate2.Text = "心率"
                MainForm.TabControl.TabPages(0).Text = "仪表板" 'Dashboard
                MainForm.TabControl.TabPages(1).Text = "程序设计师" 'Program Designer
                MainForm.TabControl.TabPages(2).Text = "报告" 'Report
                MainForm.TabControl.TabPages(3).Text = "图形" 'Graph
                MainForm.TabControl.TabPages(4).Text = "步态" 'Gait
                MainForm.TabControl.TabPages(5).Text = "队" 'Squad
                MainForm.TabControl.TabPages(6).Text = "选件" 'Options
                MainForm.TabControl.TabPages(7).Text = "救命" 'Help
        End Select
    End Sub

    ''' <summary>
    ''' Any argument other than the exact lowercase start selects the stop label, and an unmatched
    ''' language leaves the button text unchanged.
    ''' </summary>
    Public Sub StartStopButtonLanguage(ByVal startorstop As String)
        Select Case language
            Case "English"
                If startorstop = "start" Then
                    MainForm.ButtonStartStop.Text = "Start"
                Else
                    MainForm.ButtonStartStop.Text = "Stop"
                End If
            Case "Japanese"
                If startorstop = "start" Then
                    MainForm.ButtonStartStop.Text = "スタート"
                Else
                    MainForm.ButtonStartStop.Text = "やめる"
                End If
            Case "Chinese"
                If startorstop = "start" Then
                    MainForm.ButtonStartStop.Text = "开始"
                Else
                    MainForm.ButtonStartStop.Text = "停"
                End If
        End Select
    End Sub

End Module
