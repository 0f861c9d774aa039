' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
Namespace GrapeCity.Win.ElTabelle

    ''' <summary>A block of template cells: columns Left to Right, lines Top to Bottom.</summary>
    Public Structure TRange
        Public ReadOnly Property Left As Integer
        Public ReadOnly Property Top As Integer
        Public ReadOnly Property Right As Integer
        Public ReadOnly Property Bottom As Integer

        Public Sub New(column1 As Integer, row1 As Integer, column2 As Integer, row2 As Integer)
            Left = column1
            Top = row1
            Right = column2
            Bottom = row2
        End Sub

        Friend Function Contains(column As Integer, row As Integer) As Boolean
            Return column >= Left AndAlso column <= Right AndAlso row >= Top AndAlso row <= Bottom
        End Function

        Friend Function Overlaps(other As TRange) As Boolean
            Return other.Left <= Right AndAlso other.Right >= Left AndAlso other.Top <= Bottom AndAlso other.Bottom >= Top
        End Function
    End Structure

    ''' <summary>The border a cell draws around itself.</summary>
    Public Class BorderLine
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Style As BorderLineStyle

        Public Sub New(color As Color, style As BorderLineStyle)
            Me.Color = color
            Me.Style = style
        End Sub
    End Class

    ''' <summary>The line drawn after the frozen columns; Empty draws none.</summary>
    Public Class GridLine
        Public Shared ReadOnly Empty As New GridLine(Color.Empty)

        Public ReadOnly Property Color As Color

        Friend Sub New(color As Color)
            Me.Color = color
        End Sub
    End Class

End Namespace
