' Turns a solid's polygon list into two output arrays for one joint: closed eight-point wall
' polygons and four-point opening polygons marked with PointNum -1. Nothing runs unless the joint
' flag is 1. When it is, SetCJJpos picks the top or bottom data set, the source vertices are
' copied into parallel x, y and z tables, and a switch on the panel pattern drives a fixed
' sequence of BuildBoltNutPoints and CollectSegmentPairs calls that fill the wall and opening
' buffers. Those buffers are sized up front from AccumulateExtents, trimmed to their filled row
' counts, and then packed into the ByRef outputs.
Imports GarroLor
Imports SCLib4

Namespace Global.Queries
Partial Friend Class BoltNutBuilder
#Region "壁リスト取得用関数　20130709"
#Region "サブルーチン　データセット「多面ソリッド用ポリゴン頂点リスト」の取得"
    ''' <summary>
    ''' Only indexes 1 and up of sourcePolys are read, and index 0 is skipped. wallPolys and
    ''' openPolys are reassigned only when at least one row of their kind was produced, so a
    ''' caller's existing array survives a run that yields nothing for it.
    ''' </summary>
    Private Shared Sub AppendPolygonRows(ByVal sourcePolys() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, _
                              ByRef wallPolys() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByRef openPolys() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid)

        ''＝＝＝＝＝壁（パネル）用変数定義開始＝＝＝＝＝
        Dim Loop00 As Integer

        ''パネル用のDim 26.01
        Dim PCJCol, PCJPos, PCJAng, PCJLen As Double

        ''部材小名Add 26.02
        Dim PT, GB, D As String

        ''＝＝＝＝＝壁（パネル）用変数定義終了＝＝＝＝＝
        PT = ""
        GB = ""
        D = ""

        ' The whole routine depends on this flag. For any other value, PT, GB and D stay empty and
        ' both output arrays are left exactly as the caller passed them.
        If FileFormat.ColumnHaiData.Joint.Flag = 1 Then

            ''配列を設定Add 26.01
            Dim JNo As Integer = GarroLor.SetDataClass.SetCJJpos()

            ''TJ・BJのJNo　Add 26.01
            If JNo = 0 Then

                ''データセットTJ　Add 26.01
                ''パネル
                PT = NoSpc(FileFormat.ColumnStaticData.TPat)
                ''梁
                GB = NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
                ''柱
                D = NoSpc(FileFormat.ColumnStaticData.TYShape.KEI)
            Else

                ''データセットBJ　Add 26.01
                ''パネル
                PT = NoSpc(FileFormat.ColumnStaticData.BPat)
                ''梁
                GB = NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
                ''柱
                D = NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)
            End If

            ''＝＝＝＝＝壁（パネル）の定義開始　Add 26.01＝＝＝＝＝

            Dim PNo, PMDI As Integer
            ' AccumulateExtents supplies PNo and PMDI, which become the row bounds of the wall
            ' buffers and the opening buffers. Rows that end up unfilled are cut off by the
            ' trimming steps near the end.
            Call AccumulateExtents(PNo, PMDI)

            ' Wall1P, Wall2P and Wall3P hold x, y and z in columns 1 to 8 for each wall row. Pbx,
            ' Pby and Pbz do the same in columns 1 to 4 for each opening row. Column 0 of Wall2P
            ' and Pby is read back at the end as each polygon's PointFlag.
            Dim Wall1P(PNo, 8), Wall2P(PNo, 8), Wall3P(PNo, 8), Pbx(PMDI, 4), Pby(PMDI, 4), Pbz(PMDI, 4) As Double
            ' PbCut and the Pba and Pbb arrays start as one-element placeholders that
            ' CollectSegmentPairs refills. While PbCut is 0, the opening loops that iterate 1 To
            ' PbCut do not run.
            Dim PbCut As Integer = 0
            Dim Pba1(0, 0), Pba2(0, 0), Pba3(0, 0) As Double
            Dim Pbb1(0), Pbb2(0), Pbb3(0) As Integer
            ' The Pol tables index source polygons by row: Pol1P, Pol2P and Pol3P hold x, y and z
            ' in columns 1 to 8. Column 0 of Pol1P carries PointNum and column 0 of Pol2P carries
            ' PointFlag, while Pol3P column 0 is left at 0.
            Dim Pol1P(UBound(sourcePolys), 8), Pol2P(UBound(sourcePolys), 8), Pol3P(UBound(sourcePolys), 8) As Double

            ''TJ・BJのJNo　Add 26.01
            If JNo = 0 Then
                ' Top data set: every source polygon from 1 to UBound is copied in order, so row N
                ' of the tables is source polygon N.
                For loop01 As Integer = 1 To UBound(sourcePolys)

                    ''パネル用のSet 26.01
                    Pol1P(loop01, 0) = sourcePolys(loop01).PointNum
                    Pol2P(loop01, 0) = sourcePolys(loop01).PointFlag
                    Dim TJloop01 As Integer
                    ''Modify 26.03
                    TJloop01 = sourcePolys(loop01).PointNum
                    ' PointNum -1 marks a four-point polygon, the same marker this routine writes
                    ' on openPolys. Without this substitution the inner loop would run 1 To -1 and
                    ' copy no vertices for that polygon.
                    If TJloop01 = -1 Then TJloop01 = 4
                    For j = 1 To TJloop01

                        ''パネル用のSet 26.01
                        Pol1P(loop01, j) = sourcePolys(loop01).Points(j).x
                        Pol2P(loop01, j) = sourcePolys(loop01).Points(j).y
                        Pol3P(loop01, j) = sourcePolys(loop01).Points(j).z
                    Next

                Next
            Else

                ''ボトム壁リストの場合には上下面が逆なので、処理対象のポリゴンリストを入れ替える　Add 26.01
                Dim lCnt As Integer = 0

                ''ここで、部材小名の判断を行う 26.02
                ''パネル

                Select Case NoSpc(FileFormat.ColumnStaticData.TPat)
                    ' lCnt is the number of leading source polygons dropped for the bottom data
                    ' set, and it is chosen from TPat. A pattern not listed leaves lCnt at 0, so
                    ' every polygon is copied. Each listed count matches the number of steps the
                    ' pattern switch below runs for that pattern, apart from alk, whose branch
                    ' runs none.
                    Case ColumnNames.alk()
                        lCnt = 2
                    Case ColumnNames.amn()
                        lCnt = 3
                    Case ColumnNames.aoj(), ColumnNames.aok()
                        lCnt = 4
                    Case ColumnNames.alx()
                        lCnt = 4
                    Case ColumnNames.amy(), ColumnNames.akw()
                        lCnt = 5
                    Case ColumnNames.vw()
                        lCnt = 6
                End Select

                ''パネル用のReDim Add 26.02
                ReDim Pol1P(UBound(sourcePolys) - lCnt, 8)
                ReDim Pol2P(UBound(sourcePolys) - lCnt, 8)
                ReDim Pol3P(UBound(sourcePolys) - lCnt, 8)
                ' Cnt1 renumbers the kept polygons from 1. Example: with UBound(sourcePolys) = 10
                ' and lCnt = 3, the tables get rows 0 to 7, loop03 runs 4 to 10 and Cnt1 runs 1 to
                ' 7, so source polygon 4 lands in row 1 and polygon 10 in row 7.
                Dim Cnt1 As Integer = 0
                For loop03 As Integer = lCnt + 1 To UBound(sourcePolys)

                    Cnt1 = Cnt1 + 1
                    ' A -1 polygon keeps its four points in their original order. Any other
                    ' polygon is read as eight points, and its two groups of four are exchanged,
                    ' which turns the bottom solid's upper and lower faces around.
                    If sourcePolys(loop03).PointNum = -1 Then

                        ''Modify Add 26.02 ダクト用対応
                        Pol1P(Cnt1, 0) = sourcePolys(loop03).PointNum
                        Pol2P(Cnt1, 0) = sourcePolys(loop03).PointFlag
                        For j As Integer = 1 To 4
                            Pol1P(Cnt1, j) = sourcePolys(loop03).Points(j).x
                            Pol2P(Cnt1, j) = sourcePolys(loop03).Points(j).y
                            Pol3P(Cnt1, j) = sourcePolys(loop03).Points(j).z
                        Next
                    Else
                        Pol1P(Cnt1, 0) = sourcePolys(loop03).PointNum
                        Pol2P(Cnt1, 0) = sourcePolys(loop03).PointFlag
                        For j As Integer = 1 To 4
                            ' Columns 1 to 4 take source points 5 to 8, and columns 5 to 8 take
                            ' points 1 to 4. For example, column 1 gets Points(5) and column 5
                            ' gets Points(1). The source polygon must therefore have at least
                            ' eight points.
                            Pol1P(Cnt1, j) = sourcePolys(loop03).Points(j + 4).x
                            Pol2P(Cnt1, j) = sourcePolys(loop03).Points(j + 4).y
                            Pol3P(Cnt1, j) = sourcePolys(loop03).Points(j + 4).z
                        Next
                        For j As Integer = 5 To 8
                            Pol1P(Cnt1, j) = sourcePolys(loop03).Points(j - 4).x
                            Pol2P(Cnt1, j) = sourcePolys(loop03).Points(j - 4).y
                            Pol3P(Cnt1, j) = sourcePolys(loop03).Points(j - 4).z
                        Next
                    End If
                Next

            End If

            Dim wTy, wSy As String
            ' wTy and wSy start equal and are passed to ResolveDirections along with the PCJ
            ' values. The amy, aoj and aok branches below compare whatever values the two hold
            ' after that call.
            wTy = ColumnNames.vw()
            wSy = ColumnNames.vw()

            Call ResolveDirections(JNo, PCJCol, wTy, PCJPos, PCJAng, wSy, PCJLen)


            ''パネル用のSet 26.01

            Dim PbNo1, PbNo2, PMDNo As Integer
            ' PbNo1 and PbNo2 start at 0 and are passed to every BuildBoltNutPoints call. The
            ' trimming and packing steps read them as the last filled row of the wall and opening
            ' buffers. PMDNo is the one-based member number for the current step, and it resets to
            ' 0 for each run.
            PbNo1 = 0
            PbNo2 = 0
            PMDNo = 0

            ' The pattern picks a fixed sequence of steps: amn runs 3, alx 4, amy 5, akw 5, aoj
            ' and aok 4, and vw 6. The alk case has an empty body, so that pattern adds no rows
            ' and both outputs stay untouched.
            Select Case PT
                Case ColumnNames.alk()
                Case ColumnNames.amn()
                    Dim PStr As String = ""
                    ' When both GB and D are in the list, the D test runs second and wins, so PStr
                    ' ends as Ћ. When neither matches, PStr stays empty.
                    If GB = ColumnNames.amn() OrElse _
                       GB = ColumnNames.anl() OrElse _
                       GB = ColumnNames.anm() OrElse _
                       GB = ColumnNames.ann() Then
                        PStr = ColumnNames.Њ()
                    End If
                    If D = ColumnNames.amn() OrElse _
                       D = ColumnNames.anl() OrElse _
                       D = ColumnNames.anm() OrElse _
                       D = ColumnNames.ann() Then
                        PStr = ColumnNames.Ћ()
                    End If
                    ' Each step advances PMDNo once and then makes a pair of calls on that same
                    ' member. The calls differ only in the three integer arguments and the final
                    ' flag, which is True for the first call of the pair and False for the second.
                    For loop02 As Integer = 1 To 3
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1

                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 0, 1, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 1, 3, 0, False)

                            ' Step 2 swaps the second integer of step 1's pair (1 then 3 becomes 3
                            ' then 1), and step 3 uses 2 for both calls with 2 and 4.
                            Case 2

                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 1, 1, 0, False)

                            Case 3
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 2, 2, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 2, 4, 0, False)
                        End Select
                    Next
                Case ColumnNames.alx()
                    Dim PStr As String = ""
                    ' As in amn, a D match overrides a GB match, but here each part is compared
                    ' only against alx itself.
                    If GB = ColumnNames.alx() Then
                        PStr = ColumnNames.Њ()
                    End If
                    If D = ColumnNames.alx() Then
                        PStr = ColumnNames.Ћ()
                    End If
                    ' Unlike the other patterns, each alx step makes a single call, and every call
                    ' passes False as the final flag.
                    For loop02 As Integer = 1 To 4
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 0, 1, 0, False)

                            Case 2
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 0, 3, 0, False)

                            Case 3
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 2, 4, 0, False)

                            Case 4
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr, 2, 2, 0, False)

                        End Select
                    Next
                Case ColumnNames.amy()
                    Dim PStr1 As String = ""
                    Dim PStr2 As String = ""
                    ' PStr1 and PStr2 take opposite labels: a GB match gives Њ then Ћ, a D match
                    ' swaps them, and D wins when both match. With neither match both stay empty.
                    ' Steps 1 to 3 use PStr1 and steps 4 and 5 use PStr2.
                    If GB = ColumnNames.amn() OrElse _
                       GB = ColumnNames.anl() OrElse _
                       GB = ColumnNames.anm() OrElse _
                       GB = ColumnNames.ann() Then
                        PStr1 = ColumnNames.Њ()
                        PStr2 = ColumnNames.Ћ()
                    End If
                    If D = ColumnNames.amn() OrElse _
                       D = ColumnNames.anl() OrElse _
                       D = ColumnNames.anm() OrElse _
                       D = ColumnNames.ann() Then
                        PStr1 = ColumnNames.Ћ()
                        PStr2 = ColumnNames.Њ()
                    End If
                    For loop02 As Integer = 1 To 5
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 1, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 3, 0, False)

                            Case 2
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 1, 0, False)

                            Case 3
                                Dim Ftmp As Integer = 0
                                ''Ftmp Select Case を If文へ　26.03
                                If wSy = ColumnNames.apa() Or wTy = ColumnNames.apa() Then
                                    Ftmp = 2
                                Else
                                    Ftmp = 4
                                End If

                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 4, Ftmp, 0, False)

                                ''パネルの開口のSet  Add 26.01
                                Dim mycnt As Integer
                                ' CollectSegmentPairs works from the same member PMDNo and refills
                                ' PbCut and the Pba and Pbb arrays. Each collected entry is then
                                ' passed through BuildBoltNutPoints, with mycnt as the member
                                ' index, the Pba tables in place of the Pol tables, and the Pbb
                                ' values as the three integers.
                                Call CollectSegmentPairs(JNo, PMDNo, Pol1P, Pol2P, Pol3P, PbCut, Pba1, Pba2, Pba3, Pbb1, Pbb2, Pbb3)

                                ' This loop passes Pbb1(mycnt) as the fifth argument, like the
                                ' other opening loops. When PbCut is 0 the loop
                                ' body does not run.
                                For mycnt = 1 To PbCut
                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, mycnt, Pba1, Pba2, Pba3, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr1, Pbb1(mycnt), Pbb2(mycnt), Pbb3(mycnt), True)

                                Next

                            ' Steps 4 and 5 repeat the call pairs of steps 2 and 3 with PStr2. The
                            ' only difference is that step 5's second call passes 1 as the third
                            ' integer instead of 0.
                            Case 4
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 1, 1, 0, False)

                            Case 5
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 2, 2, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 2, 4, 1, False)

                        End Select
                    Next
                Case ColumnNames.akw()
                    Dim PStr1 As String = ""
                    Dim PStr2 As String = ""
                    ' Labels are chosen exactly as in amy, but all five akw steps are fixed call
                    ' pairs with no opening pass. Steps 1 to 3 use PStr1 and steps 4 and 5 use
                    ' PStr2.
                    If GB = ColumnNames.amn() OrElse _
                       GB = ColumnNames.anl() OrElse _
                       GB = ColumnNames.anm() OrElse _
                       GB = ColumnNames.ann() Then
                        PStr1 = ColumnNames.Њ()
                        PStr2 = ColumnNames.Ћ()
                    End If
                    If D = ColumnNames.amn() OrElse _
                       D = ColumnNames.anl() OrElse _
                       D = ColumnNames.anm() OrElse _
                       D = ColumnNames.ann() Then
                        PStr1 = ColumnNames.Ћ()
                        PStr2 = ColumnNames.Њ()
                    End If
                    For loop02 As Integer = 1 To 5
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 1, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 3, 0, False)

                            Case 2
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 1, 0, False)

                            Case 3
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 2, 2, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 2, 4, 0, False)

                            Case 4
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 1, 1, 0, False)

                            Case 5
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 2, 2, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 2, 4, 0, False)

                        End Select
                    Next
                Case ColumnNames.aoj(), ColumnNames.aok()
                    Dim PStr1 As String = ""
                    Dim PStr2 As String = ""
                    ' Here the two labels are set independently: PStr1 depends only on GB and
                    ' PStr2 only on D. Each is cleared to empty when its part is neither apb nor
                    ' apc, so there is no override between them.
                    If GB = ColumnNames.apb() Or GB = ColumnNames.apc() Then
                        PStr1 = ColumnNames.Њ()
                    Else
                        PStr1 = ""
                    End If
                    If D = ColumnNames.apb() Or D = ColumnNames.apc() Then
                        PStr2 = ColumnNames.Ћ()
                    Else
                        PStr2 = ""
                    End If
                    For loop02 As Integer = 1 To 4
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 1, 0, False)

                            Case 2
                                ' Step 2 takes the opening path only for aoj, and step 4 only for
                                ' aok. So each of these two patterns runs CollectSegmentPairs at
                                ' most once, while the other pattern's matching step makes a fixed
                                ' pair ending with 2, 4, 1.
                                If PT = ColumnNames.aoj() Then
                                    Dim Ftmp As Integer = 0
                                    Dim Ftmp2 As Integer = 0
                                    ' Equal directions give Ftmp 2 and Ftmp2 0, and unequal ones
                                    ' give 4 and 1. The aok branch at step 4 uses the reverse
                                    ' mapping.
                                    If wSy = wTy Then
                                        Ftmp = 2
                                        Ftmp2 = 0
                                    Else
                                        Ftmp = 4
                                        Ftmp2 = 1
                                    End If

                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr1, 2, Ftmp, Ftmp2, True)

                                    ''パネルの開口のSet  Add 26.01
                                    Dim mycnt As Integer
                                    Call CollectSegmentPairs(JNo, PMDNo, Pol1P, Pol2P, Pol3P, PbCut, Pba1, Pba2, Pba3, Pbb1, Pbb2, Pbb3)

                                    ' In both aoj/aok opening loops each collected entry is passed
                                    ' with False as the final flag, whereas the amy opening loop
                                    ' passes True.
                                    For mycnt = 1 To PbCut
                                        ''パネル用のSet
                                        Call BuildBoltNutPoints(JNo, mycnt, Pba1, Pba2, Pba3, _
                                                 PbNo1, Wall1P, Wall2P, Wall3P, _
                                                 PbNo2, Pbx, Pby, Pbz, _
                                                 PStr1, Pbb1(mycnt), Pbb2(mycnt), Pbb3(mycnt), False)

                                    Next
                                Else

                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr1, 2, 2, 0, True)
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr1, 2, 4, 1, False)
                                End If
                            ' Steps 1 and 3 are the same 3-then-1 call pair, differing only in the
                            ' label: PStr1 for step 1 and PStr2 for step 3.
                            Case 3
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 1, 1, 0, False)

                            Case 4
                                If PT = ColumnNames.aok() Then
                                    Dim Ftmp As Integer = 0
                                    Dim Ftmp2 As Integer = 0
                                    ' For aok the mapping is reversed from aoj: equal directions
                                    ' give 4 and 1, unequal give 2 and 0.
                                    If wSy = wTy Then
                                        Ftmp = 4
                                        Ftmp2 = 1
                                    Else
                                        Ftmp = 2
                                        Ftmp2 = 0
                                    End If

                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr2, 2, Ftmp, Ftmp2, True)

                                    ''パネルの開口のSet  Add 26.01
                                    Dim mycnt As Integer
                                    Call CollectSegmentPairs(JNo, PMDNo, Pol1P, Pol2P, Pol3P, PbCut, Pba1, Pba2, Pba3, Pbb1, Pbb2, Pbb3)

                                    For mycnt = 1 To PbCut
                                        ''パネル用のSet
                                        Call BuildBoltNutPoints(JNo, mycnt, Pba1, Pba2, Pba3, _
                                                 PbNo1, Wall1P, Wall2P, Wall3P, _
                                                 PbNo2, Pbx, Pby, Pbz, _
                                                 PStr2, Pbb1(mycnt), Pbb2(mycnt), Pbb3(mycnt), False)

                                    Next
                                Else

                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr2, 2, 2, 0, True)
                                    Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr2, 2, 4, 1, False)
                                End If
                        End Select
                    Next
                Case ColumnNames.vw()
                    Dim PStr1 As String = ""
                    Dim PStr2 As String = ""
                    ' Each label follows only its own part, PStr1 from GB and PStr2 from D, with
                    ' no override between them. Steps 1 to 3 use PStr1 and steps 4 to 6 use PStr2.
                    If GB = ColumnNames.amn() OrElse _
                       GB = ColumnNames.anl() OrElse _
                       GB = ColumnNames.anm() OrElse _
                       GB = ColumnNames.ann() Then
                        PStr1 = ColumnNames.Њ()
                    End If
                    If D = ColumnNames.amn() OrElse _
                       D = ColumnNames.anl() OrElse _
                       D = ColumnNames.anm() OrElse _
                       D = ColumnNames.ann() Then
                        PStr2 = ColumnNames.Ћ()
                    End If
                    For loop02 As Integer = 1 To 6
                        PMDNo = PMDNo + 1
                        Select Case (loop02)
                            Case 1
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 1, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 3, 0, False)

                            Case 2
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr1, 1, 1, 0, False)

                            ' Steps 3 and 6 make no fixed-column call on the member. They only
                            ' collect and emit openings for member PMDNo, so PMDNo still advances
                            ' even though the member gets no direct pair.
                            Case 3
                                ''パネルの開口のSet  Add 26.01
                                Call CollectSegmentPairs(JNo, PMDNo, Pol1P, Pol2P, Pol3P, PbCut, Pba1, Pba2, Pba3, Pbb1, Pbb2, Pbb3)

                                For mycnt As Integer = 1 To PbCut
                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, mycnt, Pba1, Pba2, Pba3, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr1, Pbb1(mycnt), Pbb2(mycnt), Pbb3(mycnt), False)

                                Next

                            ' Steps 4 and 5 repeat steps 1 and 2 exactly with PStr2, so each side
                            ' gets the same 1/3 and 3/1 pairs.
                            Case 4
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 0, 1, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 1, 3, 0, False)

                            Case 5
                                ''パネル用のSet
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 0, 3, 0, True)
                                Call BuildBoltNutPoints(JNo, PMDNo, Pol1P, Pol2P, Pol3P, _
                                         PbNo1, Wall1P, Wall2P, Wall3P, _
                                         PbNo2, Pbx, Pby, Pbz, _
                                         PStr2, 1, 1, 0, False)

                            Case 6
                                ''パネルの開口のSet  Add 26.01
                                Call CollectSegmentPairs(JNo, PMDNo, Pol1P, Pol2P, Pol3P, PbCut, Pba1, Pba2, Pba3, Pbb1, Pbb2, Pbb3)

                                For mycnt As Integer = 1 To PbCut
                                    ''パネル用のSet
                                    Call BuildBoltNutPoints(JNo, mycnt, Pba1, Pba2, Pba3, _
                                             PbNo1, Wall1P, Wall2P, Wall3P, _
                                             PbNo2, Pbx, Pby, Pbz, _
                                             PStr2, Pbb1(mycnt), Pbb2(mycnt), Pbb3(mycnt), False)

                                Next

                        End Select
                    Next
            End Select

            ''＝＝＝＝＝壁（パネル）の定義終了 Add 26.01＝＝＝＝＝

            ''＝＝＝＝＝２．データクラスのReDim での追加＝＝＝＝＝
            ''SUB①：パネル　Add 26.01
            If UBound(Wall1P, 1) > PbNo1 Then
                ' ReDim Preserve can only resize the last dimension of a multidimensional array,
                ' so shrinking the row count takes three steps: copy to scratch arrays,
                ' reallocate, and copy back. Example: PNo = 20 and PbNo1 = 12 keeps rows 0 to 12
                ' and drops rows 13 to 20. When PbNo1 already equals the bound, this block is
                ' skipped.
                Dim bb(UBound(Wall1P, 1), UBound(Wall1P, 2)), bb2(UBound(Wall2P, 1), UBound(Wall2P, 2)), bb3(UBound(Wall3P, 1), UBound(Wall3P, 2)) As Double
                For lp1 As Integer = 0 To UBound(Wall1P, 1)
                    For lp2 As Integer = 0 To UBound(Wall1P, 2)
                        ''パネル
                        bb(lp1, lp2) = Wall1P(lp1, lp2)
                        bb2(lp1, lp2) = Wall2P(lp1, lp2)
                        bb3(lp1, lp2) = Wall3P(lp1, lp2)
                    Next
                Next
                ' ReDim without Preserve zeroes the arrays, which is why the copy into bb, bb2 and
                ' bb3 has to come first.
                ReDim Wall1P(PbNo1, 8)
                ReDim Wall2P(PbNo1, 8)
                ReDim Wall3P(PbNo1, 8)
                ' Only rows 0 to PbNo1 are copied back. The column bound is read from the newly
                ' allocated Wall1P, which is still 8.
                For lp1 As Integer = 0 To PbNo1
                    For lp2 As Integer = 0 To UBound(Wall1P, 2)
                        ''パネル
                        Wall1P(lp1, lp2) = bb(lp1, lp2)
                        Wall2P(lp1, lp2) = bb2(lp1, lp2)
                        Wall3P(lp1, lp2) = bb3(lp1, lp2)
                    Next
                Next
            End If

            ''SUB②：開口　Add 26.01
            If UBound(Pbx, 1) > PbNo2 Then
                ' Same shrink as for the walls, applied to the opening buffers sized by PMDI and
                ' cut down to PbNo2 rows with columns 0 to 4.
                Dim bb(UBound(Pbx, 1), UBound(Pbx, 2)), bb2(UBound(Pby, 1), UBound(Pby, 2)), bb3(UBound(Pbz, 1), UBound(Pbz, 2)) As Double
                For lp1 As Integer = 0 To UBound(Pbx, 1)
                    For lp2 As Integer = 0 To UBound(Pbx, 2)
                        ''開口
                        bb(lp1, lp2) = Pbx(lp1, lp2)
                        bb2(lp1, lp2) = Pby(lp1, lp2)
                        bb3(lp1, lp2) = Pbz(lp1, lp2)
                    Next
                Next
                ReDim Pbx(PbNo2, 4)
                ReDim Pby(PbNo2, 4)
                ReDim Pbz(PbNo2, 4)
                For lp1 As Integer = 0 To PbNo2
                    For lp2 As Integer = 0 To UBound(Pbx, 2)
                        ''開口
                        Pbx(lp1, lp2) = bb(lp1, lp2)
                        Pby(lp1, lp2) = bb2(lp1, lp2)
                        Pbz(lp1, lp2) = bb3(lp1, lp2)
                    Next
                Next
            End If

            ''SUB③：面（クローズ）　Add 26.01
            If PbNo1 > 0 Then

                ''パネル用のReDim 26.01
                ReDim wallPolys(PbNo1)
                ' Output rows run from 1 to PbNo1, matching how the buffers were filled. The
                ' buffers' row 0 is never written to wallPolys, and wallPolys(0) is left unset
                ' after the ReDim.
                For Loop00 = 1 To PbNo1

                    ' Every wall is emitted with PointNum 8 and eight vertices, whatever the
                    ' pattern was. Its PointFlag comes from column 0 of Wall2P.
                    wallPolys(Loop00) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(8) With {.PointNum = 8, .PointFlag = Wall2P(Loop00, 0)}
                    For j = 1 To 8
                        wallPolys(Loop00).Points(j).x = Wall1P(Loop00, j)
                        wallPolys(Loop00).Points(j).y = Wall2P(Loop00, j)
                        wallPolys(Loop00).Points(j).z = Wall3P(Loop00, j)
                    Next
                Next
            End If

            ''SUB④：開口面（オープン）
            If PbNo2 > 0 Then
                ' Opening rows from 1 to PbNo2 become four-point polygons.
                ReDim openPolys(PbNo2)
                For cLp As Integer = 1 To PbNo2

                    ' Openings are written with PointNum -1 and four vertices, the same marker
                    ' that the top-branch copy above expands to four points. Their PointFlag comes
                    ' from column 0 of Pby.
                    openPolys(cLp) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4) With {.PointNum = -1, .PointFlag = Pby(cLp, 0)}
                    For j = 1 To 4
                        openPolys(cLp).Points(j).x = Pbx(cLp, j)
                        openPolys(cLp).Points(j).y = Pby(cLp, j)
                        openPolys(cLp).Points(j).z = Pbz(cLp, j)
                    Next
                Next
            End If

        End If
    End Sub
#End Region
#End Region
End Class
End Namespace
