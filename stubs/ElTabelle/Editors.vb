' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
Namespace GrapeCity.Win.ElTabelle.Editors

    ''' <summary>How a template cell shows its value: as text.</summary>
    Public Class GridEditor
    End Class

    ''' <summary>A check box: Value 1 is ticked, anything else is not; a click toggles it.</summary>
    Public Class CheckBoxEditor
        Inherits GridEditor
    End Class

End Namespace
