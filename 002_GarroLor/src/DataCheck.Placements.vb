' Validates the member placement records of a structural model before use and reports problems
' through a shared ReturnMessage. Each Check...Hai function walks a placement array from index 1.
' It resolves node coordinates through SetDataClass.GetNodeXYZ, skips records whose nodes or
' sections cannot be found, and flags zero-valued Kbr fields as errors, marking ErrorNo(i) with 2.
' The beam and BBB checks also reset infinite or NaN Z offsets to zero, log warnings, rewrite the
' array to the job database and clear JobData polygons. The Check...HaiFugo functions find
' placement symbols missing from a given section list but present in JobData, and return cloned
' section records in StaDatDel.
Imports SBIMtool.BasicTool

Partial Public Class DataCheck

    '柱配置データの整合性チェック
    Public Shared Function CheckFFFHai(ByVal FFFHAI() As FileFormat.FFFHAIxStructure, ByRef ErrorNo() As Integer, ByRef ResMessage As ReturnMessage) As Integer

        ' ResMessage is ByRef, so a new instance created here is handed back to the caller.
        ' Passing the same object to several checks accumulates their messages in one place.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ""               'エラーメッセージ
        Dim MojiSeparateStr As String           '文字の分割
        Dim Msg2 As String = ""
        Dim Sx As String = ""               '節点座標 X
        Dim Sy As String = ""               '節点座標 Y
        Dim Sz As String = ""               '節点座標 Z

        ' This fragment is appended to the end of every error entry built below.
        MojiSeparateStr = ab.di.ЈШ()

        '------------------------
        '柱配置データ
        Dim FErrorCount As Integer = 0

        ' ErrorNo gets the same upper bound as the input, so ErrorNo(i) lines up with FFFHAI(i).
        ' Index 0 and records with no finding stay 0, and 2 marks an error.
        ReDim ErrorNo(UBound(FFFHAI))
        ' Element 0 is never examined; the data starts at index 1.
        For i As Integer = 1 To UBound(FFFHAI)

            Dim iForErrorCount As Integer = FErrorCount

            Dim x As Integer
            Dim y As Integer
            Dim z As Integer
            ' A record whose node cannot be resolved is skipped silently, with no message and
            ' ErrorNo left at 0. On success, Sx, Sy and Sz carry the coordinate text used in the
            ' message.
            If SetDataClass.GetNodeXYZ(FFFHAI(i).NodeID, x, y, z, Sx, Sy, Sz) = True Then
                ' Msg2 is rebuilt from scratch for each record, starting with the symbol and the
                ' three node coordinates, and the zero-field fragments are added after it.
                Msg2 = FFFHAI(i).Fugo & ab.di.fpy() & Sx & ab.di.ЈЧ() & Sy & ab.di.ЈЧ() & Sz & ab.di.ЈЩ()

                ' Only an exact 0.0 counts; negative or tiny nonzero values pass. The first zero
                ' field found appends one fragment and later ones append the alternate. For
                ' example, with Com and Btm both zero, Com adds Јд and Btm adds Јй, ending with a
                ' count of 2.
                If FFFHAI(i).Kbr.Com = 0.0# Then
                    If iForErrorCount = 0 Then
                        Msg2 = Msg2 & ab.di.Јд()
                    Else
                        Msg2 = Msg2 & ab.di.Је()
                    End If
                    iForErrorCount += 1
                End If

                If FFFHAI(i).Kbr.Top = 0.0# Then
                    If iForErrorCount = 0 Then
                        Msg2 = Msg2 & ab.di.Јж()
                    Else
                        Msg2 = Msg2 & ab.di.Јз()
                    End If
                    iForErrorCount += 1
                End If

                If FFFHAI(i).Kbr.Btm = 0.0# Then
                    If iForErrorCount = 0 Then
                        Msg2 = Msg2 & ab.di.Ји()
                    Else
                        Msg2 = Msg2 & ab.di.Јй()
                    End If
                    iForErrorCount += 1
                End If

                ' The record is reported only when at least one of Com, Top or Btm was zero,
                ' giving one error entry per record no matter how many fields failed.
                If iForErrorCount > FErrorCount Then
                    EMsage = Msg2 & MojiSeparateStr

                    ResMessage.AddError(EMsage)
                    ErrorNo(i) = 2
                End If
            End If
        Next i


        ' Results: 0 means no messages, 1 warnings only, 2 errors only, 3 both. The counts cover
        ' everything already in ResMessage, including messages added by earlier checks that shared
        ' the same object.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Checks placements that have a base node and a top node. Both nodes must resolve and a
    ''' section must be found before any field is tested, and sections whose ST is 2 are left out.
    ''' </summary>
    Public Shared Function CheckCCCHai(ByVal CCCHAI() As FileFormat.CCCHAIxStructure, ByRef ErrorNo() As Integer, ByRef ResMessage As ReturnMessage) As Integer

        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ""               'エラーメッセージ
        Dim MojiSeparateStr As String           '文字の分割
        Dim Msg2 As String = ""
        Dim b_Msg1 As String = ""           '節点座標 X
        Dim b_Msg2 As String = ""           '節点座標 Y
        Dim b_Msg3 As String = ""           '節点座標 Z

        MojiSeparateStr = ab.di.ЈШ()

        '-------------------------------------------------
        '壁クリア有配置データ
        ReDim ErrorNo(UBound(CCCHAI))
        For i As Integer = 1 To UBound(CCCHAI)

            Dim b_BSX As Integer
            Dim b_BSY As Integer
            Dim b_BSZ As Integer
            ' The base node's Z index (b_BSZ) is later used to look up the section, and its
            ' coordinate text goes into the message.
            If SetDataClass.GetNodeXYZ(CCCHAI(i).BNodeID, b_BSX, b_BSY, b_BSZ, b_Msg1, b_Msg2, b_Msg3) = False Then Continue For

            Dim t_TNID As Integer = CCCHAI(i).TNodeID
            Dim t_TSX As Integer
            Dim t_TSY As Integer
            Dim t_TSZ As Integer
            Dim t_TMsg1 As String = ""
            Dim t_TMsg2 As String = ""
            Dim t_TMsg3 As String = ""
            ' The top node only has to resolve; its coordinates are not used afterwards, so an
            ' unresolvable top node simply drops the record from the check.
            If SetDataClass.GetNodeXYZ(t_TNID, t_TSX, t_TSY, t_TSZ, t_TMsg1, t_TMsg2, t_TMsg3) = False Then Continue For

            ' SetCCCstaData returns 0 when no section matches the base level and symbol; such
            ' records are skipped.
            Dim stano As Integer = SetDataClass.SetCCCstaData(b_BSZ, CCCHAI(i).Fugo)
            If stano = 0 Then
                Continue For
            Else
                Dim sta_st As Integer
                If stano > 0 Then
                    sta_st = JobData.CCCSTA(stano).ST
                End If
                ' ST equal to 2 exempts the record from the zero-field tests entirely, so ErrorNo
                ' stays 0 for it.
                If sta_st <> 2 Then
                    Msg2 = CCCHAI(i).Fugo & ab.di.fpy() & b_Msg1 & ab.di.ЈЧ() & b_Msg2 & ab.di.ЈЧ() & b_Msg3 & ab.di.ЈЩ()
                    Dim dErrorMouse As Integer = 0
                    ' KEIJYO picks the branch. On a match only Kbr.M is tested; otherwise U, D, L
                    ' and R are each tested, with the same first/later fragment scheme as above.
                    If JobData.CCCSTA(stano).KEIJYO = ab.di.Ы() Then
                        If CCCHAI(i).Kbr.M = 0.0# Then
                            If dErrorMouse = 0 Then
                                Msg2 = Msg2 & ab.di.Јв()
                            Else
                                Msg2 = Msg2 & ab.di.Јг()
                            End If
                            dErrorMouse += 1
                        End If
                    Else
                        If CCCHAI(i).Kbr.U = 0.0# Then
                            If dErrorMouse = 0 Then
                                Msg2 = Msg2 & ab.di.ЈЪ()
                            Else
                                Msg2 = Msg2 & ab.di.ЈЫ()
                            End If
                            dErrorMouse += 1
                        End If

                        If CCCHAI(i).Kbr.D = 0.0# Then
                            If dErrorMouse = 0 Then
                                Msg2 = Msg2 & ab.di.ЈЬ()
                            Else
                                Msg2 = Msg2 & ab.di.ЈЭ()
                            End If
                            dErrorMouse += 1
                        End If

                        If CCCHAI(i).Kbr.L = 0.0# Then
                            If dErrorMouse = 0 Then
                                Msg2 = Msg2 & ab.di.ЈЮ()
                            Else
                                Msg2 = Msg2 & ab.di.ЈЯ()
                            End If
                            dErrorMouse += 1
                        End If

                        If CCCHAI(i).Kbr.R = 0.0# Then
                            If dErrorMouse = 0 Then
                                Msg2 = Msg2 & ab.di.Ја()
                            Else
                                Msg2 = Msg2 & ab.di.Јб()
                            End If
                            dErrorMouse += 1
                        End If

                    End If

                    ' One error per record with any zero field. Its text is the prefix plus one
                    ' fragment per zero field plus the trailing separator.
                    If dErrorMouse > 0 Then
                        EMsage = Msg2 & MojiSeparateStr

                        ResMessage.AddError(EMsage)
                        ErrorNo(i) = 2
                    End If
                End If

            End If
        Next i


        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Runs the U/D/L/R zero test on start/end-node placements, then repairs non-finite Z offsets.
    ''' If any offset was repaired, the whole array is saved and HaiUpdate is set to True. HaiUpdate
    ''' is never set to False here, so the caller must initialise it.
    ''' </summary>
    Public Shared Function CheckGGGHai(ByVal GGGHAI() As FileFormat.GGGHAIxStructure, ByRef ErrorNo() As Integer, ByRef ResMessage As ReturnMessage, ByRef HaiUpdate As Boolean) As Integer

        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ""               'エラーメッセージ
        Dim MojiSeparateStr As String           '文字の分割
        Dim Msg2 As String = ""
        Dim UpSaveKeisan As Boolean = False

        MojiSeparateStr = ab.di.ЈШ()

        '-------------------------------------------------
        '壁クリア有配置データ
        Dim sx As String = ""
        Dim sy As String = ""
        Dim sz As String = ""
        Dim Ms1_S As String = ""
        Dim Ms1_E As String = ""
        ReDim ErrorNo(UBound(GGGHAI))
        For i As Integer = 1 To UBound(GGGHAI)

            Dim b_x As Integer
            Dim b_y As Integer
            Dim b_z As Integer
            If SetDataClass.GetNodeXYZ(GGGHAI(i).SNodeID, b_x, b_y, b_z, sx, sy, sz) = False Then Continue For

            Dim t_x As Integer
            Dim t_y As Integer
            Dim t_z As Integer
            ' The end-node lookup writes into Ms1_S, Ms1_E and sz. After this, sz holds the end
            ' node's Z text, while Ms1_S and Ms1_E hold the end node's X and Y text; the messages
            ' below rely on that.
            If SetDataClass.GetNodeXYZ(GGGHAI(i).ENodeID, t_x, t_y, t_z, Ms1_S, Ms1_E, sz) = False Then Continue For

            Dim stano As Integer
            Dim msgText As String = ""
            ' SetGGGstaData returns the section index and, through msgText, which JobData table it
            ' belongs to. A return of 0 skips the record, including the offset repair further
            ' down.
            stano = SetDataClass.SetGGGstaData(GGGHAI(i), b_z, GGGHAI(i).Fugo, msgText)
            If stano = 0 Then Continue For

            Dim sta_st As Integer
            If stano > 0 Then
                ' msgText chooses among FGGSTA, CFGSTA, GGGSTA and CGGSTA for the ST value. If it
                ' matches none of them, sta_st keeps its default of 0 and the zero-field test
                ' still runs.
                Select Case msgText
                    Case ab.di.bgq()
                        sta_st = JobData.FGGSTA(stano).ST
                    Case ab.di.bgr()
                        sta_st = JobData.CFGSTA(stano).ST
                    Case ab.di.bgn()
                        sta_st = JobData.GGGSTA(stano).ST
                    Case ab.di.bgo()
                        sta_st = JobData.CGGSTA(stano).ST
                End Select
            End If

            ' As in the other checks, ST of 2 exempts the record from the Kbr tests, but not from
            ' the offset repair that follows.
            If sta_st <> 2 Then
                ' Ho selects the message layout. When it is 0, the end node's X text is inserted
                ' after the start X; otherwise the end node's Y text is inserted after the start
                ' Y.
                If JobData.GGhai(i).Ho = 0 Then
                    Msg2 = GGGHAI(i).Fugo & ab.di.fpy() & sx & ab.di.ϊ() & Ms1_S & ab.di.ЈЧ() & sy & ab.di.ЈЧ() & sz & ab.di.ЈЩ()
                Else
                    Msg2 = GGGHAI(i).Fugo & ab.di.fpy() & sx & ab.di.ЈЧ() & sy & ab.di.ϊ() & Ms1_E & ab.di.ЈЧ() & sz & ab.di.ЈЩ()
                End If

                Dim dErrorMouse As Integer = 0

                If GGGHAI(i).Kbr.U = 0.0# Then
                    If dErrorMouse = 0 Then
                        Msg2 = Msg2 & ab.di.ЈЪ()
                    Else
                        Msg2 = Msg2 & ab.di.ЈЫ()
                    End If
                    dErrorMouse += 1
                End If

                If GGGHAI(i).Kbr.D = 0.0# Then
                    If dErrorMouse = 0 Then
                        Msg2 = Msg2 & ab.di.ЈЬ()
                    Else
                        Msg2 = Msg2 & ab.di.ЈЭ()
                    End If
                    dErrorMouse += 1
                End If

                If GGGHAI(i).Kbr.L = 0.0# Then
                    If dErrorMouse = 0 Then
                        Msg2 = Msg2 & ab.di.ЈЮ()
                    Else
                        Msg2 = Msg2 & ab.di.ЈЯ()
                    End If
                    dErrorMouse += 1
                End If

                If GGGHAI(i).Kbr.R = 0.0# Then
                    If dErrorMouse = 0 Then
                        Msg2 = Msg2 & ab.di.Ја()
                    Else
                        Msg2 = Msg2 & ab.di.Јб()
                    End If
                    dErrorMouse += 1
                End If

                If dErrorMouse > 0 Then
                    EMsage = Msg2 & MojiSeparateStr

                    ResMessage.AddError(EMsage)
                    ErrorNo(i) = 2
                End If

            End If

            '' エラーチェック
            Dim sUp_Nag2 As Boolean = False
            ' An infinite or NaN start Z offset is replaced with 0.0 in the array itself. The
            ' array is what gets written back, so the repair is persisted, and UpSaveKeisan
            ' records that a save is needed.
            If Double.IsInfinity(GGGHAI(i).OffsetRC.SZ) OrElse Double.IsNaN(GGGHAI(i).OffsetRC.SZ) = True Then
                GGGHAI(i).OffsetRC.SZ = 0.0#
                sUp_Nag2 = True
                UpSaveKeisan = True
            End If

            If Double.IsInfinity(GGGHAI(i).OffsetRC.EZ) OrElse Double.IsNaN(GGGHAI(i).OffsetRC.EZ) = True Then
                GGGHAI(i).OffsetRC.EZ = 0.0#
                sUp_Nag2 = True
                UpSaveKeisan = True
            End If

            ' One warning per record covers either or both repaired offsets.
            If sUp_Nag2 = True Then
                Msg2 = GGGHAI(i).Fugo & ab.di.aju() & sz & ab.di.fpy() & sx & ab.di.ЈЧ() & sy & ab.di.ЈЦ() & Ms1_S & ab.di.ЈЧ() & Ms1_E & ab.di.lgm()
                ResMessage.AddWarning(Msg2)
                ' The warning mark 1 overwrites an earlier error mark of 2 for the same record.
                ' For example, a record with Kbr.U zero and a NaN EZ ends with ErrorNo(i) = 1.
                ErrorNo(i) = 1
            End If


        Next i

        ' The save happens once after the loop, not per record, and only if at least one offset
        ' was reset.
        If UpSaveKeisan = True Then
            Dim dba As DB = New DB(JobFile, "")
            ' The full array is written, including records that were not changed.
            dba.WriteGGGHAI(GGGHAI, False)

            ' All polygon data is cleared after the placement data changes, and HaiUpdate tells
            ' the caller that placements were updated.
            JobData.DeletePolyAll("")
            HaiUpdate = True
        End If

        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' The same offset repair as CheckGGGHai, for KOBTHAI placements, with no Kbr tests. A record
    ''' is processed only when both nodes resolve and SetBBBstaData finds a section for its symbol.
    ''' </summary>
    Public Shared Function CheckBBBHai(ByVal KOBAhai() As FileFormat.KOBTHAIxStructure, ByRef ErrorNo() As Integer, ByRef ResMessage As ReturnMessage, ByRef HaiUpdate As Boolean) As Integer

        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim Msg2 As String = ""
        Dim UpSaveKeisan As Boolean = False

        '-------------------------------------------------
        '壁クリア有配置データ
        Dim sx As String = ""
        Dim sy As String = ""
        Dim sz As String = ""
        Dim Ms1_S As String = ""
        Dim Ms1_E As String = ""
        ReDim ErrorNo(UBound(KOBAhai))
        For i As Integer = 1 To UBound(KOBAhai)

            Dim b_x As Integer
            Dim b_y As Integer
            Dim b_z As Integer
            If SetDataClass.GetNodeXYZ(KOBAhai(i).SNodeID, b_x, b_y, b_z, sx, sy, sz) = False Then Continue For

            Dim t_x As Integer
            Dim t_y As Integer
            Dim t_z As Integer
            If SetDataClass.GetNodeXYZ(KOBAhai(i).ENodeID, t_x, t_y, t_z, Ms1_S, Ms1_E, sz) = False Then Continue For

            Dim stano As Integer
            Dim msgText As String = ""

            ' The section lookup here uses only the symbol, not a level, and the returned index
            ' only acts as a gate.
            stano = SetDataClass.SetBBBstaData(KOBAhai(i).Fugo, msgText)
            If stano = 0 Then Continue For


            '' エラーチェック
            Dim sUp_Nag2 As Boolean = False
            ' Non-finite start or end Z offsets become 0.0 and produce one warning per record,
            ' with ErrorNo(i) = 1. This is the only mark this check sets.
            If Double.IsInfinity(KOBAhai(i).OffsetRC.SZ) OrElse Double.IsNaN(KOBAhai(i).OffsetRC.SZ) = True Then
                KOBAhai(i).OffsetRC.SZ = 0.0#
                sUp_Nag2 = True
                UpSaveKeisan = True
            End If

            If Double.IsInfinity(KOBAhai(i).OffsetRC.EZ) OrElse Double.IsNaN(KOBAhai(i).OffsetRC.EZ) = True Then
                KOBAhai(i).OffsetRC.EZ = 0.0#
                sUp_Nag2 = True
                UpSaveKeisan = True
            End If

            If sUp_Nag2 = True Then
                Msg2 = KOBAhai(i).Fugo & ab.di.aju() & sz & ab.di.fpy() & sx & ab.di.ЈЧ() & sy & ab.di.ЈЦ() & Ms1_S & ab.di.ЈЧ() & Ms1_E & ab.di.lgm()
                ResMessage.AddWarning(Msg2)
                ErrorNo(i) = 1
            End If


        Next i

        ' As in CheckGGGHai, one write of the whole array, a polygon clear and HaiUpdate = True,
        ' all only when something was repaired.
        If UpSaveKeisan = True Then
            Dim dba As DB = New DB(JobFile, "")
            dba.WriteKOBTHAI(KOBAhai)

            JobData.DeletePolyAll("")
            HaiUpdate = True
        End If

        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            Return 0
        End If

    End Function

    '柱員数不整合チェック
    Public Shared Function CheckFFFHaiFugo(ByVal FFFHAI() As FileFormat.FFFHAIxStructure, ByVal STA() As FileFormat.FFFSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.FFFSTAxStructure) As Integer

        ' For each column placement whose symbol is absent from STA, it looks for that symbol in
        ' JobData.FFFSTA. Each matching JobData entry is reported once, and its clone is returned
        ' in StaDatDel. It returns 1 and adds one combined warning when any entry was found,
        ' otherwise 0; existing ResMessage contents do not affect the result.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        ' EMsage starts from a fixed lead-in and collects the symbols; the closing text and the
        ' separator are added once at the end.
        Dim EMsage As String = ab.di.ЈТ()  'エラーメッセージ
        Dim MojiSeparateStr As String = ab.di.ЈУ()     '文字の分割

        Dim errno As Integer = 0
        ' StaNum(1..errno) holds the JobData.FFFSTA indexes already reported, and element 0 is a
        ' placeholder.
        Dim StaNum() As Integer = {0}

        '柱員数チェック
        For i As Integer = 1 To UBound(FFFHAI)

            Dim Chk As Boolean = False
            For j As Integer = 1 To UBound(STA)
                If FFFHAI(i).Fugo = STA(j).Fugo Then
                    Chk = True
                    Exit For
                End If
            Next j

            ' A symbol found in neither STA nor JobData.FFFSTA produces nothing.
            If Chk = False Then

                ' Only the first JobData entry with the symbol is considered, since every path
                ' through the match exits the k loop.
                For k As Integer = 1 To UBound(JobData.FFFSTA)

                    If FFFHAI(i).Fugo = JobData.FFFSTA(k).Fugo Then
                        Dim bChk As Boolean = False
                        ' This de-duplicates repeated placements. With symbols C1, C2, C1 where
                        ' STA holds only C2 and FFFSTA(3) is C1, the first C1 records index 3 and
                        ' the second C1 finds 3 in StaNum and adds nothing, so errno stays 1.
                        For n As Integer = 1 To errno
                            If StaNum(n) = k Then
                                bChk = True
                                Exit For
                            End If
                        Next n

                        If bChk = True Then Exit For

                        errno += 1
                        ReDim Preserve StaNum(errno)
                        StaNum(errno) = k

                        ' The first symbol is appended bare and later ones are preceded by a
                        ' joining fragment, so the list has no leading joiner.
                        If errno = 1 Then
                            EMsage = EMsage & FFFHAI(i).Fugo
                        Else
                            EMsage = EMsage & ab.di.ЈФ() & FFFHAI(i).Fugo
                        End If

                        Exit For
                    End If
                Next k
            End If

        Next i

        ' StaDatDel is sized to errno and filled in the order the indexes were recorded, leaving
        ' element 0 unset. With no findings it becomes a single-element array.
        ReDim StaDatDel(errno)
        For i As Integer = 1 To errno
            StaDatDel(i) = New FileFormat.FFFSTAxStructure
            StaDatDel(i) = JobData.FFFSTA(StaNum(i)).Clone
        Next i

        ' All findings go into a single warning entry rather than one per symbol.
        If errno > 0 Then
            EMsage = EMsage & ab.di.Ђ() & MojiSeparateStr
            ResMessage.AddWarning(EMsage)

            Return 1
        Else
            Return 0
        End If

    End Function

    '柱員数不整合チェック
    Public Shared Function CheckFCCHaiFugo(ByVal FCCHAI() As FileFormat.FCCHAIxStructure, ByVal STA() As FileFormat.CCCSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.CCCSTAxStructure) As Integer

        ' The same procedure as CheckFCCHai's sibling above, matching FCCHAI symbols against STA
        ' and then against JobData.FCCSTA, with StaDatDel filled with clones of the reported
        ' FCCSTA records.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ab.di.ЈТ()  'エラーメッセージ
        Dim MojiSeparateStr As String = ab.di.ЈУ()     '文字の分割

        Dim errno As Integer = 0
        Dim StaNum() As Integer = {0}
        Dim Index As Integer = ResMessage.WarningMessage.Count

        '柱員数チェック
        For i As Integer = 1 To UBound(FCCHAI)

            Dim Chk As Boolean = False
            For j As Integer = 1 To UBound(STA)
                If FCCHAI(i).Fugo = STA(j).Fugo Then
                    Chk = True
                    Exit For
                End If
            Next j

            If Chk = False Then

                For k As Integer = 1 To UBound(JobData.FCCSTA)
                    If FCCHAI(i).Fugo = JobData.FCCSTA(k).Fugo Then


                        Dim bChk As Boolean = False
                        For n As Integer = 1 To errno
                            If StaNum(n) = k Then
                                bChk = True
                                Exit For
                            End If
                        Next n

                        If bChk = True Then Exit For

                        errno += 1
                        ReDim Preserve StaNum(errno)
                        StaNum(errno) = k

                        If errno = 1 Then
                            EMsage = EMsage & FCCHAI(i).Fugo
                        Else
                            EMsage = EMsage & ab.di.ЈФ() & FCCHAI(i).Fugo
                        End If
                        Exit For
                    End If

                Next k
            End If

        Next i

        ReDim StaDatDel(errno)
        For i As Integer = 1 To errno
            StaDatDel(i) = New FileFormat.CCCSTAxStructure
            StaDatDel(i) = JobData.FCCSTA(StaNum(i)).Clone
        Next i

        If errno > 0 Then
            EMsage = EMsage & ab.di.Ђ() & MojiSeparateStr
            ResMessage.AddWarning(EMsage)

            Return 1
        Else
            Return 0
        End If

    End Function

    '壁及びスラブ員数不整合チェック
    Public Shared Function CheckNNNHaiFugo(ByVal NNNHAI() As FileFormat.NNNHAIxStructure, ByVal STA() As FileFormat.NNNSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.NNNSTAxStructure) As Integer

        ' Like the column version, except that a match needs both the symbol and the level. The
        ' level is the Z index of the placement's node, and placements whose node cannot be
        ' resolved are skipped.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ab.di.ЈТ()  'エラーメッセージ
        Dim MojiSeparateStr As String = ab.di.ЈУ()     '文字の分割

        Dim errno As Integer = 0
        Dim StaNum() As Integer = {0}

        '柱員数チェック
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim Sx As String = ""
        Dim Sy As String = ""
        Dim Sz As String = ""
        For i As Integer = 1 To UBound(NNNHAI)
            If SetDataClass.GetNodeXYZ(NNNHAI(i).NodeID, x, y, z, Sx, Sy, Sz) = False Then Continue For


            Dim Chk As Boolean = False
            ' Each reported symbol is followed by its level name, taken from
            ' GetHorizontalPlane(z).Zname and wrapped in two fragments.
            Dim Ms1_S As String = ab.di.fpy() & SetDataClass.GetHorizontalPlane(z).Zname & ab.di.fvp()
            For j As Integer = 1 To UBound(STA)
                ' The level comparison uses Kai, so a section with the right symbol on another
                ' level does not count as a match.
                If NNNHAI(i).Fugo = STA(j).Fugo And z = STA(j).Kai Then
                    Chk = True
                    Exit For
                End If
            Next j

            If Chk = False Then

                For k As Integer = 1 To UBound(JobData.NNNSTA)
                    ' The same symbol-and-level rule is applied to JobData.NNNSTA. The first entry
                    ' meeting it is the one reported, de-duplicated by index.
                    If NNNHAI(i).Fugo = JobData.NNNSTA(k).Fugo And z = JobData.NNNSTA(k).Kai Then
                        Dim bChk As Boolean = False
                        For n As Integer = 1 To errno
                            If StaNum(n) = k Then
                                bChk = True
                                Exit For
                            End If
                        Next n

                        If bChk = True Then Exit For

                        errno += 1
                        ReDim Preserve StaNum(errno)
                        StaNum(errno) = k

                        If errno = 1 Then
                            EMsage = EMsage & NNNHAI(i).Fugo & Ms1_S
                        Else
                            EMsage = EMsage & ab.di.ЈФ() & NNNHAI(i).Fugo & Ms1_S
                        End If

                        Exit For
                    End If

                Next k
            End If

        Next i

        ReDim StaDatDel(errno)
        For i As Integer = 1 To errno
            StaDatDel(i) = New FileFormat.NNNSTAxStructure
            StaDatDel(i) = JobData.NNNSTA(StaNum(i)).Clone
        Next i

        If errno > 0 Then
            EMsage = EMsage & ab.di.Ђ() & MojiSeparateStr
            ResMessage.AddWarning(EMsage)

            Return 1
        Else
            Return 0
        End If

    End Function

    '壁及びスラブ員数不整合チェック
    Public Shared Function CheckCCCHaiFugo(ByVal CCCHAI() As FileFormat.CCCHAIxStructure, ByVal STA() As FileFormat.CCCSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.CCCSTAxStructure) As Integer

        ' For each wall placement, every level from the lower node up to, but not including, the
        ' upper node must be covered by an STA entry with the same symbol whose Bkai..Tkai range
        ' holds that level. For each uncovered level, the JobData.CCCSTA entry covering it is
        ' cloned, narrowed to that single level and appended to StaDatDel.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ab.di.ЈТ()  'エラーメッセージ
        Dim MojiSeparateStr As String = ab.di.ЈУ()     '文字の分割

        Dim errno As Integer = 0

        '壁員数チェック
        Dim BSX As String = ""
        Dim BSY As String = ""
        Dim BSZ As String = ""
        Dim TSX As String = ""
        Dim TSY As String = ""
        Dim TSZ As String = ""
        For i As Integer = 1 To UBound(CCCHAI)
            Dim b_BSX As Integer
            Dim b_BSY As Integer
            Dim b_BSZ As Integer
            If SetDataClass.GetNodeXYZ(CCCHAI(i).BNodeID, b_BSX, b_BSY, b_BSZ, BSX, BSY, BSZ) = False Then Continue For

            Dim TSTA_NID As Integer = CCCHAI(i).TNodeID
            Dim t_TSX As Integer
            Dim t_TSY As Integer
            Dim t_TSZ As Integer
            If SetDataClass.GetNodeXYZ(TSTA_NID, t_TSX, t_TSY, t_TSZ, TSX, TSY, TSZ) = False Then Continue For

            Dim Chk As Boolean = False
            Dim sBSZ As Integer
            Dim sTSZ As Integer

            ' Both the integer levels and their text are swapped, so the span always runs upward
            ' whichever node is listed first.
            If b_BSZ > t_TSZ Then
                CoordTool.SwapValue(b_BSZ, t_TSZ)
                CoordTool.SwapValue(BSZ, TSZ)
            End If

            sBSZ = b_BSZ
            sTSZ = t_TSZ
            ' The upper level is excluded. Base 2 and top 5 check levels 2, 3 and 4, and equal
            ' levels check none.
            For k As Integer = sBSZ To sTSZ - 1
                Dim Ms1_S As String = ab.di.fpy() & SetDataClass.GetHorizontalPlane(k).Zname & ab.di.fvp()
                Chk = False

                For j As Integer = 1 To UBound(STA)
                    ' Coverage is inclusive at both ends of Bkai..Tkai.
                    If CCCHAI(i).Fugo = STA(j).Fugo And k >= STA(j).Bkai And k <= STA(j).Tkai Then
                        Chk = True
                        Exit For
                    End If
                Next j

                If Chk = False Then

                    ' Only the first JobData.CCCSTA entry whose range holds level k is used.
                    For z As Integer = 1 To UBound(JobData.CCCSTA)

                        '追加
                        If CCCHAI(i).Fugo = JobData.CCCSTA(z).Fugo And k >= JobData.CCCSTA(z).Bkai And k <= JobData.CCCSTA(z).Tkai Then

                            '既に記録されていれば Exit For
                            Dim ChkDataTime As Boolean = False
                            ' De-duplication compares symbol and single level against the entries
                            ' already appended, so two placements needing the same symbol on the
                            ' same level yield one entry. StaDatDel is resized only when an entry
                            ' is added, so with no findings the caller's array is left unchanged.
                            For w As Integer = 1 To errno
                                If StaDatDel(w).Fugo = CCCHAI(i).Fugo And StaDatDel(w).Bkai = k And StaDatDel(w).Tkai = k Then
                                    ChkDataTime = True
                                    Exit For
                                End If
                            Next w

                            If ChkDataTime = True Then Exit For

                            errno = errno + 1
                            ReDim Preserve StaDatDel(errno)
                            StaDatDel(errno) = New FileFormat.CCCSTAxStructure
                            StaDatDel(errno) = JobData.CCCSTA(z).Clone

                            ' Narrowing to Bkai = Tkai = k gives one entry per missing level. For
                            ' example, a JobData range 1..4 used for levels 2 and 3 produces two
                            ' entries, 2..2 and 3..3.
                            StaDatDel(errno).Bkai = k
                            StaDatDel(errno).Tkai = k

                            If errno = 1 Then
                                EMsage = EMsage & CCCHAI(i).Fugo & Ms1_S
                            Else
                                EMsage = EMsage & ab.di.ЈФ() & CCCHAI(i).Fugo & Ms1_S
                            End If

                            Exit For
                        End If
                    Next z
                End If
            Next k
        Next i

        ' Returns 1 with one combined warning listing symbol and level pairs, or 0 when nothing
        ' was found.
        If errno > 0 Then
            EMsage = EMsage & ab.di.Ђ() & MojiSeparateStr
            ResMessage.AddWarning(EMsage)

            Return 1
        Else
            Return 0
        End If

    End Function

    '梁員数は一致しているがその範囲が一致しない
    Public Shared Function CheckPPPHaiFugo(ByVal PPPHAI() As FileFormat.PPTHAIxStructure, ByVal STA() As FileFormat.CCCSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.CCCSTAxStructure) As Integer

        ' The level-by-level coverage check of CheckCCCHaiFugo applied to PPTHAI placements.
        ' Uncovered levels are looked up in JobData.PPPSTA and returned as single-level clones in
        ' StaDatDel.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage
        End If

        Dim EMsage As String = ab.di.ЈТ()  'エラーメッセージ
        Dim MojiSeparateStr As String = ab.di.ЈУ()     '文字の分割

        Dim errno As Integer = 0

        '壁員数チェック
        Dim BSX As String = ""
        Dim BSY As String = ""
        Dim BSZ As String = ""
        Dim TSX As String = ""
        Dim TSY As String = ""
        Dim TSZ As String = ""
        For i As Integer = 1 To UBound(PPPHAI)
            Dim b_BSX As Integer
            Dim b_BSY As Integer
            Dim b_BSZ As Integer
            If SetDataClass.GetNodeXYZ(PPPHAI(i).BNodeID, b_BSX, b_BSY, b_BSZ, BSX, BSY, BSZ) = False Then Continue For

            Dim TSTA_NID As Integer = PPPHAI(i).TNodeID
            Dim t_TSX As Integer
            Dim t_TSY As Integer
            Dim t_TSZ As Integer
            If SetDataClass.GetNodeXYZ(TSTA_NID, t_TSX, t_TSY, t_TSZ, TSX, TSY, TSZ) = False Then Continue For

            Dim Chk As Boolean = False
            Dim sBSZ As Integer
            Dim sTSZ As Integer

            ' The nodes are ordered so the span runs upward, swapping both the integer levels and
            ' the coordinate text.
            If b_BSZ > t_TSZ Then
                CoordTool.SwapValue(b_BSZ, t_TSZ)
                CoordTool.SwapValue(BSZ, TSZ)
            End If

            sBSZ = b_BSZ
            sTSZ = t_TSZ
            ' Levels from the lower node up to one below the upper node are each checked against
            ' STA ranges.
            For k As Integer = sBSZ To sTSZ - 1
                Dim Ms1_S As String = ab.di.fpy() & SetDataClass.GetHorizontalPlane(k).Zname & ab.di.fvp()
                Chk = False

                For j As Integer = 1 To UBound(STA)
                    If PPPHAI(i).Fugo = STA(j).Fugo And k >= STA(j).Bkai And k <= STA(j).Tkai Then
                        Chk = True
                        Exit For
                    End If
                Next j

                If Chk = False Then

                    ' The first JobData.PPPSTA entry whose range covers level k supplies the
                    ' clone. Entries already recorded for the same symbol and level are not added
                    ' again.
                    For z As Integer = 1 To UBound(JobData.PPPSTA)

                        '追加
                        If PPPHAI(i).Fugo = JobData.PPPSTA(z).Fugo And k >= JobData.PPPSTA(z).Bkai And k <= JobData.PPPSTA(z).Tkai Then

                            '既に記録されていれば Exit For
                            Dim ChkDataTime As Boolean = False
                            For w As Integer = 1 To errno
                                If StaDatDel(w).Fugo = PPPHAI(i).Fugo And StaDatDel(w).Bkai = k And StaDatDel(w).Tkai = k Then
                                    ChkDataTime = True
                                    Exit For
                                End If
                            Next w

                            If ChkDataTime = True Then Exit For

                            errno = errno + 1
                            ReDim Preserve StaDatDel(errno)
                            StaDatDel(errno) = New FileFormat.CCCSTAxStructure
                            ' The clone is then narrowed to level k only, just as in the wall
                            ' check.
                            StaDatDel(errno) = JobData.PPPSTA(z).Clone

                            StaDatDel(errno).Bkai = k
                            StaDatDel(errno).Tkai = k

                            If errno = 1 Then
                                EMsage = EMsage & PPPHAI(i).Fugo & Ms1_S
                            Else
                                EMsage = EMsage & ab.di.ЈФ() & PPPHAI(i).Fugo & Ms1_S
                            End If

                            Exit For
                        End If

                    Next z
                End If
            Next k

        Next i

        If errno > 0 Then
            EMsage = EMsage & ab.di.Ђ() & MojiSeparateStr
            ResMessage.AddWarning(EMsage)

            Return 1
        Else
            Return 0
        End If

    End Function


End Class
