' Stand-in for the SourceGrid2 Grid control: a table of cells; rows under FixedRows are shown
' by a DataGridView in virtual mode, where the user clicks a cell and types; the fixed row gives
' the column captions. LostFocus is raised when the focus leaves the table.
Imports System.Windows.Forms

Namespace SourceGrid2

    Public Enum AutoSizeMode
        None
        EnableAutoSize
    End Enum

    Public Class Grid
        Inherits UserControl

        Private ReadOnly view As New DataGridView
        Private ReadOnly data As New List(Of Cells.Real.Cell())
        Private ReadOnly cols As New List(Of Column)
        Private mFixedRows As Integer
        Public ReadOnly Rows As New RowsCollection(Me)
        Public ReadOnly Columns As New ColumnsCollection(Me)

        Public Sub New()
            view.Dock = DockStyle.Fill
            view.BorderStyle = BorderStyle.None
            view.VirtualMode = True
            view.AllowUserToAddRows = False
            view.AllowUserToDeleteRows = False
            view.RowHeadersVisible = False
            Controls.Add(view)
            AddHandler view.CellValueNeeded, AddressOf ValueNeeded
            AddHandler view.CellValuePushed, AddressOf ValuePushed
            AddHandler view.Leave, AddressOf ViewLeave
            AddHandler view.MouseDown, AddressOf ViewMouseDown
        End Sub

        Public Property ColumnsCount As Integer
            Get
                Return cols.Count
            End Get
            Set(ByVal value As Integer)
                view.ColumnCount = value
                cols.Clear()
                For j As Integer = 0 To value - 1
                    view.Columns(j).SortMode = DataGridViewColumnSortMode.NotSortable
                    cols.Add(New Column(view.Columns(j)))
                Next
                For i As Integer = 0 To data.Count - 1
                    Dim row As Cells.Real.Cell() = data(i)
                    ReDim Preserve row(value - 1)
                    data(i) = row
                Next
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return mFixedRows
            End Get
            Set(ByVal value As Integer)
                mFixedRows = value
                Fit()
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Cells.Real.Cell
            Get
                Return data(row)(col)
            End Get
            Set(ByVal value As Cells.Real.Cell)
                data(row)(col) = value
                value.Owner = Me
                Changed(value)
            End Set
        End Property

        Private Sub Fit()
            view.RowCount = Math.Max(0, data.Count - mFixedRows)
        End Sub

        Friend Sub Changed(ByVal cell As Cells.Real.Cell)
            ' Fixed rows are never drawn as rows here, and a cell in any fixed row only sets its
            ' column's header caption, so with several fixed rows the lowest one's caption wins,
            ' unlike SourceGrid2, which draws fixed rows as rows that stay put while the rest
            ' scrolls.
            For r As Integer = 0 To Math.Min(mFixedRows, data.Count) - 1
                Dim c As Integer = Array.IndexOf(data(r), cell)
                If c >= 0 Then view.Columns(c).HeaderText = CStr(cell.Value)
            Next
            view.Invalidate()
        End Sub

        Private Sub ValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim cell As Cells.Real.Cell = data(e.RowIndex + mFixedRows)(e.ColumnIndex)
            If cell IsNot Nothing Then e.Value = cell.Value
        End Sub

        ' What was typed becomes the cell's Value, of the cell's type; text that is not of that
        ' type leaves the Value as it was.
        Private Sub ValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim cell As Cells.Real.Cell = data(e.RowIndex + mFixedRows)(e.ColumnIndex)
            If cell Is Nothing Then Exit Sub
            Try
                cell.Value = Convert.ChangeType(Convert.ToString(e.Value), cell.ValueType)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            End Try
        End Sub

        ' Mono's DataGridView does not take the focus when clicked.
        Private Sub ViewMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            If Not view.ContainsFocus Then view.Focus()
        End Sub

        Private Sub ViewLeave(ByVal sender As Object, ByVal e As EventArgs)
            view.EndEdit()
            OnLostFocus(EventArgs.Empty)
        End Sub

        Public Class RowsCollection
            Private ReadOnly grid As Grid

            Friend Sub New(ByVal owner As Grid)
                grid = owner
            End Sub

            Public Sub Insert(ByVal index As Integer)
                grid.data.Insert(index, New Cells.Real.Cell(grid.cols.Count - 1) {})
                grid.Fit()
            End Sub
        End Class

        Public Class ColumnsCollection
            Private ReadOnly grid As Grid

            Friend Sub New(ByVal owner As Grid)
                grid = owner
            End Sub

            Default Public ReadOnly Property Item(ByVal index As Integer) As Column
                Get
                    Return grid.cols(index)
                End Get
            End Property
        End Class

        Public Class Column
            Private ReadOnly col As DataGridViewColumn
            Public AutoSizeMode As SourceGrid2.AutoSizeMode

            Friend Sub New(ByVal c As DataGridViewColumn)
                col = c
            End Sub

            Public Property Width As Integer
                Get
                    Return col.Width
                End Get
                Set(ByVal value As Integer)
                    col.Width = value
                End Set
            End Property
        End Class
    End Class

End Namespace
