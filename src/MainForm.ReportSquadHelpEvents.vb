Option Strict Off
Option Explicit On
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ' Report, Excel, squad and help events. The desktop's browser and mail program are reached
    ' through xdg-open, the opener of this host.

    Private Sub CheckBoxExcelOutput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExcelOutput.CheckedChanged
        ' CleanUpExcel does nothing once exceloutput is False, so it runs before the flag drops.
        If CheckBoxExcelOutput.Checked Then
            exceloutput = True
            testnew = True
            SetupExcel()
        Else
            CleanUpExcel()
            exceloutput = False
        End If
    End Sub

    Private Sub ButtonSaveToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveToExcel.Click
        WriteToExcel()
    End Sub

    Private Sub ButtonGenerateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGenerateReport.Click
        GeneratePerformanceReport()
    End Sub

    Private Sub ButtonCopyReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopyReport.Click
        ' SetText refuses an empty string.
        If RichTextBoxReport.Text <> "" Then Clipboard.SetText(RichTextBoxReport.Text)
    End Sub

    Private Sub ButtonEmailReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEmailReport.Click
        OpenOnDesktop("mailto:?subject=" & Uri.EscapeDataString("Performance Report") & "&body=" & Uri.EscapeDataString(RichTextBoxReport.Text))
    End Sub

    Private Sub ButtonOpenSquadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenSquadFile.Click
        OpenSquadFile()
    End Sub

    Private Sub ButtonEditSquadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEditSquadFile.Click
        EditSquadFile()
    End Sub

    Private Sub ListBoxSquad_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSquad.SelectedIndexChanged
        SquadListIndexChanged()
    End Sub

    Private Sub ListBoxSquad_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSquad.LostFocus
        SquadListLostFocus()
    End Sub

    Private Sub TextBoxSearchString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSearchString.TextChanged
        SquadSearchStringChanged()
    End Sub

    Private Sub TextBoxSearchString_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSearchString.LostFocus, TextBoxSearchString.GotFocus
        SquadSearchGotFocus()
    End Sub

    Private Sub ButtonSupportWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSupportWebsite.Click
        OpenOnDesktop("http://www.vendor-support.example")
    End Sub

    Private Sub ButtonCopyTroubleShooterReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopyTroubleShooterReport.Click
        If TextBoxStatus.Text <> "" Then Clipboard.SetText(TextBoxStatus.Text)
    End Sub

    Private Sub LabelHardwareInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelHardwareInterface.Click
        ShowHardware()
    End Sub

    Private Sub TimerGeneral_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGeneral.Tick
        ShowHardware()
    End Sub

    ''' <summary>
    ''' Keeps the Help tab's hardware labels to the interface found.
    ''' </summary>
    Private Sub ShowHardware()
        Dim TheDevice As Object
        TheDevice = New XPVn_Support
        LabelHardwareInterface.Text = "Interface: " & TheDevice.GetDeviceName(Device)
        LabelHardwareModel.Text = "Model: " & ModelNumber
        LabelHardwareSerial.Text = "Serial: " & SerialNumber
        LabelHardwareVersion.Text = "Version: " & VersionNumber
        LabelHardwareManufacturer.Text = "Manufacturer: " & ManufacturerName
    End Sub

    ''' <summary>
    ''' Hands an address to the desktop's opener. Mono's shell execute here never reaches
    ''' xdg-open, so it is named. A file path the code joined with "\" takes this host's "/".
    ''' </summary>
    Friend Sub OpenOnDesktop(ByVal address As String)
        Process.Start("xdg-open", """" & address.Replace("\", "/") & """")
    End Sub
End Class
