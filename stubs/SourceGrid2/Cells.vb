' Stand-in for SourceGrid2's cells (Cells.Real.Cell, Cells.Real.ColumnHeader): a value of a given
' type that the Grid shows and the user edits.
Namespace SourceGrid2.Cells.Real

    Public Class Cell
        Private mValue As Object
        Friend ReadOnly ValueType As Type
        Friend Owner As Grid

        Public Sub New(ByVal value As Object, ByVal type As Type)
            mValue = value
            ValueType = type
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(ByVal v As Object)
                mValue = v
                If Owner IsNot Nothing Then Owner.Changed(Me)
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Inherits Cell

        Public Sub New(ByVal caption As String)
            MyBase.New(caption, GetType(String))
        End Sub
    End Class

End Namespace
