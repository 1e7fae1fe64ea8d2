Imports System.Windows.Forms
Imports Steema.TeeChart.Drawing
Imports System.Drawing
Imports Steema.TeeChart

Public Class Console

    Private Sub Console_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Maximise the console window
        Me.WindowState = FormWindowState.Maximized

        ' Set the size of the pacer chart
        TChartConsole.Width = Me.Width
        ' The chart spans 20% to 95% of the form height, so a Height of 1000 puts it at 200 and
        ' 750 tall.
        TChartConsole.Height = Me.Height * 0.75
        TChartConsole.Left = 0
        TChartConsole.Top = Me.Height * 0.2

        ' Set the position of the score label
        LabelScore.Left = 0
        LabelScore.Top = 0

        ' Set the position of the percentage complete label
        LabelPercentComplete.Top = 0
        LabelPercentComplete.Left = Me.Width - LabelPercentComplete.Width

        ' Set the position of the console instruction label
        LabelConsoleInstruction.Left = (Me.Width - LabelConsoleInstruction.Width) / 2
        LabelConsoleInstruction.Top = 0

        ' Set the position of the console heart rate label
        LabelConsoleHeartRate.Left = (Me.Width - LabelConsoleHeartRate.Width) / 2
        LabelConsoleHeartRate.Top = 0

    End Sub

    ''' <summary>
    ''' Hide rather than close, so the form and its chart series stay for the next Show.
    ''' </summary>
    Private Sub TChartConsole_DoubleClick(sender As Object, e As System.EventArgs) Handles TChartConsole.DoubleClick

        ' Hide the console
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Keep this layout in step with Console_Load; Top values not set here stay as Load left them.
    ''' </summary>
    Private Sub Console_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize

        ' Set the size of the pacer chart
        TChartConsole.Width = Me.Width
        TChartConsole.Height = Me.Height * 0.75
        TChartConsole.Left = 0
        TChartConsole.Top = Me.Height * 0.2

        ' Set the position of the score label
        LabelScore.Left = 0
        LabelScore.Top = 0

        ' Set the position of the percentage complete label
        LabelPercentComplete.Left = Me.Width - LabelPercentComplete.Width

        ' Set the position of the console instruction label
        LabelConsoleInstruction.Left = (Me.Width - LabelConsoleInstruction.Width) / 2

        ' Set the position of the console heart rate label
        LabelConsoleHeartRate.Left = (Me.Width - LabelConsoleHeartRate.Width) / 2
        LabelConsoleHeartRate.Top = 0

    End Sub

End Class
