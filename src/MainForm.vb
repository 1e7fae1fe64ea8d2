Option Explicit On

Imports PacerPerformanceSystem.USBclass
Imports System.IO.Ports
Imports System.Threading
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the field declarations for the main window: its tabs, list boxes, text boxes, labels,
    ''' buttons, dialogs, timers and a TeeChart chart series, plus a few shared and private values
    ''' for the class. Because the class is Partial, these fields belong to the same MainForm type
    ''' as every other part of the class. Each WithEvents field lets a method elsewhere in the class
    ''' handle that object's events through a Handles clause, and those handlers follow whatever
    ''' object is assigned to the field. Option Explicit On makes every variable in this file need a
    ''' declaration before use. The imported namespaces apply only to code in this file.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' ToolTip1 and MainMenu1 are Public and not declared WithEvents, so other code can reach them
    ''' directly, but no method can name them in a Handles clause. MainMenu is the older Windows
    ''' Forms menu class, not MenuStrip.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public MainMenu1 As System.Windows.Forms.MainMenu
    ''' <summary>
    ''' The TabControl holds the tab pages declared below, and the field has the same name as its
    ''' own type. Inside this class, a bare TabControl resolves to this field, so the type has to be
    ''' written with its full namespace.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly. It fires only while Enabled is True, and ticks are skipped while that thread is
    ''' busy.
    ''' </summary>
    Friend WithEvents TimerUpdater As System.Windows.Forms.Timer
    Friend WithEvents TabPageDashBoard As System.Windows.Forms.TabPage
    Friend WithEvents TabPageProgramDesigner As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOption As System.Windows.Forms.TabPage
    Friend WithEvents TabPageGraph As System.Windows.Forms.TabPage
    Friend WithEvents TabPageReport As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ListBoxSampleRate As System.Windows.Forms.ListBox
    ''' <summary>
    ''' SaveFileDialog and OpenFileDialog are fields named after their own types, just like
    ''' TabControl.
    ''' </summary>
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBoxCalibrate As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxHForce1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonHForce1 As System.Windows.Forms.Button
    Friend WithEvents ButtonHForce2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxHForce2 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonVForce2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxVForce2 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonVForce1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxVForce1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBoxVForceOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxHForceOffset As System.Windows.Forms.TextBox
    Friend WithEvents LabelHForce As System.Windows.Forms.Label
    Friend WithEvents LabelHADReading As System.Windows.Forms.Label
    Friend WithEvents LabelADHForce2 As System.Windows.Forms.Label
    Friend WithEvents LabelADhForce1 As System.Windows.Forms.Label
    Friend WithEvents LabelADVForce2 As System.Windows.Forms.Label
    Friend WithEvents LabelADVForce1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxProgramDescription As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBoxReport As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' ListBoxVFilterCutoff and ListBoxVForceFilterCutoff are two separate fields with similar
    ''' names, so check which one a handler refers to before editing it.
    ''' </summary>
    Friend WithEvents ListBoxVFilterCutoff As System.Windows.Forms.ListBox
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    ''' <summary>
    ''' This is a second Windows Forms timer, separate from TimerUpdater. Each has its own Interval
    ''' and its own Tick events.
    ''' </summary>
    Friend WithEvents TimerGeneral As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBoxDistanceUnits As System.Windows.Forms.ListBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ListBoxSpeedUnits As System.Windows.Forms.ListBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ListBoxWorkUnits As System.Windows.Forms.ListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ListBoxForceUnits As System.Windows.Forms.ListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ListBoxPowerUnits As System.Windows.Forms.ListBox
    Friend WithEvents TabPageHelp As System.Windows.Forms.TabPage
    Friend WithEvents LabelSoftwareVersion As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelCompany As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonKGUnits As System.Windows.Forms.RadioButton
    Friend WithEvents TabPageStartPoint As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxStartSpeed As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStartDistance As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStartTime As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxStartSpeed As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxStartDistance As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxStartTime As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxVForceFilterCutoff As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxHForceFilterCutoff As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxDFilterCutoff As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxFilterCutoff As System.Windows.Forms.ListBox
    ''' <summary>
    ''' ListBox3 and ListBox1 have generic names. Find where they are used in the class before
    ''' renaming or removing them.
    ''' </summary>
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxCOPFilterCutoff As System.Windows.Forms.ListBox
    Friend WithEvents GroupBoxLoadCellScaling As System.Windows.Forms.GroupBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLoadCell4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLoadCell3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLoadCell2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLoadCell1 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtoncurve3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonForceTreadmill As System.Windows.Forms.RadioButton
    Friend WithEvents ListBoxAccFilterCutoff As System.Windows.Forms.ListBox
    ''' <summary>
    ''' FastLineAcceleration is a Steema TeeChart series, not a Windows Forms control. It holds
    ''' plotted points and shows them only once it is attached to a chart.
    ''' </summary>
    Friend WithEvents FastLineAcceleration As Steema.TeeChart.Styles.FastLine
    Friend WithEvents LabelAverageSampleRate As System.Windows.Forms.Label
    Friend WithEvents LabelSampleCount As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    ''' <summary>
    ''' A LinkLabel raises LinkClicked but does not open its target by itself. Any navigation
    ''' depends on a handler.
    ''' </summary>
    Friend WithEvents LinkLabelWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents TabPageSquad As System.Windows.Forms.TabPage
    Friend WithEvents ButtonOpenSquadFile As System.Windows.Forms.Button
    ''' <summary>
    ''' This dialog is a separate instance from OpenFileDialog, so its filter and last-used folder
    ''' are kept apart from the other one.
    ''' </summary>
    Friend WithEvents OpenFileDialogSquad As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LabelSquadFileName As System.Windows.Forms.Label
    Friend WithEvents ButtonEditSquadFile As System.Windows.Forms.Button
    Friend WithEvents ListBoxSquad As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxSearchString As System.Windows.Forms.TextBox
    Friend WithEvents ButtonEmailReport As System.Windows.Forms.Button
    Friend WithEvents PanelGraphOptions As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxPlotAcceleration As System.Windows.Forms.CheckBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphPeriod As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphEnd As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphStart As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphAverage As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphMinimum As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents LabelGraphMaximum As System.Windows.Forms.Label

    ''' <summary>
    ''' Because this field is Shared, one MainForm reference is shared by all instances and all
    ''' threads. It stays Nothing until code assigns it.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As MainForm
    ''' <summary>
    ''' This is a Shared Boolean that starts as False and is also shared by all instances. Nothing
    ''' in this file sets it.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

#Region "Class Objects"
    ''' <summary>
    ''' At class level, Dim declares a Private field. StartRun starts at 0 for each new MainForm.
    ''' </summary>
    Dim StartRun As Integer
    ''' <summary>
    ''' TotalRun is also a Private Integer that starts at 0 for each instance. Adding past
    ''' Integer.MaxValue throws an OverflowException unless the project turns off overflow checks.
    ''' </summary>
    Dim TotalRun As Integer
#End Region

End Class
