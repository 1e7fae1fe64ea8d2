' Turns the program grid into the shared stage table, then maps elapsed time to a stage on each
' ProgramStatus call and drives the display, brake and countdown cues from it. CommitGridChanges
' must run first. It fills PacerDeclares.Program and programstages, which ProgramStatus reads as
' stage start times, with each stage ending at the next entry's start. The programstage field and
' the three cue flags persist between ProgramStatus calls, so stage entry actions and each
' countdown cue fire once per stage. When elapsed time falls in no stage interval, the run is
' stopped through ButtonStartProgram.
Option Explicit On
Option Strict Off

Imports VB = Microsoft.VisualBasic

Imports System.Runtime.InteropServices
Imports Steema.TeeChart
Imports SourceGrid2

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once the countdown drops under 3 s in the current stage and cleared on entering a stage,
    ''' so the three-second beep and flash fire at most once per stage.
    ''' </summary>
    Private threeSecondCueGiven As Boolean
    ' The stage whose start ProgramStatus has acted on; 0 before the first (ButtonStartProgram).
    Private programstage As Integer

#Region " Windows Form Designer generated code "

#End Region

    Public Sub CommitGridChanges()
        PacerDeclares.programdescription = TextBoxProgramDescription.Text
        Dim row As Integer
        ' The stage count is the number of rows before the first blank stage name: with names in
        ' rows 1 to 4 and row 5 empty, it is 4. If all 1000 rows are filled, programstages keeps
        ' its previous value.
        For row = 1 To 1000
            If Trim(CStr(GridProgram(row, 0).Value)) = "" Then
                PacerDeclares.programstages = row - 1
                Exit For
            End If
        Next
        ClearProgramArray()
        ' Rows are copied in grid order, so stages must be listed by ascending start time for
        ' ProgramStatus's interval test to find them. A start, speed or load cell that CSng cannot
        ' convert throws here.
        For row = 1 To PacerDeclares.programstages
            PacerDeclares.Program(row).stage = CStr(GridProgram(row, 0).Value)
            PacerDeclares.Program(row).start = CSng(GridProgram(row, 1).Value)
            PacerDeclares.Program(row).speed = CSng(GridProgram(row, 2).Value)
            PacerDeclares.Program(row).load = CSng(GridProgram(row, 3).Value)
            PacerDeclares.Program(row).instruction = CStr(GridProgram(row, 4).Value)
            PacerDeclares.Program(row).soundfile = CStr(GridProgram(row, 5).Value)
        Next
        CreatePacerFromProgram()
    End Sub

    Public Sub ProgramStatus()
        Dim stage As Integer
        Dim timeLeft As Single
        ' Stages are tested in order and the loop exits on the first match, so at an exact
        ' boundary the earlier stage wins: with starts 0 and 60, elapsed 60 still belongs to stage
        ' 1. A stage's end is the next entry's start, so the last stage relies on the entry after
        ' it. With zero stages the loop does nothing.
        For stage = 1 To PacerDeclares.programstages
            If PacerDeclares.elapsedtime >= PacerDeclares.Program(stage).start And PacerDeclares.elapsedtime <= PacerDeclares.Program(stage + 1).start Then
                ' A stage change is detected by the stage number, so two consecutive stages with
                ' the same name each get their flash, brake setting and latch reset.
                If stage <> programstage Then
                    programstage = stage
                    LabelStage.Text = "Stage: " & PacerDeclares.Program(stage).stage
                    If CheckBoxVisualStageCue.Checked Then
                        LabelFlashMessage.Text = PacerDeclares.Program(stage).instruction
                        LabelFlashMessage.BringToFront()
                        LabelFlashMessage.Visible = True
                        If CheckBoxShowGameConsole.Checked Then
                            My.Forms.Console.LabelConsoleInstruction.Text = PacerDeclares.Program(stage).instruction
                            My.Forms.Console.LabelConsoleInstruction.Visible = True
                            My.Forms.Console.LabelConsoleInstruction.BringToFront()
                        End If
                    End If
                    ' messagestart marks when the current flash appeared. Each countdown cue also
                    ' resets it, so every message stays up about 2000 ms before the check below
                    ' hides it.
                    PacerDeclares.messagestart = PacerFunctions.timeGetTime()
                    ' In demo mode the brake hardware is left alone, but the brake control still
                    ' shows the stage load.
                    If Not PacerDeclares.demo Then PacerFunctions.AdjustBrakeSetting(PacerDeclares.Program(stage).load)
                    NumericUpDownBrake.Value = CDec(PacerDeclares.Program(stage).load)
                    oneSecondCueGiven = False
                    twoSecondCueGiven = False
                    threeSecondCueGiven = False
                End If
                If PacerFunctions.timeGetTime() - PacerDeclares.messagestart > 2000 Then
                    LabelFlashMessage.Visible = False
                    LabelFlashMessage.SendToBack()
                    If CheckBoxShowGameConsole.Checked Then My.Forms.Console.LabelConsoleInstruction.Visible = False
                End If
                LabelInstruction.Text = PacerDeclares.Program(stage).instruction
                PacerDeclares.targetspeed = PacerDeclares.Program(stage).speed
                LabelTargetSpeed.Text = "Target speed: " & CStr(PacerDeclares.Program(stage).speed)
                LabelStageTime.Text = "End of stage: " & Format(PacerDeclares.Program(stage + 1).start - PacerDeclares.elapsedtime, "0.0")
                ' For example, with the next stage starting at 60 and elapsed 57.5, this gives
                ' 2.5: the three-second cue fires and the two-second cue waits.
                timeLeft = PacerDeclares.Program(stage + 1).start - PacerDeclares.elapsedtime
                ' The countdown runs only when countinstage is set, and it shows the next stage's
                ' instruction. The 3 and 2 second cues beep, while the 1 second cue plays the next
                ' stage's sound file instead, if sound cues are on.
                If PacerDeclares.countinstage Then
                    ' If calls are far enough apart, several thresholds can pass at once; each cue
                    ' then fires in the same call and the last text set is the one shown.
                    If timeLeft < 3 And Not threeSecondCueGiven Then
                        Beep()
                        threeSecondCueGiven = True
                        If CheckBoxVisualStageCue.Checked Then
                            LabelFlashMessage.Text = PacerDeclares.Program(stage + 1).instruction & " in 3"
                            LabelFlashMessage.Visible = True
                            LabelFlashMessage.BringToFront()
                            If CheckBoxShowGameConsole.Checked Then
                                My.Forms.Console.LabelConsoleInstruction.Text = PacerDeclares.Program(stage + 1).instruction & " in 3"
                                My.Forms.Console.LabelConsoleInstruction.Visible = True
                            End If
                        End If
                        PacerDeclares.messagestart = PacerFunctions.timeGetTime()
                    End If
                    If timeLeft < 2 And Not twoSecondCueGiven Then
                        Beep()
                        twoSecondCueGiven = True
                        If CheckBoxVisualStageCue.Checked Then
                            LabelFlashMessage.Text = PacerDeclares.Program(stage + 1).instruction & " in 2"
                            LabelFlashMessage.Visible = True
                            LabelFlashMessage.BringToFront()
                            If CheckBoxShowGameConsole.Checked Then
                                My.Forms.Console.LabelConsoleInstruction.Text = PacerDeclares.Program(stage + 1).instruction & " in 2"
                                My.Forms.Console.LabelConsoleInstruction.Visible = True
                            End If
                        End If
                        PacerDeclares.messagestart = PacerFunctions.timeGetTime()
                    End If
                    If timeLeft < 1 And Not oneSecondCueGiven Then
                        If CheckBoxSoundCues.Checked Then My.Computer.Audio.Play(PacerDeclares.soundfolder & PacerDeclares.Program(stage + 1).soundfile, AudioPlayMode.Background)
                        oneSecondCueGiven = True
                        If CheckBoxVisualStageCue.Checked Then
                            LabelFlashMessage.Text = PacerDeclares.Program(stage + 1).instruction & " in 1"
                            LabelFlashMessage.Visible = True
                            LabelFlashMessage.BringToFront()
                            If CheckBoxShowGameConsole.Checked Then
                                My.Forms.Console.LabelConsoleInstruction.Text = PacerDeclares.Program(stage + 1).instruction & " in 1"
                                My.Forms.Console.LabelConsoleInstruction.Visible = True
                            End If
                        End If
                        PacerDeclares.messagestart = PacerFunctions.timeGetTime()
                    End If
                End If
                Exit For
            End If
            ' Reached only when no stage interval, the last included, contains the elapsed time,
            ' for example past the final end time. The last stage's details are shown and its
            ' sound played, then the run ends by clearing programrunning and clicking the start
            ' button.
            If stage = PacerDeclares.programstages Then
                LabelStage.Text = "Stage: " & PacerDeclares.Program(stage).stage
                LabelInstruction.Text = PacerDeclares.Program(stage).instruction
                LabelTargetSpeed.Text = "Target speed: " & CStr(PacerDeclares.Program(stage).speed)
                PacerDeclares.targetspeed = PacerDeclares.Program(stage).speed
                LabelStageTime.Text = "End of stage: 0.0"
                If CheckBoxSoundCues.Checked Then My.Computer.Audio.Play(PacerDeclares.soundfolder & PacerDeclares.Program(stage).soundfile, AudioPlayMode.Background)
                PacerDeclares.programrunning = False
                ButtonStartProgram.PerformClick()
                LabelFlashMessage.Visible = False
            End If
        Next
    End Sub

End Class
