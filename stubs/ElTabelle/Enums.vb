' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
' The enumerations hold only the values that the two analysis forms name.
Namespace GrapeCity.Win.ElTabelle

    ''' <summary>Horizontal text position in a cell. Center is the heading default.</summary>
    Public Enum AlignHorizontal
        Left
        Center
        Right
    End Enum

    ''' <summary>Line style of a cell border set with SetBorder.</summary>
    Public Enum BorderLineStyle
        Thin
    End Enum

    ''' <summary>Which sides of a cell SetBorder draws.</summary>
    Public Enum Borders
        All
    End Enum

    ''' <summary>Direction in which the row headers may be resized (kept, not acted on).</summary>
    Public Enum DirectionMode
        Vertical
        ' The 品番分析 designer spells the same value this way.
        lteVertical = Vertical
    End Enum

    ''' <summary>What a key of MultiRowSheet.Shortcuts does.</summary>
    Public Enum MKeyAction
        ''' <summary>Next cell to the right, then the first cell of the next row.</summary>
        Tab
        ''' <summary>Next cell to the right within the row.</summary>
        Right
    End Enum

End Namespace
