Option Strict Off
Option Explicit On

Partial Public Class Poly3D

    ''' <summary>
    ''' The plan of a pile cap (FromSTB14.SS7FoundationSections's pile foundations): pileCount piles in rows, as many
    ''' columns as the square root of the count rounded up and as many rows as they need, px and py
    ''' apart, each outer pile ex and ey from the cap's edge. Yum(0) and Ydm(0) are the cap's X and
    ''' Y size, turned a quarter for an odd direction code (all the caller reads; p02, p12 and
    ''' centre are left as they are). With no piles nothing is set.
    ''' </summary>
    Public Shared Sub CalSS7KisoShape(ByVal pileCount As Integer, ByVal posType As Integer, ByVal cutCorner As Integer,
                                      ByVal direction As Integer, ByVal pileDiameter As Double,
                                      ByVal px As Double, ByVal py As Double, ByVal ex As Double, ByVal ey As Double,
                                      ByVal Yum() As Double, ByVal Ydm() As Double,
                                      ByVal p02() As CoordTool.Point2D, ByVal p12() As CoordTool.Point2D,
                                      ByRef centre As CoordTool.Point2D)
        If pileCount <= 0 Then Exit Sub
        Dim columns As Integer = CInt(Math.Ceiling(Math.Sqrt(pileCount)))
        Dim rows As Integer = CInt(Math.Ceiling(pileCount / columns))
        Dim sizeX As Double = (columns - 1) * px + 2 * ex
        Dim sizeY As Double = (rows - 1) * py + 2 * ey
        If direction Mod 2 = 1 Then
            Dim t As Double = sizeX : sizeX = sizeY : sizeY = t
        End If
        Yum(0) = sizeX
        Ydm(0) = sizeY
    End Sub

End Class
