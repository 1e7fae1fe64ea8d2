Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module FunctionLibrary


    Public Sub ReportStatus(ByVal status As String)
        MainForm.TextBoxStatus.Text = MainForm.TextBoxStatus.Text + status + vbCrLf
        Try
            ' Append mode adds to the end of the file and keeps earlier lines. File number 3 is
            ' closed again before returning.
            FileOpen(3, (PPSPublicFolder + "\PacerStatus.txt"), OpenMode.Append)
            PrintLine(3, status)
            FileClose(3)
        Catch ex As Exception
            MsgBox("Problem opening file to save status")
        End Try

    End Sub

    Function FileNameOnly(ByVal fname As String) As String
        ' A slash, as in the paths Mono's file dialogs give, serves as a backslash.
        fname = Replace(fname, "/", "\")
        Do
            ' Each pass drops everything up to and including the first backslash: "C:\a\b.txt"
            ' becomes "a\b.txt", then "b.txt". A name with no backslash is returned unchanged.
            fname = Strings.Right(fname, Strings.Len(fname) - InStr(fname, "\"))
        Loop While InStr(fname, "\") <> 0
        FileNameOnly = fname
    End Function

    Function PathOnly(ByVal fname As String) As String
        Dim i As Integer
        Do
            i = i + 1
        Loop While InStr(i, fname, "\") <> 0 Or InStr(i, fname, "/") <> 0
        ' The loop stops with i one past the last backslash or slash, so i - 2 drops it:
        ' "C:\a\b.txt" stops at i = 6 and gives "C:\a".
        PathOnly = VB.Left(fname, i - 2)
    End Function

    Function CheckValidLicense() As Boolean
        Dim datevalue As Date = Date.Now

        If SerialNumber = Nothing Then
            Exit Function
        End If
        ' Only an interface that the licence refuses below puts the program in demonstration mode.
        demo = False

        ' Only these device codes are checked. Any other device returns False without a message.
        If Device = 7 Or Device = 13 Or Device = 17 Then
            XPV7Interface = True
            licenseinfo = GetLicenseInfo(SerialNumber, PPSPublicFolder & "\PPSLicense.enc", "<LICENSE_FILE_KEY>")
            If licenseinfo <> "Serial number not found" Then ParseLicenseInfo(licenseinfo)
            ' Days truncates toward zero, so an expiry under 24 hours away gives 0 and counts as
            ' expired below.
            daystoexpiry = licenseexpire.Subtract(datevalue).Days

            If licensenum = SerialNumber Then
                CheckValidLicense = True
                ReportStatus("License found for XPV7 Interface")

                'check expiry date
                If daystoexpiry >= 1 Then
                    CheckValidLicense = True
                    ReportStatus("License valid for another " & Str(daystoexpiry) & " days")
                    MainForm.LabelMessage.Text = "XPV7 Interface found and software license is valid"
                Else
                    MsgBox("License expired " & Str(daystoexpiry) & " days and is no longer valid for XPV7 Interface serial number: " + XPV7SerialNumber & vbCrLf & "Please contact www.vendor-support.example for support")
                    ReportStatus("License License expired " & Str(daystoexpiry) & " days" & vbCrLf & "Please contact www.vendor-support.example for support" & vbCrLf)
                    XPV7Interface = False
                    MainForm.LabelMessage.Text = "Demonstration and analysis only"
                    demo = True
                    CheckValidLicense = False
                End If
            Else
                MsgBox("License code not found for XPV7 Interface serial number: " + XPV7SerialNumber & vbCrLf & "Please contact www.vendor-support.example for support")
                ReportStatus("License not found for XPV7 Interface" + XPV7SerialNumber & vbCrLf & "Please contact www.vendor-support.example for support" & vbCrLf)
                XPV7Interface = False
                MainForm.LabelMessage.Text = "Demonstration and analysis only"
                demo = True
                CheckValidLicense = False
            End If
            Exit Function
        End If
    End Function

    Sub CheckDateLegal()
        ' The build date must be at least one whole day in the past. A clock set on or before the
        ' build day closes the main form.
        If DateTime.Now.Subtract(builddate).Days < 1 Then
            MsgBox("Critical error number 666. Exiting program", MsgBoxStyle.Critical, "Critical Error")
            MainForm.Close()
        End If
    End Sub

    Sub CheckForUpdate()
        ' Set the URLs for the program versions and the program files.
        Dim file_url As String = "http://your.domain.com/Program.zip"
        Dim version_url As String = "http://your.domain.com/Program_version.html"

        ' Create the WebRequest.
        Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(version_url)

        ' Get the response.
        Dim response As System.Net.HttpWebResponse = request.GetResponse

        ' Read the file into an Bytes array.
        Dim server_stream As System.IO.Stream = response.GetResponseStream
        Dim bytes(100000) As Byte
        ' A VB array declared with upper bound 100000 holds 100001 bytes, so at most that many are
        ' read.
        Dim bytes_needed As Integer = bytes.Length
        Dim bytes_received As Integer = 0
        Dim in_count As Integer
        While bytes_needed > 0
            ' Get the next block of bytes.
            in_count = server_stream.Read(bytes, bytes_received, bytes_needed)

            ' See if we're at the end.
            If in_count = 0 Then Exit While

            ' It's not the end. Increment the total number of bytes received.
            ' Reduce the number of bytes still needed.
            bytes_received += in_count
            bytes_needed -= in_count
        End While

        server_stream.Close()
        response.Close()

        Dim version As String = System.Text.Encoding.ASCII.GetString(bytes, 0, bytes_received)
    End Sub

End Module
