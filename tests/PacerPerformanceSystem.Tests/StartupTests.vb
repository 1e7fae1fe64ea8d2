''' <summary>
''' Starts the program with splitdistance=20 appended to the shipped PPSConfig.ini. It checks that
''' start-up puts that value into the module field and the split distance list, reports the
''' configuration file in the status box, loads a four-stage default program into both the grid and
''' the Program array, and leaves a samplerate key in the file.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub StartupReadsSettingsAndLoadsTheDefaultProgram()
        OnUI(Sub()
                 Dim main = StartProgram("[Options]" & vbCrLf & "splitdistance=20" & vbCrLf)
                 Assert.Equal(20, CInt(splitdistance))
                 Assert.Equal("20", CStr(main.ListBoxSplitTimeDistance.SelectedItem))
                 Assert.Contains("Configuration file found", main.TextBoxStatus.Text)
                 Assert.Equal(4, programstages)
                 Assert.Equal("Walk", CStr(main.GridProgram(1, 0).Value).Trim())
                 Assert.Equal(60.0!, Program(3).start)
                 Assert.Contains("samplerate=", File.ReadAllText(Path.Combine(PublicDocs, "PPSConfig.ini")), StringComparison.OrdinalIgnoreCase)
             End Sub)
    End Sub
End Class

Public Class CommaDecimalTests
    <Fact>
    Public Sub OnACommaDecimalSystemTheCalibrationFactorsKeepTheirValue()
        OnUI(Sub()
                 Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                 ' OnUI runs every body on one shared thread, so the German culture set here is
                 ' restored in the Finally block. Without that, later tests would parse numbers
                 ' with a comma decimal.
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                 Try
                     Dim main = StartProgram()
                     ' The shipped PPSConfig.ini's factor, through the Options tab's box.
                     Assert.Equal(0.1!, hforcecal)
                     ' A two-point slope as the calibration runs leave it: 100 N more for 1000 counts more.
                     ADVForce1 = 2000
                     ADVForce2 = 3000
                     main.RadioButtonNUnits.Checked = True
                     main.TextBoxVForce1.Text = "100"
                     main.TextBoxVForce2.Text = "200"
                     ' The slope is (200 - 100) N over (3000 - 2000) counts, giving 0.1 N per
                     ' count.
                     main.CalculateVForceSlope()
                     Assert.Equal(0.1!, vforcecal)
                     SaveSettings()
                     ' The factor is written with a period even under de-DE, so the file reads the
                     ' same on any system.
                     Assert.Equal("0.1", GetFromINI("Sampling and Calibration", "vforcecal", "", configfile))
                 Finally
                     Threading.Thread.CurrentThread.CurrentCulture = culture
                 End Try
             End Sub)
    End Sub
End Class

Public Class LicenceTests
    <Fact>
    Public Sub ACurve3InterfaceWithoutALicenceIsForDemonstrationOnly()
        OnUI(Sub()
                 ' The variable picks the interface model the program starts on. The Finally block
                 ' removes it so later tests start on the default model.
                 Environment.SetEnvironmentVariable("PPS_XPV_MODEL", "curve3")
                 Try
                     WasConnected = False
                     Dim main = StartProgram()
                     Assert.True(WaitFor(Function() main.LabelMessage.Text = "Demonstration and analysis only", 10))
                     Assert.False(XPV7Interface)
                     Assert.Contains(Messages, Function(m) m.Contains("License code not found"))
                 Finally
                     Environment.SetEnvironmentVariable("PPS_XPV_MODEL", Nothing)
                 End Try
             End Sub)
    End Sub
End Class
