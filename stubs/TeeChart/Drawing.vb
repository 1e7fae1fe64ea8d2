' Stand-in for Steema TeeChart for .NET (Steema.TeeChart.Drawing): the pens, brushes, fonts and shapes
' that the program's designer code sets. They keep their values; the chart paints with a few of them.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Steema.TeeChart.Drawing

    Public Enum BevelStyles
        None
        Lowered
        Raised
    End Enum

    Public Class ChartPen
        Public Property Color As Color = Color.Black
        Public Property Width As Integer = 1
        Public Property Style As DashStyle = DashStyle.Solid
        Public Property Visible As Boolean = True
        Public Property DrawEvery As Integer = 1
        Public Property Length As Integer = 4

        Friend Function Make() As Pen
            Return New Pen(Color, Width) With {.DashStyle = Style}
        End Function
    End Class

    ''' <summary>
    ''' Gradient is only stored, and nothing in the stub paints it, unlike TeeChart, which fills
    ''' with the gradient when Visible is set.
    ''' </summary>
    Public Class Gradient
        Public Property Direction As LinearGradientMode
        Public Property StartColor As Color
        Public Property MiddleColor As Color
        Public Property EndColor As Color
        Public Property SigmaFocus As Single
        Public Property SigmaScale As Single
        Public Property Transparency As Integer
        Public Property UseMiddle As Boolean
        Public Property Visible As Boolean
    End Class

    Public Class ChartBrush
        Public Property Color As Color = Color.White
        Public Property Visible As Boolean = True
        Public ReadOnly Property Gradient As New Gradient
    End Class

    Public Class ChartFont
        Public Property Name As String = "Arial"
        Public Property SizeFloat As Single = 8
        Public Property Bold As Boolean
        Public ReadOnly Property Brush As New ChartBrush With {.Color = Color.Black}

        Public Property Size As Integer
            Get
                Return CInt(SizeFloat)
            End Get
            Set(value As Integer)
                SizeFloat = value
            End Set
        End Property

        Friend Function Make() As Font
            Return New Font(Name, SizeFloat, If(Bold, FontStyle.Bold, FontStyle.Regular))
        End Function
    End Class

    ''' <summary>
    ''' Shadow and Bevel are kept but never drawn in this stub, unlike TeeChart, which draws a
    ''' shape's visible shadow and its bevels.
    ''' </summary>
    Public Class Shadow
        Public ReadOnly Property Brush As New ChartBrush
        Public Property Visible As Boolean
        Public Property Width As Integer
        Public Property Height As Integer
    End Class

    Public Class Bevel
        Public Property Inner As BevelStyles
        Public Property Outer As BevelStyles
    End Class

    Public Class Shape
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Pen As New ChartPen
        Public ReadOnly Property Shadow As New Shadow
        Public ReadOnly Property Bevel As New Bevel
        Public Property Transparent As Boolean
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>A shape with text (chart header, axis titles and labels, legend): Text, Caption and Lines are one text.</summary>
    Public Class TextShape
        Inherits Shape
        Public ReadOnly Property Font As New ChartFont
        Public Property AutoSize As Boolean = True
        Public Property Text As String = ""

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Property Lines As String()
            Get
                Return Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
            End Get
            Set(value As String())
                Text = String.Join(vbCrLf, value)
            End Set
        End Property
    End Class

End Namespace
