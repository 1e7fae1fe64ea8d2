''' <summary>
''' Loads a squad list from an Excel workbook through COM automation and shows it in the main form's
''' list box, and separately manages an Excel instance used for output. OpenSquadFile and
''' EditSquadFile call OpenExcelSquadFile, which finds the file and sets the shared xlSquad,
''' xlSquadWbook and xlSquadSheet. LoadListBox then fills the shared Athlete array through
''' CountAthletesInSquad and ReadAthleteInfo, and CloseExcelSquadFile quits that Excel, so the sheet
''' can be read only between those calls. The search box handlers select the first matching list
''' entry, and CurrentAthlete follows the selection.
''' </summary>
Module ExcelFunctions
    ' Squad Functions
    Public Sub OpenSquadFile()
        ' Open the Excel spreadsheet
        MainForm.OpenFileDialogSquad.InitialDirectory = datafolder
        MainForm.OpenFileDialogSquad.Filter = "Excel files (*.xl*)|*.xl*|All files (*.*)|*.*"
        ' Clearing FileName first lets the empty-name check below detect a cancelled dialog.
        MainForm.OpenFileDialogSquad.FileName = ""
        MainForm.OpenFileDialogSquad.ShowDialog()
        If MainForm.OpenFileDialogSquad.FileName <> "" Then
            SquadFileName = MainForm.OpenFileDialogSquad.FileName

            ' The list and label are updated only when the workbook opens. OpenExcelSquadFile may
            ' itself replace SquadFileName with a found or browsed path.
            If OpenExcelSquadFile() Then

            ' Determine filename without worrying about a path
            If InStr(SquadFileName, "\") = 0 And InStr(SquadFileName, "/") = 0 Then
                SquadFileName = ProgramDataDirectory + "\" + SquadFileName
            End If

            ' Read the squad information from the spreadsheet and load the listbox
            LoadListBox()
            ' The Athlete array already holds the rows at this point, so Excel can be closed
            ' before the label is updated.
            CloseExcelSquadFile()
            MainForm.LabelSquadFileName.Text = FileNameOnly(SquadFileName)
            End If
        End If


    End Sub
    Private Sub LoadListBox()
        ' Empties the squad list box and refreshes it with the contents of the squad spreadsheet
        Dim count As Integer
        ' Athlete is used 1-based, and NumAthletes is reset here, so it always reflects the last
        ' load.
        MainForm.ListBoxSquad.Items.Clear()
        NumAthletes = CountAthletesInSquad()
        For count = 1 To NumAthletes
            If Athlete(count).PlayerID = "" Then
                Athlete(count).PlayerID = "NA"
            End If
            If Athlete(count).Firstname = "" Then
                Athlete(count).Firstname = "NA"
            End If
            If Athlete(count).Surname = "" Then
                Athlete(count).Surname = "NA"
            End If
            If Athlete(count).Bodymass = 0 Then
                Athlete(count).Bodymass = 0
            End If
            ' Each entry looks like "P01 - First Last -  72.5", because Str$ puts a leading space
            ' before a non-negative number. FindAthlete searches these display strings.
            MainForm.ListBoxSquad.Items.Add(Athlete(count).PlayerID + " - " + Athlete(count).Firstname + " " + Athlete(count).Surname + " - " + Str$(Athlete(count).Bodymass))
        Next count
    End Sub
    Public Sub EditSquadFile()
        ' The button caption also serves as the mode flag. The first click hands the file to
        ' MainForm.OpenOnDesktop for editing, and the next click rereads the workbook and restores
        ' the caption.
        If MainForm.ButtonEditSquadFile.Text = "Edit Squad File" Then
            If InStr(SquadFileName, "\") = 0 And InStr(SquadFileName, "/") = 0 Then
                SquadFileName = ProgramDataDirectory + "\" + SquadFileName
            End If
            MainForm.OpenOnDesktop(SquadFileName)
            MainForm.ButtonEditSquadFile.Text = "Refresh Squad List"
        Else
            If OpenExcelSquadFile() Then
            LoadListBox()
            CloseExcelSquadFile()
            End If
            MainForm.ButtonEditSquadFile.Text = "Edit Squad File"
        End If


    End Sub
    Public Sub SquadSearchGotFocus()
        ' The grey "Enter search text" caption acts as a placeholder. It is cleared on entry, and
        ' put back only when the box is empty.
        If MainForm.TextBoxSearchString.Text = "Enter search text" Then
            MainForm.TextBoxSearchString.Text = ""
            MainForm.TextBoxSearchString.ForeColor = Color.Black
        ElseIf MainForm.TextBoxSearchString.Text = "" Then
            MainForm.TextBoxSearchString.ForeColor = Color.LightGray
            MainForm.TextBoxSearchString.Text = "Enter search text"
        End If
    End Sub
    Public Sub SquadListLostFocus()
        ' Search box greyed out until the getfocus when the placeholder text grey is removed
        MainForm.TextBoxSearchString.ForeColor = Color.LightGray
        MainForm.TextBoxSearchString.Text = "Enter search text"
    End Sub
    Public Sub SquadSearchStringChanged()
        FindAthlete()
    End Sub
    Public Function FindAthlete() As Integer
        Dim count As Integer
        For count = 0 To MainForm.ListBoxSquad.Items.Count - 1
            ' The match is a case-insensitive substring test on the display text, so it can hit an
            ' ID, a name or the mass. An empty search matches the first entry, because InStr
            ' returns 1 for an empty search string.
            If InStr(LCase(MainForm.ListBoxSquad.Items(count)), LCase(MainForm.TextBoxSearchString.Text)) Then
                MainForm.ListBoxSquad.SetSelected(count, True)
                ' The result is 1-based to match Athlete, with 0 meaning no match.
                FindAthlete = count + 1
                Exit Function
            End If
        Next count
        FindAthlete = 0
    End Function
    Public Sub SquadListIndexChanged()
        ' With nothing selected, SelectedIndex is -1, so CurrentAthlete becomes 0, below the first
        ' athlete slot.
        CurrentAthlete = MainForm.ListBoxSquad.SelectedIndex + 1
    End Sub
    ' Excel functions
    Public Sub SetupExcel()
        ' The exceloutput flag gates every step for the output instance, here and in CleanUpExcel.
        If exceloutput = False Then Exit Sub
        excelobj = CreateObject("excel.application")
        excelobj.Workbooks.Add()
        excelobj.Worksheets.Add()
        excelobj.Worksheets.Add()
        ReportStatus(vbCrLf + "Excel loaded and ready for data entry")
        If excelobj Is Nothing Then
            ReportStatus(vbCrLf + "There was a problem loading Microsoft Excel")
            MsgBox("Error encountered: Excel spreadsheet could not be created.")
            Exit Sub
        End If
        ReportStatus(vbCrLf + "Microsoft Excel spreadsheet has been successfully created")
        excelobj.Visible = True

    End Sub
    Public Sub CleanUpExcel()
        If exceloutput = False Then Exit Sub
        If excelobj Is Nothing Then
            ReportStatus(vbCrLf + "Microsoft Excel object not created")
            Exit Sub
        Else
            ReportStatus(vbCrLf + "Microsoft Excel has been loaded successfully")
        End If

        ' Quitting closes the Excel process, and clearing the reference releases the COM object.
        excelobj.Quit()
        excelobj = Nothing
    End Sub
    Public Function OpenExcelSquadFile() As Boolean
        Dim DefaultSquadPath As String
        ' First look if the file can be found in the location specified
        ReportStatus(vbCrLf + "Looking for squad file: " + SquadFileName)
        ' The search order is the path as given, then two shared-documents folders with only the
        ' file name, then a folder browse by the user. Each step resets ProgramDataDirectory to
        ' the folder tried, and later bare file names get that folder as a prefix.
        If Dir(SquadFileName) = "" Then
            ReportStatus(vbCrLf + "Unable to find squad file: " + SquadFileName + "Trying another location")
            ' Under Windows 7, there is another place that the squad file can be held
            ' It can be retrieved automatically if there is a filename specified (Squad.xls)
            ProgramDataDirectory = "C:\Documents and Settings\All Users\Documents\Ballistic Measurement System"
            DefaultSquadPath = ProgramDataDirectory + "\" + FileNameOnly(SquadFileName)
            ReportStatus(vbCrLf + "Looking for squad file: " + DefaultSquadPath)
            If Dir(DefaultSquadPath) = "" Then
                ReportStatus(vbCrLf + "Unable to find squad file: " + DefaultSquadPath + "Trying another location")
                ProgramDataDirectory = "C:\Documents and Settings\All Users\Shared Documents\Ballistic Measurement System"
                DefaultSquadPath = ProgramDataDirectory + "\" + FileNameOnly(SquadFileName)
                ReportStatus(vbCrLf + "Looking for squad file: " + DefaultSquadPath)
                If Dir(DefaultSquadPath) = "" Then
                    ReportStatus(vbCrLf + "Unable to find squad file: " + DefaultSquadPath)
                    MsgBox("Please browse the folders to find the squad file (e.g. Squad.xls). They will be located in a folder called 'Ballistic Measurement System' under 'All Users' or 'Public' folder", vbInformation, "Select squad file")
                    MainForm.OpenFileDialogSquad.ShowDialog()
                    SquadFileName = MainForm.OpenFileDialogSquad.FileName
                    ProgramDataDirectory = PathOnly(SquadFileName)
                Else
                    SquadFileName = DefaultSquadPath
                    ProgramDataDirectory = PathOnly(SquadFileName)
                End If
            Else
                SquadFileName = DefaultSquadPath
                ProgramDataDirectory = PathOnly(SquadFileName)
            End If
        End If

        ' Any error from here on jumps to dberror, so the function returns False instead of
        ' throwing.
        On Error GoTo dberror
        xlSquad = CreateObject("Excel.Application")
        ' make sure the path name is included which is vital for the next step and also to SaveAs later
        If InStr(SquadFileName, "\") = 0 And InStr(SquadFileName, "/") = 0 Then SquadFileName = ProgramDataDirectory + "\" + SquadFileName
        xlSquadWbook = xlSquad.Workbooks.Open(SquadFileName)
        xlSquad.Visible = False
        ' Only the first worksheet of the first workbook is read. This Excel instance was just
        ' created, so that workbook is the squad file.
        xlSquadSheet = xlSquad.Workbooks(1).Worksheets(1)
        xlSquadSheet.Select()
        OpenExcelSquadFile = True
        Exit Function
dberror:
        ReportStatus(vbCrLf + "Error opening squad file: " + SquadFileName)
        ' An Excel started above is closed again; after a failed CreateObject there is none.
        If xlSquad IsNot Nothing Then xlSquad.Quit()
        xlSquad = Nothing
        ' The error handler is cleared before the function returns.
        On Error GoTo 0
        OpenExcelSquadFile = False
    End Function
    Public Function CountAthletesInSquad() As Integer
        ' Rows are read until one has all four fields empty or zero, and that blank row is also
        ' loaded into Athlete. For example, with athletes in sheet rows 2 to 4, counts 1 to 3 load
        ' them, count 4 reads blank row 5, and the loop ends at 5, so 5 - 2 = 3 is returned. Data
        ' below a blank row is never read.
        Dim count As Integer = 1
        Cursor.Current = Cursors.WaitCursor
        Do
            ReadAthleteInfo(count)
            count = count + 1
        Loop Until (Athlete(count - 1).PlayerID = "" And Athlete(count - 1).Firstname = "" And Athlete(count - 1).Surname = "" And Athlete(count - 1).Bodymass = 0.0)
        Cursor.Current = Cursors.Default
        Return count - 2
    End Function
    Public Sub ReadAthleteInfo(ByVal count As Integer)
        ' Athlete count is read from sheet row count + 1, so row 1 is skipped as headings. An
        ' empty cell yields Nothing, which VB compares as equal to "".
        Athlete(count).PlayerID = xlSquadSheet.Cells(count + 1, 1).value
        Athlete(count).Firstname = xlSquadSheet.Cells(count + 1, 2).value
        Athlete(count).Surname = xlSquadSheet.Cells(count + 1, 3).value
        ' Val turns an empty or non-numeric cell into 0.
        Athlete(count).Bodymass = Val(xlSquadSheet.Cells(count + 1, 4).value)
    End Sub
    Public Sub CloseExcelSquadFile()
        ' This must follow a successful OpenExcelSquadFile, because it uses the xlSquad set there.
        xlSquad.Quit()
        xlSquad = Nothing
        xlSquadWbook = Nothing
    End Sub
    Public Function ReportExcelVersion() As String
        ' If Excel cannot be created, every later line fails silently and the function returns the
        ' empty string set below.
        On Error Resume Next ' Defer error trapping.

        Dim excelapp As Object ' Dimension variable.
        ReportExcelVersion = ""
        excelapp = CreateObject("Excel.Application") ' Create an Excel object.

        ' The version property gives Excel's version text, not the application object.
        ReportExcelVersion = excelapp.version ' add .version to read excel version instead of entire object
        excelapp.Quit()
        excelapp = Nothing ' Release the object.
    End Function
End Module
