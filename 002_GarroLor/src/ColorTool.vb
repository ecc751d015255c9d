Option Strict Off
Option Explicit On

''' <summary>Display colours of the member polygons, by LineID.</summary>
Public Class ColorTool

    Public Shared ReadOnly Colors As New Dictionary(Of Integer, Color)

    ''' <summary>
    ''' Sets the colour table: concrete members grey, footings and piles brown, girders and beams
    ''' blue, walls tan. fileCreate (the add-in passes True) rebuilds the table even when it is set.
    ''' </summary>
    Public Shared Sub Init(ByVal fileCreate As Boolean)
        If Colors.Count > 0 AndAlso Not fileCreate Then Exit Sub
        Colors.Clear()
        Colors(2102) = Color.SaddleBrown
        Colors(2302) = Color.Gray
        Colors(2402) = Color.SteelBlue
        Colors(2602) = Color.Tan
        Colors(2802) = Color.Sienna
    End Sub

End Class
