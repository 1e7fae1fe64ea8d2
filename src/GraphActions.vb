' Gives a small pop-up of actions for whichever chart tab of MainForm is visible: copying the
' plotted values as tab-separated text, copying the chart as a JPEG image, opening a print
' preview, and applying scale and offset corrections. The handlers read MainForm's tab visibility,
' checkboxes and chart axes directly, and the copy reads values indexed by sample or step number.
' The form opens at the mouse pointer and is pulled to the front by a timer that runs from load
' until close. Each correction button passes a data set name to PacerFunctions, then reruns the
' recalculation, report and plotting calls in the same fixed order.
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles

Public Class GraphActions

    ''' <summary>
    ''' Puts the form's top-left corner at the mouse pointer's screen position, so the pop-up
    ''' appears where the user clicked.
    ''' </summary>
    Private Sub GraphActions_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.Left = Cursor.Position.X
        Me.Top = Cursor.Position.Y

    End Sub

    ''' <summary>
    ''' Builds one text block with a header row of the chosen series names and then one row per
    ''' sample or step, tab-separated, so it pastes into a spreadsheet as columns.
    ''' </summary>
    Private Sub ButtonCopyGraphData_Click(sender As Object, e As EventArgs) Handles ButtonCopyGraphData.Click
        Dim i As Integer
        Dim TextString As String = ""
        Dim TabString As String = vbTab ' unicode character 9 is a tab character

        ' Clears the clipboard first, so the earlier contents are gone even before the new text is
        ' put there.
        Clipboard.Clear()

        ' Shows the wait cursor while the rows are built, since a wide axis range means many
        ' string appends; it is reset once the text is on the clipboard.
        Me.Cursor = Cursors.WaitCursor

        ' On the graph tab, the header and the row loop test the same checkboxes in the same
        ' order, which keeps every value under its own heading; adding a series means adding it to
        ' both lists.
        If MainForm.TabPageGraph.Visible Then
            TextString = TextString + "time" + TabString
            If MainForm.CheckBoxPlotDistance.Checked Then TextString = TextString + "displacement" + TabString
            If MainForm.CheckBoxPlotVelocity.Checked Then TextString = TextString + "velocity" + TabString
            If MainForm.CheckBoxPlotAcceleration.Checked Then TextString = TextString + "acceleration" + TabString
            If MainForm.CheckBoxPlotPower.Checked Then TextString = TextString + "power" + TabString
            If MainForm.CheckBoxPlotHForce.Checked Then TextString = TextString + "hforce" + TabString
            If MainForm.CheckBoxPlotVForce.Checked Then TextString = TextString + "vforce" + TabString
            TextString = TextString + vbNewLine


            ' Turns the visible bottom axis range from seconds into sample indices, so only the
            ' zoomed part is copied. With a SampleRate of 100 and an axis from 2.0 to 2.5 s, i
            ' runs from 200 to 250, giving 51 rows. CInt rounds half to even, so 2.345 s gives
            ' 234.
            For i = CInt(MainForm.TChartGraphs.Axes.Bottom.Minimum * SampleRate) To CInt(MainForm.TChartGraphs.Axes.Bottom.Maximum * SampleRate)

                ' Rebuilds the time from the index, so the row for i = 234 at 100 samples per
                ' second starts with 2.340.
                TextString = TextString & Format(i / SampleRate, "0.000") + TabString

                If MainForm.CheckBoxPlotDistance.Checked Then TextString = TextString & Format(distance(i), "0.000") + TabString
                If MainForm.CheckBoxPlotVelocity.Checked Then TextString = TextString & Format(velocity(i), "0.000") + TabString
                If MainForm.CheckBoxPlotAcceleration.Checked Then TextString = TextString & Format(acceleration(i), "0.000") + TabString
                If MainForm.CheckBoxPlotPower.Checked Then TextString = TextString & Format(power(i), "0.000") + TabString
                If MainForm.CheckBoxPlotHForce.Checked Then TextString = TextString & Format(hforce(i), "0.000") + TabString
                If MainForm.CheckBoxPlotVForce.Checked Then TextString = TextString & Format(vforce(i), "0.000") + TabString
                TextString = TextString + vbNewLine
            Next
        End If
        If MainForm.TabPageGait.Visible Then
            ' The stride chart shows either step measures against step numbers or the force
            ' profiles against seconds (PlotSeries); only the shown kind is copied.
            Dim stepaxis As Boolean = MainForm.TChartStride.Axes.Bottom.Title.Text.Contains("step count")
            ' The first column is headed "step" or "time", depending on which kind of data the
            ' stride chart shows.
            TextString = TextString + If(stepaxis, "step", "time") + TabString
            If MainForm.CheckBoxStepLength.Checked Then TextString = TextString + "steplength" + TabString
            If MainForm.CheckBoxStepRate.Checked Then TextString = TextString + "steprate" + TabString
            If MainForm.CheckBoxContactTime.Checked Then TextString = TextString + "contacttime" + TabString
            If MainForm.CheckBoxFlightTime.Checked Then TextString = TextString + "flighttime" + TabString
            ' The force headings are written only when the axis is in seconds, because only the
            ' time loop below writes force values.
            If Not stepaxis And MainForm.CheckBoxLeftVForce.Checked Then TextString = TextString + "leftvforce" + TabString
            If Not stepaxis And MainForm.CheckBoxRightVForce.Checked Then TextString = TextString + "rightvforce" + TabString
            If Not stepaxis And MainForm.CheckBoxLeftHForce.Checked Then TextString = TextString + "lefthforce" + TabString
            If Not stepaxis And MainForm.CheckBoxRightHForce.Checked Then TextString = TextString + "righthforce" + TabString
            TextString = TextString + vbNewLine


            If stepaxis Then
            ' Here the axis limits are already step numbers, so they are rounded to whole steps
            ' with no sample-rate scaling. An axis from 0.5 to 12.5 rounds half to even to steps 0
            ' through 12, giving 13 rows.
            For i = CInt(MainForm.TChartStride.Axes.Bottom.Minimum) To CInt(MainForm.TChartStride.Axes.Bottom.Maximum)

                TextString = TextString & Format(i, "0") + TabString

                If MainForm.CheckBoxStepLength.Checked Then TextString = TextString & Format(steplength(i), "0.000") + TabString
                If MainForm.CheckBoxStepRate.Checked Then TextString = TextString & Format(steprate(i), "0.000") + TabString
                If MainForm.CheckBoxContactTime.Checked Then TextString = TextString & Format(contacttime(i), "0.000") + TabString
                If MainForm.CheckBoxFlightTime.Checked Then TextString = TextString & Format(flighttime(i), "0.000") + TabString
                TextString = TextString + vbNewLine
            Next
            Else

            ' As on the graph tab, seconds are scaled by SampleRate into sample indices, and each
            ' row holds the left and right force values at that sample.
            For i = CInt(MainForm.TChartStride.Axes.Bottom.Minimum * SampleRate) To CInt(MainForm.TChartStride.Axes.Bottom.Maximum * SampleRate)

                TextString = TextString & Format(i / SampleRate, "0.000") + TabString

                If MainForm.CheckBoxLeftVForce.Checked Then TextString = TextString & Format(leftvforce(i), "0.000") + TabString
                If MainForm.CheckBoxRightVForce.Checked Then TextString = TextString & Format(rightvforce(i), "0.000") + TabString
                If MainForm.CheckBoxLeftHForce.Checked Then TextString = TextString & Format(lefthforce(i), "0.000") + TabString
                If MainForm.CheckBoxRightHForce.Checked Then TextString = TextString & Format(righthforce(i), "0.000") + TabString
                TextString = TextString + vbNewLine
            Next
            End If
        End If

        Clipboard.SetText(TextString)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Exports the visible chart as a 700 by 500 JPEG at full quality and in colour, placing the
    ''' image on the clipboard rather than in a file.
    ''' </summary>
    Private Sub ButtonCopyGraph_Click(sender As Object, e As EventArgs) Handles ButtonCopyGraph.Click

        If MainForm.TabPageGraph.Visible Then
            With MainForm.TChartGraphs.Export.Image.JPEG
                .Height = 500
                .Width = 700
                .GrayScale = False
                .Quality = 100
                .CopyToClipboard()
            End With
        End If

        If MainForm.TabPageGait.Visible Then
            With MainForm.TChartStride.Export.Image.JPEG
                .Height = 500
                .Width = 700
                .GrayScale = False
                .Quality = 100
                .CopyToClipboard()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the chart library's print preview for the chart on the visible tab, from which the
    ''' user can print.
    ''' </summary>
    Private Sub ButtonPrintGraph_Click(sender As Object, e As EventArgs) Handles ButtonPrintGraph.Click

        If MainForm.TabPageGraph.Visible Then
            MainForm.TChartGraphs.Printer.Preview()
        End If

        If MainForm.TabPageGait.Visible Then
            MainForm.TChartStride.Printer.Preview()
        End If

    End Sub

    ''' <summary>
    ''' When focus moves away, the form is raised and made TopMost, so it stays above the main
    ''' window.
    ''' </summary>
    Private Sub GraphActions_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Me.BringToFront()
        TopMost = True
    End Sub

    ''' <summary>
    ''' Starts the timer that keeps raising this form, and Closed stops it, so the timer runs only
    ''' while the pop-up is open.
    ''' </summary>
    Private Sub GraphActions_Load(sender As Object, e As EventArgs) Handles Me.Load

        TimerGraphActions.Enabled = True

    End Sub

    Private Sub GraphActions_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        TimerGraphActions.Enabled = False

    End Sub

    ''' <summary>
    ''' Each tick raises the form again, in case other windows have been brought over it.
    ''' </summary>
    Private Sub TimerGraphActions_Tick(sender As Object, e As EventArgs) Handles TimerGraphActions.Tick
        Me.BringToFront()
    End Sub

    Private Sub ButtonCompare_Click(sender As Object, e As EventArgs) Handles ButtonCompare.Click

        If ButtonCompare.Text = "Open Comparison" Then
            ButtonCompare.Text = "Close Comparison"
        Else
            ButtonCompare.Text = "Open Comparison"
        End If

    End Sub

    Private Sub ButtonRight1_Click(sender As Object, e As EventArgs) Handles ButtonRight1.Click

    End Sub

    Private Sub ButtonLeft1_Click(sender As Object, e As EventArgs) Handles ButtonLeft1.Click

    End Sub
    Private Sub ButtonLeft10_Click(sender As Object, e As EventArgs) Handles ButtonLeft10.Click

    End Sub

    Private Sub ButtonRight10_Click(sender As Object, e As EventArgs) Handles ButtonRight10.Click

    End Sub

    ''' <summary>
    ''' Applies the offset and scale correction to the horizontal force data, then reruns
    ''' differentiation, smoothing, gait measures, the performance report and the plots in that
    ''' order.
    ''' </summary>
    Private Sub ButtonApplyHForce_Click(sender As Object, e As EventArgs) Handles ButtonApplyHForce.Click ' apply correction to force data

        PacerFunctions.ScaleOffset("hforce")
        PacerFunctions.Differentiate()
        PacerFunctions.SmoothDataSets()
        PacerFunctions.GaitMeasures()
        MainForm.GeneratePerformanceReport()
        MainForm.PlotSeries()

        ' Puts the boxes back to 0.0 and 1.0, an offset and a factor that would leave the data
        ' unchanged.
        TextBoxOffset.Text = "0.0"
        TextBoxScaleFactor.Text = "1.0"

    End Sub

    ''' <summary>
    ''' The same sequence as the horizontal force button, with the vertical force data passed to
    ''' ScaleOffset.
    ''' </summary>
    Private Sub ButtonApplyVForce_Click(sender As Object, e As EventArgs) Handles ButtonApplyVForce.Click ' apply correction to force data

        PacerFunctions.ScaleOffset("vforce")
        PacerFunctions.Differentiate()
        PacerFunctions.SmoothDataSets()
        PacerFunctions.GaitMeasures()
        MainForm.GeneratePerformanceReport()
        MainForm.PlotSeries()

        TextBoxOffset.Text = "0.0"
        TextBoxScaleFactor.Text = "1.0"

    End Sub

    ''' <summary>
    ''' The same sequence again, with the distance data passed to ScaleOffset.
    ''' </summary>
    Private Sub ButtonApplyDistance_Click(sender As Object, e As EventArgs) Handles ButtonApplyDistance.Click ' apply correction to distance data

        PacerFunctions.ScaleOffset("distance")
        PacerFunctions.Differentiate()
        PacerFunctions.SmoothDataSets()
        PacerFunctions.GaitMeasures()
        MainForm.GeneratePerformanceReport()
        MainForm.PlotSeries()

        TextBoxOffset.Text = "0.0"
        TextBoxScaleFactor.Text = "1.0"

    End Sub

End Class
