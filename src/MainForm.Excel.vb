' Writes one row of run results per call into an Excel workbook held in excelobj: a performance
' summary on the first sheet and a gait analysis on the second. Form fields carry the shared
' state. exceloutput gates all output, testnew asks for fresh headers, and excelrow holds the next
' free row, which both sheets use in step. On the first call after testnew is set, titles and
' column names go into rows 1 and 2, and data starts at row 3. Each later call appends at the
' following row, with chained calls on excelobj compiled as late-bound calls under Option Strict
' Off.
Option Strict Off
Option Explicit On
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Partial Friend Class MainForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Reads the run totals and per-side step averages from form fields and from the current entry
	''' of Athlete. It formats them and writes them into the row numbered by excelrow on both
	''' sheets, then advances excelrow by one. When output is on, excelobj must expose at least two
	''' sheets.
	''' </summary>
	Public Sub WriteToExcel()
        Dim CellName As String
        Dim CellPointer As Integer
        ' Maps a zero-based column index to its Excel column letters, from 0 for "A" to 34 for
        ' "AI"; Dim (34) gives 35 slots. Only the header code indexes it. The data rows below
        ' spell their column letters out directly, so both must be kept aligned when a column is
        ' added or moved.
        Dim CellLetter(34) As String
        Dim cellrow As String

        CellLetter(0) = "A"
        CellLetter(1) = "B"
        CellLetter(2) = "C"
        CellLetter(3) = "D"
        CellLetter(4) = "E"
        CellLetter(5) = "F"
        CellLetter(6) = "G"
        CellLetter(7) = "H"
        CellLetter(8) = "I"
        CellLetter(9) = "J"
        CellLetter(10) = "K"
        CellLetter(11) = "L"
        CellLetter(12) = "M"
        CellLetter(13) = "N"
        CellLetter(14) = "O"
        CellLetter(15) = "P"
        CellLetter(16) = "Q"
        CellLetter(17) = "R"
        CellLetter(18) = "S"
        CellLetter(19) = "T"
        CellLetter(20) = "U"
        CellLetter(21) = "V"
        CellLetter(22) = "W"
        CellLetter(23) = "X"
        CellLetter(24) = "Y"
        CellLetter(25) = "Z"
        CellLetter(26) = "AA"
        CellLetter(27) = "AB"
        CellLetter(28) = "AC"
        CellLetter(29) = "AD"
        CellLetter(30) = "AE"
        CellLetter(31) = "AF"
        CellLetter(32) = "AG"
        CellLetter(33) = "AH"
        CellLetter(34) = "AI"

        ' With Excel output switched off, the method returns before touching the workbook and
        ' leaves excelrow unchanged.
        If exceloutput = False Then
            Exit Sub
        End If

        ' The header block runs once per new workbook. testnew is cleared at its end, so later
        ' calls go straight to appending data.
        If testnew = True Then
            'begin new Excel spreadsheet
            excelobj.Sheets(1).name = "Performance Summary"
            excelobj.Sheets(2).name = "Gait Analysis"
            'create header of excelfile
            excelrow = 1

            ' Str puts a leading space before a non-negative number, so Str(1) is " 1". Trim drops
            ' that space so that "A" & cellrow makes "A1" rather than "A 1", which would not be a
            ' valid range address.
            cellrow = Trim(Str(excelrow))
            'set font formate to bold
            excelobj.Sheets(1).Range("A" & cellrow & ":D" & cellrow).Font.Bold = True
            ' Row 1 holds only a title in A1, with A1:D1 set bold.
            excelobj.Sheets(1).Range("A" & cellrow).value = "Performance Analysis"
            excelrow = 2
            cellrow = Trim(Str(excelrow))
            CellPointer = 0
            ' Column names go in row 2, and CellPointer advances by one per name. The 18 names
            ' therefore land in A2 to R2, matching the 18 data columns A to R written below.
            excelobj.Sheets(1).Range("A" & cellrow & ":AI" & cellrow).Font.Bold = True
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TimeStamp"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "ID"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "Name"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "BW"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "Duration"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TotalDistance"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "AvgVel"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "PkVel"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TmPkVel"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "AvvgPower"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "PeakPower"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TmPeakPower"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "AvgHForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "PeakHForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TmPkHForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "AvgVForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "PeakVForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(1).Range(CellLetter(CellPointer) & cellrow).value = "TmPkVForce"
            CellPointer = CellPointer + 1
            ' Italics cover A2:Z2, which includes every name on this sheet since the last one sits
            ' in R2.
            excelobj.Sheets(1).Range("A" & cellrow & ":Z" & cellrow).Font.Italic = True
            ' The second sheet repeats the same two-row layout, restarting excelrow at 1 for its
            ' title.
            excelrow = 1
            cellrow = Trim(Str(excelrow))
            excelobj.Sheets(2).Range("A" & cellrow & ":D" & cellrow).Font.Bold = True
            excelobj.Sheets(2).Range("A" & cellrow).value = "Gait Analysis"
            excelrow = 2
            cellrow = Trim(Str(excelrow))
            CellPointer = 0
            excelobj.Sheets(2).Range("A" & cellrow & ":AI" & cellrow).Font.Bold = True
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "TimeStamp"
            ' Setting 1 directly gives the same result as incrementing from 0.
            CellPointer = 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "ID"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Name"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "BW"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Duration"
            CellPointer = CellPointer + 1
            ' From here on the names describe gait columns. The 32 names in total run from A2 to
            ' AF2, the same span as the data row written for this sheet.
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "TotalSteps"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Left"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Right"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgRate"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "RateLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "RateRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Ratio"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgLength"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "LengthLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "LengthRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "Ratio"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgHForce"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgHForceLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgHForceRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgHForceRatio"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgVForceLet"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgVForceLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgVForceRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgVForceRatio"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgWork"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgWorkLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgWorkRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgWorkRatio"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgPoweer"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgPowerLeft"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgPowerRight"
            CellPointer = CellPointer + 1
            excelobj.Sheets(2).Range(CellLetter(CellPointer) & cellrow).value = "AvgPowerRatio"
            CellPointer = CellPointer + 1
            ' Italics stop at Z, so the names in AA2 to AF2 are only bold, through the bold ranges
            ' over A2:AI2.
            excelobj.Sheets(2).Range("A" & cellrow & ":Z" & cellrow).Font.Italic = True
            excelobj.Sheets(2).Range("A" & cellrow & ":AI" & cellrow).Font.Bold = True

            ' After the header excelrow is 2, so this makes row 3 the first data row on both
            ' sheets.
            excelrow = excelrow + 1
            testnew = False
        End If


        ' write data for summary file
        cellrow = Trim(Str(excelrow))
        ' For the data row, cellrow is rebuilt from excelrow: an excelrow of 3 gives "3" and cell
        ' names "A3", "B3" and so on.
        CellName = "A" & cellrow
        ' TimeOfDay stamps the row with the current time of day only, not the date.
        excelobj.Sheets(1).Range(CellName).value = TimeOfDay
        ' Without a PlayerID, columns B to D stay blank for this row. The duration and result
        ' columns are still written.
        If Not (Athlete(CurrentAthlete).PlayerID Is Nothing) Then
            CellName = "B" & cellrow
            excelobj.Sheets(1).Range(CellName).value = Athlete(CurrentAthlete).PlayerID
            CellName = "C" & cellrow
            excelobj.Sheets(1).Range(CellName).value = Athlete(CurrentAthlete).Firstname & " " & Athlete(CurrentAthlete).Surname
            CellName = "D" & cellrow
            ' Format returns strings, so the cells receive text such as "72.50" for a body mass of
            ' 72.5. Body mass gets two decimals; every measured value below gets three.
            excelobj.Sheets(1).Range(CellName).value = Format(Athlete(CurrentAthlete).Bodymass, "0.00")
        End If
        CellName = "E" & cellrow
        ' Measured values are written as strings with three decimals, so a totaltime of 4.2
        ' becomes "4.200". The order of columns E to R must follow the header names Duration to
        ' TmPkVForce.
        excelobj.Sheets(1).Range(CellName).value = Format(totaltime, "0.000")
        CellName = "F" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(totaldistance, "0.000")
        CellName = "G" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(avgvelocity, "0.000")
        CellName = "H" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(peakvelocity, "0.000")
        CellName = "I" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(tmpkvelocity, "0.000")
        CellName = "J" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(avgpower, "0.000")
        CellName = "K" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(peakpower, "0.000")
        CellName = "L" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(tmpkpower, "0.000")
        CellName = "M" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(avghforce, "0.000")
        CellName = "N" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(peakhforce, "0.000")
        CellName = "O" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(tmpkhforce, "0.000")
        CellName = "P" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(avgvforce, "0.000")
        CellName = "Q" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(peakvforce, "0.000")
        CellName = "R" & cellrow
        excelobj.Sheets(1).Range(CellName).value = Format(tmpkvforce, "0.000")

        ' write data fot gait analysis file
        CellName = "A" & cellrow
        ' The gait sheet reuses cellrow, so one run gets the same row number on both sheets.
        ' Columns A to E repeat the identity and duration values written to the summary sheet.
        excelobj.Sheets(2).Range(CellName).value = TimeOfDay
        If Not (Athlete(CurrentAthlete).PlayerID Is Nothing) Then
            CellName = "B" & cellrow
            excelobj.Sheets(2).Range(CellName).value = Athlete(CurrentAthlete).PlayerID
            CellName = "C" & cellrow
            excelobj.Sheets(2).Range(CellName).value = Athlete(CurrentAthlete).Firstname & " " & Athlete(CurrentAthlete).Surname
            CellName = "D" & cellrow
            excelobj.Sheets(2).Range(CellName).value = Format(Athlete(CurrentAthlete).Bodymass, "0.00")
        End If
        CellName = "E" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(totaltime, "0.000")
        CellName = "F" & cellrow
        ' Total steps is the sum of the left and right counts, shown in the same three-decimal
        ' format: counts of 12 and 11 give "23.000".
        excelobj.Sheets(2).Range(CellName).value = Format(leftcount + rightcount, "0.000")
        CellName = "G" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(leftcount, "0.000")
        CellName = "H" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(rightcount, "0.000")
        CellName = "I" & cellrow
        ' Each average column is the plain mean of the left and right averages, not weighted by
        ' step counts. A left of 4.2 and a right of 3.8 give "4.000" even if one side had more
        ' steps.
        excelobj.Sheets(2).Range(CellName).value = Format((averageleftsteprate + averagerightsteprate) / 2, "0.000")
        CellName = "J" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftsteprate, "0.000")
        CellName = "K" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightsteprate, "0.000")
        CellName = "L" & cellrow
        ' The ratio comes straight from steprateratio; no ratio is derived in this method.
        excelobj.Sheets(2).Range(CellName).value = Format(steprateratio, "0.000")
        CellName = "M" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format((averageleftsteplength + averagerightsteplength) / 2, "0.000")
        CellName = "N" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftsteplength, "0.000")
        CellName = "O" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightsteplength, "0.000")
        CellName = "P" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(steplengthratio, "0.000")
        CellName = "Q" & cellrow
        ' Operand order in these means (right plus left) makes no difference to the result.
        excelobj.Sheets(2).Range(CellName).value = Format((averagerightstephforce + averageleftstephforce) / 2, "0.000")
        CellName = "R" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftstephforce, "0.000")
        CellName = "S" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightstephforce, "0.000")
        CellName = "T" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(stephforceratio, "0.000")
        CellName = "U" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format((averagerightstepvforce + averageleftstepvforce) / 2, "0.000")
        CellName = "V" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftstepvforce, "0.000")
        CellName = "W" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightstepvforce, "0.000")
        CellName = "X" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(stepvforceratio, "0.000")
        CellName = "Y" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format((averagerightstepwork + averageleftstepwork) / 2, "0.000")
        CellName = "Z" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftstepwork, "0.000")
        ' Columns past Z use two letters, AA to AF. These must line up with header indexes 26 to
        ' 31 in CellLetter.
        CellName = "AA" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightstepwork, "0.000")
        CellName = "AB" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(stepworkratio, "0.000")
        CellName = "AC" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format((averagerightsteppower + averageleftsteppower) / 2, "0.000")
        CellName = "AD" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averageleftsteppower, "0.000")
        CellName = "AE" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(averagerightsteppower, "0.000")
        CellName = "AF" & cellrow
        excelobj.Sheets(2).Range(CellName).value = Format(steppowerratio, "0.000")

        ' excelrow advances only after both sheets are written, which keeps them in step, so the
        ' next call writes to the following row, for example row 3 and then row 4.
        excelrow = excelrow + 1
    End Sub
End Class
