' Inserts or removes one position in the MateFcZs array of a JobData.StockData by shifting the Fc
' and FcShu values of each listed member one slot along the array. Both methods take the stock
' data ByRef, so the resized array is what the caller sees afterwards. Both leave the array
' untouched when it is Nothing, has a single element, or the position lies past its upper bound.
' Insert grows the array by one and moves data toward the end, while Delete moves data toward the
' start and then shrinks it. Because of this, Delete at the same position undoes an Insert for the
' Fc and FcShu values.
Option Strict Off
Option Explicit On

Imports DxfRead_
Imports SCLib
Imports System.Data.SQLite
Imports System.Math

Partial Public Class JikuTool

    '---------------------------------------------------------------------------
    '   機　能：材料データ配列要素を挿入する(材料１軸分)
    '   引　数：IN      a       :要素追加を行う配列
    '           IN      b       :追加する位置
    '           IN      c       :追加端面から右
    '   戻り値：無し
    '---------------------------------------------------------------------------
    Private Shared Sub InsertMateArray(ByRef a As JobData.StockData, ByVal b As Integer, ByVal c As Double)
        ' 追加する位置へデータコピー
        If a.MateFcZs Is Nothing = False Then
            ' A one-element array (upper bound 0) is left unchanged, as is a Nothing array, so no
            ' insertion happens for either.
            If UBound(a.MateFcZs) <> 0 Then
                ' umax starts as the upper bound before growing and is reused as the new upper
                ' bound after the increment below.
                Dim umax As Integer = UBound(a.MateFcZs)

                Dim u As Integer
                ' Position b must be an existing index, so a b past the upper bound skips the
                ' whole insertion and cannot be used to append at the end.
                If b <= umax Then
                    umax += 1
                    ' Preserve keeps the existing elements, and the added last slot gets a fresh
                    ' MATESTDxStructure so the loop has an instance to write into.
                    ReDim Preserve a.MateFcZs(umax)
                    a.MateFcZs(umax) = New FileFormat.MATESTDxStructure

                    a.MateFcZs(b).BBB.Fc = a.MateFcZs(b).BBB.Fc
                    a.MateFcZs(b).BBB.FcShu = a.MateFcZs(b).BBB.FcShu
                    a.MateFcZs(b).BWW.Fc = a.MateFcZs(b).BWW.Fc
                    a.MateFcZs(b).BWW.FcShu = a.MateFcZs(b).BWW.FcShu
                    a.MateFcZs(b).CBB.Fc = a.MateFcZs(b).CBB.Fc
                    a.MateFcZs(b).CBB.FcShu = a.MateFcZs(b).CBB.FcShu
                    a.MateFcZs(b).CCC.Fc = a.MateFcZs(b).CCC.Fc
                    a.MateFcZs(b).CCC.FcShu = a.MateFcZs(b).CCC.FcShu
                    a.MateFcZs(b).CFB.Fc = a.MateFcZs(b).CFB.Fc
                    a.MateFcZs(b).CFB.FcShu = a.MateFcZs(b).CFB.FcShu
                    a.MateFcZs(b).CFG.Fc = a.MateFcZs(b).CFG.Fc
                    a.MateFcZs(b).CFG.FcShu = a.MateFcZs(b).CFG.FcShu
                    a.MateFcZs(b).CFT.Fc = a.MateFcZs(b).CFT.Fc
                    a.MateFcZs(b).CFT.FcShu = a.MateFcZs(b).CFT.FcShu
                    a.MateFcZs(b).CGG.Fc = a.MateFcZs(b).CGG.Fc
                    a.MateFcZs(b).CGG.FcShu = a.MateFcZs(b).CGG.FcShu
                    a.MateFcZs(b).FBB.Fc = a.MateFcZs(b).FBB.Fc
                    a.MateFcZs(b).FBB.FcShu = a.MateFcZs(b).FBB.FcShu
                    a.MateFcZs(b).FCC.Fc = a.MateFcZs(b).FCC.Fc
                    a.MateFcZs(b).FCC.FcShu = a.MateFcZs(b).FCC.FcShu
                    a.MateFcZs(b).FFF.Fc = a.MateFcZs(b).FFF.Fc
                    a.MateFcZs(b).FFF.FcShu = a.MateFcZs(b).FFF.FcShu
                    a.MateFcZs(b).FGG.Fc = a.MateFcZs(b).FGG.Fc
                    a.MateFcZs(b).FGG.FcShu = a.MateFcZs(b).FGG.FcShu
                    a.MateFcZs(b).GGG.Fc = a.MateFcZs(b).GGG.Fc
                    a.MateFcZs(b).GGG.FcShu = a.MateFcZs(b).GGG.FcShu
                    a.MateFcZs(b).KUI.Fc = a.MateFcZs(b).KUI.Fc
                    a.MateFcZs(b).KUI.FcShu = a.MateFcZs(b).KUI.FcShu
                    a.MateFcZs(b).NNN.Fc = a.MateFcZs(b).NNN.Fc
                    a.MateFcZs(b).NNN.FcShu = a.MateFcZs(b).NNN.FcShu
                    a.MateFcZs(b).PPP.Fc = a.MateFcZs(b).PPP.Fc
                    a.MateFcZs(b).PPP.FcShu = a.MateFcZs(b).PPP.FcShu
                    a.MateFcZs(b).SSF.Fc = a.MateFcZs(b).SSF.Fc
                    a.MateFcZs(b).SSF.FcShu = a.MateFcZs(b).SSF.FcShu
                    a.MateFcZs(b).SSS.Fc = a.MateFcZs(b).SSS.Fc
                    a.MateFcZs(b).SSS.FcShu = a.MateFcZs(b).SSS.FcShu
                    a.MateFcZs(b).VOID.Fc = a.MateFcZs(b).VOID.Fc
                    a.MateFcZs(b).VOID.FcShu = a.MateFcZs(b).VOID.FcShu
                    a.MateFcZs(b).WWW.Fc = a.MateFcZs(b).WWW.Fc
                    a.MateFcZs(b).WWW.FcShu = a.MateFcZs(b).WWW.FcShu
                    ' Walks downward from the new last slot so each source slot u-1 is read before
                    ' it is overwritten; going upward would copy slot b over everything after it.
                    ' Example: values A,B,C with b=1 grow to four slots, u=3 takes C and u=2 takes
                    ' B, giving A,B,B,C. Slot b still holds its old values, duplicated at b+1.
                    For u = umax To b + 1 Step -1
                        ' Only the Fc and FcShu of each named member are moved, and any other
                        ' field of a slot stays where it was. A member added to the structure must
                        ' therefore be added here and in DeleteMateArray to keep the two lists in
                        ' step.
                        a.MateFcZs(u).BBB.Fc = a.MateFcZs(u - 1).BBB.Fc
                        a.MateFcZs(u).BBB.FcShu = a.MateFcZs(u - 1).BBB.FcShu
                        a.MateFcZs(u).BWW.Fc = a.MateFcZs(u - 1).BWW.Fc
                        a.MateFcZs(u).BWW.FcShu = a.MateFcZs(u - 1).BWW.FcShu
                        a.MateFcZs(u).CBB.Fc = a.MateFcZs(u - 1).CBB.Fc
                        a.MateFcZs(u).CBB.FcShu = a.MateFcZs(u - 1).CBB.FcShu
                        a.MateFcZs(u).CCC.Fc = a.MateFcZs(u - 1).CCC.Fc
                        a.MateFcZs(u).CCC.FcShu = a.MateFcZs(u - 1).CCC.FcShu
                        a.MateFcZs(u).CFB.Fc = a.MateFcZs(u - 1).CFB.Fc
                        a.MateFcZs(u).CFB.FcShu = a.MateFcZs(u - 1).CFB.FcShu
                        a.MateFcZs(u).CFG.Fc = a.MateFcZs(u - 1).CFG.Fc
                        a.MateFcZs(u).CFG.FcShu = a.MateFcZs(u - 1).CFG.FcShu
                        a.MateFcZs(u).CFT.Fc = a.MateFcZs(u - 1).CFT.Fc
                        a.MateFcZs(u).CFT.FcShu = a.MateFcZs(u - 1).CFT.FcShu
                        a.MateFcZs(u).CGG.Fc = a.MateFcZs(u - 1).CGG.Fc
                        a.MateFcZs(u).CGG.FcShu = a.MateFcZs(u - 1).CGG.FcShu
                        a.MateFcZs(u).FBB.Fc = a.MateFcZs(u - 1).FBB.Fc
                        a.MateFcZs(u).FBB.FcShu = a.MateFcZs(u - 1).FBB.FcShu
                        a.MateFcZs(u).FCC.Fc = a.MateFcZs(u - 1).FCC.Fc
                        a.MateFcZs(u).FCC.FcShu = a.MateFcZs(u - 1).FCC.FcShu
                        a.MateFcZs(u).FFF.Fc = a.MateFcZs(u - 1).FFF.Fc
                        a.MateFcZs(u).FFF.FcShu = a.MateFcZs(u - 1).FFF.FcShu
                        a.MateFcZs(u).FGG.Fc = a.MateFcZs(u - 1).FGG.Fc
                        a.MateFcZs(u).FGG.FcShu = a.MateFcZs(u - 1).FGG.FcShu
                        a.MateFcZs(u).GGG.Fc = a.MateFcZs(u - 1).GGG.Fc
                        a.MateFcZs(u).GGG.FcShu = a.MateFcZs(u - 1).GGG.FcShu
                        a.MateFcZs(u).KUI.Fc = a.MateFcZs(u - 1).KUI.Fc
                        a.MateFcZs(u).KUI.FcShu = a.MateFcZs(u - 1).KUI.FcShu
                        a.MateFcZs(u).NNN.Fc = a.MateFcZs(u - 1).NNN.Fc
                        a.MateFcZs(u).NNN.FcShu = a.MateFcZs(u - 1).NNN.FcShu
                        a.MateFcZs(u).PPP.Fc = a.MateFcZs(u - 1).PPP.Fc
                        a.MateFcZs(u).PPP.FcShu = a.MateFcZs(u - 1).PPP.FcShu
                        a.MateFcZs(u).SSF.Fc = a.MateFcZs(u - 1).SSF.Fc
                        a.MateFcZs(u).SSF.FcShu = a.MateFcZs(u - 1).SSF.FcShu
                        a.MateFcZs(u).SSS.Fc = a.MateFcZs(u - 1).SSS.Fc
                        a.MateFcZs(u).SSS.FcShu = a.MateFcZs(u - 1).SSS.FcShu
                        a.MateFcZs(u).VOID.Fc = a.MateFcZs(u - 1).VOID.Fc
                        a.MateFcZs(u).VOID.FcShu = a.MateFcZs(u - 1).VOID.FcShu
                        a.MateFcZs(u).WWW.Fc = a.MateFcZs(u - 1).WWW.Fc
                        a.MateFcZs(u).WWW.FcShu = a.MateFcZs(u - 1).WWW.FcShu
                    Next
                End If
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------
    '   機　能：材料データ配列要素を削除する(材料１軸分)
    '   引　数：IN      a       :要素削除を行う配列
    '           IN      b       :削除する位置
    '   戻り値：無し
    '---------------------------------------------------------------------------
    Private Shared Sub DeleteMateArray(ByRef a As JobData.StockData, ByVal b As Integer)

        ' As in InsertMateArray, Nothing and one-element arrays are left untouched, so deletion
        ' never shrinks the array to an upper bound of -1.
        If a.MateFcZs Is Nothing = False Then
            If UBound(a.MateFcZs) <> 0 Then
                Dim umax As Integer = UBound(a.MateFcZs)
                Dim u As Integer

                ' A b past the upper bound deletes nothing and keeps the array size.
                If b <= umax Then
                    ' Walks upward so each slot takes its right neighbour before that neighbour is
                    ' itself overwritten. Example: A,B,C,D with b=1 becomes A,C,D,D, and the
                    ' truncation below drops the trailing copy to leave A,C,D. When b equals the
                    ' upper bound the loop does not run, and only the last slot is cut.
                    For u = b To umax - 1
                        ' This member list matches the one in InsertMateArray, and keeping the two
                        ' identical is what lets Delete at b undo Insert at b.
                        a.MateFcZs(u).BBB.Fc = a.MateFcZs(u + 1).BBB.Fc
                        a.MateFcZs(u).BBB.FcShu = a.MateFcZs(u + 1).BBB.FcShu
                        a.MateFcZs(u).BWW.Fc = a.MateFcZs(u + 1).BWW.Fc
                        a.MateFcZs(u).BWW.FcShu = a.MateFcZs(u + 1).BWW.FcShu
                        a.MateFcZs(u).CBB.Fc = a.MateFcZs(u + 1).CBB.Fc
                        a.MateFcZs(u).CBB.FcShu = a.MateFcZs(u + 1).CBB.FcShu
                        a.MateFcZs(u).CCC.Fc = a.MateFcZs(u + 1).CCC.Fc
                        a.MateFcZs(u).CCC.FcShu = a.MateFcZs(u + 1).CCC.FcShu
                        a.MateFcZs(u).CFB.Fc = a.MateFcZs(u + 1).CFB.Fc
                        a.MateFcZs(u).CFB.FcShu = a.MateFcZs(u + 1).CFB.FcShu
                        a.MateFcZs(u).CFG.Fc = a.MateFcZs(u + 1).CFG.Fc
                        a.MateFcZs(u).CFG.FcShu = a.MateFcZs(u + 1).CFG.FcShu
                        a.MateFcZs(u).CFT.Fc = a.MateFcZs(u + 1).CFT.Fc
                        a.MateFcZs(u).CFT.FcShu = a.MateFcZs(u + 1).CFT.FcShu
                        a.MateFcZs(u).CGG.Fc = a.MateFcZs(u + 1).CGG.Fc
                        a.MateFcZs(u).CGG.FcShu = a.MateFcZs(u + 1).CGG.FcShu
                        a.MateFcZs(u).FBB.Fc = a.MateFcZs(u + 1).FBB.Fc
                        a.MateFcZs(u).FBB.FcShu = a.MateFcZs(u + 1).FBB.FcShu
                        a.MateFcZs(u).FCC.Fc = a.MateFcZs(u + 1).FCC.Fc
                        a.MateFcZs(u).FCC.FcShu = a.MateFcZs(u + 1).FCC.FcShu
                        a.MateFcZs(u).FFF.Fc = a.MateFcZs(u + 1).FFF.Fc
                        a.MateFcZs(u).FFF.FcShu = a.MateFcZs(u + 1).FFF.FcShu
                        a.MateFcZs(u).FGG.Fc = a.MateFcZs(u + 1).FGG.Fc
                        a.MateFcZs(u).FGG.FcShu = a.MateFcZs(u + 1).FGG.FcShu
                        a.MateFcZs(u).GGG.Fc = a.MateFcZs(u + 1).GGG.Fc
                        a.MateFcZs(u).GGG.FcShu = a.MateFcZs(u + 1).GGG.FcShu
                        a.MateFcZs(u).KUI.Fc = a.MateFcZs(u + 1).KUI.Fc
                        a.MateFcZs(u).KUI.FcShu = a.MateFcZs(u + 1).KUI.FcShu
                        a.MateFcZs(u).NNN.Fc = a.MateFcZs(u + 1).NNN.Fc
                        a.MateFcZs(u).NNN.FcShu = a.MateFcZs(u + 1).NNN.FcShu
                        a.MateFcZs(u).PPP.Fc = a.MateFcZs(u + 1).PPP.Fc
                        a.MateFcZs(u).PPP.FcShu = a.MateFcZs(u + 1).PPP.FcShu
                        a.MateFcZs(u).SSF.Fc = a.MateFcZs(u + 1).SSF.Fc
                        a.MateFcZs(u).SSF.FcShu = a.MateFcZs(u + 1).SSF.FcShu
                        a.MateFcZs(u).SSS.Fc = a.MateFcZs(u + 1).SSS.Fc
                        a.MateFcZs(u).SSS.FcShu = a.MateFcZs(u + 1).SSS.FcShu
                        a.MateFcZs(u).VOID.Fc = a.MateFcZs(u + 1).VOID.Fc
                        a.MateFcZs(u).VOID.FcShu = a.MateFcZs(u + 1).VOID.FcShu
                        a.MateFcZs(u).WWW.Fc = a.MateFcZs(u + 1).WWW.Fc
                        a.MateFcZs(u).WWW.FcShu = a.MateFcZs(u + 1).WWW.FcShu
                    Next
                    ' Drops the last slot, which after the shift duplicates the one before it,
                    ' while Preserve keeps the rest. The array is taken ByRef, so the caller
                    ' receives the shortened array.
                    ReDim Preserve a.MateFcZs(umax - 1)
                End If
            End If
        End If

    End Sub
End Class
