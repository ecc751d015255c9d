' Validates two arrays of input records, FFFSTA and KUISTA, and reports each problem as an error
' or a warning. Each function walks its array from index 1. It adds messages to a new
' ReturnMessage and writes a per-row level into ErrorNo, where 1 means warning and 2 means error,
' and an error overrides a warning. Unless RefFlag is True, row codes (Fugo) are collected during
' the walk and compared pairwise afterwards, so every row sharing a code is marked 2. CheckKUISta
' also reads the stored FFFSTA rows through the DB object to cross-check codes, and both functions
' return 0–3 from the overall message counts.
Imports SCLib4.FileLoad

Partial Public Class DataCheck

    ''' <summary>
    ''' FFFSTAデータの入力値チェック
    ''' </summary>
    ''' <param name="FFFSTA">チェック対象データ</param>
    ''' <param name="ErrorNo">基本入力の当該データのエラーレベル配列</param>
    ''' <param name="ResMessage">チェック結果メッセージ</param>
    ''' <returns>0=エラーなし、1=ワーニングあり、2=エラーあり、3=エラーとワーニングあり</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckFF2Sta(FFFSTA() As FileFormat.FFFSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer

        ' ResMessage is always replaced, so the returned messages and the final 0–3 result reflect
        ' only this call, whatever object the caller passed in.
        ResMessage = New ReturnMessage
        ' The array is sized only when the caller gives none. A caller's array is kept as is, so
        ' rows that raise no finding keep the value they already had there.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(FFFSTA))
        Dim returnValue As Integer
        ' The DB object on JobFile is used here only to read the KEI001 limits, which bound the
        ' KSOU check further down.
        Dim KSDB As New DB(JobFile, "")

        ' Allowed values for the Type code. Any other Type is an error (Msg0305), but the later
        ' blocks still run for that row, keyed on its numeric value.
        Dim TypeList As New List(Of Integer) From {0, 1, 2, 10, 11, 12, 20, 21, 30, 31, 32, 33, 34, 40, 41, 50, 51, 60, 70, 71, 80, 81, 90, 100, 101, 110, 120}
        Dim KuitList As New List(Of Integer) From {1, 2, 3, 4, 5, 11, 12, 13, 14, 15}
        ' Valid rebar diameters. Every diameter field below is judged by whether its text is in
        ' this array, so an empty or unknown diameter counts as "not specified".
        Dim DiameterList = RebarDiameterList(False).ToArray
        Dim PileCntList As New List(Of Integer) From {1, 2, 3, 4, 5, 6, 7, 8, 9}
        Dim PosTypeList As New List(Of Integer) From {1, 2, 3, 4, 5, 6}
        Dim DXYList As New List(Of Integer) From {0, 1}
        Dim LegCntList As New List(Of Integer) From {0, 1, 2, 3, 4, 5, 6, 7}
        Dim FuguoList As New List(Of String)
        Dim FuguoIndex As New List(Of Integer)

        '限界の取得
        If KSDB.ReadKEI001(KEI001) = 0 Then
            ' Nspz becomes the upper bound for KSOU. It is only set when ReadKEI001 returns 0;
            ' otherwise it keeps whatever value it already held. Example: Zkai1=2, Zkai2=1,
            ' Zkai3=0 gives Nspz=3.
            Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        End If

        'レコード一括処理
        For i = 1 To UBound(FFFSTA)
            Dim CheckErrorFlag As Boolean = False
            Dim CheckWarningFlag As Boolean = False

            '符号チェック
            If RefFlag = False Then
                If FFFSTA(i).Fugo = "" Then
                    ResMessage.AddError(msg.Msg0303 & i & msg.Msg0302)
                    CheckErrorFlag = True
                End If
                ' FuguoList and FuguoIndex grow together, so position k in both refers to the same
                ' record. The duplicate pass relies on this to map a repeated code back to its
                ' row.
                FuguoList.Add(FFFSTA(i).Fugo)
                FuguoIndex.Add(i)
            End If

            ' The length limit applies whatever RefFlag is.
            If FFFSTA(i).Fugo.Length > 32 Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0304 & 32 & msg.Msg0308)
                CheckErrorFlag = True
            End If

            '区間タイプチェック
            If TypeList.Contains(FFFSTA(i).Type) = False Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0305)   '２次杭
                CheckErrorFlag = True
            End If

            '杭種・杭数種
            If FFFSTA(i).Type = 2 Then
                If PileCntList.Contains(FFFSTA(i).SS7PileCnt) = False Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0306) '杭
                    CheckWarningFlag = True
                End If
                If FFFSTA(i).SS7PileCnt >= 2 Then
                    If PosTypeList.Contains(FFFSTA(i).SS7PosType) = False Then
                        ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0307)   '２次杭
                        CheckWarningFlag = True
                    End If
                End If

                Select Case FFFSTA(i).SS7PileCnt
                    Case 1

                    Case 2
                        Select Case FFFSTA(i).SS7PosType   'Ichi
                            Case 1, 2, 3
                        End Select

                    Case 3, 4, 5, 6, 7, 8, 9

                End Select
            End If

            ' Types 0 and 1 skip every check in this block. Type 2 enters it but is exempt
            ' from the KUIT, PIT and Aki checks.
            If FFFSTA(i).Type >= 2 Then

                '工法種類
                If KuitList.Contains(FFFSTA(i).KUIT) = False AndAlso FFFSTA(i).Type <> 2 Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0312)   '工種
                    CheckWarningFlag = True
                End If

                '勘定区分（係数α）
                If FFFSTA(i).KEI <= 0 Then
                    ResMessage.AddError(msg.Msg0303 & i & msg.Msg0311)
                    CheckErrorFlag = True
                End If

                ' Only KUIT value 2 requires KEI2 and KEI3 as well. A non-positive value there
                ' raises a warning, not an error.
                If FFFSTA(i).KUIT = 2 Then
                    If FFFSTA(i).KEI2 <= 0 Then
                        ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0313)
                        CheckWarningFlag = True
                    End If
                    If FFFSTA(i).KEI3 <= 0 Then
                        ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0314)
                        CheckWarningFlag = True
                    End If
                End If

                ' The pitch is only required when Type is 20 or more (two piles or more).
                If FFFSTA(i).Type >= 20 Then
                    '水平ピッチ（杭の中心ピッチ）
                    If FFFSTA(i).PIT <= 0 Then
                        ResMessage.AddError(msg.Msg0303 & i & msg.Msg0316)
                        CheckErrorFlag = True
                    End If
                End If

                ' Aki is required for every Type of 2 or more except Type 2.
                If FFFSTA(i).Aki <= 0 AndAlso FFFSTA(i).Type <> 2 Then
                    '杭心から躯体
                    ResMessage.AddError(msg.Msg0303 & i & msg.Msg0315)
                    CheckErrorFlag = True
                End If

                If FFFSTA(i).KUIL <= 0 Then
                    '工事長
                    ResMessage.AddError(msg.Msg0303 & i & msg.Msg0329)
                    CheckErrorFlag = True
                End If
                ' KUIM must lie in 0–27 inclusive. For example, 28 or -1 raises Msg0336 as a
                ' warning.
                If Not (FFFSTA(i).KUIM >= 0 And FFFSTA(i).KUIM <= 27) Then
                    '添字
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0336)
                    CheckWarningFlag = True
                End If

                '水平ピッチ（杭の外面-外面ピッチ）
                Select Case FFFSTA(i).Type
                    Case 11, 12, 21, 31, 32, 33 '杭の外面-外面ピッチの場合は空白（杭の中心ピッチはXrefする）
                        ' DXY is compared as text, so only exactly "0" matches. For these Type
                        ' codes the field must be "0". All other codes accept "0" or "1", so
                        ' values like "00" or " 1" fail.
                        If FFFSTA(i).DXY <> CStr(DXYList(0)) Then
                            ResMessage.AddError(msg.Msg0303 & i & msg.Msg0317)
                            CheckErrorFlag = True
                        End If
                    Case Else
                        If Not (FFFSTA(i).DXY = CStr(DXYList(0)) Or FFFSTA(i).DXY = CStr(DXYList(1))) Then
                            ResMessage.AddError(msg.Msg0303 & i & msg.Msg0317)
                            CheckErrorFlag = True
                        End If
                End Select

            End If

            '梁幅1
            If FFFSTA(i).BB1 <= 0 AndAlso FFFSTA(i).Type <> 2 Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0318)
                CheckErrorFlag = True
            End If

            '梁幅2
            If FFFSTA(i).BB2 <= 0 AndAlso FFFSTA(i).Type <> 2 Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0319)
                CheckErrorFlag = True
            End If

            '梁成1
            If FFFSTA(i).FH1 <= 0 Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0320)
                CheckErrorFlag = True
            End If

            '梁成2
            If FFFSTA(i).FH2 <= 0 Then
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0321)
                CheckErrorFlag = True
            End If

            Dim RebarName As String = ""
            Dim RebarNum As Integer = 0
            Dim RebarDiameter As String = ""

            ' Each pass j=1..7 loads one rebar group into the same three locals: top layers Y, T,
            ' N from DKIN, then the same from UKIN, then Tunagi. The check that follows is then
            ' shared by all seven.
            For j = 1 To 7   '各鉄筋ごと
                Select Case j
                    Case 1
                        RebarName = msg.Msg0322
                        RebarNum = FFFSTA(i).DKIN.YNUM
                        RebarDiameter = FFFSTA(i).DKIN.YKEI
                    Case 2
                        RebarName = msg.Msg0323
                        RebarNum = FFFSTA(i).DKIN.TNUM
                        RebarDiameter = FFFSTA(i).DKIN.TKEI
                    Case 3
                        RebarName = msg.Msg0324
                        RebarNum = FFFSTA(i).DKIN.NNUM
                        RebarDiameter = FFFSTA(i).DKIN.NKEI
                    Case 4
                        RebarName = msg.Msg0325
                        RebarNum = FFFSTA(i).UKIN.YNUM
                        RebarDiameter = FFFSTA(i).UKIN.YKEI
                    Case 5
                        RebarName = msg.Msg0326
                        RebarNum = FFFSTA(i).UKIN.TNUM
                        RebarDiameter = FFFSTA(i).UKIN.TKEI
                    Case 6
                        RebarName = msg.Msg0327
                        RebarNum = FFFSTA(i).UKIN.NNUM
                        RebarDiameter = FFFSTA(i).UKIN.NKEI
                    Case 7
                        RebarName = msg.Msg0328
                        RebarNum = FFFSTA(i).TunagiNUM
                        RebarDiameter = FFFSTA(i).TunagiKEI
                End Select

                ' A group with count 0 and an unlisted diameter is treated as blank and skipped. A
                ' positive count with an unlisted diameter warns with Msg0332, and count 0 with a
                ' listed diameter warns with Msg0333. For example, YNUM=4 with a diameter not in
                ' DiameterList gives Msg0332.
                If (RebarNum = 0 And DiameterList.Contains(RebarDiameter) = False) = False Then
                    If RebarNum > 0 And DiameterList.Contains(RebarDiameter) = False Then
                        ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0309 & RebarName & msg.Msg0332)
                        CheckWarningFlag = True
                    ElseIf RebarNum = 0 And DiameterList.Contains(RebarDiameter) = True Then
                        ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0309 & RebarName & msg.Msg0333)
                        CheckWarningFlag = True
                    End If
                End If

            Next

            '引き抜き鉄筋
            If (FFFSTA(i).UKIN.YNUM > 0 And DiameterList.Contains(FFFSTA(i).UKIN.YKEI)) _
                Or (FFFSTA(i).UKIN.TNUM > 0 And DiameterList.Contains(FFFSTA(i).UKIN.TKEI)) _
                Or (FFFSTA(i).UKIN.NNUM > 0 And DiameterList.Contains(FFFSTA(i).UKIN.NKEI)) Then
                If (FFFSTA(i).TunagiNUM = 0 And DiameterList.Contains(FFFSTA(i).TunagiKEI) = False) = True Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0334)
                    CheckWarningFlag = True
                End If
            End If

            '工区数
            If FFFSTA(i).KSOU <> msg.Msg1002 Then
                If Not (Val(FFFSTA(i).KSOU) >= 1 And Val(FFFSTA(i).KSOU) <= Nspz) Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0337)
                    CheckWarningFlag = True
                End If
            End If

            'X座標
            If Val(FFFSTA(i).CX) < 1 Or Val(FFFSTA(i).CX) > 999999 Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0338)
                CheckWarningFlag = True
            End If

            'Y座標
            If Val(FFFSTA(i).CY) < 1 Or Val(FFFSTA(i).CY) > 99999 Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0339)
                CheckWarningFlag = True
            End If

            ' The warning level is written first so that an error on the same row overwrites it
            ' with 2.
            If CheckWarningFlag = True Then
                ErrorNo(i) = 1
            End If
            If CheckErrorFlag = True Then
                ErrorNo(i) = 2
            End If
        Next

        ' DuplicateList makes each repeated code produce one message, while every row that carries
        ' it is still marked 2. Example: codes A,B,A,A at rows 1–4 compare (1,3),(1,4),(3,4),
        ' marking rows 1, 3 and 4 but adding one message for A. Empty codes compare equal too.
        Dim DuplicateList As New List(Of String)
        'ユニークチェック
        For i = 0 To FuguoList.Count - 2
            For j = i + 1 To FuguoList.Count - 1
                If FuguoList(i) = FuguoList(j) Then
                    ErrorNo(FuguoIndex(i)) = 2
                    ErrorNo(FuguoIndex(j)) = 2
                    If DuplicateList.Contains(FuguoList(i)) = False Then
                        DuplicateList.Add(FuguoList(i))
                        ResMessage.AddError(msg.Msg0330 & FuguoList(i) & msg.Msg0331)
                    End If
                End If
            Next
        Next

        ' The result comes from the total message counts, not from ErrorNo. For example, 2 errors
        ' and 0 warnings gives 2, and no messages at all gives 0.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            returnValue = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            returnValue = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            returnValue = 3
        Else
            returnValue = 0
        End If

        Return returnValue

    End Function

    ''' <summary>
    ''' KUISTAデータの入力値チェック
    ''' </summary>
    ''' <param name="KUISTA">チェック対象データ</param>
    ''' <param name="ErrorNo">基本入力の当該データのエラーレベル配列</param>
    ''' <param name="ResMessage">チェック結果メッセージ</param>
    ''' <returns>0=エラーなし、1=ワーニングあり、2=エラーあり、3=エラーとワーニングあり</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckKUISta(KUISTA() As FileFormat.KUISTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer

        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(KUISTA))
        Dim returnValue As Integer
        Dim KSDB As New DB(JobFile, "")

        Dim DiameterList = RebarDiameterList(False).ToArray
        Dim FuguoList As New List(Of String)
        Dim FuguoIndex As New List(Of Integer)

        ' A one-element array holding an empty record is passed to ReadFFFSTA. The lookup loop
        ' below scans from index 1 to whatever upper bound the array has after the read.
        Dim FFFSTA(0) As FileFormat.FFFSTAxStructure
        FFFSTA(0) = New FileFormat.FFFSTAxStructure
        KSDB.ReadFFFSTA(FFFSTA)

        'レコード一括処理
        For i = 1 To UBound(KUISTA)
            Dim CheckErrorFlag As Boolean = False
            Dim CheckWarningFlag As Boolean = False

            '符号チェック
            If RefFlag = False Then
                If KUISTA(i).Fugo = "" Then
                    ResMessage.AddError(msg.Msg0303 & i & msg.Msg0302)
                    CheckErrorFlag = True
                End If
                FuguoList.Add(KUISTA(i).Fugo)
                FuguoIndex.Add(i)
            End If

            Dim FFFSTAIndex As Integer
            ' If no stored row matches, the For loop ends with FFFSTAIndex one past the upper
            ' bound. For example, with bound 3 it ends at 4, and the next test turns that into a
            ' Msg1100 warning naming the code.
            For FFFSTAIndex = 1 To UBound(FFFSTA)
                If FFFSTA(FFFSTAIndex).Fugo = KUISTA(i).Fugo Then
                    Exit For
                End If
            Next
            If FFFSTAIndex > UBound(FFFSTA) Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0309 & KUISTA(i).Fugo & msg.Msg1100)
                CheckWarningFlag = True
            End If

            'H鋼幅
            If KUISTA(i).KEI1 = 0 Then   '入力必須
                ResMessage.AddError(msg.Msg0303 & i & msg.Msg0323)
                CheckErrorFlag = True
            End If

            ' The first condition reduces to NUM1 being 0 with an unlisted KEI1, meaning the first
            ' layer is blank. That is accepted only when TKINSTD has a positive count and a listed
            ' diameter. A listed diameter with count 0 warns Msg0341, and a count with an unlisted
            ' diameter warns Msg0345.
            If KUISTA(i).TKIN.NUM1 = 0 And DiameterList.Contains(KUISTA(i).TKIN.KEI1) = False = True Then
                If (KUISTA(i).TKINSTD.NUM > 0 And DiameterList.Contains(KUISTA(i).TKINSTD.KEI)) = False Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0334)
                    CheckWarningFlag = True
                End If
            ElseIf KUISTA(i).TKIN.NUM1 = 0 And DiameterList.Contains(KUISTA(i).TKIN.KEI1) = True Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0341)
                CheckWarningFlag = True
            ElseIf KUISTA(i).TKIN.NUM1 > 0 And DiameterList.Contains(KUISTA(i).TKIN.KEI1) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0345)
                CheckWarningFlag = True
            End If

            ' The second layer is optional: only a positive count with an unlisted diameter warns.
            If KUISTA(i).TKIN.NUM2 > 0 And DiameterList.Contains(KUISTA(i).TKIN.KEI2) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0346)
                CheckWarningFlag = True
            End If

            '単位重量
            If KUISTA(i).BKIN.NUM1 = 0 And DiameterList.Contains(KUISTA(i).BKIN.KEI1) = False Then
                If (KUISTA(i).BKINSTD.NUM > 0 And DiameterList.Contains(KUISTA(i).BKINSTD.KEI)) = False Then
                    ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0336)
                    CheckWarningFlag = True
                End If
            ElseIf KUISTA(i).BKIN.NUM1 = 0 And DiameterList.Contains(KUISTA(i).BKIN.KEI1) = True Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0347)
                CheckWarningFlag = True
            ElseIf KUISTA(i).BKIN.NUM1 > 0 And DiameterList.Contains(KUISTA(i).BKIN.KEI1) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0348)
                CheckWarningFlag = True
            End If

            If KUISTA(i).BKIN.NUM2 > 0 And DiameterList.Contains(KUISTA(i).BKIN.KEI2) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0349)
                CheckWarningFlag = True
            End If

            '上端羽高の鉄筋径
            If DiameterList.Contains(KUISTA(i).THOOP.KEI) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0352)
                CheckWarningFlag = True
            End If

            '上端羽高のピッチ
            If KUISTA(i).THOOP.PIT = 0 Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0350)
                CheckWarningFlag = True
            End If

            '下端羽高の鉄筋径
            If DiameterList.Contains(KUISTA(i).BHOOP.KEI) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0353)
                CheckWarningFlag = True
            End If

            '下端羽高のピッチ
            If KUISTA(i).BHOOP.PIT = 0 Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0351)
                CheckWarningFlag = True
            End If

            'スターラップ

            If KUISTA(i).TKINSTD.NUM > 0 And DiameterList.Contains(KUISTA(i).TKINSTD.KEI) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0343)
                CheckWarningFlag = True
            End If
            If KUISTA(i).BKINSTD.NUM > 0 And DiameterList.Contains(KUISTA(i).BKINSTD.KEI) = False Then
                ResMessage.AddWarning(msg.Msg0303 & i & msg.Msg0344)
                CheckWarningFlag = True
            End If

            If CheckWarningFlag = True Then
                ErrorNo(i) = 1
            End If
            If CheckErrorFlag = True Then
                ErrorNo(i) = 2
            End If

        Next

        ' Same uniqueness rule as in CheckFF2Sta, applied to the KUISTA codes, and likewise
        ' skipped when RefFlag is True.
        Dim DuplicateList As New List(Of String)
        'ユニークチェック
        For i = 0 To FuguoList.Count - 2
            For j = i + 1 To FuguoList.Count - 1
                If FuguoList(i) = FuguoList(j) Then
                    ErrorNo(FuguoIndex(i)) = 2
                    ErrorNo(FuguoIndex(j)) = 2
                    If DuplicateList.Contains(FuguoList(i)) = False Then
                        DuplicateList.Add(FuguoList(i))
                        ResMessage.AddError(msg.Msg0330 & FuguoList(i) & msg.Msg0331)
                    End If
                End If
            Next
        Next

        ' Counts from this call's ReturnMessage decide the 0–3 result, so a Msg1100 warning alone
        ' yields 1.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            returnValue = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            returnValue = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            returnValue = 3
        Else
            returnValue = 0
        End If

        Return returnValue

    End Function


End Class
