Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The settings, the default program and its sounds live in the public documents folder.
        If Not FindProgramFolder() Then Exit Sub
        LoadSettings()
        programfolder = PPSPublicFolder
        soundfolder = PPSPublicFolder
        ' No trial has been recorded yet, so there is nothing unsaved.
        datasaved = True
        SetupProgramGrid()
        LoadSettingsIntoFields()
        ' The squad search box shows its placeholder until it gets focus.
        SquadListLostFocus()
        LabelSoftwareVersion.Text = "Version: " & VersionText
        LabelCopyright.Text = CopyrightText
        ChangeLanguage()
        XPVnInitialise()
    End Sub

    ''' <summary>
    ''' Adds a line to the status box on the Help tab and to PacerStatus.txt.
    ''' </summary>
    Public Sub StatusMessage(ByVal message As String)
        ReportStatus(message)
    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keep the stage cue in the middle of the dashboard.
        If LabelFlashMessage Is Nothing Then Exit Sub
        LabelFlashMessage.Left = (TabPageDashBoard.Width - LabelFlashMessage.Width) / 2
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ButtonStartStop.Text = "Stop" Then StartStopTest()
        ' Cancel on the unsaved prompt keeps the program open.
        e.Cancel = Not CheckIfSaved()
    End Sub

    Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        CleanUpForExit()
    End Sub
End Class
