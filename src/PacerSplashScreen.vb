Public NotInheritable Class PacerSplashScreen

    ''' <summary>
    ''' Replaces every placeholder text set in the designer, so change the shown values here.
    ''' </summary>
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set up the dialog text at runtime according to the application's assembly information.  

        'Application title
        ApplicationTitle.Text = My.Application.Info.Title

        'Copyright info
        Version.Text = "Version: " & PacerDeclares.VersionText
        ' The long date format follows the current culture, so wording differs between machines.
        LabelBuildDate.Text = "Build date: " & FormatDateTime(PacerDeclares.builddate, vbLongDate)
        Copyright.Text = PacerDeclares.CopyrightText

    End Sub

End Class
