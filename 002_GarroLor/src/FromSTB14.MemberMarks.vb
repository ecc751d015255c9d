' Adjusts a member mark by adding or swapping a leading prefix taken from ab.di, chosen by whether
' the member is a girder or a column and whether applyPrefix is set.
Partial Module FromSTB14

    ''' <summary>
    ''' The girder flag is tested first, so it wins when both flags are set; with neither flag set
    ''' the name comes back unchanged.
    ''' </summary>
    Private Function xk(ByVal memberName As String, ByVal isGirder As Boolean, ByVal isColumn As Boolean, _
                        ByVal applyPrefix As Boolean) As String
        Dim symbolName As String = memberName
        If isGirder Then 'Girder
            If applyPrefix Then
                ' Only the name's first character is uppercased before the comparison, so a
                ' lowercase existing prefix is not added again.
                If UCase(Left(symbolName, 1)) <> ab.di.aig() Then
                    symbolName = ab.di.aig() & symbolName
                End If
            End If
        ElseIf isColumn Then 'Column
            If applyPrefix Then
                If Not (UCase(Left(symbolName, 2)) = ab.di.aic() Or UCase(Left(symbolName, 2)) = ab.di.anj()) Then
                    ' These first-character tests do not uppercase, and each replaces the matched
                    ' character, since Mid from position 2 drops it.
                    If Left(symbolName, 1) = ab.di.aig() Then
                        symbolName = ab.di.anj() & Mid(symbolName, 2)
                    ElseIf Left(symbolName, 1) = ab.di.ank() Then
                        symbolName = ab.di.anl() & Mid(symbolName, 2)
                    ElseIf Left(symbolName, 1) = ab.di.aia() Then
                        symbolName = ab.di.anj() & Mid(symbolName, 2)
                    ElseIf Left(symbolName, 1) = ab.di.anm() Then
                        symbolName = ab.di.anl() & Mid(symbolName, 2)
                    ElseIf Not (UCase(Left(symbolName, 2)) = ab.di.aic() Or UCase(Left(symbolName, 2)) = ab.di.anj()) Then
                        symbolName = ab.di.anj() & symbolName
                    End If
                End If
            Else
                ' Without prefixing, a column still gets the aia prefix unless its uppercased
                ' first character already matches it.
                If (UCase(Left(symbolName, 1)) <> ab.di.aia()) Then
                    symbolName = ab.di.aia() & symbolName
                End If
            End If
        End If

        xk = symbolName

    End Function

End Module
