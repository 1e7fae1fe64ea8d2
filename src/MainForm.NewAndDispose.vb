' Builds the main window and releases its components. The constructor may claim the shared default
' instance slot, then builds the controls. Failures in either method are shown in a message box
' rather than thrown.
Option Strict On

Imports System.Math
Imports System.IO.StringReader
Imports System.Reflection
Imports Microsoft.Win32

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

#Region "Visual Basic Control Variables"
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
#End Region

#End Region

    Public Sub New()
        MyBase.New()
        Try
            ' Only the first qualifying instance becomes the default; later ones leave it
            ' unchanged. It qualifies directly while m_InitializingDefInstance is set, otherwise
            ' only when this form's type declares the assembly's entry point.
            If m_vb6FormDefInstance Is Nothing Then
                If m_InitializingDefInstance Then
                    m_vb6FormDefInstance = Me
                Else
                    ' Any failure in the entry point check is swallowed, so the form is still
                    ' built but not made the default.
                    Try
                        'For the start-up form, the first instance created is the default instance.
                        If System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType Is Me.GetType() Then
                            m_vb6FormDefInstance = Me
                        End If
                    Catch
                    End Try
                End If
            End If

            'This call is required by the Windows Form Designer.
            InitializeComponent()
        Catch x As Exception
            ' Because the error is not rethrown, construction returns even if InitializeComponent
            ' stopped partway.
            MsgBox("Error Initializing MainForm" & vbCrLf & x.ToString)
        End Try
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Static fTerminateInProgress As Boolean
        Try
            If Disposing Then
                If fTerminateInProgress = False Then
                    fTerminateInProgress = True
                End If
                ' Components are released only on explicit disposal; the finalizer path goes
                ' straight to the base class.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(Disposing)
        Catch ex As Exception
            MsgBox("Error Disposing components" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Public WithEvents USB_Read_Period As System.Windows.Forms.Timer
    Public WithEvents USB_Read_Delay As System.Windows.Forms.Timer

End Class
