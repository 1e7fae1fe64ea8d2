' Stands in for Microsoft Excel, which the program drives as a host program through
' CreateObject("Excel.Application") (Mono's CreateObject makes the class here whose ProgId fits).
' Only the members the program calls late-bound are here; ClosedXML does the work. Open reads the
' real file; a workbook the program added is written, when Excel is made visible and at Quit, to
' $PUBLIC/Documents/Pacer Performance System/BookN.xlsx (N the first number not yet taken).
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

<ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Workbooks As New Workbooks

    Public ReadOnly Property Version As String
        Get
            ' Version is always "16.0" in this stub, whatever Excel is installed, so code that
            ' checks the version sees that value.
            Return "16.0"
        End Get
    End Property

    Public ReadOnly Property Worksheets As Worksheets
        Get
            ' The most recently added or opened workbook stands in for Excel's active workbook.
            Return Workbooks(Workbooks.Count).Worksheets
        End Get
    End Property

    Public Function Sheets(ByVal index As Integer) As Worksheet
        Return Worksheets(index)
    End Function

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
            If value Then Workbooks.SaveAdded()
        End Set
    End Property
    Private _visible As Boolean

    Public Sub Quit()
        Workbooks.SaveAdded()
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly books As New List(Of Workbook)

    Default Public ReadOnly Property Item(ByVal index As Integer) As Workbook
        Get
            Return books(index - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return books.Count
        End Get
    End Property

    Public Function Add() As Workbook
        Dim book As New Workbook(New XLWorkbook(), Nothing)
        book.Worksheets.Add()
        books.Add(book)
        Return book
    End Function

    Public Function Open(ByVal filename As String) As Workbook
        ' The program hands over Windows paths; "\" is this host's "/".
        Dim book As New Workbook(New XLWorkbook(filename.Replace("\"c, Path.DirectorySeparatorChar)), filename)
        books.Add(book)
        Return book
    End Function

    Friend Sub SaveAdded()
        For Each book In books
            If book.FileName Is Nothing Then book.SaveNew()
        Next
    End Sub
End Class

Public Class Workbook
    Friend ReadOnly Book As XLWorkbook
    Friend FileName As String
    Private savedAs As String
    Public ReadOnly Worksheets As Worksheets

    Friend Sub New(ByVal book As XLWorkbook, ByVal fileName As String)
        Me.Book = book
        Me.FileName = fileName
        Worksheets = New Worksheets(book)
    End Sub

    Friend Sub SaveNew()
        If savedAs Is Nothing Then
            Dim folder = Path.Combine(Environment.GetEnvironmentVariable("PUBLIC"), "Documents", "Pacer Performance System")
            Directory.CreateDirectory(folder)
            Dim n = 1
            Do While File.Exists(Path.Combine(folder, "Book" & n & ".xlsx"))
                n += 1
            Loop
            savedAs = Path.Combine(folder, "Book" & n & ".xlsx")
        End If
        Book.SaveAs(savedAs)
    End Sub
End Class

Public Class Worksheets
    Private ReadOnly book As XLWorkbook

    Friend Sub New(ByVal book As XLWorkbook)
        Me.book = book
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
        Get
            Return New Worksheet(book.Worksheet(index))
        End Get
    End Property

    ''' <summary>
    ''' The new sheet goes after all others here, while Excel puts a new sheet before the active
    ''' one.
    ''' </summary>
    Public Function Add() As Worksheet
        Dim n = book.Worksheets.Count + 1
        Do While book.Worksheets.Contains("Sheet" & n)
            n += 1
        Loop
        Return New Worksheet(book.Worksheets.Add("Sheet" & n))
    End Function
End Class

Public Class Worksheet
    Private ReadOnly sheet As IXLWorksheet

    Friend Sub New(ByVal sheet As IXLWorksheet)
        Me.sheet = sheet
    End Sub

    Public Property Name As String
        Get
            Return sheet.Name
        End Get
        Set(ByVal value As String)
            sheet.Name = value
        End Set
    End Property

    Public Function Range(ByVal address As String) As Range
        Return New Range(sheet.Range(address))
    End Function

    Public Function Cells(ByVal row As Integer, ByVal column As Integer) As Range
        Return New Range(sheet.Cell(row, column).AsRange())
    End Function

    Public Sub [Select]()
        sheet.Select()
    End Sub
End Class

Public Class Range
    Private ReadOnly cells As IXLRange

    Friend Sub New(ByVal cells As IXLRange)
        Me.cells = cells
    End Sub

    ''' <summary>Like Excel: Nothing for a blank cell, Double for a number, String for text.</summary>
    Public Property Value As Object
        Get
            ' Only the first cell is read, whereas Excel returns a two-dimensional array for a
            ' range of several cells.
            Dim v = cells.FirstCell().Value
            If v.IsBlank Then Return Nothing
            If v.IsNumber Then Return v.GetNumber()
            If v.IsBoolean Then Return v.GetBoolean()
            If v.IsDateTime Then Return v.GetDateTime()
            If v.IsTimeSpan Then Return v.GetTimeSpan()
            If v.IsText Then Return v.GetText()
            Return v.ToString()
        End Get
        Set(ByVal value As Object)
            ' A VB Date with no day (TimeOfDay) reaches Excel as a time.
            If TypeOf value Is Date AndAlso CDate(value).Date = Date.MinValue Then value = CDate(value).TimeOfDay
            cells.Value = XLCellValue.FromObject(value)
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(cells)
        End Get
    End Property
End Class

Public Class Font
    Private ReadOnly cells As IXLRange

    Friend Sub New(ByVal cells As IXLRange)
        Me.cells = cells
    End Sub

    Public Property Bold As Boolean
        Get
            ' Only the first cell is read, whereas Excel returns Null when the range's cells
            ' differ.
            Return cells.FirstCell().Style.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            cells.Style.Font.Bold = value
        End Set
    End Property

    Public Property Italic As Boolean
        Get
            Return cells.FirstCell().Style.Font.Italic
        End Get
        Set(ByVal value As Boolean)
            cells.Style.Font.Italic = value
        End Set
    End Property
End Class
