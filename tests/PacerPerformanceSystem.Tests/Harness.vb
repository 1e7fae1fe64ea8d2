Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Runtime.ExceptionServices

''' <summary>
''' Runs each test body on one thread that owns the program's windows (their timers and the
''' default form instances belong to it), starts the program on a public documents folder made for
''' the test, and answers the program's message boxes.
''' </summary>
Friend Module Harness
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread
    Private WithEvents dialogTimer As System.Windows.Forms.Timer
    ''' <summary>The title and text of every message box and dialog the program showed.</summary>
    Public ReadOnly Messages As New List(Of String)
    Public PublicDocs As String
    ''' <summary>How the next file dialogs are answered: OK keeps the name the test gave the dialog.</summary>
    Public FileDialogAnswer As DialogResult

    Public Sub OnUI(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each item In work.GetConsumingEnumerable()
                                          item()
                                      Next
                                  End Sub)
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Copies the shipped public documents into a new folder, adds iniLines to its PPSConfig.ini,
    ''' and shows the main window, whose Load does the program's start-up.
    ''' </summary>
    Public Function StartProgram(Optional ByVal iniLines As String = "") As MainForm
        Dim forms = Global.PacerPerformanceSystem.My.MyProject.Forms
        ' Disposes the window an earlier test left, if any (reading MainForm would make one).
        forms.MainForm = Nothing
        ' Nor is a freshly started program in demonstration mode.
        demo = False
        Dim root = Path.Combine(Path.GetTempPath(), "pps-test-" & Guid.NewGuid().ToString("N"))
        PublicDocs = Path.Combine(root, "Documents", "Pacer Performance System")
        Dim shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "PublicDocuments", "Pacer Performance System")
        Directory.CreateDirectory(Path.Combine(PublicDocs, "DataFolder"))
        For Each shippedFile In Directory.GetFiles(shipped)
            File.Copy(shippedFile, Path.Combine(PublicDocs, Path.GetFileName(shippedFile)))
        Next
        File.AppendAllText(Path.Combine(PublicDocs, "PPSConfig.ini"), iniLines)
        Environment.SetEnvironmentVariable("PUBLIC", root)
        Environment.CurrentDirectory = PublicDocs
        If dialogTimer Is Nothing Then
            dialogTimer = New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
        End If
        Messages.Clear()
        FileDialogAnswer = DialogResult.OK
        Dim main = forms.MainForm
        main.Show()
        Pump(0.2)
        Return main
    End Function

    ''' <summary>Lets the program's timers and events run until condition holds or time runs out.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(2)
        Loop
        Return True
    End Function

    ''' <summary>Clicks a button whether or not its tab is shown, as the program's own clicks do.</summary>
    Public Sub Click(ByVal button As Button)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    Public Sub Pump(ByVal seconds As Double)
        WaitFor(Function() False, seconds)
    End Sub

    Private Sub dialogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogTimer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If dialog.Modal AndAlso Not dialog.GetType().Namespace.StartsWith("PacerPerformanceSystem") Then
                Dim textField = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(dialog.Text & ": " & If(textField Is Nothing, "", CStr(textField.GetValue(dialog))))
                ' A file dialog (CommonDialog's DialogForm) is answered as its Open or Save button would;
                ' any other dialog is closed (Cancel).
                If dialog.GetType().Name = "DialogForm" And FileDialogAnswer = DialogResult.OK Then
                    CType(dialog.AcceptButton, Button).PerformClick()
                Else
                    dialog.Close()
                End If
            End If
        Next
    End Sub
End Module
