Imports ClosedXML.Excel

Public Class SquadExcelTests
    ''' <summary>A squad sheet as a coach keeps it: headings, then ID, first name, surname, body mass.</summary>
    Private Shared Function MakeSquadFile() As String
        ' PublicDocs is set by StartProgram, so the program must be started before a squad file is
        ' made.
        Dim file = Path.Combine(PublicDocs, "Squad.xlsx")
        Using book As New XLWorkbook()
            Dim sheet = book.Worksheets.Add("Squad")
            sheet.Cell(1, 1).Value = "ID"
            sheet.Cell(1, 2).Value = "First name"
            sheet.Cell(1, 3).Value = "Surname"
            sheet.Cell(1, 4).Value = "Body mass"
            sheet.Cell(2, 1).Value = "P1"
            sheet.Cell(2, 2).Value = "Ann"
            sheet.Cell(2, 3).Value = "Lee"
            sheet.Cell(2, 4).Value = 61.5
            sheet.Cell(3, 1).Value = "P2"
            sheet.Cell(3, 2).Value = "Bob"
            sheet.Cell(3, 3).Value = "Kay"
            sheet.Cell(3, 4).Value = 72.5
            book.SaveAs(file)
        End Using
        Return file
    End Function

    ''' <summary>Loads the squad the way the Squad tab's refresh does, then searches for Bob Kay.</summary>
    Private Shared Sub LoadSquadAndPickBob(ByVal main As MainForm)
        SquadFileName = MakeSquadFile()
        ' A button clicks only while its tab is shown.
        main.TabControl.SelectedTab = main.TabPageSquad
        ' The click does what the caption says. Setting the caption first therefore makes this
        ' click reload the list rather than open the file for editing.
        main.ButtonEditSquadFile.Text = "Refresh Squad List"
        main.ButtonEditSquadFile.PerformClick()
        ' Typing "kay" selects Bob Kay. The assertions that follow show the list index is
        ' zero-based (1) while CurrentAthlete is one-based (2).
        main.TextBoxSearchString.Text = "kay"
    End Sub

    <Fact>
    Public Sub SquadFileListsAthletesAndTheSelectedOneHeadsReportAndTrialFile()
        OnUI(Sub()
                 Dim main = StartProgram()
                 LoadSquadAndPickBob(main)
                 ' Each entry reads "ID - first name surname -" then two spaces and the body mass.
                 Assert.Equal(New String() {"P1 - Ann Lee -  61.5", "P2 - Bob Kay -  72.5"}, main.ListBoxSquad.Items.Cast(Of String)().ToArray())
                 Assert.Equal(1, main.ListBoxSquad.SelectedIndex)
                 Assert.Equal(2, CurrentAthlete)

                 main.TabControl.SelectedTab = main.TabPageReport
                 main.ButtonGenerateReport.PerformClick()
                 ' Carriage returns are stripped so the comparison holds whichever line ending the
                 ' rich text box gives back.
                 Assert.StartsWith("Performance Report" & vbLf & "ID: P2 " & vbLf & "Name: Bob Kay" & vbLf & "Bodyweight:  72.5", main.RichTextBoxReport.Text.Replace(vbCr, ""))

                 Dim trial = Path.Combine(PublicDocs, "DataFolder", "trial.dat")
                 ' The third line of the saved trial (index 2) holds the athlete's ID, names and
                 ' body mass.
                 main.SaveData(trial)
                 Assert.Matches("^P2 +Bob +Kay +72\.5", File.ReadAllLines(trial)(2))
             End Sub)
    End Sub

    <Fact>
    Public Sub ClickingIntoTheSearchBoxClearsItsPlaceholderForTheTypedText()
        OnUI(Sub()
                 Dim main = StartProgram()
                 Assert.Equal("Enter search text", main.TextBoxSearchString.Text)
                 LoadSquadAndPickBob(main)
                 ' OnLostFocus and OnGotFocus are protected, so they are reached through
                 ' reflection. This raises the focus events without the window actually holding
                 ' focus.
                 Dim focus = Function(name As String, c As Control) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
                 ' Once the list loses focus, the search box shows its placeholder again.
                 focus("OnLostFocus", main.ListBoxSquad)
                 Assert.Equal("Enter search text", main.TextBoxSearchString.Text)
                 ' Gaining focus clears the placeholder, so the appended "lee" is the whole search
                 ' text. That selects Ann Lee: index 0, athlete 1.
                 focus("OnGotFocus", main.TextBoxSearchString)
                 main.TextBoxSearchString.AppendText("lee")
                 Assert.Equal(0, main.ListBoxSquad.SelectedIndex)
                 Assert.Equal(1, CurrentAthlete)
             End Sub)
    End Sub

    <Fact>
    Public Sub WithExcelOutputOnATrialIsARowOnBothSheets()
        OnUI(Sub()
                 Dim main = StartProgram()
                 LoadSquadAndPickBob(main)
                 ' The box is ticked only around this one click and unticked straight after.
                 main.CheckBoxExcelOutput.Checked = True
                 ' The figures a finished trial leaves for the workbook.
                 totaltime = 12.5
                 totaldistance = 50.25
                 peakvelocity = 7.5
                 leftcount = 10
                 rightcount = 12
                 averageleftsteprate = 4.2
                 averagerightsteprate = 3.8
                 main.TabControl.SelectedTab = main.TabPageReport
                 main.ButtonSaveToExcel.PerformClick()
                 main.CheckBoxExcelOutput.Checked = False

                 Using book As New XLWorkbook(Path.Combine(PublicDocs, "Book1.xlsx"))
                     Dim summary = book.Worksheet(1)
                     Dim gait = book.Worksheet(2)
                     Assert.Equal("Performance Summary", summary.Name)
                     Assert.Equal("Gait Analysis", gait.Name)
                     Assert.Equal("TotalDistance", summary.Cell("F2").GetString())
                     Assert.True(summary.Cell("F2").Style.Font.Bold)
                     Assert.Equal("P2", summary.Cell("B3").GetString())
                     Assert.Equal("Bob Kay", summary.Cell("C3").GetString())
                     Assert.Equal("12.500", summary.Cell("E3").GetString())
                     Assert.Equal("50.250", summary.Cell("F3").GetString())
                     Assert.Equal("7.500", summary.Cell("H3").GetString())
                     Assert.Equal("TotalSteps", gait.Cell("F2").GetString())
                     Assert.Equal("P2", gait.Cell("B3").GetString())
                     ' TotalSteps is 10 + 12 = 22 steps. I3 is (4.2 + 3.8) / 2 = 4.000. Every
                     ' figure is stored as text with three decimals.
                     Assert.Equal("22.000", gait.Cell("F3").GetString())
                     Assert.Equal("4.000", gait.Cell("I3").GetString())
                     ' Headings are in row 2 and the one athlete in row 3, so row 4 stays empty
                     ' after a single save.
                     Assert.True(summary.Cell("A4").IsEmpty())
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub ASquadFileThatHasMovedIsFoundByBrowsingAndFoundAgainAtTheNextRefresh()
        OnUI(Sub()
                 Dim main = StartProgram()
                 ' This folder is never created, so the refresh cannot open the file and shows the
                 ' squad file dialog. The harness's timer clicks that dialog's Open button, which
                 ' keeps the name given to OpenFileDialogSquad.
                 SquadFileName = Path.Combine(PublicDocs, "Moved", "Squad.xlsx")
                 main.OpenFileDialogSquad.FileName = MakeSquadFile()
                 main.TabControl.SelectedTab = main.TabPageSquad
                 main.ButtonEditSquadFile.Text = "Refresh Squad List"
                 main.ButtonEditSquadFile.PerformClick()
                 Assert.Equal(2, main.ListBoxSquad.Items.Count)
                 ' ProgramDataDirectory follows the folder where the browsed file was found.
                 Assert.Equal(PublicDocs, ProgramDataDirectory)
                 ' Edit then Refresh opens it where it was found, with no second browse.
                 Messages.Clear()
                 ' The first click edits and the second refreshes. An empty Messages list means no
                 ' dialog appeared, so the refresh used the path found by browsing.
                 main.ButtonEditSquadFile.PerformClick()
                 main.ButtonEditSquadFile.PerformClick()
                 Assert.Empty(Messages)
                 Assert.Equal(2, main.ListBoxSquad.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub ASquadFileThatCannotBeOpenedIsReported()
        OnUI(Sub()
                 Dim main = StartProgram()
                 SquadFileName = Path.Combine(PublicDocs, "Broken.xlsx")
                 File.WriteAllText(SquadFileName, "not a workbook")
                 ' Text that ClosedXML cannot read as a workbook makes OpenExcelSquadFile return
                 ' False, and the status box names the file.
                 Assert.False(OpenExcelSquadFile())
                 Assert.Matches("Error opening squad file: .*Broken\.xlsx", main.TextBoxStatus.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub EditSquadFileHandsTheDesktopAPathThatExists()
        OnUI(Sub()
                 Dim main = StartProgram()
                 LoadSquadAndPickBob(main)
                 ' With the list loaded, this click is the Edit action, and afterwards the caption
                 ' offers a refresh.
                 main.ButtonEditSquadFile.PerformClick()
                 Assert.Equal("Refresh Squad List", main.ButtonEditSquadFile.Text)
                 ' xdg-open's stand-in records the address it was given in $PUBLIC/opened.txt.
                 Dim opened = Path.Combine(Environment.GetEnvironmentVariable("PUBLIC"), "opened.txt")
                 Dim wait = Stopwatch.StartNew()
                 ' The recording file appears after the click returns, so it is polled for up to
                 ' five seconds. Its last line is then the path that was handed over.
                 Do Until File.Exists(opened) OrElse wait.ElapsedMilliseconds > 5000
                     Threading.Thread.Sleep(50)
                 Loop
                 Assert.True(File.Exists(File.ReadAllLines(opened).Last()))
             End Sub)
    End Sub
End Class
