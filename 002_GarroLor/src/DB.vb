' Decides whether a node, or a member between two nodes, falls inside the current arrangement
' filter (a grid line or a level). It also converts between node IDs and grid-plane numbers or
' names, and writes header information into the SQLite job tables. Callers set the filter in the
' public fields ArrangeFlag, ArrangeFrame, ArrangeFrameNo and ArrangeLook before calling
' IsActiveRecordN or IsActiveRecord2N. Most lookups go through LoadNodeRecords, ReadKEINODE,
' ReadVerticalPlane and ReadHorizontalPlane, using query fragments from Queries.SqlQueryText;
' GetXYZByNode instead scans the in-memory JobData. SaveHeaderInfo builds a stamped record and
' passes it to WriteJobInfo or WriteTblAccess, and WriteJobInfo uses the shared _command with
' AutoAccess-driven Open/Close.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB
	'配置情報判定用変数
    Public AutoAccess As Boolean            'True:更新時自動的にOpen/Close行う
    '配置情報関係
    Public ArrangeFrame As String
    ''' <summary>
    ''' Compared with a vertical plane's grid number Tno or a horizontal plane's level number Zno,
    ''' depending on ArrangeFrame; the level check in IsActiveRecordN with ArrangeLook not 0 matches
    ''' the level one below it instead.
    ''' </summary>
    Public ArrangeFrameNo As Integer        'ArrangeFlag=Trueの時の通り芯or施行区分
    ''' <summary>
    ''' Either 0 or any other value, choosing which side of a grid line or which level counts as a
    ''' match; every check treats all nonzero values alike.
    ''' </summary>
    Public ArrangeLook As Integer
    ''' <summary>
    ''' When False, IsActiveRecordN and IsActiveRecord2N return True at once without reading the
    ''' database.
    ''' </summary>
    Public ArrangeFlag As Boolean           'True:施行区分が有効  False:施行区分が無効に設定されている
    ''' <summary>
    ''' Used by WriteJobInfo for binding and execution; it is not created in this file, so it must
    ''' already exist before a write runs.
    ''' </summary>
    Private _command As SQLiteCommand
    ''' <summary>
    ''' Only the generic-exception path of WriteJobInfo stores a message here; SQLite errors report
    ''' their code through the return value instead.
    ''' </summary>
    Private _lastErrorMessage As String     'エラーが発生した時のメッセージ退避場所
    ''' <summary>
    ''' Set to False by each failing path of WriteJobInfo and never set back to True in this file.
    ''' </summary>
    Private _succeeded As Boolean           '更新処理中で失敗した時にFalseに設定する

#Region "配置情報判定"
    '「通り芯or施行区分」は、ArrangeFlag=True:施行区分が有効 の時に判定する
    Public Function IsActiveRecord2N(ByVal SNodeID As Integer, ByVal ENodeID As Integer, ByVal OSX As Double, ByVal OSY As Double, ByVal OSZ As Double, ByVal OEX As Double, ByVal OEY As Double, ByVal OEZ As Double) As Boolean
        ' Upper end of the grid range spanned by the two nodes' non-shared vertical planes; EVID2
        ' ends up as the lower end.
        Dim SVID2 As Integer
        Dim zT As Integer       'SNodeIDの水平面ID
        Dim HVID As Integer     'ノードを構成している縦通り方向
        Dim HVID2 As Integer    '隣の縦通り面の方向
        Dim EVID1 As Integer
        Dim EVID2 As Integer
        ' In the different-node path this is taken from the Syu of the shared vertical plane
        ' rather than from the offsets.
        Dim fxy As Integer      '0:X-Y方向  1:Y-X方向

        ' The result starts False, and only an explicit match sets it True, so a failed read or an
        ' unknown ArrangeFrame gives False.
        IsActiveRecord2N = False
        If ArrangeFlag = True Then
            ' The readers are used as filling 1-based arrays: records are read from index 1 and
            ' index 0 goes unused.
            Dim Kei1(1) As FileFormat.KEINODExStructure '計画ノード
            Dim VTrs(0) As FileFormat.VerticalPlanexStructure
            Dim HTrs(0) As FileFormat.HorizontalPlanexStructure
            Dim Kei2(1) As FileFormat.KEINODExStructure '計画ノード
            Dim VTra(0) As FileFormat.VerticalPlanexStructure

            ' When both ends are on the same node, the member's direction and side can only come
            ' from the offsets OS* and OE*.
            If SNodeID = ENodeID Then
                '２つのノード番号が同一の場合
                'ノード情報からZTを判定
                If LoadNodeRecords(Queries.SqlQueryText.ωє(), Kei1, Queries.SqlQueryText.ϊф() & SNodeID) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                zT = Kei1(1).HID

                ' PosiX and PosiY cancel out, so this compares |OEX-OSX| with |OEY-OSY|. For
                ' example, offsets (0,0) and (100,500) give 100 < 500 and fxy = 1, while equal
                ' spans fall to fxy = 0.
                If Math.Abs((Kei1(1).PosiX + OEX) - (Kei1(1).PosiX + OSX)) < _
                    Math.Abs((Kei1(1).PosiY + OEY) - (Kei1(1).PosiY + OSY)) Then
                    'Y-X方向
                    fxy = 1
                Else
                    fxy = 0
                End If
                'SVIDから通り芯情報を取得
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID1 = VTrs(1).Tno
                HVID = VTrs(1).Syu
                '次に隣のVIDから通り芯を取得
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID2 = VTrs(1).Tno
                HVID2 = VTrs(1).Syu
                ' ArrangeFrame is matched against three fragment values: the first pairs with Syu
                ' = 1 planes, the second with Syu = 2 planes, and the third with the horizontal
                ' level number.
                Select Case ArrangeFrame
                    Case Queries.SqlQueryText.Њ()
                        ' With fxy = 1, a Syu 1 plane carrying the selected number is enough. With
                        ' fxy = 0, the member must also point toward the side chosen by
                        ' ArrangeLook: end X greater than start X for 0, smaller otherwise. Equal
                        ' X matches neither.
                        If fxy = 1 Then
                            If (EVID1 = ArrangeFrameNo And HVID = 1) Or (EVID2 = ArrangeFrameNo And HVID2 = 1) Then
                                IsActiveRecord2N = True
                            End If
                        Else
                            If ArrangeLook = 0 Then
                                If (EVID1 = ArrangeFrameNo And HVID = 1 And (Kei1(1).PosiX + OEX) > (Kei1(1).PosiX + OSX)) _
                                    Or (EVID2 = ArrangeFrameNo And HVID2 = 1 And (Kei1(1).PosiX + OEX) > (Kei1(1).PosiX + OSX)) Then
                                    IsActiveRecord2N = True
                                End If
                            Else
                                If (EVID1 = ArrangeFrameNo And HVID = 1 And (Kei1(1).PosiX + OEX) < (Kei1(1).PosiX + OSX)) _
                                    Or (EVID2 = ArrangeFrameNo And HVID2 = 1 And (Kei1(1).PosiX + OEX) < (Kei1(1).PosiX + OSX)) Then
                                    IsActiveRecord2N = True
                                End If
                            End If
                        End If
                    Case Queries.SqlQueryText.Ћ()
                        ' Mirror of the previous case, using Syu = 2 planes, the Y offsets and fxy
                        ' roles swapped; here ArrangeLook = 0 wants end Y smaller than start Y.
                        If fxy = 0 Then
                            If (EVID1 = ArrangeFrameNo And HVID = 2) Or (EVID2 = ArrangeFrameNo And HVID2 = 2) Then
                                IsActiveRecord2N = True
                            End If
                        Else
                            If ArrangeLook = 0 Then
                                If (EVID1 = ArrangeFrameNo And HVID = 2 And (Kei1(1).PosiY + OEY) < (Kei1(1).PosiY + OSY)) _
                                    Or (EVID2 = ArrangeFrameNo And HVID2 = 2 And (Kei1(1).PosiY + OEY) < (Kei1(1).PosiY + OSY)) Then
                                    IsActiveRecord2N = True
                                End If
                            Else
                                If (EVID1 = ArrangeFrameNo And HVID = 2 And (Kei1(1).PosiY + OEY) > (Kei1(1).PosiY + OSY)) _
                                    Or (EVID2 = ArrangeFrameNo And HVID2 = 2 And (Kei1(1).PosiY + OEY) > (Kei1(1).PosiY + OSY)) Then
                                    IsActiveRecord2N = True
                                End If
                            End If
                        End If
                    ' Reads the horizontal plane of the node's HID and compares its level number
                    ' directly; ArrangeLook plays no part in this path.
                    Case Queries.SqlQueryText.ans()
                        'HIDから通り芯Ｚを取得
                        If ReadHorizontalPlane(HTrs, Queries.SqlQueryText.ϊц() & zT) <> 0 Then
                            IsActiveRecord2N = False : Exit Function
                        End If
                        If HTrs(1).Zno = ArrangeFrameNo Then
                            IsActiveRecord2N = True
                        End If
                    Case Else
                        '不正な値
                End Select
                Exit Function
            End If
            'ここへ来るのは、２つのノード番号が異なる場合
            'SNodeID(始点側）の判定
            If LoadNodeRecords(Queries.SqlQueryText.ωє(), Kei1, Queries.SqlQueryText.ϊф() & SNodeID) <> 0 Then
                IsActiveRecord2N = False : Exit Function
            End If
            If LoadNodeRecords(Queries.SqlQueryText.ωє(), Kei2, Queries.SqlQueryText.ϊф() & ENodeID) <> 0 Then
                IsActiveRecord2N = False : Exit Function
            End If
            ' The level check further down always uses the start node's horizontal plane.
            zT = Kei1(1).HID
            '始点と終点が同一方向かで分岐
            If Kei1(1).VID1 = Kei2(1).VID1 Then
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID1 = VTrs(1).Tno '始点側の通り芯
                If VTrs(1).Syu = 1 Then '始点ノードの向きが、X通りかY通りか
                    fxy = 1
                Else
                    fxy = 0
                End If
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID2 = VTrs(1).Tno '始点側の隣の通り芯

                If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & Kei2(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                ' Orders the bounds so EVID2 holds the smaller grid number and SVID2 the larger:
                ' start side 5 and end side 3 give EVID2 = 3 and SVID2 = 5.
                If VTra(1).Tno < EVID2 Then
                    SVID2 = EVID2 : EVID2 = VTra(1).Tno
                Else
                    SVID2 = VTra(1).Tno
                End If
            ElseIf Kei1(1).VID1 = Kei2(1).VID2 Then
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID1 = VTrs(1).Tno '始点側の通り芯
                If VTrs(1).Syu = 1 Then '始点ノードの向きが、X通りかY通りか
                    fxy = 1
                Else
                    fxy = 0
                End If
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID2 = VTrs(1).Tno '始点側の隣の通り芯

                If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & Kei2(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                If VTra(1).Tno < EVID2 Then
                    SVID2 = EVID2 : EVID2 = VTra(1).Tno
                Else
                    SVID2 = VTra(1).Tno
                End If
            ElseIf Kei1(1).VID2 = Kei2(1).VID1 Then
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID1 = VTrs(1).Tno '始点側の通り芯
                If VTrs(1).Syu = 1 Then '始点ノードの向きが、X通りかY通りか
                    fxy = 1
                Else
                    fxy = 0
                End If
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID2 = VTrs(1).Tno '始点側の隣の通り芯

                If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & Kei2(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                If VTra(1).Tno < EVID2 Then
                    SVID2 = EVID2 : EVID2 = VTra(1).Tno
                Else
                    SVID2 = VTra(1).Tno
                End If
            ElseIf Kei1(1).VID2 = Kei2(1).VID2 Then
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID2) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID1 = VTrs(1).Tno '始点側の通り芯
                If VTrs(1).Syu = 1 Then '始点ノードの向きが、X通りかY通りか
                    fxy = 1
                Else
                    fxy = 0
                End If
                If ReadVerticalPlane(VTrs, Queries.SqlQueryText.ϊч() & Kei1(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                EVID2 = VTrs(1).Tno '始点側の隣の通り芯

                If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & Kei2(1).VID1) <> 0 Then
                    IsActiveRecord2N = False : Exit Function
                End If
                If VTra(1).Tno < EVID2 Then
                    SVID2 = EVID2 : EVID2 = VTra(1).Tno
                Else
                    SVID2 = VTra(1).Tno
                End If
            End If
            ' The range checks below are half-open intervals whose open end depends on both
            ' ArrangeFrame and ArrangeLook.
            Select Case ArrangeFrame
                Case Queries.SqlQueryText.Њ()
                    ' Along the shared plane's direction, the shared grid number must equal
                    ' ArrangeFrameNo and at least one X offset must lie on the chosen side; an
                    ' offset of zero counts for both sides.
                    If fxy = 1 Then
                        If ArrangeLook = 0 Then
                            If EVID1 = ArrangeFrameNo And (OSX >= 0 Or OEX >= 0) Then
                                IsActiveRecord2N = True
                            End If
                        Else
                            If EVID1 = ArrangeFrameNo And (OSX <= 0 Or OEX <= 0) Then
                                IsActiveRecord2N = True
                            End If
                        End If
                    Else
                        ' Across the grid, the member matches when ArrangeFrameNo lies in [EVID2,
                        ' SVID2) for ArrangeLook = 0 and in (EVID2, SVID2] otherwise. With bounds
                        ' 3 and 5, numbers 3 and 4 match in the first case, and 4 and 5 in the
                        ' second.
                        If ArrangeLook = 0 Then
                            If EVID2 <= ArrangeFrameNo And SVID2 > ArrangeFrameNo Then '柱区分範囲内に含まれる
                                IsActiveRecord2N = True
                                Exit Function
                            End If
                        Else
                            If EVID2 < ArrangeFrameNo And SVID2 >= ArrangeFrameNo Then '柱区分範囲内に含まれる
                                IsActiveRecord2N = True
                                Exit Function
                            End If
                        End If
                    End If
                Case Queries.SqlQueryText.Ћ()
                    ' Y counterpart: the offset test flips (Y <= 0 for ArrangeLook = 0), and so do
                    ' the range ends, giving (EVID2, SVID2] for 0 and [EVID2, SVID2) otherwise.
                    If fxy = 0 Then
                        If ArrangeLook = 0 Then
                            If EVID1 = ArrangeFrameNo And (OSY <= 0 Or OEY <= 0) Then
                                IsActiveRecord2N = True
                            End If
                        Else
                            If EVID1 = ArrangeFrameNo And (OSY >= 0 Or OEY >= 0) Then
                                IsActiveRecord2N = True
                            End If
                        End If
                    Else
                        If ArrangeLook = 0 Then
                            If EVID2 < ArrangeFrameNo And SVID2 >= ArrangeFrameNo Then '柱区分範囲内に含まれる
                                IsActiveRecord2N = True
                                Exit Function
                            End If
                        Else
                            If EVID2 <= ArrangeFrameNo And SVID2 > ArrangeFrameNo Then '柱区分範囲内に含まれる
                                IsActiveRecord2N = True
                                Exit Function
                            End If
                        End If
                    End If
                ' For two nodes, the level check uses only the start node's HID.
                Case Queries.SqlQueryText.ans()
                    'HIDから通り芯Ｚを取得
                    If ReadHorizontalPlane(HTrs, Queries.SqlQueryText.ϊц() & zT) <> 0 Then
                        IsActiveRecord2N = False : Exit Function
                    End If
                    If HTrs(1).Zno = ArrangeFrameNo Then
                        IsActiveRecord2N = True
                    End If
                Case Else
                    '不正な値
            End Select
            Exit Function
        Else
            '施行区分が無効の時
            IsActiveRecord2N = True
        End If
    End Function

    'ノードIDから指定のノードのX,Y,Z座標位置（通り芯番号）を取得
    'xn:X通り番号,yn:Y通り番号,zn:Z通り番号
    Public Function GetXYZByNode(ByVal NodeID As Integer, ByRef xn As Integer, ByRef yn As Integer, ByRef zn As Integer) As Integer
        Dim VID1 As Integer
        Dim VID2 As Integer
        Dim HID As Integer
        ' The return value counts found planes upward from -3: each vertical match adds 1 and the
        ' horizontal match adds 1. So 0 means all three numbers were set, and -1, -2 or -3 show
        ' how many are missing; outputs not found keep the caller's values.
        GetXYZByNode = -3
        ' Reads the in-memory JobData arrays rather than the database, indexing KeiNode directly
        ' by NodeID, so NodeID must lie within that array.
        VID1 = JobData.KeiNode(NodeID).VID1
        VID2 = JobData.KeiNode(NodeID).VID2
        HID = JobData.KeiNode(NodeID).HID
        For i As Integer = 1 To UBound(JobData.VerticalPlane)
            ' A plane with Syu 1 writes xn and any other Syu writes yn, whichever node plane it
            ' is, so two planes with the same Syu write the same output.
            If JobData.VerticalPlane(i).VID = VID1 Then
                If JobData.VerticalPlane(i).Syu = 1 Then
                    xn = JobData.VerticalPlane(i).Tno
                Else
                    yn = JobData.VerticalPlane(i).Tno
                End If
                GetXYZByNode += 1
            ElseIf JobData.VerticalPlane(i).VID = VID2 Then
                If JobData.VerticalPlane(i).Syu = 1 Then
                    xn = JobData.VerticalPlane(i).Tno
                Else
                    yn = JobData.VerticalPlane(i).Tno
                End If
                GetXYZByNode += 1
            End If
            ' After two vertical matches the count is -1, so the scan stops early.
            If GetXYZByNode = -1 Then Exit For
        Next i
        For i As Integer = 1 To UBound(JobData.HorizontalPlane)
            If JobData.HorizontalPlane(i).HID = HID Then
                zn = JobData.HorizontalPlane(i).Zno
                GetXYZByNode += 1
                ' Only the first horizontal plane with this HID is used.
                Exit For
            End If
        Next i
    End Function

    '施行区分が指定されているかどうか  True:活性 False:不活性
    Public Function IsActiveRecordN(ByVal NodeID As Integer) As Boolean
        Dim KeiNode(1) As FileFormat.KEINODExStructure
        Dim VTra(0) As FileFormat.VerticalPlanexStructure
        Dim HTra(0) As FileFormat.HorizontalPlanexStructure

        IsActiveRecordN = False
        If ArrangeFlag = True Then
            If LoadNodeRecords(Queries.SqlQueryText.ωє(), KeiNode, Queries.SqlQueryText.ϊф() & NodeID) <> 0 Then
                IsActiveRecordN = False : Exit Function
            End If
            Select Case ArrangeFrame
                Case Queries.SqlQueryText.Њ()
                    ' Fetches both vertical planes of the node in one query, as entries 1 and 2.
                    ' The node matches when either has Syu 1 and the selected grid number, so the
                    ' row order does not matter.
                    If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & KeiNode(1).VID1 & Queries.SqlQueryText.ϊщ() & KeiNode(1).VID2) <> 0 Then
                        IsActiveRecordN = False : Exit Function
                    End If
                    If (VTra(1).Syu = 1 And VTra(1).Tno = ArrangeFrameNo) Or (VTra(2).Syu = 1 And VTra(2).Tno = ArrangeFrameNo) Then
                        IsActiveRecordN = True : Exit Function
                    End If
                Case Queries.SqlQueryText.Ћ()
                    If ReadVerticalPlane(VTra, Queries.SqlQueryText.ϊч() & KeiNode(1).VID1 & Queries.SqlQueryText.ϊщ() & KeiNode(1).VID2) <> 0 Then
                        IsActiveRecordN = False : Exit Function
                    End If
                    If (VTra(1).Syu = 2 And VTra(1).Tno = ArrangeFrameNo) Or (VTra(2).Syu = 2 And VTra(2).Tno = ArrangeFrameNo) Then
                        IsActiveRecordN = True : Exit Function
                    End If
                Case Queries.SqlQueryText.ans()
                    If ReadHorizontalPlane(HTra, Queries.SqlQueryText.ϊц() & KeiNode(1).HID) <> 0 Then
                        IsActiveRecordN = False : Exit Function
                    End If
                    ' ArrangeLook picks the level: 0 requires Zno = ArrangeFrameNo, and any other
                    ' value requires the level below, e.g. ArrangeFrameNo = 3 matches Zno 2.
                    If ArrangeLook = 0 Then
                        If HTra(1).Zno <> ArrangeFrameNo Then
                            Exit Function
                        End If
                    Else
                        If HTra(1).Zno <> (ArrangeFrameNo - 1) Then
                            Exit Function
                        End If
                    End If
                    IsActiveRecordN = True
                Case Else
                    '位置情報が間違っている
                    Exit Function
            End Select
        Else
            ' With no filter set, every node counts as active.
            IsActiveRecordN = True
        End If

    End Function

    'NodeIDから通り芯番号を取得する
    '戻り値=0:正常 それ以外は異常
    Public Function GetToriNoFromNodeID(ByVal NodeId As Integer, ByRef xj As Integer, ByRef yj As Integer, ByRef zj As Integer) As Integer
        Dim KeiNode(1) As FileFormat.KEINODExStructure
        Dim VTr(1) As FileFormat.VerticalPlanexStructure
        Dim HTr(1) As FileFormat.HorizontalPlanexStructure
        Dim saveauto As Boolean

        ' Each read below overwrites this status, so once the node is found, the value returned is
        ' that of the horizontal-plane read.
        GetToriNoFromNodeID = -1

        '処理中自動Openは無効にしておく
        saveauto = AutoAccess
        ' Auto Open/Close is switched off for the nested reads, and the saved setting is put back
        ' before returning.
        AutoAccess = False
        GetToriNoFromNodeID = ReadKEINODE(KeiNode, Queries.SqlQueryText.ϊф() & NodeId)
        ' UBound > 0 confirms that at least one record came back; a missing node leaves all three
        ' outputs unchanged.
        If GetToriNoFromNodeID = 0 And UBound(KeiNode) > 0 Then
            ' The VID1 plane supplies xj and the VID2 plane supplies yj, each read with its own
            ' extra query fragment; an output is set only after a successful, non-empty read.
            GetToriNoFromNodeID = ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊч() & KeiNode(1).VID1 & Queries.SqlQueryText.kfp())
            If GetToriNoFromNodeID = 0 And UBound(VTr) > 0 Then
                xj = VTr(1).Tno
            End If
            GetToriNoFromNodeID = ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊч() & KeiNode(1).VID2 & Queries.SqlQueryText.ϊш())
            If GetToriNoFromNodeID = 0 And UBound(VTr) > 0 Then
                yj = VTr(1).Tno
            End If
            GetToriNoFromNodeID = ReadHorizontalPlane(HTr, Queries.SqlQueryText.ϊц() & KeiNode(1).HID)
            If GetToriNoFromNodeID = 0 And UBound(HTr) > 0 Then
                zj = HTr(1).Zno
            End If
        End If
        AutoAccess = saveauto
    End Function

    '構面名称を取得
    Public Function GetToriNameFromNodeID(ByVal NodeID As Integer, ByRef xToriName As String, ByRef yToriName As String, ByRef zToriName As String) As Boolean
        Dim KeiNode(1) As FileFormat.KEINODExStructure
        Dim VTr(0) As FileFormat.VerticalPlanexStructure
        Dim HTr(0) As FileFormat.HorizontalPlanexStructure

        GetToriNameFromNodeID = False
        If LoadNodeRecords(Queries.SqlQueryText.ωє(), KeiNode, Queries.SqlQueryText.ϊф() & NodeID) <> 0 Then
            GetToriNameFromNodeID = False : Exit Function
        End If
        ' Each vertical plane's name goes to xToriName or yToriName according to its Syu, so the
        ' two planes fill different outputs only when their Syu differ; an output left unfilled
        ' keeps the caller's value.
        If ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊч() & KeiNode(1).VID1) <> 0 Then
            GetToriNameFromNodeID = False : Exit Function
        End If
        If VTr(1).Syu = 1 Then '縦通り面の向きで取得が分岐
            xToriName = VTr(1).Tname
        Else
            yToriName = VTr(1).Tname
        End If
        If ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊч() & KeiNode(1).VID2) <> 0 Then
            GetToriNameFromNodeID = False : Exit Function
        End If
        If VTr(1).Syu = 1 Then '縦通り面の向きで取得が分岐
            xToriName = VTr(1).Tname
        Else
            yToriName = VTr(1).Tname
        End If
        ' The level name comes from the horizontal plane of the node's HID.
        If ReadHorizontalPlane(HTr, Queries.SqlQueryText.ϊц() & KeiNode(1).HID) <> 0 Then
            GetToriNameFromNodeID = False : Exit Function
        End If
        zToriName = HTr(1).Zname
    End Function

    '平面情報からIDを取得
    Public Function GetHVID(ByVal Flag As Integer, ByVal No As Integer) As Integer
        ' Returns -1 for a Flag other than 1, 2 or 3. Otherwise a failed read returns the reader's
        ' status, and a successful read with no row returns 0.
        Dim ret As Integer = -1
        If Flag = 1 Then 'X通り面
            Dim VTr(0) As FileFormat.VerticalPlanexStructure
            ' Looks up the vertical plane by grid number using the Flag 1 fragment; Flag 2 uses a
            ' different fragment, and Flag 3 looks up a horizontal plane by level number.
            ret = ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊс() & No)
            If ret = 0 And UBound(VTr) > 0 Then
                GetHVID = VTr(1).VID : Exit Function
            End If
        ElseIf Flag = 2 Then 'Y通り面
            Dim VTr(0) As FileFormat.VerticalPlanexStructure
            ret = ReadVerticalPlane(VTr, Queries.SqlQueryText.ϊт() & No)
            If ret = 0 And UBound(VTr) > 0 Then
                GetHVID = VTr(1).VID : Exit Function
            End If
        ElseIf Flag = 3 Then '高さ面
            Dim HTr(0) As FileFormat.HorizontalPlanexStructure
            ret = ReadHorizontalPlane(HTr, Queries.SqlQueryText.ϊу() & No)
            If ret = 0 And UBound(HTr) > 0 Then
                GetHVID = HTr(1).HID : Exit Function
            End If
        End If
        GetHVID = ret
    End Function
    'XYZ通心情報から計画ノードIDを取得
    Public Function GetNodeIDFromXYZ(ByVal X As Integer, ByVal Y As Integer, ByVal Z As Integer) As Integer
        Dim vx1, vy1, h As Integer
        Dim ret As Integer
        Dim kei(0) As FileFormat.KEINODExStructure
        GetNodeIDFromXYZ = 0
        ' Converts the three grid numbers into plane IDs first, then combines them into a single
        ' node query.
        h = GetHVID(3, Z)
        vx1 = GetHVID(1, X)
        vy1 = GetHVID(2, Y)
        ret = ReadKEINODE(kei, Queries.SqlQueryText.ϊо() & vx1 & Queries.SqlQueryText.ϊп() & vy1 & Queries.SqlQueryText.ϊр() & h)
        ' Returns the first matching node's ID; otherwise it returns the read status, which is 0
        ' when the query matched nothing.
        If ret = 0 And UBound(kei) > 0 Then
            GetNodeIDFromXYZ = kei(1).ID : Exit Function
        End If
        GetNodeIDFromXYZ = ret
    End Function

#End Region


#Region "書込み"
    '更新情報（アプリ版数・更新日時・更新者）を書き込む
    'ReadFlag=True:TblAccessに記録  False:Job情報に記録
    Private Sub SaveHeaderInfo(ByVal ReadFlag As Boolean)
        ' ReadFlag True stamps the TblAccess record and False stamps the job record. An existing
        ' record keeps its other fields and only gets a new app version, time, user and table
        ' version 1; a failed read starts a fresh record with a default title and an empty
        ' comment.
        Dim ja As FileFormat.ACCESSxStructure
        Dim jt As FileFormat.TblAccessxStructure
        If ReadFlag Then
            jt = New FileFormat.TblAccessxStructure
            If ReadTblAccess(jt) = 0 Then
                jt.AppName = Queries.SqlQueryText.ϊЧ()
                jt.AppVersion = BasicTool.SystemVersion
                ' The time is formatted with a format string from Queries.SqlQueryText, so every
                ' stamp written here uses that one format.
                jt.UpdateDateTime = Date.Now.ToString(Queries.SqlQueryText.atv())
                jt.UpDateUserName = BasicTool.EvvavoHaspUserName
                jt.TableVersion = 1
            Else
                jt = New FileFormat.TblAccessxStructure
                jt.AppName = Queries.SqlQueryText.ϊЧ()
                jt.AppVersion = BasicTool.SystemVersion
                jt.UpdateDateTime = Date.Now.ToString(Queries.SqlQueryText.atv())
                jt.UpDateUserName = BasicTool.EvvavoHaspUserName
                jt.TableVersion = 1
                jt.Title = Queries.SqlQueryText.ϊн()
                jt.Comment = ""
            End If
            ' The record is written back whether it was read or newly built.
            WriteTblAccess(jt)
        Else
            ja = New FileFormat.ACCESSxStructure
            If ReadJobInfo(ja) = 0 Then
                ja.TableAppVersion = BasicTool.SystemVersion
                ja.TableUpdateDateTime = Date.Now.ToString(Queries.SqlQueryText.atv())
                ja.TableUpDateUserName = BasicTool.EvvavoHaspUserName
                ja.TableVersion = 1
            Else
                ja = New FileFormat.ACCESSxStructure
                ja.TableAppVersion = BasicTool.SystemVersion
                ja.TableUpdateDateTime = Date.Now.ToString(Queries.SqlQueryText.atv())
                ja.TableUpDateUserName = BasicTool.EvvavoHaspUserName
                ja.TableVersion = 1
                ja.TableTitle = Queries.SqlQueryText.ϊн()
                ja.TableComment = ""
            End If
            WriteJobInfo(ja)
        End If
    End Sub

    'Job情報を書き込む
    '戻り値=0:正常 それ以外は異常
    Public Function WriteJobInfo(ByVal record As FileFormat.ACCESSxStructure) As Integer
        Dim sql As String
        Dim ret As Integer = 0

        ' With AutoAccess on, the connection is opened here and closed before each return below.
        If AutoAccess Then Open()
        ' The schema check runs before the Nothing test, so it happens even when nothing is
        ' written.
        EnsureSchema2()
        ' A Nothing record writes nothing and returns 0.
        If record Is Nothing Then
            If AutoAccess Then Close()
            WriteJobInfo = ret : Exit Function
        End If
        ' The statement is assembled from fixed fragments; record values enter only as named
        ' parameters below, never in the SQL text.
        sql = Queries.SqlQueryText.ϊЈ()
        sql &= Queries.SqlQueryText.ioi()
        sql &= Queries.SqlQueryText.ioj()
        sql &= Queries.SqlQueryText.ΧΈ()
        sql &= Queries.SqlQueryText.ΧΉ()
        sql &= Queries.SqlQueryText.ϊЉ()
        sql &= Queries.SqlQueryText.ϊЊ()
        sql &= Queries.SqlQueryText.ϊЋ()
        sql &= Queries.SqlQueryText.ϊЌ()
        sql &= Queries.SqlQueryText.ΐм()
        sql &= Queries.SqlQueryText.ϊЎ()
        sql &= Queries.SqlQueryText.ϊЏ()
        sql &= Queries.SqlQueryText.ϊА()
        sql &= Queries.SqlQueryText.ϊБ()
        sql &= Queries.SqlQueryText.ϊВ()
        sql &= Queries.SqlQueryText.ΧΊ()
        sql &= Queries.SqlQueryText.ΧΌ()
        sql &= Queries.SqlQueryText.ΧΎ()
        sql &= Queries.SqlQueryText.ΧΏ()
        sql &= Queries.SqlQueryText.ϊГ()
        sql &= Queries.SqlQueryText.ϊД()
        sql &= Queries.SqlQueryText.ϊЕ()
        sql &= Queries.SqlQueryText.ϊЖ()
        sql &= Queries.SqlQueryText.ΐы()
        sql &= Queries.SqlQueryText.ϊЗ()
        sql &= Queries.SqlQueryText.ϊИ()
        sql &= Queries.SqlQueryText.ϊЙ()
        sql &= Queries.SqlQueryText.ϊК()
        Try
            ' Values are bound on the shared _command. UpdateDateTime, TableUpdateDateTime and
            ' TableTitle go through ToString, the two version fields are bound as Int16, and the
            ' two make versions as Int32.
            _command.Parameters.Add(Queries.SqlQueryText.Χΐ(), DbType.String).Value = record.AppName
            _command.Parameters.Add(Queries.SqlQueryText.ΧΑ(), DbType.String).Value = record.AppVersion
            _command.Parameters.Add(Queries.SqlQueryText.ΧΒ(), DbType.String).Value = record.UpdateDateTime.ToString()
            _command.Parameters.Add(Queries.SqlQueryText.ΧΓ(), DbType.String).Value = record.UpDateUserName
            _command.Parameters.Add(Queries.SqlQueryText.Σό(), DbType.Int16).Value = record.DataVersion
            _command.Parameters.Add(Queries.SqlQueryText.ϊЛ(), DbType.String).Value = record.TableAppVersion
            _command.Parameters.Add(Queries.SqlQueryText.ϊМ(), DbType.String).Value = record.TableUpdateDateTime.ToString()
            _command.Parameters.Add(Queries.SqlQueryText.ϊН(), DbType.String).Value = record.TableUpDateUserName
            _command.Parameters.Add(Queries.SqlQueryText.ΐћ(), DbType.Int16).Value = record.TableVersion
            _command.Parameters.Add(Queries.SqlQueryText.ϊО(), DbType.String).Value = record.TableTitle.ToString()
            _command.Parameters.Add(Queries.SqlQueryText.ϊП(), DbType.String).Value = record.TableComment
            _command.Parameters.Add(Queries.SqlQueryText.ϊР(), DbType.Int32).Value = record.PolyMakeVersion
            _command.Parameters.Add(Queries.SqlQueryText.ϊС(), DbType.Int32).Value = record.DetailMakeVersion
            _command.CommandText = sql
            ret = _command.ExecuteNonQuery()
            ' Success means at least one row affected and is mapped to 0; zero rows counts as
            ' failure, with code 10000.
            If ret > 0 Then
                ret = 0
            Else
                _succeeded = False
                ret = 10000
            End If
        Catch ex As SQLiteException
            ' SQLite errors return the provider's error code and leave _lastErrorMessage as it
            ' was.
            ret = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            ' Any other exception keeps its message and returns the same 10000 used for the
            ' zero-row case.
            _lastErrorMessage = ex.Message
            ret = 10000
            _succeeded = False
        End Try
        ' Closes the connection here so the error paths above also release it when AutoAccess is
        ' on.
        If AutoAccess Then Close()
        WriteJobInfo = ret
    End Function

#End Region
End Class
