' Converts the steel brace sections of a loaded STB model into FileFormat.BRACSTAxStructure rows,
' writes them through DB.WriteBRACSTA, and records in ConvData.gGirPos which row and mark each
' placed brace uses. For each section, sbGetStb supplies placement records, and the section's
' per-position shape and strength texts are gathered into three slots and padded. sbSecFind is
' then handed the row's shape, and the row is either matched to a row already kept or appended as
' a new one. Messages go to ConvCommon.ConvLog as section log entries, and the progress gauge
' advances once per section. ConvData.gGirPos is rebuilt at the start of every run, so it only
' holds links made by this run.
Option Strict Off
Option Explicit On

Imports SbimLibrary.CommonConst

Partial Public Module FromSTB14

    'STB
    'MSG

    ''' <summary>
    ''' Builds the brace section table from the model's steel brace sections and links each placed
    ''' brace to its row in ConvData.gGirPos. Sections sharing a mark but differing in shape get renamed.
    ''' Nothing happens past the array setup when the model has no brace sections.
    ''' </summary>
    Private Sub mistb2bracstax()
        Dim i As Integer
        Dim pGaugeCnt As Integer = 0
        Dim GaugeMaxValue As Integer = 0
        Dim w_STBEdaKakudantaiSU As Integer
        Dim w_STBEdaKakudantaiCount As Integer = 0
        ' Placement records for the current section, refilled by sbGetStb; every loop here reads
        ' slots 1 to w_STBEdaKakudantaiCount, so slot 0 is never read as data.
        Dim w_STBcgArray(0) As ConvData.GirPosInfo
        Dim w_STBIchiMax As Integer
        Dim w_STBSameIti As Integer

        ' Shows the gauge at its starting count before any section is processed.
        GaugeProgress.GaugePercent(pGaugeCnt, GaugeTitle(11))

        Dim j As Integer
        Dim w_JanleTableEnd As Boolean
        Dim DefFugoMsg As String
        Dim newDefSectionNo As Boolean
        Dim w_db As DB
        Dim w_ret As Integer
        w_STBcgArray(0) = New ConvData.GirPosInfo
        Dim ii_ST As Integer = 0
        ' Distinct rows kept so far. Slot 0 is a placeholder and ii_ST is the last used index, so
        ' the row numbers stored as DefSectionNo start at 1.
        Dim w_ST(0) As FileFormat.BRACSTAxStructure
        Dim w_TableSet As FileFormat.BRACSTAxStructure
        ' gGirPos gets one slot per placed brace plus an unused slot 0, so it can be indexed by
        ' the brace's 1-based position; with no braces it becomes a single slot.
        If (StbDocument.StbModel.StbMembers.StbBraces Is Nothing) Then
            ConvData.gGirPos = New ConvData.GirPosInfo(0) {}
        Else
            ReDim ConvData.gGirPos(StbDocument.StbModel.StbMembers.StbBraces.Count)
            For i = 1 To StbDocument.StbModel.StbMembers.StbBraces.Count
                ConvData.gGirPos(i) = New ConvData.GirPosInfo
            Next

        End If
        ' With no steel brace sections, the whole table step is skipped: gGirPos keeps its fresh,
        ' unlinked records and nothing is written.
        If (StbDocument.StbModel.StbSections.StbSecBraces_S IsNot Nothing) Then

            'ブレースの断面数分ループ
            i = 0
            ' Set to True only when every section name passes the check below; it decides whether
            ' each finished mark is handed back to databaseKaishaku later.
            w_JanleTableEnd = False
            'データテーブルの末端を調べる
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBraces_S.Count
                ' Stops at the first name for which databaseKaishaku returns False. A completed VB
                ' For leaves i at Count + 1, so with 3 sections that all pass, i ends at 4; if the
                ' second fails, i stays at 2.
                If databaseKaishaku(StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).name, True) = False Then
                    Exit For
                End If
            Next
            If (i > StbDocument.StbModel.StbSections.StbSecBraces_S.Count) Then
                w_JanleTableEnd = True
            End If
            ' The percent shown is sections done over total; with 4 sections the gauge reads 25,
            ' 50, 75, 100.
            GaugeMaxValue = StbDocument.StbModel.StbSections.StbSecBraces_S.Count
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBraces_S.Count
                w_TableSet = New FileFormat.BRACSTAxStructure
                pGaugeCnt += 1
                GaugeProgress.GaugePercent(CInt(pGaugeCnt / GaugeMaxValue * 100), GaugeTitle(11))
                ' A new log record for each section, so messages carry this section's id and name;
                ' nothing is logged until AddSecLog(0) is called.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure()
                ConvCommon.ConvLog.SecLog.SecID = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).id 'id
                ConvCommon.ConvLog.SecLog.SecName = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).name 'name
                ConvCommon.ConvLog.SecLog.SecBuzai = BuzaiKindText.STBBuzaiKind_Brace_Steel
                ' sbGetStb is given the section id and fills w_STBcgArray and its count. The loops
                ' below treat those slots as placement records whose STBHaichiInd refers to a
                ' brace.
                Call sbGetStb(StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).id, w_STBEdaKakudantaiCount, w_STBcgArray)
                w_STBEdaKakudantaiSU = w_STBEdaKakudantaiCount
                ' Sections without steel brace data produce no row, but the linking loop at the
                ' end still runs for them with whatever sbGetStb returned.
                If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace Is Nothing) Then
                Else
                    w_TableSet = New FileFormat.BRACSTAxStructure
                    w_TableSet.Fugo = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).name 'チェックする
                    'DimはVBの古い書き方で指定限度数を入力する そのため添え字は2(3-1)までだが3つ取れる
                    Dim buff(2) As String 'SHAPE
                    ' Each value has three slots, one per position: 0 for EX, 1 for EXK, 2 for
                    ' EXKK. An A-position entry fills all three.
                    Dim buff2(2) As String 'STKK
                    Dim buff3(2) As String 'FY
                    Dim k As Integer 'SetBuff Count
                    Dim kakuss2 As Integer
                    kakuss2 = 0
                    If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace Is Nothing) Then

                    Else
                        For kakuss As Integer = 1 To StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace.Count
                            If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1) Is Nothing) Then
                                ' A missing entry in the second place sets kakuss2. When the
                                ' positions disagree, this selects the BraceEXERR message instead
                                ' of BraceNon.
                                If (kakuss = 2) Then
                                    kakuss2 = 1
                                End If
                            Else
                                ' Each entry fills the slot of its position. A non-empty wood
                                ' value replaces that slot's main strength with ab.di.bda.
                                Select Case StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).pos
                                    Case BuzaiPositionType.BUZAI_A 'A位置
                                        For k = 0 To 2
                                            buff(k) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).shape
                                            buff2(k) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_main
                                            buff3(k) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_web
                                            If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).wood <> "") Then
                                                buff2(k) = ab.di.bda
                                            End If
                                        Next
                                        ' An A-position entry fills every slot and ends the scan,
                                        ' so entries listed after it are not read.
                                        Exit For
                                    Case BuzaiPositionType.BUZAI_EX 'EX位置
                                        buff(0) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).shape
                                        buff2(0) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_main
                                        buff3(0) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_web
                                        If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).wood <> "") Then
                                            buff2(0) = ab.di.bda
                                        End If
                                    Case BuzaiPositionType.BUZAI_EXK 'EXK位置
                                        buff(1) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).shape
                                        buff2(1) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_main
                                        buff3(1) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_web
                                        If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).wood <> "") Then
                                            buff2(1) = ab.di.bda
                                        End If
                                    Case BuzaiPositionType.BUZAI_EXKK 'EXKK位置
                                        buff(2) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).shape
                                        buff2(2) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_main
                                        buff3(2) = StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).strength_web
                                        If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace(kakuss - 1).wood <> "") Then
                                            buff2(2) = ab.di.bda
                                        End If
                                    Case Else
                                End Select
                            End If
                        Next kakuss
                        '不足分を補足する
                        Dim kakusz As Integer
                        Dim DefBuff0 As String
                        Dim DefBuff1 As String
                        Dim DefBuff2 As String
                        DefBuff0 = ""
                        DefBuff1 = ""
                        DefBuff2 = ""
                        ' Slot 0 (EX) supplies the defaults for the shape, main strength and web
                        ' strength.
                        k = 0
                        If buff(k) <> "" Then
                            DefBuff0 = buff(k)
                        End If
                        k = 0
                        If buff2(k) <> "" Then
                            DefBuff1 = buff2(k)
                        End If
                        k = 0
                        If buff3(k) <> "" Then
                            DefBuff2 = buff3(k)
                        End If
                        ' Empty slots take the EX default, and kakusz becomes 1 if any filled slot
                        ' still differs. For example, EX shape X with EXK shape Y gives kakusz =
                        ' 1, while an EX entry alone yields three equal slots and kakusz = 0.
                        kakusz = 0
                        For k = 0 To 2
                            If buff(k) = "" Then
                                buff(k) = DefBuff0
                            End If
                            If buff2(k) = "" Then
                                buff2(k) = DefBuff1
                            End If
                            If buff3(k) = "" Then
                                buff3(k) = DefBuff2
                            End If
                            If buff(k) <> DefBuff0 Then
                                kakusz = 1
                            End If
                            If buff2(k) <> DefBuff1 Then
                                kakusz = 1
                            End If
                            If buff3(k) <> DefBuff2 Then
                                kakusz = 1
                            End If
                        Next

                        Dim ii_j As Integer
                        ii_j = 0

                        Dim w_sybtake1 As String

                        w_sybtake1 = ""
                        ' The brace kind decides which slot's shape is handed to sbSecFind
                        ' together with w_TableSet.Shape, and which message text ends up in the
                        ' section log.
                        Select Case StbDocument.StbModel.StbSections.StbSecBraces_S(i - 1).kind2_brace
                            ' For these kinds the EXK slot is overwritten with
                            ' STBBuzaiKind_Brace_Flat before lookup. The logged text is the kind
                            ' itself, or a dedicated message for KIND_VBrace4 and KIND_VBrace13,
                            ' with BraceShapeErr appended.
                            Case BraceKindType.KIND_VBrace, BraceKindType.KIND_VBrace4, BraceKindType.KIND_VBrace15, BraceKindType.KIND_VBrace13, BraceKindType.KIND_VBrace16
                                '0813変更・・山形を単材へ
                                ii_j = 1
                                buff(ii_j) = BuzaiKindText.STBBuzaiKind_Brace_Flat
                                sbSecFind(w_TableSet.Shape, buff(ii_j), w_sybtake1)
                                w_sybtake1 = StbDocument.StbModel.StbSections.StbSecBraces_S(i - 1).kind2_brace
                                If (w_sybtake1 = BraceKindType.KIND_VBrace4) Then
                                    w_sybtake1 = BuzaiErrMsg.BraceHanasiCOFF
                                End If
                                If (w_sybtake1 = BraceKindType.KIND_VBrace13) Then
                                    w_sybtake1 = BuzaiErrMsg.BraceHanasiino
                                End If

                                w_sybtake1 &= BuzaiErrMsg.BraceShapeErr
                                If (w_sybtake1 <> "") Then
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = w_sybtake1
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            ' The EXK slot is looked up as given. If that shape text starts with
                            ' EX, the message becomes BraceNondanpairamenai.
                            Case BraceKindType.KIND_VBrace12
                                '0813変更・・山形を単材へ
                                ii_j = 1
                                sbSecFind(w_TableSet.Shape, buff(ii_j), w_sybtake1)
                                Dim w_buff As String
                                w_buff = Mid(buff(ii_j), 1, 2)
                                If (w_buff = "EX") Then
                                    w_sybtake1 = BuzaiErrMsg.BraceNondanpairamenai
                                End If
                                If (w_sybtake1 <> "") Then
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = w_sybtake1
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            ' ii_j is still 0 here, so the EX slot is tested. If it holds the flat
                            ' marker, it is looked up directly. Otherwise, differing positions are
                            ' logged first and the EXK slot is looked up.
                            Case Else
                                If (buff(ii_j) = BuzaiKindText.STBBuzaiKind_Brace_Flat) Then ' = "FB_SET"
                                    sbSecFind(w_TableSet.Shape, buff(ii_j), w_sybtake1)
                                    If (w_sybtake1 <> "") Then
                                        ConvCommon.ConvLog.SecLog.SecErrorMes = w_sybtake1
                                        ConvCommon.ConvLog.AddSecLog(0)
                                    End If
                                Else
                                    If (kakusz = 1) Then
                                        If (kakuss2 = 1) Then
                                            ConvCommon.ConvLog.SecLog.SecErrorMes = BuzaiErrMsg.BraceEXERR
                                        Else

                                            ConvCommon.ConvLog.SecLog.SecErrorMes = BuzaiErrMsg.BraceNon
                                        End If
                                        ConvCommon.ConvLog.AddSecLog(0)
                                    End If
                                    'nya1-33
                                    ii_j = 1
                                    sbSecFind(w_TableSet.Shape, buff(ii_j), w_sybtake1)
                                    If (w_sybtake1 <> "") Then
                                        ConvCommon.ConvLog.SecLog.SecErrorMes = w_sybtake1
                                        ConvCommon.ConvLog.AddSecLog(0)
                                    End If
                                End If


                        End Select

                        ' MM is derived from the EX main-strength default, not from a per-position
                        ' value.
                        w_TableSet.Shape.MM = ab.b.aau(DefBuff1)


                        ' The mark is passed through ab.b.aat before it is used for any comparison
                        ' or log text below.
                        w_TableSet.Fugo = ab.b.aat(w_TableSet.Fugo)

                        ' Only when every name passed the earlier check is the finished mark
                        ' handed back to databaseKaishaku, with False.
                        If (w_JanleTableEnd = True) Then
                            databaseKaishaku(w_TableSet.Fugo, False) '末端のフラグ立てない 
                        End If
                    End If

                    If (StbDocument.StbModel.StbSections.StbSecBraces_S.Item(i - 1).StbSecSteelBrace IsNot Nothing) Then
                        For w_STBIchiMax = 1 To w_STBEdaKakudantaiCount
                            ' Placements first take the section's own mark; it is replaced below
                            ' if the mark has to be renamed.
                            w_STBcgArray(w_STBIchiMax).DefFugo = w_TableSet.Fugo
                        Next

                    End If
                    ' Scans kept rows for the same mark. An exact match on KEI, P1 to P5 and MM
                    ' reuses row j and stops. A mismatch renames the mark with a letter suffix and
                    ' keeps scanning against the new name.
                    w_STBSameIti = 0
                    newDefSectionNo = False
                    DefFugoMsg = w_TableSet.Fugo
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                    For j = 1 To ii_ST
                        If (w_ST(j).Fugo = w_TableSet.Fugo) Then '同じ符号の断面発見
                            If (w_ST(j).Shape.KEI = w_TableSet.Shape.KEI) Then
                                If (w_ST(j).Shape.P1 = w_TableSet.Shape.P1) Then
                                    If (w_ST(j).Shape.P2 = w_TableSet.Shape.P2) Then
                                        If (w_ST(j).Shape.P3 = w_TableSet.Shape.P3) Then
                                            If (w_ST(j).Shape.P4 = w_TableSet.Shape.P4) Then
                                                If (w_ST(j).Shape.P5 = w_TableSet.Shape.P5) Then
                                                    If (w_ST(j).Shape.MM = w_TableSet.Shape.MM) Then

                                                        newDefSectionNo = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' On a match, the placements point at the existing row and no new row
                            ' is added for this section.
                            If (newDefSectionNo = True) Then
                                For w_STBIchiMax = 1 To w_STBEdaKakudantaiCount
                                    w_STBcgArray(w_STBIchiMax).DefSectionNo = j
                                Next
                                Exit For
                            Else
                                ' Builds a message holding the old and new marks. For example,
                                ' kept rows B1 and B1a with other shapes turn a new B1 into B1a
                                ' and then B1b, since the suffix counts up from 'a' (Chr(97)).
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn & DefFugoMsg & ab.di.apl & DefFugoMsg & Chr(97 + w_STBSameIti)
                                w_TableSet.Fugo = DefFugoMsg & Chr(97 + w_STBSameIti)
                                For w_STBIchiMax = 1 To w_STBEdaKakudantaiCount
                                    w_STBcgArray(w_STBIchiMax).DefFugo = w_TableSet.Fugo
                                Next
                                w_STBSameIti += 1
                            End If
                        End If
                    Next
                    ' With no exact match, any rename message is logged and the row is appended as
                    ' a copy; its index becomes DefSectionNo for this section's placements.
                    If (newDefSectionNo = False) Then
                        If (ConvCommon.ConvLog.SecLog.SecErrorMes <> "") Then
                            ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        ii_ST += 1
                        ' The buffer grows with ten spare slots at a time; the spare slots are
                        ' trimmed after the loop.
                        If UBound(w_ST) < ii_ST Then
                            ReDim Preserve w_ST(ii_ST + 10)
                        End If
                        w_ST(ii_ST) = New FileFormat.BRACSTAxStructure
                        w_ST(ii_ST).Fugo = w_TableSet.Fugo
                        w_ST(ii_ST).Shape = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE
                        w_ST(ii_ST).Shape.KEI = w_TableSet.Shape.KEI
                        w_ST(ii_ST).Shape.P1 = w_TableSet.Shape.P1
                        w_ST(ii_ST).Shape.P2 = w_TableSet.Shape.P2
                        w_ST(ii_ST).Shape.P3 = w_TableSet.Shape.P3
                        w_ST(ii_ST).Shape.P4 = w_TableSet.Shape.P4
                        w_ST(ii_ST).Shape.P5 = w_TableSet.Shape.P5
                        w_ST(ii_ST).Shape.MM = w_TableSet.Shape.MM

                        For w_STBIchiMax = 1 To w_STBEdaKakudantaiCount
                            w_STBcgArray(w_STBIchiMax).DefSectionNo = ii_ST
                        Next
                    End If

                End If
                ' For every brace, looks for a placement record of this section pointing at it and
                ' copies that record's link into gGirPos. Braces named by no record keep their
                ' earlier contents.
                If (StbDocument.StbModel.StbMembers.StbBraces IsNot Nothing) Then
                    For w_STBIchiMax = 1 To StbDocument.StbModel.StbMembers.StbBraces.Count
                        For w_STBSameIti = 1 To w_STBEdaKakudantaiCount
                            ' STBHaichiInd is 0-based while ConvData.gGirPos is 1-based, hence the minus
                            ' one. DefST = 1 marks the brace as linked.
                            If (w_STBIchiMax - 1 = w_STBcgArray(w_STBSameIti).STBHaichiInd) Then
                                ConvData.gGirPos(w_STBIchiMax) = New ConvData.GirPosInfo
                                ConvData.gGirPos(w_STBIchiMax).STBHaichiInd = w_STBcgArray(w_STBSameIti).STBHaichiInd 'ジブンノINDEX
                                ConvData.gGirPos(w_STBIchiMax).STBSectionID = w_STBcgArray(w_STBSameIti).STBSectionID  '断面ID
                                ConvData.gGirPos(w_STBIchiMax).DefFugo = w_STBcgArray(w_STBSameIti).DefFugo
                                ConvData.gGirPos(w_STBIchiMax).DefSectionNo = w_STBcgArray(w_STBSameIti).DefSectionNo
                                ConvData.gGirPos(w_STBIchiMax).DefST = 1
                            End If
                        Next
                    Next
                End If

            Next


            ' Trims the spare slots so the upper bound equals the row count before the table is
            ' appended and written.
            ReDim Preserve w_ST(ii_ST)
            'Kaku compleat
            Append(w_ST)
            ' Sets the gauge to full, then clears its title.
            GaugeProgress.GaugePercent(100, GaugeTitle(11))
            GaugeProgress.GaugePercent(100, "")
            ' The rows are written through a DB opened on JobFile. A nonzero return adds the DB's
            ' message to the error list and ends the routine before AddMENUONOFF is reached.
            w_db = New DB(JobFile, "")
            w_ret = 0
            w_ret = w_db.WriteBRACSTA(w_ST)
            If (w_ret = 0) Then
            Else
                ConvCommon.ConvLog.ErrorList.Add(w_db.GetErrorMsg(w_ret))
                Exit Sub
            End If
            ' AddMENUONOFF is called with 1351 and 1350 only when at least one row was kept.
            If ii_ST > 0 Then
                Call AddMENUONOFF(1351, 1)
                Call AddMENUONOFF(1350, 1)
            End If

        End If
    End Sub


End Module
