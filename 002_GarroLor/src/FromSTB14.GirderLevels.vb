' Builds a table of girder levels for each grid bay (i, j) and direction index k0. Each entry is
' the Z of the first qualifying girder spanning that bay: positive when DefST is 1, negative
' otherwise. Girders of kind ail or avg are ignored, and lower Z values are searched first. A
' per-girder flag in fl retires a girder once its last bay has been filled.
Partial Public Module FromSTB14
    Private Sub xk(ByVal girders() As FileFormat.GGGHAIxStructure, ByVal count As Integer, _
                   ByVal sections() As ConvData.GirPosInfo, ByVal sectionIndex() As Integer, ByRef levels(,,) As Integer)
        Dim k0 As Integer
        Dim fl(count) As Integer
        ' ReDim clears levels to zero, so zero means no girder was found. Index 0 of the third
        ' dimension holds constant-Y girders and index 1 holds constant-X girders.
        ReDim levels(Nspx + 1, Nspy + 1, 1)
        For i As Integer = 1 To count
            fl(i) = 0
        Next i
        For k0 = 0 To 1
            'データ格納ループ
            For j As Integer = 1 To Nspy + 1
                For i As Integer = 1 To Nspx + 1
                    If levels(i, j, k0) <> 0 Then Continue For '既に埋められていたらスキップ
                    ' Because k rises from 1 and the GoTo leaves both inner loops on the first
                    ' match, the lowest matching level wins.
                    For k As Integer = 1 To Nspz + 1
                        For n As Integer = 1 To count
                            If Not (sections(sectionIndex(n)).GirKIND = ab.di.ail _
                                Or sections(sectionIndex(n)).GirKIND = ab.di.avg) _
                                AndAlso (fl(n) = 0 And k = girders(n).Z) Then

                                If girders(n).STX = girders(n).ENX And k0 = 1 Then '片持ち方向
                                    ' Y ends are shifted by Nspx + 1 to give bay numbers. For
                                    ' example, with Nspx = 3, STY = 5 and ENY = 7 the girder
                                    ' covers j = 1 and 2, and j = 2 retires it.
                                    If girders(n).STY - (Nspx + 1) <= j And j < girders(n).ENY - (Nspx + 1) Then
                                        If sections(sectionIndex(n)).DefST = 1 Then
                                            levels(i, j, k0) = k
                                        Else
                                            levels(i, j, k0) = -k
                                        End If
                                        ' Marking the girder used at its last bay stops it filling
                                        ' further bays or the other direction.
                                        If j >= girders(n).ENY - (Nspx + 1) - 1 Then fl(n) = 1
                                        GoTo hfor1
                                    End If
                                ElseIf girders(n).STY = girders(n).ENY And k0 = 0 Then '梁貫方向
                                    ' A constant-Y girder covers bays STX through ENX - 1, and
                                    ' only i is compared with its span here.
                                    If girders(n).STX <= i And i < girders(n).ENX Then
                                        If sections(sectionIndex(n)).DefST = 1 Then
                                            levels(i, j, k0) = k
                                        Else
                                            levels(i, j, k0) = -k
                                        End If
                                        If i >= girders(n).ENX - 1 Then fl(n) = 1
                                        GoTo hfor1
                                    End If
                                End If
                            End If
                        Next n
                    Next k
' The label sits on Next i, so a jump moves straight on to the next cell.
hfor1:          Next i
            Next j
        Next k0
    End Sub
End Module
