Option Strict Off
Option Explicit On

Namespace ab
    ' The forms of aat the column section and column placement conversion (FromSTB14.SteelColumnSections, .ColumnPlacements, .StripFootings) call.
    Partial Friend Class b

        ''' <summary>
        ''' A base-plate product of the file as the column-base tables name it: the company and code
        ''' without the blanks around them (the tables' names are compared whole).
        ''' </summary>
        Friend Shared Sub aat(ByRef company As String, ByRef code As String)
            company = Trim(company)
            code = Trim(code)
        End Sub

        ''' <summary>
        ''' The row of a base-plate product (company and code) in the column-base tables: 1 to n in
        ''' the common table (FromSTB14.g_aryColumnBase), n + 1 onward in the user's, 0 when neither
        ''' holds it (the conversion then reports the section's base pattern).
        ''' </summary>
        Friend Shared Function aat(ByVal company As String, ByVal code As String, ByVal pattern As String) As Integer
            Dim offset As Integer = 0
            For Each table As FileFormat.ColumnBasexStructure() In {FromSTB14.g_aryColumnBase, FromSTB14.g_aryColumnBaseUser}
                If table Is Nothing Then Continue For
                For i As Integer = 1 To UBound(table)
                    If table(i) IsNot Nothing AndAlso Trim(table(i).ProductName) = Trim(company) AndAlso Trim(table(i).ModelName) = Trim(code) Then Return offset + i
                Next
                offset += UBound(table)
            Next
            Return 0
        End Function

        ''' <summary>
        ''' An anchorage length of a column's main bars from the job's setting (BLDSTD): a length, or a
        ''' multiple of the bar diameter when it ends in "d" ("40d" of a D22 bar is 880). Bars thinner
        ''' than the smallest diameter the setting applies to (minDiameter), a blank setting and a bar
        ''' name with no diameter give 0. As the other bar readers, the diameter follows the first character.
        ''' </summary>
        Friend Shared Function aat(ByVal setting As String, ByVal bar As String, ByVal minDiameter As Integer) As Integer
            setting = Trim(setting) : bar = Trim(bar)
            If setting = "" OrElse bar.Length < 2 Then Return 0
            Dim diameter As Double = Val(bar.Substring(1))
            If diameter <= 0 OrElse diameter < minDiameter Then Return 0
            If setting.EndsWith("d", StringComparison.OrdinalIgnoreCase) Then
                Return CInt(Val(setting) * diameter)
            End If
            Return CInt(Val(setting))
        End Function

        ''' <summary>
        ''' The grid point of story z that stands at (x, y), within tolerance (and 0.5 mm): 1 with its
        ''' X and Y grid numbers, or 0 (the numbers unchanged) when no grid point is there.
        ''' </summary>
        Friend Shared Function aat(ByVal x As Double, ByVal y As Double, ByVal z As Integer, ByRef gridX As Integer, ByRef gridY As Integer, ByVal tolerance As Double) As Integer
            If node Is Nothing OrElse z < 0 OrElse z > UBound(node, 3) Then Return 0
            Dim limit As Double = Math.Max(tolerance, 0.5)
            For ix As Integer = 0 To UBound(node, 1)
                For iy As Integer = 0 To UBound(node, 2)
                    Dim p As cf = node(ix, iy, z)
                    If p Is Nothing Then Continue For
                    If Math.Abs(p.x - x) <= limit AndAlso Math.Abs(p.y - y) <= limit Then
                        gridX = ix
                        gridY = iy
                        Return 1
                    End If
                Next
            Next
            Return 0
        End Function

    End Class
End Namespace
