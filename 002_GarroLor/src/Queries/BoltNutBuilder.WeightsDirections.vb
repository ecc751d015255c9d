' Computes integer weights for three slots (column top, bottom and anchor bolt) and resolves X and
' Y direction marks for the top or bottom end, reading shared FileFormat column and base plate
' data. BuildWeights maps each slot's pattern string to a fixed number and returns the three
' values. ResolveDirections copies the chosen end's WX, FX, WY and FY values out through ByRef
' parameters. It then picks each mark from the pattern, the X shape string and the sign of the
' offsets.
Option Strict Off
Option Explicit On

Imports GarroLor
Imports SCLib4

Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    '鉄骨計算書における柱貫通孔フラグの設定
    Friend Shared Function BuildWeights(limit As Integer) As Integer()
        ' Index i selects the slot, and a slot skipped by Continue For keeps the array default of
        ' 0.
        Dim weights As Integer() = New Integer(2) {}

        ' jj holds the running sum of the weights assigned in earlier slots.
        Dim jj As Integer = 0
        Dim w As String

        For i As Integer = 0 To 2
            Dim cp As Integer = 0
            '高さチェック
            w = ""
            Select Case i
                Case 0 '天端
                    w = NoSpc(FileFormat.ColumnStaticData.TPat)
                Case 1 '下端
                    w = NoSpc(FileFormat.ColumnStaticData.BPat)
                    ' Slot 1 is weighted only when the joint flag is nonzero and Joint.Pos is
                    ' above ANKSB; an equal or lower position skips it.
                    If FileFormat.ColumnHaiData.Joint.Flag = 0 Then
                        Continue For
                    End If
                    If FileFormat.ColumnHaiData.Joint.Pos <= FileFormat.BasePlateStaticData.ANKSB Then
                        Continue For
                    End If
                Case 2 'アンカーボルト
                    w = NoSpc(FileFormat.ColumnStaticData.BPat)
                    ' With ANKSB zero, slot 2 stays 0.
                    If FileFormat.BasePlateStaticData.ANKSB = 0 Then
                        Continue For
                    End If
            End Select


            '高さとパッキンの合計高さチェック
            If i = 1 And jj + cp > limit Then
                w = NoSpc(FileFormat.ColumnStaticData.BPat)
            End If

            ' Select Case takes the first matching case in order, and a string that matches none
            ' leaves cp at 0. Example: TPat matching amn, joint flag 0, and BPat matching alk with
            ' nonzero ANKSB give {3, 0, 2}.
            Select Case w
                Case ColumnNames.amn() '貫通
                    cp = 3
                Case ColumnNames.alx() '配置
                    cp = 4
                Case ColumnNames.alk() 'パッキン省略
                    cp = 2
                Case ColumnNames.amy(), ColumnNames.akw() '半欠き
                    cp = 5
                Case ColumnNames.aoj(), ColumnNames.aok() '後施工
                    cp = 4
                Case ColumnNames.vw() '-
                    cp = 7
            End Select
            weights(i) = cp
            jj = jj + cp

        Next
        Return weights
    End Function

    '成分表示記入チェック
    Private Shared Sub ResolveDirections(side As Integer, ByRef widthX As Double, ByRef markX As String, ByRef offsetX As Double, ByRef widthY As Double, ByRef markY As String, ByRef offsetY As Double)

        Dim w As String
        ' Both marks start as vw, so any pattern case that sets nothing returns vw for both.
        markX = ColumnNames.vw()
        Dim x As String
        markY = ColumnNames.vw()

        ' Any side other than 0 reads the bottom-end data.
        If side = 0 Then '天端


            widthX = FileFormat.ColumnStaticData.TKbr.WX
            offsetX = FileFormat.ColumnStaticData.TKbr.FX
            widthY = FileFormat.ColumnStaticData.TKbr.WY
            offsetY = FileFormat.ColumnStaticData.TKbr.FY
            w = NoSpc(FileFormat.ColumnStaticData.TPat)
            x = NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
            Dim F1 As String = NoSpc(FileFormat.ColumnStaticData.TYShape.KEI)

        Else '下端

            widthX = FileFormat.ColumnStaticData.BKbr.WX
            offsetX = FileFormat.ColumnStaticData.BKbr.FX
            widthY = FileFormat.ColumnStaticData.BKbr.WY
            offsetY = FileFormat.ColumnStaticData.BKbr.FY

            w = NoSpc(FileFormat.ColumnStaticData.BPat)
            x = NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
            Dim F2 As String = NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)

        End If

        ' VB cases do not fall through, so alx and alk match empty cases and return the vw marks.
        Select Case w

            ' Every branch under amn is empty, so both marks stay vw.
            Case ColumnNames.amn()

                If x = ColumnNames.amn() OrElse x = ColumnNames.anl() OrElse x = ColumnNames.anm() Then
                ElseIf x = ColumnNames.ann() Then
                Else
                End If

            Case ColumnNames.alx()
            Case ColumnNames.alk()
            Case ColumnNames.amy()

                ' For these four shape values only the Y mark is chosen; for any other shape only
                ' the X mark is chosen.
                If x = ColumnNames.amn() OrElse x = ColumnNames.anl() OrElse x = ColumnNames.anm() OrElse x = ColumnNames.ann() Then
                    ' Only the sign matters: a negative offset gives apa, while zero or positive
                    ' gives apd.
                    If offsetY < 0 Then
                        markY = ColumnNames.apa()
                    Else
                        markY = ColumnNames.apd()
                    End If
                Else
                    If offsetX < 0 Then
                        markX = ColumnNames.apa()
                    Else
                        markX = ColumnNames.apd()
                    End If
                End If

            ' akw, aoj and aok each set both marks from the offset signs; for example, offsetX =
            ' -5 and offsetY = 0 give markX apa and markY apd.
            Case ColumnNames.akw()

                If offsetX < 0 Then
                    markX = ColumnNames.apa()
                Else
                    markX = ColumnNames.apd()
                End If
                If offsetY < 0 Then
                    markY = ColumnNames.apa()
                Else
                    markY = ColumnNames.apd()
                End If

            Case ColumnNames.aoj()

                If offsetX < 0 Then
                    markX = ColumnNames.apa()
                Else
                    markX = ColumnNames.apd()
                End If
                If offsetY < 0 Then
                    markY = ColumnNames.apa()
                Else
                    markY = ColumnNames.apd()
                End If

            Case ColumnNames.aok()

                If offsetX < 0 Then
                    markX = ColumnNames.apa()
                Else
                    markX = ColumnNames.apd()
                End If
                If offsetY < 0 Then
                    markY = ColumnNames.apa()
                Else
                    markY = ColumnNames.apd()
                End If

            Case ColumnNames.vw()

        End Select

    End Sub

End Class
End Namespace
