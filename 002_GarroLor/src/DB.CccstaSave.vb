' Writes arrays of FileFormat.CCCSTAxStructure records to the SQLite database, treating each array
' as 1-based so that element 0 is never read. SaveWithHistory compares each incoming record with
' the stored record that has the same Fugo and Bkai. It collects the differences through
' AppendHistoryChanges into one HISTORYINFO array and writes that array once at the end.
' SaveStructures builds one command text, then executes it once per record with a freshly bound
' parameter set. Both methods call Open and Close only when AutoAccess is True, and report 0 on
' success, 10000 when nothing was found or written, or another code.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite.SQLiteException
Imports System.Data
Imports System.Math
Imports GarroLor.ab

Partial Public Class DB

    'ユーザー構造変数

    '古いプログラムのインターフェース
    '履歴情報書込み関数 構造体配列使用
    Private Overloads Function SaveWithHistory(ByVal sGAIJI As String, ByVal typKaisekiModel() As FileFormat.CCCSTAxStructure) As Integer

        ' aKINDAI holds the selector passed in as sGAIJI, and aGAIJI holds the timestamp text that
        ' is handed to every history entry made in one call.
        Dim aKINDAI, aGAIJI, ss As String
        Dim i, j, k, nn, lLine, mm As Integer
        ' Only element 1 of this two-element array is used; ReadCCCSTA fills it with the stored
        ' record that the new record is compared against.
        Dim typOLDCCCSTA() As FileFormat.CCCSTAxStructure
        ' One shared history buffer for the whole call; every AppendHistoryChanges call and the
        ' final WriteHISTORYINFO call receive this same array.
        Dim typHISTORYINFO(0) As FileFormat.HISTORYINFOxStructure

        typOLDCCCSTA = New FileFormat.CCCSTAxStructure(1) {}

        ' A missing array, or one whose upper bound is 0 (only the ignored element 0), returns 0
        ' before the database is touched, so empty input counts as success rather than as 10000.
        If typKaisekiModel Is Nothing OrElse UBound(typKaisekiModel) < 1 Then
            'データがない
            SaveWithHistory = 0
            Exit Function
        End If

        ' When AutoAccess is False the connection is left as the caller set it, so the caller must
        ' already have it open for GetRecordNumber to work.
        If AutoAccess = True Then
            'DB Open
            Call Open()
        End If

        ' nn is the stored record count for this selector; when it is below 1, no per-record
        ' lookups are made and every record is compared against a cleared old record.
        nn = GetRecordNumber(sGAIJI, "")

        If AutoAccess = True Then
            'DB Close
            Call Close()
        End If

        ' mm is the last index to process; with a 1-based array of three records, UBound gives 3
        ' and the loop visits k = 1, 2, 3.
        mm = UBound(typKaisekiModel)
        ' lLine starts at 1 and is passed to AppendHistoryChanges on every call; nothing else in
        ' this method changes it, so a value above 1 after the loop shows that history lines were
        ' added.
        lLine = 1
        j = 0
        aKINDAI = sGAIJI
        ' Only the aph selector is handled; for any other value the loop is skipped, lLine stays
        ' 1, and the final check turns the result into 10000.
        Select Case aKINDAI

            Case SqlQueryText.aph

                ' Every history entry made in this call shares this single timestamp text, taken
                ' once before the loop.
                aGAIJI = System.DateTime.Now.ToString

                '柱データ格納
                For k = 1 To mm

                    ' j is not reset at the top of each pass, so when nn is below 1 the test
                    ' further down sees whatever value the previous pass left in j.
                    If nn < 1 Then
                        'データが無い
                        typOLDCCCSTA(1) = Nothing
                    Else
                        'フォーマットの変換
                        'KIN2.2参照
                        ss = SqlQueryText.ken & typKaisekiModel(k).Fugo.Replace(SqlQueryText.ΐШ, SqlQueryText.ibg) & SqlQueryText.φψ & CStr(typKaisekiModel(k).Bkai)
                        ' ReadCCCSTA returns 0 when it fills typOLDCCCSTA with the stored record
                        ' and 10000 when no record matches the key.
                        j = ReadCCCSTA(typOLDCCCSTA, ss)
                        ' A missing stored record is cleared so that AppendHistoryChanges compares
                        ' the new record against an empty one instead of against a record left
                        ' over from an earlier pass.
                        If j = 10000 Then
                            'データが無い
                            typOLDCCCSTA(1) = Nothing
                        End If
                    End If

                    ' History is built only after a clean read (0) or a not-found (10000); any
                    ' other code from ReadCCCSTA or from an earlier AppendHistoryChanges call
                    ' skips this record.
                    If j = 0 Or j = 10000 Then
                        'KININFOデータ作成
                        j = AppendHistoryChanges(aKINDAI, aGAIJI, typOLDCCCSTA(1), typKaisekiModel(k), typHISTORYINFO, lLine, 0, 0, 0, 0, 0, 0, 0)
                    End If

                Next k

                ' The buffer is written once, and only when at least one history line was added;
                ' WriteHISTORYINFO's result becomes the candidate return value.
                If lLine > 1 Then
                    j = WriteHISTORYINFO(typHISTORYINFO)
                End If

        End Select


        ' Any run that produced no history lines reports 10000, even when every lookup and
        ' comparison returned 0.
        If lLine < 2 Then
            j = 10000
        End If

        ' Returns 0, the code from WriteHISTORYINFO, the last code from the loop, or 10000 when no
        ' history was recorded.
        SaveWithHistory = j

    End Function

    '古い通りモデルUpdate
    Private Function SaveStructures(ByVal sGAIJI As String, ByVal typKaisekiModel() As FileFormat.CCCSTAxStructure) As Integer

        Dim aKINDAI, aGAIJI, ss As String
        Dim i, j, k, nn, lLine, mm As Integer

        ' j starts at 0, so the empty-input exit below returns success.
        j = 0

        ' The connection opened here stays open through SyncTable and the whole insert loop, and
        ' is closed at the end only when AutoAccess is True.
        If AutoAccess = True Then
            'DB Open
            Call Open()
        End If

        ' SyncTable runs before the empty-input check, so the table for sGAIJI is synchronised
        ' even when there are no records to write.
        Call SyncTable(sGAIJI)

        ' With no records to write, the connection is closed and 0 is returned; no parameters are
        ' bound and no command is executed.
        If typKaisekiModel Is Nothing OrElse UBound(typKaisekiModel) < 1 Then
            'データがない
            If AutoAccess = True Then
                'DB Close
                Call Close()
            End If
            ' j is still 0 here, so empty input reports success.
            SaveStructures = j
            Exit Function
        End If

        ' sGAIJI is concatenated into the command text itself rather than bound as a parameter;
        ' the same value also chooses the optional column blocks further down.
        ss = SqlQueryText.cta & sGAIJI & SqlQueryText.ctb
        ' The command text is built once, outside the loop, and reused for every record; only the
        ' bound parameter values change from record to record.
        ss = ss & SqlQueryText.Ές   'N
        ss = ss & SqlQueryText.νј    'kaisetukpid
        ss = ss & SqlQueryText.νљ   'Bkai
        ss = ss & SqlQueryText.Έτ   'Fugo
        ss = ss & SqlQueryText.ρχ   'St
        ss = ss & SqlQueryText.ΪЅ   'Keijyo
        ss = ss & SqlQueryText.άЬ   'Dx
        ss = ss & SqlQueryText.άЭ   'Dy
        ss = ss & SqlQueryText.ρψ 'Mtype 2011.03.10

        'KIN
        ss = ss & SqlQueryText.τө   'TypeRC
        ss = ss & SqlQueryText.jqh  'FXTKei0
        ss = ss & SqlQueryText.jqi  'FYTKei0
        ss = ss & SqlQueryText.jqj  'TTx1
        ss = ss & SqlQueryText.jqk  'TTx2
        ss = ss & SqlQueryText.jql  'TTy1
        ss = ss & SqlQueryText.jqm  'TTy2
        ss = ss & SqlQueryText.jqn  'FXBKei0
        ss = ss & SqlQueryText.jqo  'FYBKei0
        ss = ss & SqlQueryText.jqp  'BTx1
        ss = ss & SqlQueryText.υª  'BTx2
        ss = ss & SqlQueryText.jqq  'BTy1
        ss = ss & SqlQueryText.jqr  'BTy2
        ss = ss & SqlQueryText.jqs  'FXTHKei0
        ss = ss & SqlQueryText.jqt  'HTNx
        ss = ss & SqlQueryText.jqu  'HTNy
        ss = ss & SqlQueryText.jqv  'FTTyp
        ss = ss & SqlQueryText.jqw  'HTPitch
        ss = ss & SqlQueryText.υµ  'FXBHKei0
        ss = ss & SqlQueryText.jqx  'HBNx
        ss = ss & SqlQueryText.jqy  'HBNy
        ss = ss & SqlQueryText.jqz  'FTByp
        ss = ss & SqlQueryText.jra  'HBPitch

        'KIN2.2追加 20080127
        ss = ss & SqlQueryText.υº  'FXTSKei0
        ss = ss & SqlQueryText.jrb  'FYTSKei0
        ss = ss & SqlQueryText.jrc  'TSX1
        ss = ss & SqlQueryText.jrd  'TSX2
        ss = ss & SqlQueryText.jre  'TSY1
        ss = ss & SqlQueryText.jrf  'TSY2
        ss = ss & SqlQueryText.υΈ  'FXBSKei0
        ss = ss & SqlQueryText.υΉ  'FYBSKei0
        ss = ss & SqlQueryText.υΊ  'BSX1
        ss = ss & SqlQueryText.υΌ  'BSX2
        ss = ss & SqlQueryText.υΎ  'BSY1
        ss = ss & SqlQueryText.υΏ  'BSY2
        ss = ss & SqlQueryText.υΐ  'RTHshipKei0
        ss = ss & SqlQueryText.υΑ  'RTHshipNx
        ss = ss & SqlQueryText.υΒ  'RBHshipKei0
        ss = ss & SqlQueryText.υΓ  'RBHshipNx
        ss = ss & SqlQueryText.υΔ  'FXTTabaKei0
        ss = ss & SqlQueryText.υΕ  'FYTTabaKei0
        ss = ss & SqlQueryText.υΖ  'TTw1
        ss = ss & SqlQueryText.υΗ  'TTw2
        ss = ss & SqlQueryText.υΘ  'TTw3
        ss = ss & SqlQueryText.υΙ  'TThf1
        ss = ss & SqlQueryText.υΚ  'TThf2
        ss = ss & SqlQueryText.υΛ  'TTp1

        ss = ss & SqlQueryText.υΜ  'FXBTabaKei0
        ss = ss & SqlQueryText.υΞ  'FYBTabaKei0
        ss = ss & SqlQueryText.υΟ  'BTw1

        ss = ss & SqlQueryText.ρо  'BTw2
        ss = ss & SqlQueryText.υΠ  'BTw3
        ss = ss & SqlQueryText.υΡ  'BThf1
        ss = ss & SqlQueryText.υΣ  'BThf2
        ss = ss & SqlQueryText.υΤ  'BTp1

        'KIN2.3追加 20090220
        ss = ss & SqlQueryText.υΥ  'TXNKei0
        ss = ss & SqlQueryText.υΦ
        ss = ss & SqlQueryText.υΧ
        ss = ss & SqlQueryText.υΨ
        ss = ss & SqlQueryText.υΩ
        ss = ss & SqlQueryText.υΪ
        ss = ss & SqlQueryText.υΫ
        ss = ss & SqlQueryText.υά

        ss = ss & SqlQueryText.υέ  'TYNKei0
        ss = ss & SqlQueryText.υή
        ss = ss & SqlQueryText.υί
        ss = ss & SqlQueryText.υΰ
        ss = ss & SqlQueryText.υα
        ss = ss & SqlQueryText.υβ
        ss = ss & SqlQueryText.υγ

        ss = ss & SqlQueryText.υδ  'RTDKei0
        ss = ss & SqlQueryText.υε  'RTDNx
        ss = ss & SqlQueryText.υζ  'RTDp1
        ss = ss & SqlQueryText.υη  'RTDpNx
        ss = ss & SqlQueryText.υθ  'RTDKei0
        ss = ss & SqlQueryText.υι  'RTDNx
        ss = ss & SqlQueryText.υκ  'RTDp1
        ss = ss & SqlQueryText.υλ  'RTDpNx

        ss = ss & SqlQueryText.υμ
        ss = ss & SqlQueryText.υν
        ss = ss & SqlQueryText.υξ
        ss = ss & SqlQueryText.υο
        ss = ss & SqlQueryText.υπ
        ss = ss & SqlQueryText.ΟΤ
        ss = ss & SqlQueryText.υρ
        ss = ss & SqlQueryText.υς

        'KIN2.4追加 2010.02.07
        ss = ss & SqlQueryText.υσ  'typeRCS
        ss = ss & SqlQueryText.υτ  'TTabaH2
        ss = ss & SqlQueryText.υυ  'BTabaH2
        ss = ss & SqlQueryText.υφ  'FTabaH2KeiTaper1
        ss = ss & SqlQueryText.υχ  'BTabaH2KeiTaper1
        ss = ss & SqlQueryText.υψ  'Mtate

        'KIN2.3追加 20090220
        'TTaba,BTabaの小梁方向幅
        If sGAIJI = SqlQueryText.aph Then
            ' For the aph selector this block adds ten fragments, then one or two more chosen by
            ' ColGirJointSTA; any other selector gets the single fragment in the Else branch
            ' instead.
            ss = ss & SqlQueryText.ΰΜ
            ss = ss & SqlQueryText.υω
            ss = ss & SqlQueryText.υϊ
            ss = ss & SqlQueryText.υϋ
            ss = ss & SqlQueryText.υό
            ss = ss & SqlQueryText.υύ
            ss = ss & SqlQueryText.υώ
            ss = ss & SqlQueryText.υЁ
            ss = ss & SqlQueryText.υЂ
            ss = ss & SqlQueryText.υЃ

            ' The same ColGirJointSTA flag decides whether the loop below binds the JCFugo
            ' parameter, so the command text and the parameter set are chosen together.
            If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                ss = ss & SqlQueryText.υЄ
                ss = ss & SqlQueryText.ηΌ
            Else
                ss = ss & SqlQueryText.υЅ
            End If

        Else
            ' Non-aph selectors take this single fragment in place of the whole aph block above.
            ss = ss & SqlQueryText.ΣВ
        End If

        ' The fragments from here to the next aph test are appended for every selector.
        ss = ss & SqlQueryText.cti   'ActiveFlag --add 2005.09
        ss = ss & SqlQueryText.ΈЄ   'Tosi -- add 2008.10
        ss = ss & SqlQueryText.νҐ  'KbrXMinus
        ss = ss & SqlQueryText.νґ  'KbrXPlus
        ss = ss & SqlQueryText.ΈІ  'KbrYMinus
        ss = ss & SqlQueryText.ρґ   'ExType --add 2009.03.15
        ss = ss & SqlQueryText.ΪЫ   'OrgCm --add 2009.03.15
        ss = ss & SqlQueryText.itm   'OrgCp --add 2009.03.15
        ss = ss & SqlQueryText.itn   'Spare4 --add 2009.03.15
        ss = ss & SqlQueryText.ρҒ   'KouzaiRate --add 2009.03.15

        ss = ss & SqlQueryText.υІ  'RecnoProKEI
        ss = ss & SqlQueryText.υЇ  'RecnoProXNUM
        ss = ss & SqlQueryText.υЈ  'RecnoProYNUM
        ss = ss & SqlQueryText.υЉ  'RecnoProTYPS
        ss = ss & SqlQueryText.υЊ  'RecnoProPIT
        ss = ss & SqlQueryText.υЋ  'RecnoProWBKEI
        ss = ss & SqlQueryText.υЌ  'RecnoProWBXNUM
        ss = ss & SqlQueryText.υЎ  'RecnoProWBYNUM
        ss = ss & SqlQueryText.υЏ  'RecnoProWBTYPS
        ss = ss & SqlQueryText.υА  'RecnoProWBPIT
        ss = ss & SqlQueryText.υБ  '_plKEI
        ss = ss & SqlQueryText.υВ  '_plXNUM
        ss = ss & SqlQueryText.υГ  '_plYNUM
        ss = ss & SqlQueryText.υД  '_plTYPS
        ss = ss & SqlQueryText.υЕ  '_plPIT
        ss = ss & SqlQueryText.υЖ  '_plSKEI
        ss = ss & SqlQueryText.υЗ  '_plSXNUM
        ss = ss & SqlQueryText.υИ  '_plSYNUM
        ss = ss & SqlQueryText.υЙ  '_plSTYPS
        ss = ss & SqlQueryText.υК  '_plSPIT
        ss = ss & SqlQueryText.υЛ  '_slKEI
        ss = ss & SqlQueryText.υМ  '_slXNUM
        ss = ss & SqlQueryText.υН  '_slYNUM
        ss = ss & SqlQueryText.υО  '_slTYPS
        ss = ss & SqlQueryText.υП  '_slPIT
        ss = ss & SqlQueryText.υР  '_slSKEI
        ss = ss & SqlQueryText.υС  '_slSXNUM
        ss = ss & SqlQueryText.υТ  '_slSYNUM
        ss = ss & SqlQueryText.υУ  '_slSTYPS
        ss = ss & SqlQueryText.υФ  '_slSPIT

        ss = ss & SqlQueryText.υЧ  'RecnoProTabaKEI
        ss = ss & SqlQueryText.υЦ  'RecnoProBabaKEI
        ss = ss & SqlQueryText.kfe  'KCFugo'------add ()2012.04.03
        '2013.07.31
        ss = ss & SqlQueryText.υШ  'HaraPatTS0
        ss = ss & SqlQueryText.υЩ  'HaraPatTS90
        ss = ss & SqlQueryText.υЪ  'HaraPatBS0
        ss = ss & SqlQueryText.υЫ  'HaraPatBS90
        '鉄ダクト --add 2018.08--
        ss = ss & SqlQueryText.υЬ  'DuctPosHF
        ss = ss & SqlQueryText.υЭ  'DuctWF
        ss = ss & SqlQueryText.υЮ  'DuctDepF
        ss = ss & SqlQueryText.υЯ  'DuctDthicF
        ss = ss & SqlQueryText.υа  'DuctZF
        ss = ss & SqlQueryText.υб  'DuctPosHB
        ss = ss & SqlQueryText.υв  'DuctWB
        ss = ss & SqlQueryText.υг  'DuctDepB
        ss = ss & SqlQueryText.υд  'DuctDthicB
        ss = ss & SqlQueryText.υе  'DuctZB
        '---add end------

        ss = ss & SqlQueryText.υж  'RecnoProWDKei          '2008-12-17
        ss = ss & SqlQueryText.υз  'RecnoProWDpat          '2008-12-17
        ss = ss & SqlQueryText.υи  'RecnoProWDpit          '2008-12-17
        ss = ss & SqlQueryText.ςΙ  'RecnoProPCa--------add ()2006.01.30
        ss = ss & SqlQueryText.υй  'RecnoProXNumTS 2011.05.12
        ss = ss & SqlQueryText.υк  'RecnoProYNumTS
        ss = ss & SqlQueryText.υл  'RecnoProXNumBS
        ss = ss & SqlQueryText.υм  'RecnoProYNumBS
        ss = ss & SqlQueryText.υн  'RecnoProXNumA
        ss = ss & SqlQueryText.υо  'RecnoProYNumA
        ss = ss & SqlQueryText.υп   'RecnoProWDKeiTaper1
        ss = ss & SqlQueryText.υр   'RecnoProWDKei2
        ss = ss & SqlQueryText.υс   'RecnoProWDPatTaper1
        ss = ss & SqlQueryText.υт   'RecnoProWDPatTaper2
        ss = ss & SqlQueryText.υу   'RecnoProWDPitTaper1
        ss = ss & SqlQueryText.υф   'RecnoProWDPitTaper2
        ss = ss & SqlQueryText.υч   'Iti_RecnoProKEI
        ss = ss & SqlQueryText.υц   'Iti_RecnoProWBKEI
        ss = ss & SqlQueryText.kff   'JCFugo
        '2013.07.31
        ss = ss & SqlQueryText.υш  'MK_TG2Taper1
        ss = ss & SqlQueryText.υщ  'MK_TG2TaperNum
        ss = ss & SqlQueryText.υъ  'MK_BG2Taper1
        ss = ss & SqlQueryText.υы  'MK_BG2TaperNum
        ss = ss & SqlQueryText.υь  'MK_TG3
        ss = ss & SqlQueryText.υэ  'MK_TG3Taper1
        ss = ss & SqlQueryText.υю  'MK_TG3TaperNum
        ss = ss & SqlQueryText.υя  'MK_BG3
        ss = ss & SqlQueryText.υё  'MK_BG3Taper1
        ss = ss & SqlQueryText.υђ  'MK_BG3TaperNum
        ss = ss & SqlQueryText.υѓ  'MK_TS2Taper1
        ss = ss & SqlQueryText.υє  'MK_TS2TaperNum
        ss = ss & SqlQueryText.υѕ  'MK_BS2Taper1
        ss = ss & SqlQueryText.υі  'MK_BS2TaperNum
        ss = ss & SqlQueryText.υї  'MK_TS3
        ss = ss & SqlQueryText.υј  'MK_TS3Taper1
        ss = ss & SqlQueryText.υљ  'MK_TS3TaperNum
        ss = ss & SqlQueryText.ΟΪ  'MK_BS3
        ss = ss & SqlQueryText.υњ  'MK_BS3Taper1
        ss = ss & SqlQueryText.υћ  'MK_BS3TaperNum
        ss = ss & SqlQueryText.υќ  'MK_TS2
        ss = ss & SqlQueryText.υў  'MK_TS1
        ss = ss & SqlQueryText.υџ  'MK_BS2
        ss = ss & SqlQueryText.υҐ  'MK_BS1
        ss = ss & SqlQueryText.υґ  'MK_Fck
        ss = ss & SqlQueryText.υҒ  'MK_fy

        ' This is the second place where the aph selector and ColGirJointSTA change the command
        ' text; both places must agree with the parameter blocks in the loop.
        If sGAIJI = SqlQueryText.aph Then
            '2013.07.31
            ss = ss & SqlQueryText.ΰτ  'MK_HCFugo
            ss = ss & SqlQueryText.υғ  'MK_TG2
            ss = ss & SqlQueryText.υҖ  'MK_TH2
            ss = ss & SqlQueryText.υҗ  'MK_TT1
            ss = ss & SqlQueryText.υҚ  'MK_TH2
            ss = ss & SqlQueryText.υқ  'MK_TH3
            ss = ss & SqlQueryText.υҜ  'MK_TG3
            ss = ss & SqlQueryText.υҝ  'MK_TH5
            ss = ss & SqlQueryText.υҢ  'MK_TG4
            ss = ss & SqlQueryText.υң  'MK_TH4
            If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                ss = ss & SqlQueryText.υҮ  'MK_BCFugo
                ss = ss & SqlQueryText.ηМ  'MK_BH1
            Else
                ss = ss & SqlQueryText.υү   'MK_BH2
            End If
        Else
            ' Non-aph selectors again take one fragment in place of the aph block.
            ss = ss & SqlQueryText.ΣЖ
        End If

        ' A failure on any record leaves the loop through one of the Catch blocks, so later
        ' records are not written, and records already executed are not undone here.
        Try

            ' Each record is written under its own array position, so the first parameter numbers
            ' records 1, 2, 3 and so on in the order they appear in the array.
            For i = 1 To UBound(typKaisekiModel)

                ' The same _command object is reused for every record, so the previous record's
                ' parameters are cleared before the new set is bound.
                _command.Parameters.Clear()
                ' The row number i is bound as DbType.Int16, so it comes from the record's array
                ' position, not from any field of the record.
                _command.Parameters.Add(SqlQueryText.ctq, DbType.Int16).Value = i
                ' The second and third parameters take Bkai and Tkai from the record in that
                ' order.
                _command.Parameters.Add(SqlQueryText.νқ, DbType.Int16).Value = typKaisekiModel(i).Bkai
                _command.Parameters.Add(SqlQueryText.νҜ, DbType.Int16).Value = typKaisekiModel(i).Tkai
                _command.Parameters.Add(SqlQueryText.ΈЖ, DbType.String).Value = typKaisekiModel(i).Fugo
                _command.Parameters.Add(SqlQueryText.ςμ, DbType.Int16).Value = typKaisekiModel(i).ST
                _command.Parameters.Add(SqlQueryText.Ϊё, DbType.String).Value = typKaisekiModel(i).KEIJYO
                _command.Parameters.Add(SqlQueryText.έϊ, DbType.Double).Value = typKaisekiModel(i).DX
                _command.Parameters.Add(SqlQueryText.έϋ, DbType.Double).Value = typKaisekiModel(i).DY
                _command.Parameters.Add(SqlQueryText.ςν, DbType.String).Value = typKaisekiModel(i).TypeRC

                'KIN2.2追加 20080127
                _command.Parameters.Add(SqlQueryText.υҰ, DbType.String).Value = typKaisekiModel(i).TKIN.FKEI
                _command.Parameters.Add(SqlQueryText.υұ, DbType.String).Value = typKaisekiModel(i).TKIN.HKEI
                _command.Parameters.Add(SqlQueryText.υҲ, DbType.Int16).Value = typKaisekiModel(i).TKIN.x1futo
                _command.Parameters.Add(SqlQueryText.υҳ, DbType.Int16).Value = typKaisekiModel(i).TKIN.x1hoso
                _command.Parameters.Add(SqlQueryText.υҸ, DbType.Int16).Value = typKaisekiModel(i).TKIN.x2futo
                _command.Parameters.Add(SqlQueryText.υҹ, DbType.Int16).Value = typKaisekiModel(i).TKIN.x2hoso
                _command.Parameters.Add(SqlQueryText.υҺ, DbType.Int16).Value = typKaisekiModel(i).TKIN.y1futo
                _command.Parameters.Add(SqlQueryText.υһ, DbType.Int16).Value = typKaisekiModel(i).TKIN.y1hoso
                _command.Parameters.Add(SqlQueryText.υӘ, DbType.Int16).Value = typKaisekiModel(i).TKIN.y2futo
                _command.Parameters.Add(SqlQueryText.υә, DbType.Int16).Value = typKaisekiModel(i).TKIN.y2hoso

                _command.Parameters.Add(SqlQueryText.υӨ, DbType.String).Value = typKaisekiModel(i).BKIN.FKEI
                _command.Parameters.Add(SqlQueryText.υө, DbType.String).Value = typKaisekiModel(i).BKIN.HKEI
                _command.Parameters.Add(SqlQueryText.jrg, DbType.Int16).Value = typKaisekiModel(i).BKIN.x1futo
                _command.Parameters.Add(SqlQueryText.jrh, DbType.Int16).Value = typKaisekiModel(i).BKIN.x1hoso
                _command.Parameters.Add(SqlQueryText.jri, DbType.Int16).Value = typKaisekiModel(i).BKIN.x2futo
                _command.Parameters.Add(SqlQueryText.jrj, DbType.Int16).Value = typKaisekiModel(i).BKIN.x2hoso
                _command.Parameters.Add(SqlQueryText.jrk, DbType.Int16).Value = typKaisekiModel(i).BKIN.y1futo
                _command.Parameters.Add(SqlQueryText.jrl, DbType.Int16).Value = typKaisekiModel(i).BKIN.y1hoso
                _command.Parameters.Add(SqlQueryText.jrm, DbType.Int16).Value = typKaisekiModel(i).BKIN.y2futo
                _command.Parameters.Add(SqlQueryText.jrn, DbType.Int16).Value = typKaisekiModel(i).BKIN.y2hoso


                _command.Parameters.Add(SqlQueryText.jro, DbType.String).Value = typKaisekiModel(i).THOOP.KEI
                _command.Parameters.Add(SqlQueryText.φª, DbType.Int16).Value = typKaisekiModel(i).THOOP.XNUM
                _command.Parameters.Add(SqlQueryText.jrp, DbType.Int16).Value = typKaisekiModel(i).THOOP.YNUM
                _command.Parameters.Add(SqlQueryText.jrq, DbType.String).Value = typKaisekiModel(i).THOOP.TYPS
                _command.Parameters.Add(SqlQueryText.jrr, DbType.Double).Value = typKaisekiModel(i).THOOP.PIT

                _command.Parameters.Add(SqlQueryText.jrs, DbType.String).Value = typKaisekiModel(i).BHOOP.KEI
                _command.Parameters.Add(SqlQueryText.jrt, DbType.Int16).Value = typKaisekiModel(i).BHOOP.XNUM
                _command.Parameters.Add(SqlQueryText.jru, DbType.Int16).Value = typKaisekiModel(i).BHOOP.YNUM
                _command.Parameters.Add(SqlQueryText.jrv, DbType.String).Value = typKaisekiModel(i).BHOOP.TYPS
                _command.Parameters.Add(SqlQueryText.φµ, DbType.Double).Value = typKaisekiModel(i).BHOOP.PIT

                _command.Parameters.Add(SqlQueryText.jrw, DbType.String).Value = typKaisekiModel(i).TSIN.FKEI
                _command.Parameters.Add(SqlQueryText.jrx, DbType.String).Value = typKaisekiModel(i).TSIN.HKEI
                _command.Parameters.Add(SqlQueryText.jry, DbType.Int16).Value = typKaisekiModel(i).TSIN.xfuto
                _command.Parameters.Add(SqlQueryText.jrz, DbType.Int16).Value = typKaisekiModel(i).TSIN.xhoso
                _command.Parameters.Add(SqlQueryText.φº, DbType.Int16).Value = typKaisekiModel(i).TSIN.yfuto
                _command.Parameters.Add(SqlQueryText.jsa, DbType.Int16).Value = typKaisekiModel(i).TSIN.yhoso
                _command.Parameters.Add(SqlQueryText.jsb, DbType.Double).Value = typKaisekiModel(i).TSIN.Dsx
                _command.Parameters.Add(SqlQueryText.jsc, DbType.Double).Value = typKaisekiModel(i).TSIN.Dsy

                _command.Parameters.Add(SqlQueryText.jsd, DbType.String).Value = typKaisekiModel(i).BSIN.FKEI
                _command.Parameters.Add(SqlQueryText.jse, DbType.String).Value = typKaisekiModel(i).BSIN.HKEI
                _command.Parameters.Add(SqlQueryText.φΈ, DbType.Int16).Value = typKaisekiModel(i).BSIN.xfuto
                _command.Parameters.Add(SqlQueryText.φΉ, DbType.Int16).Value = typKaisekiModel(i).BSIN.xhoso
                _command.Parameters.Add(SqlQueryText.φΊ, DbType.Int16).Value = typKaisekiModel(i).BSIN.yfuto
                _command.Parameters.Add(SqlQueryText.φΌ, DbType.Int16).Value = typKaisekiModel(i).BSIN.yhoso
                _command.Parameters.Add(SqlQueryText.φΎ, DbType.Double).Value = typKaisekiModel(i).BSIN.Dsx
                _command.Parameters.Add(SqlQueryText.φΏ, DbType.Double).Value = typKaisekiModel(i).BSIN.Dsy

                _command.Parameters.Add(SqlQueryText.φΐ, DbType.String).Value = typKaisekiModel(i).THABA.KEI
                _command.Parameters.Add(SqlQueryText.φΑ, DbType.Double).Value = typKaisekiModel(i).THABA.PIT
                _command.Parameters.Add(SqlQueryText.φΒ, DbType.String).Value = typKaisekiModel(i).BHABA.KEI
                _command.Parameters.Add(SqlQueryText.φΓ, DbType.Double).Value = typKaisekiModel(i).BHABA.PIT

                _command.Parameters.Add(SqlQueryText.ςв, DbType.String).Value = typKaisekiModel(i).TypeS
                _command.Parameters.Add(SqlQueryText.φΔ, DbType.String).Value = typKaisekiModel(i).TPat
                _command.Parameters.Add(SqlQueryText.φΕ, DbType.String).Value = typKaisekiModel(i).TCFT

                _command.Parameters.Add(SqlQueryText.φΖ, DbType.String).Value = typKaisekiModel(i).TXShape.KEI
                _command.Parameters.Add(SqlQueryText.φΗ, DbType.Double).Value = typKaisekiModel(i).TXShape.HH
                _command.Parameters.Add(SqlQueryText.φΘ, DbType.Double).Value = typKaisekiModel(i).TXShape.BB
                _command.Parameters.Add(SqlQueryText.φΙ, DbType.Double).Value = typKaisekiModel(i).TXShape.TW
                _command.Parameters.Add(SqlQueryText.φΚ, DbType.Double).Value = typKaisekiModel(i).TXShape.TF
                _command.Parameters.Add(SqlQueryText.φΛ, DbType.Double).Value = typKaisekiModel(i).TXShape.RR
                _command.Parameters.Add(SqlQueryText.φΜ, DbType.Int16).Value = typKaisekiModel(i).TXShape.MM

                _command.Parameters.Add(SqlQueryText.φΞ, DbType.String).Value = typKaisekiModel(i).TYShape.KEI
                _command.Parameters.Add(SqlQueryText.φΟ, DbType.Double).Value = typKaisekiModel(i).TYShape.HH
                _command.Parameters.Add(SqlQueryText.φΠ, DbType.Double).Value = typKaisekiModel(i).TYShape.BB
                _command.Parameters.Add(SqlQueryText.φΡ, DbType.Double).Value = typKaisekiModel(i).TYShape.TW
                _command.Parameters.Add(SqlQueryText.φΣ, DbType.Double).Value = typKaisekiModel(i).TYShape.TF
                _command.Parameters.Add(SqlQueryText.φΤ, DbType.Double).Value = typKaisekiModel(i).TYShape.RR
                _command.Parameters.Add(SqlQueryText.φΥ, DbType.Int16).Value = typKaisekiModel(i).TYShape.MM

                _command.Parameters.Add(SqlQueryText.φΦ, DbType.String).Value = typKaisekiModel(i).BPat
                _command.Parameters.Add(SqlQueryText.φΧ, DbType.String).Value = typKaisekiModel(i).BCFT


                _command.Parameters.Add(SqlQueryText.φΨ, DbType.String).Value = typKaisekiModel(i).BXShape.KEI
                _command.Parameters.Add(SqlQueryText.φΩ, DbType.Double).Value = typKaisekiModel(i).BXShape.HH
                _command.Parameters.Add(SqlQueryText.φΪ, DbType.Double).Value = typKaisekiModel(i).BXShape.BB
                _command.Parameters.Add(SqlQueryText.φΫ, DbType.Double).Value = typKaisekiModel(i).BXShape.TW
                _command.Parameters.Add(SqlQueryText.φά, DbType.Double).Value = typKaisekiModel(i).BXShape.TF
                _command.Parameters.Add(SqlQueryText.φέ, DbType.Double).Value = typKaisekiModel(i).BXShape.RR
                _command.Parameters.Add(SqlQueryText.φή, DbType.Int16).Value = typKaisekiModel(i).BXShape.MM

                _command.Parameters.Add(SqlQueryText.φί, DbType.String).Value = typKaisekiModel(i).BYShape.KEI
                _command.Parameters.Add(SqlQueryText.φΰ, DbType.Double).Value = typKaisekiModel(i).BYShape.HH
                _command.Parameters.Add(SqlQueryText.φα, DbType.Double).Value = typKaisekiModel(i).BYShape.BB
                _command.Parameters.Add(SqlQueryText.φβ, DbType.Double).Value = typKaisekiModel(i).BYShape.TW
                _command.Parameters.Add(SqlQueryText.φγ, DbType.Double).Value = typKaisekiModel(i).BYShape.TF
                _command.Parameters.Add(SqlQueryText.φδ, DbType.Double).Value = typKaisekiModel(i).BYShape.RR
                _command.Parameters.Add(SqlQueryText.φε, DbType.Int16).Value = typKaisekiModel(i).BYShape.MM

                _command.Parameters.Add(SqlQueryText.Οΰ, DbType.String).Value = typKaisekiModel(i).TOSI

                _command.Parameters.Add(SqlQueryText.φζ, DbType.Double).Value = typKaisekiModel(i).TKbr.WX
                _command.Parameters.Add(SqlQueryText.φη, DbType.Double).Value = typKaisekiModel(i).TKbr.FX
                _command.Parameters.Add(SqlQueryText.φθ, DbType.Double).Value = typKaisekiModel(i).TKbr.WY
                _command.Parameters.Add(SqlQueryText.φι, DbType.Double).Value = typKaisekiModel(i).TKbr.FY

                _command.Parameters.Add(SqlQueryText.φκ, DbType.Double).Value = typKaisekiModel(i).BKbr.WX
                _command.Parameters.Add(SqlQueryText.φλ, DbType.Double).Value = typKaisekiModel(i).BKbr.FX
                _command.Parameters.Add(SqlQueryText.φμ, DbType.Double).Value = typKaisekiModel(i).BKbr.WY
                _command.Parameters.Add(SqlQueryText.φν, DbType.Double).Value = typKaisekiModel(i).BKbr.FY
                ' ActiveFlag is the last parameter bound for every selector; the parameters after
                ' it are bound only for aph.
                _command.Parameters.Add(SqlQueryText.ΣЛ, DbType.Int16).Value = typKaisekiModel(i).ActiveFlag

                ' These ten parameters correspond to the ten aph-only fragments added to the
                ' command text, and they are bound only when the same selector test passes.
                If sGAIJI = SqlQueryText.aph Then
                    _command.Parameters.Add(SqlQueryText.φξ, DbType.String).Value = typKaisekiModel(i).TSiguHoop.KEI
                    _command.Parameters.Add(SqlQueryText.φο, DbType.Int16).Value = typKaisekiModel(i).TSiguHoop.XNUM
                    _command.Parameters.Add(SqlQueryText.φπ, DbType.Int16).Value = typKaisekiModel(i).TSiguHoop.YNUM
                    _command.Parameters.Add(SqlQueryText.φρ, DbType.Double).Value = typKaisekiModel(i).TSiguHoop.PIT
                    _command.Parameters.Add(SqlQueryText.φς, DbType.String).Value = typKaisekiModel(i).TSiguHoop.Mate
                    _command.Parameters.Add(SqlQueryText.φσ, DbType.String).Value = typKaisekiModel(i).BSiguHoop.KEI
                    _command.Parameters.Add(SqlQueryText.φτ, DbType.Int16).Value = typKaisekiModel(i).BSiguHoop.XNUM
                    _command.Parameters.Add(SqlQueryText.φυ, DbType.Int16).Value = typKaisekiModel(i).BSiguHoop.YNUM
                    _command.Parameters.Add(SqlQueryText.φφ, DbType.Double).Value = typKaisekiModel(i).BSiguHoop.PIT
                    _command.Parameters.Add(SqlQueryText.φχ, DbType.String).Value = typKaisekiModel(i).BSiguHoop.Mate
                    ' JCFugo is bound only under the same flag that added the extra fragments to
                    ' the command text, keeping the parameter set and the text in step.
                    If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                        _command.Parameters.Add(SqlQueryText.ηӨ, DbType.String).Value = typKaisekiModel(i).JCFugo  'JCFugo
                    End If
                End If

                ' The text assigned here is the same on every pass because ss does not change
                ' inside the loop.
                _command.CommandText = ss
                ' ExecuteNonQuery returns the number of rows affected. The code maps more than
                ' zero to 0 and exactly zero to 10000, and leaves any negative value as it is. The
                ' loop stops at the first row whose result is not 0.
                j = _command.ExecuteNonQuery()

                If j > 0 Then
                    j = 0
                ElseIf j = 0 Then
                    j = 10000
                End If
                If j <> 0 Then Exit For

            Next

        Catch oExcept As System.Data.SQLite.SQLiteException
            ' A SQLite failure returns the provider's ErrorCode directly, without setting
            ' _lastErrorMessage.
            j = oExcept.ErrorCode
            'データがない場合、KeyNotFoundのエラーがおこる
        Catch oExcept As System.Exception
            ' Any other exception records its message in _lastErrorMessage and is reported as
            ' 10000, the same code used when a statement affects no rows.
            _lastErrorMessage = oExcept.Message
            j = 10000
        End Try

        ' _succeeded is only ever set False here; on success it keeps whatever value it had before
        ' the call.
        If j <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed after the Try block whether the loop finished or failed,
        ' because both Catch blocks handle the exception and fall through to this point.
        If AutoAccess = True Then
            'DB Close
            Call Close()
        End If

        ' Returns 0 for success or empty input, 10000 when a row affected nothing or a
        ' non-SQLite error occurred, or the SQLite error code.
        SaveStructures = j

    End Function

End Class
