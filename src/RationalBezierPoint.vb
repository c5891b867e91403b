''' <summary>
''' One row per control point: its rational Bézier weight and its Bessel-Overhauser parameter t.
''' </summary>
Public Class RationalBezierPoint
    Public Property Weight As Double
    Public Property OverhauserWeight As Double

    ''' <summary>
    ''' Puts the row back to the values a first click gives it.
    ''' </summary>
    Public Sub reset()
        Weight = 1
        OverhauserWeight = 1
    End Sub
End Class
