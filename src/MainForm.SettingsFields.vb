' Copies the stored device, filter, unit, calibration and treadmill settings into this form's
' controls, and saves a sample rate the user picks. LoadSettingsIntoFields first fixes the sample
' rate from the device type. It then selects list entries by their text and fills the text boxes,
' check box and radio buttons. ListBoxSampleRate_SelectedIndexChanged checks a newly picked rate
' against the velocity filter cutoff before storing and saving it. Because setting SelectedIndex
' raises that event, loading can itself cause a save.
Imports System.IO.Ports

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub LoadSettingsIntoFields()

        ' A device that matches none of these constants keeps its stored SampleRate. This runs
        ' before the list selection, so the list shows the rate that goes with the device.
        If PublicStorage.Device = Force_2_200Hz Then PublicStorage.SampleRate = 200
        If PublicStorage.Device = Force_3_200Hz Then PublicStorage.SampleRate = 200

        If PublicStorage.Device = Force_2_1000Hz Then PublicStorage.SampleRate = 1000
        If PublicStorage.Device = Force_2_1000Hz_XPV8 Then PublicStorage.SampleRate = 1000

        If PublicStorage.Device = Force_3_1000Hz Then PublicStorage.SampleRate = 1000
        If PublicStorage.Device = Force_3_1000Hz_XPV8 Then PublicStorage.SampleRate = 1000

        If PublicStorage.Device = Curve_3_200Hz Then PublicStorage.SampleRate = 200

        If PublicStorage.Device = Curve_3_1000Hz Then PublicStorage.SampleRate = 1000

        Try
            Dim f As Integer
            ' FindStringExact returns -1 when no item matches, and setting SelectedIndex to -1
            ' clears the selection. If the selection does change, the handler below runs, and it
            ' may store and save the rate.
            f = Me.ListBoxSampleRate.FindStringExact(NumberToStringLeadZero(PublicStorage.SampleRate))
            Me.ListBoxSampleRate.SelectedIndex = f
            ' FindString takes the first item that begins with the text, case-insensitively, while
            ' the unit lists below need an exact whole-item match.
            f = Me.ListBoxVFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.velocityfiltercutoff))
            Me.ListBoxVFilterCutoff.SelectedIndex = f
            f = Me.ListBoxDFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.distancefiltercutoff))
            Me.ListBoxDFilterCutoff.SelectedIndex = f
            f = Me.ListBoxVForceFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.vforcefiltercutoff))
            Me.ListBoxVForceFilterCutoff.SelectedIndex = f
            f = Me.ListBoxAccFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.accelerationfiltercutoff))
            Me.ListBoxAccFilterCutoff.SelectedIndex = f
            f = Me.ListBoxHForceFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.hforcefiltercutoff))
            Me.ListBoxHForceFilterCutoff.SelectedIndex = f
            f = Me.ListBoxCOPFilterCutoff.FindString(NumberToStringLeadZero(PacerDeclares.COPfiltercutoff))
            Me.ListBoxCOPFilterCutoff.SelectedIndex = f
            f = Me.ListBoxDistanceUnits.FindStringExact(PacerDeclares.distanceunits)
            Me.ListBoxDistanceUnits.SelectedIndex = f
            f = Me.ListBoxSpeedUnits.FindStringExact(PacerDeclares.speedunits)
            Me.ListBoxSpeedUnits.SelectedIndex = f
            f = Me.ListBoxForceUnits.FindStringExact(PacerDeclares.forceunits)
            Me.ListBoxForceUnits.SelectedIndex = f
            f = Me.ListBoxWorkUnits.FindStringExact(PacerDeclares.workunits)
            Me.ListBoxWorkUnits.SelectedIndex = f
            f = Me.ListBoxPowerUnits.FindStringExact(PacerDeclares.powerunits)
            Me.ListBoxPowerUnits.SelectedIndex = f
            f = Me.ListBoxSplitTimeDistance.FindStringExact(PacerDeclares.splitdistance)
            Me.ListBoxSplitTimeDistance.SelectedIndex = f

            ' The boxes' TextChanged handlers read these back with Val, which takes only a period.
            Me.TextBoxDistanceCalibration.Text = PacerDeclares.distancecalibration.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxHForceOffset.Text = PacerDeclares.hforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxVForceOffset.Text = PacerDeclares.vforceoffset.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxHForceCalFactor.Text = PacerDeclares.hforcecal.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxVForceCalFactor.Text = PacerDeclares.vforcecal.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxCurve3Friction.Text = PacerDeclares.friction.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.TextBoxCurve3Inertia.Text = PacerDeclares.totalinertia.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Me.CheckBoxCountInStage.Checked = PacerDeclares.countinstage
            ' Any other value, including an empty one, selects the pounds button.
            If PacerDeclares.forceunits = "Newtons" Then
                Me.RadioButtonNUnits.Checked = True
            Else
                Me.RadioButtonPoundsUnits.Checked = True
            End If

            ' A treadmill type that matches neither constant leaves both buttons as they were.
            If PacerDeclares.treadmilltype = forcetreadmill Then Me.RadioButtonForceTreadmill.Checked = True
            If PacerDeclares.treadmilltype = curve3 Then Me.RadioButtoncurve3.Checked = True
        Catch ex As Exception
            ' An exception stops the remaining assignments, but the controls already filled keep
            ' their new values.
            MsgBox("Error loading settings into the forms." & vbCrLf & ex.ToString)
        End Try

    End Sub
    Private Sub ListBoxSampleRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSampleRate.SelectedIndexChanged
        ' The chosen rate must be at least twice the velocity filter cutoff. For example, 200 Hz
        ' gives 100, so a 120 Hz cutoff is refused. A cutoff of zero always passes. Only the
        ' velocity cutoff is checked here.
        ' A data file's rate missing from the list clears the selection: that is not a rate of 0.
        If Me.ListBoxSampleRate.SelectedIndex < 0 Then Exit Sub
        ' Val reads the leading number of the item text. For example, an item of 1000 gives 500,
        ' so a cutoff of 500 or lower passes.
        If Val(Me.ListBoxSampleRate.SelectedItem) / 2 < PacerDeclares.velocityfiltercutoff Then
            MsgBox("Filter cutoff frequency must be less than half the sample rate or set to zero to turn OFF filter", MsgBoxStyle.Critical, "Set lower cutoff frequency or higher sample rate")
            ' The list keeps the refused item selected while SampleRate still holds the old rate,
            ' so the two differ until another item is chosen.
            Exit Sub
        End If
        PublicStorage.SampleRate = CInt(Val(Me.ListBoxSampleRate.SelectedItem))
        ' Every accepted change saves at once, including a change raised while
        ' LoadSettingsIntoFields is selecting the item.
        PacerFunctions.SaveSettings()
    End Sub
End Class
