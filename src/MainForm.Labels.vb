' Declares five public labels on the main form, reachable from every partial file of the class.
Imports SourceGrid2
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart

Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of the class handle these labels' events through Handles clauses.
    ''' </summary>
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
End Class
