Imports System.Globalization
Imports System.Reflection

''' <summary>PPSConfig.ini through PacerFunctions (GetFromINI, AddToINI, SaveSettings, LoadSettings).</summary>
Public Class SettingsTests

    ' Makes a public documents folder holding PPSConfig.ini with the given text and lets
    ' FindProgramFolder find it, as the program does at start.
    Private Shared Function UseConfig(ByVal ini As String) As String
        ' A GUID-named root under the temp folder keeps each test's PPSConfig.ini apart from the
        ' others. The Documents\Pacer Performance System layout under PUBLIC is the same one
        ' StartProgram builds.
        Dim root = Path.Combine(Path.GetTempPath(), "pps-ini-" & Guid.NewGuid().ToString("N"))
        Dim folder = Path.Combine(root, "Documents", "Pacer Performance System")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "PPSConfig.ini"), ini)
        Environment.SetEnvironmentVariable("PUBLIC", root)
        ' FindProgramFolder runs on the shared UI thread. The later GetFromINI and AddToINI calls
        ' pass configfile and then read this returned path, so they rely on the search having
        ' settled on this file.
        OnUI(Sub() Assert.True(FindProgramFolder()))
        Return Path.Combine(folder, "PPSConfig.ini")
    End Function

    ''' <summary>
    ''' Looks for a public static field in PublicStorage first, then in PacerDeclares, ignoring
    ''' case. This lets the lowercase names in the test text match the declared fields. A name found
    ''' in neither throws ArgumentException carrying that name, so a misspelt setting fails the test
    ''' instead of being skipped.
    ''' </summary>
    Private Shared Function Setting(ByVal name As String) As FieldInfo
        For Each m In {GetType(PublicStorage), GetType(PacerDeclares)}
            Dim f = m.GetField(name, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.IgnoreCase)
            If f IsNot Nothing Then Return f
        Next
        Throw New ArgumentException(name)
    End Function

    <Fact>
    Public Sub SaveSettingsThenLoadSettingsGivesBackEverySetting()
        ' The file starts with SAMPLERATE=250 under a lowercase section name, so SaveSettings has
        ' to match both the existing section and the existing key whatever their case.
        Dim file = UseConfig("[sampling and calibration]" & vbCrLf & "SAMPLERATE=250" & vbCrLf)
        Dim values = "SampleRate=500 distancecalibration=0.025 hforcecal=0.002 hforceoffset=1.5 vforcecal=0.003 " &
            "loadcell1=1.1 loadcell2=1.2 loadcell3=1.3 loadcell4=1.4 vforceoffset=2.5 vforceoffset1=3.1 " &
            "vforceoffset2=3.2 vforceoffset3=3.3 vforceoffset4=3.4 friction=40 totalinertia=30 " &
            "programfile=hills.prg datafolder=Trials countinstage=False showrealtime=True distanceunits=feet " &
            "speedunits=mph forceunits=pounds workunits=joules powerunits=horsepower treadmilltype=2 " &
            "velocityfiltercutoff=6 distancefiltercutoff=5 accelerationfiltercutoff=8 vforcefiltercutoff=12 " &
            "hforcefiltercutoff=10 COPfiltercutoff=3 splitdistance=20"
        ' Each "name=value" pair becomes an entry keyed by its field, with the text converted to
        ' the field's type under the invariant culture. For example, "distancecalibration=0.025"
        ' becomes 0.025 and "countinstage=False" becomes a Boolean False. ToDictionary throws on a
        ' repeated key, so listing a setting twice fails here.
        Dim expected = values.Split(" "c).Select(Function(v) v.Split("="c)).
            ToDictionary(Function(v) Setting(v(0)), Function(v) Convert.ChangeType(v(1), Setting(v(0)).FieldType, CultureInfo.InvariantCulture))
        For Each s In expected
            s.Key.SetValue(Nothing, s.Value)
        Next
        SaveSettings()
        ' Each field is reset to an empty string or its type's default (0, False) before loading.
        ' This means a passing value can only have come back from the file.
        For Each s In expected
            s.Key.SetValue(Nothing, If(s.Key.FieldType Is GetType(String), "", Activator.CreateInstance(s.Key.FieldType)))
        Next
        LoadSettings()

        For Each s In expected
            Assert.Equal(s.Value, s.Key.GetValue(Nothing))
        Next
        ' The key written in another case was replaced, not written twice.
        Assert.Single(IO.File.ReadAllLines(file), Function(l) l.StartsWith("samplerate=", StringComparison.OrdinalIgnoreCase))
    End Sub

    <Fact>
    Public Sub GetFromINIWritesTheDefaultOfAMissingKey()
        Dim file = UseConfig("[Options]" & vbCrLf & "splitdistance=10" & vbCrLf)

        ' The first call finds no language key and writes its default "English". The second call's
        ' different default, "Chinese", is ignored because the key now exists.
        Assert.Equal("English", GetFromINI("Options", "language", "English", configfile))
        Assert.Contains("language=English", IO.File.ReadAllText(file))
        Assert.Equal("English", GetFromINI("Options", "language", "Chinese", configfile))
    End Sub

    <Fact>
    Public Sub AddToINIAddsToAnExistingAndANewSectionWhateverTheCase()
        Dim file = UseConfig("[Options]" & vbCrLf & "splitdistance=10" & vbCrLf & vbCrLf & "[Data Analysis]" & vbCrLf & "COPfiltercutoff=0" & vbCrLf)

        ' "OPTIONS" differs in case from the file's [Options], and "Gait" is not in the file at
        ' all. This covers both an existing section and a new one.
        Assert.True(AddToINI("OPTIONS", "Language", "Japanese", configfile))
        Assert.True(AddToINI("Gait", "method", "2", configfile))

        Assert.Equal("Japanese", GetFromINI("options", "LANGUAGE", "English", configfile))
        Assert.Equal("2", GetFromINI("GAIT", "Method", "1", configfile))
        Assert.Equal("10", GetFromINI("Options", "SplitDistance", "20", configfile))
        Dim lines = IO.File.ReadAllLines(file)
        ' Only one header matches, so "OPTIONS" was matched to [Options] and no second section was
        ' made.
        Assert.Single(lines, Function(l) l.StartsWith("[options]", StringComparison.OrdinalIgnoreCase))
        ' The new key stays in its section, before [Data Analysis].
        Assert.True(Array.FindIndex(lines, Function(l) l.StartsWith("Language=")) < Array.IndexOf(lines, "[Data Analysis]"))
    End Sub
End Class
