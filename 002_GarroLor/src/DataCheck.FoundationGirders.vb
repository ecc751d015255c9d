' Validates an array of GGGSTAxStructure rows, collecting errors and warnings in a ReturnMessage
' and a severity per row in ErrorNo. Starting at index 1, each row's name is checked. Rows with ST
' 1 or 3 also have their TypeRC checked, and up to three sections (the L, C and R field sets) are
' checked for dimensions, bar counts and diameters, stop or continuation bars and, in the first
' section only, the punching range. Diameters are matched against BasicTool.RebarDiameterList; one
' copy of that list is extended with the HIGHBAR entries. Names gathered in the row loop are then
' compared for duplicates, and the return code combines whether any errors and warnings were
' recorded.
Imports System.Data.Common
Imports SCLib4

Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DataCheck

#Region "枠構造配筋ファイル"



    ''' <summary>
    ''' 枠構造配筋ファイル
    ''' </summary>
    ''' <param name="FGGSTA">シート配筋</param>
    ''' <param name="ResMessage">データチェック結果戻り値</param>
    ''' <param name="ErrorNo">エラーファイル番号</param>
    ''' <returns>0:エラーなし, 1:警告あり, 2:エラーあり, 3:警告・エラーあり</returns>
    Public Shared Function CheckFGGSta(ByVal FGGSTA() As GGGSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer

        ' ResMessage is always replaced, so any messages the caller passed in are dropped and the
        ' final return code reflects only this call's findings.
        ResMessage = New ReturnMessage()

        ' Without a caller array, ErrorNo is sized to FGGSTA's upper bound so row i maps to
        ' ErrorNo(i). A supplied array is used as is, and rows with no findings keep whatever
        ' value it already held.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(FGGSTA))

        ' db is used here only to read the HIGHBAR records below.
        Dim db As New DB(BasicTool.JobFile, "")

        'パンチング配筋径
        Dim HighbaList1() As String = BasicTool.RebarDiameterList.ToArray()

        ' ToArray gives each list its own array, so extending HighbaList2 leaves HighbaList1 as
        ' the base diameter list. HighbaList2 is used only for the stop or continuation bar
        ' diameter check.
        Dim HighbaList2() As String = BasicTool.RebarDiameterList.ToArray()
        Dim HIGHBAR() As HIGHBARxStructure = Nothing
        ' A return of 0 is taken as a successful read; otherwise HighbaList2 stays equal to
        ' HighbaList1.
        If db.ReadHIGHBAR(HIGHBAR) = 0 Then
            Dim n As Integer = HighbaList2.Length - 1
            ' Element 0 of HIGHBAR is skipped, so Length - 1 slots are appended. Example: a base
            ' list of 10 entries gives n = 9. With HIGHBAR.Length = 4 the new upper bound is 12,
            ' and slots 10 to 12 receive HIGHBAR(1) to HIGHBAR(3), each as KeiM joined to KeiS.
            ReDim Preserve HighbaList2(n + HIGHBAR.Length - 1)
            For i As Integer = 1 To HIGHBAR.Length - 1
                HighbaList2(n + i) = HIGHBAR(i).KeiM & HIGHBAR(i).KeiS
            Next
        End If

        ' Fugo and No run in parallel: No(j) is the FGGSTA row whose name is Fugo(j), so the
        ' duplicate check can mark the right ErrorNo entries.
        Dim Fugo As New List(Of String)
        Dim No As New List(Of Integer)

        ' Reset for each row; together they decide the row's ErrorNo value after all checks.
        Dim bError As Boolean, bWarning As Boolean
        Dim DANDAN As String
        ' シート配筋
        For i As Integer = 1 To UBound(FGGSTA)
            bError = False
            bWarning = False

            ' With RefFlag True the empty-name check is skipped and no names are collected, so the
            ' duplicate check after the loop has nothing to compare.
            If RefFlag = False Then
                '符号"
                If FGGSTA(i).Fugo = "" Then
                    ResMessage.AddError(ab.di.Јм() & i & ab.di.Јн())
                    bError = True
                End If
                Fugo.Add(FGGSTA(i).Fugo)
                No.Add(i)

            End If

            ' The 32-character limit applies whether or not RefFlag is set.
            If FGGSTA(i).Fugo.Length > 32 Then
                ResMessage.AddError(ab.di.Јм() & i & ab.di.Јо() & 32 & ab.di.Јп())
                bError = True
            End If

            '種別（柱 or 大梁 or 小梁）
            If (FGGSTA(i).ST = 1 Or FGGSTA(i).ST = 3) Then

                ' Only rows with ST 1 or 3 reach these checks; other rows get just the name
                ' checks. A TypeRC outside the five accepted values is an error, but the section
                ' loop below still runs.
                Select Case FGGSTA(i).TypeRC
                    Case ab.di.apj(), ab.di.ρ(), ab.di.ahz(), ab.di.τ(), ab.di.amc()
                    Case Else
                        ResMessage.AddError(ab.di.Јм() & i & ab.di.Ље())
                        bError = True
                End Select


                Dim RCKind As Integer
                ' RCKind picks the section: 1 uses the L fields (LBB, LDD, LTEK, LSTP), 2 the C
                ' fields and 3 the R fields. The TypeRC branches limit the sections: apj checks
                ' section 1 only, ρ sections 1 and 2, and the other three types all three. An
                ' unrecognized TypeRC leaves DANDAN empty and runs all three.
                For RCKind = 1 To 3

                    ' DANDAN is the section label put into every message for this pass.
                    DANDAN = ""

                    '種別に応じた該当寸法を取得
                    If FGGSTA(i).TypeRC = ab.di.apj() Then
                        DANDAN = ab.di.Љж()
                        If RCKind >= 2 Then Exit For

                    ElseIf FGGSTA(i).TypeRC = ab.di.ρ() Then
                        If RCKind = 1 Then DANDAN = ab.di.Љз()
                        If RCKind = 2 Then DANDAN = ab.di.Љи()
                        If RCKind = 3 Then Exit For

                    ElseIf FGGSTA(i).TypeRC = ab.di.ahz() Then
                        If RCKind = 1 Then DANDAN = ab.di.Љњ()
                        If RCKind = 2 Then DANDAN = ab.di.Љи()
                        If RCKind = 3 Then DANDAN = ab.di.Љћ()

                    ElseIf FGGSTA(i).TypeRC = ab.di.τ() Or FGGSTA(i).TypeRC = ab.di.amc() Then
                        If RCKind = 1 Then DANDAN = ab.di.Љй()
                        If RCKind = 2 Then DANDAN = ab.di.Љи()
                        If RCKind = 3 Then DANDAN = ab.di.Љк()

                    End If

                    '挿入チェック
                    If RCKind = 1 Then
                        '●挿入LBB,LDD > 0 
                        If FGGSTA(i).LBB = 0 Or FGGSTA(i).LDD = 0 Then
                            ' Each section needs both values of its dimension pair to be nonzero;
                            ' a zero in either is an error for the row.
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љм())
                            bError = True
                        End If

                    ElseIf RCKind = 2 Then
                        '●柱往復CBB,CDD > 0 
                        If FGGSTA(i).CBB = 0 Or FGGSTA(i).CDD = 0 Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љм())
                            bError = True
                        End If

                    ElseIf RCKind = 3 Then
                        '●飛越RBB,RDD > 0 
                        If FGGSTA(i).RBB = 0 Or FGGSTA(i).RDD = 0 Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љм())
                            bError = True
                        End If
                    End If

                    ' For section 1 of any type other than apj, L and C dimensions that differ
                    ' give only a warning, and only when LLLRC is 0. Section 3 compares R with C
                    ' the same way, gated by RLLRC.
                    If RCKind = 1 Then
                        If FGGSTA(i).TypeRC <> ab.di.apj() Then
                            If (FGGSTA(i).LBB <> FGGSTA(i).CBB OrElse FGGSTA(i).LDD <> FGGSTA(i).CDD) AndAlso FGGSTA(i).LLLRC = 0 Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љн())
                                bWarning = True
                            End If
                        End If

                    ElseIf RCKind = 3 Then
                        If ((FGGSTA(i).RBB <> FGGSTA(i).CBB) OrElse (FGGSTA(i).RDD <> FGGSTA(i).CDD)) Then
                            If FGGSTA(i).RLLRC = 0 Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љн())
                                bWarning = True
                            End If
                        End If
                    End If

                    Dim FKEI As String = "", HKEI As String = ""
                    Dim uFLmz As Integer = 0, uFLnz As Integer = 0, dFLmz As Integer = 0, dFLnz As Integer = 0
                    Dim uF1m As Integer = 0, uF2m As Integer = 0, dF1m As Integer = 0, dF2m As Integer = 0

                    ' uFLmz and dFLmz add the three futo layers of the upper and lower side, and
                    ' uFLnz and dFLnz the three hoso layers. uF1m and dF1m keep layer 1 alone,
                    ' while uF2m and dF2m add layers 2 and 3. FKEI pairs with the futo counts and
                    ' HKEI with the hoso counts.
                    If RCKind = 1 Then
                        FKEI = NoSpc(FGGSTA(i).LTEK.FKEI)
                        HKEI = NoSpc(FGGSTA(i).LTEK.HKEI)
                        uFLmz += FGGSTA(i).LTEK.u1futo + FGGSTA(i).LTEK.u2futo + FGGSTA(i).LTEK.u3futo
                        uFLnz += FGGSTA(i).LTEK.u1hoso + FGGSTA(i).LTEK.u2hoso + FGGSTA(i).LTEK.u3hoso
                        dFLmz += FGGSTA(i).LTEK.d1futo + FGGSTA(i).LTEK.d2futo + FGGSTA(i).LTEK.d3futo
                        dFLnz += FGGSTA(i).LTEK.d1hoso + FGGSTA(i).LTEK.d2hoso + FGGSTA(i).LTEK.d3hoso

                        uF1m = FGGSTA(i).LTEK.u1futo
                        uF2m = FGGSTA(i).LTEK.u2futo + FGGSTA(i).LTEK.u3futo
                        dF1m = FGGSTA(i).LTEK.d1futo
                        dF2m = FGGSTA(i).LTEK.d2futo + FGGSTA(i).LTEK.d3futo

                    ElseIf RCKind = 2 Then
                        FKEI = NoSpc(FGGSTA(i).CTEK.FKEI)
                        HKEI = NoSpc(FGGSTA(i).CTEK.HKEI)
                        uFLmz += FGGSTA(i).CTEK.u1futo + FGGSTA(i).CTEK.u2futo + FGGSTA(i).CTEK.u3futo
                        uFLnz += FGGSTA(i).CTEK.u1hoso + FGGSTA(i).CTEK.u2hoso + FGGSTA(i).CTEK.u3hoso
                        dFLmz += FGGSTA(i).CTEK.d1futo + FGGSTA(i).CTEK.d2futo + FGGSTA(i).CTEK.d3futo
                        dFLnz += FGGSTA(i).CTEK.d1hoso + FGGSTA(i).CTEK.d2hoso + FGGSTA(i).CTEK.d3hoso

                        uF1m = FGGSTA(i).CTEK.u1futo
                        uF2m = FGGSTA(i).CTEK.u2futo + FGGSTA(i).CTEK.u3futo
                        dF1m = FGGSTA(i).CTEK.d1futo
                        dF2m = FGGSTA(i).CTEK.d2futo + FGGSTA(i).CTEK.d3futo

                    ElseIf RCKind = 3 Then
                        FKEI = NoSpc(FGGSTA(i).RTEK.FKEI)
                        HKEI = NoSpc(FGGSTA(i).RTEK.HKEI)
                        uFLmz += FGGSTA(i).RTEK.u1futo + FGGSTA(i).RTEK.u2futo + FGGSTA(i).RTEK.u3futo
                        uFLnz += FGGSTA(i).RTEK.u1hoso + FGGSTA(i).RTEK.u2hoso + FGGSTA(i).RTEK.u3hoso
                        dFLmz += FGGSTA(i).RTEK.d1futo + FGGSTA(i).RTEK.d2futo + FGGSTA(i).RTEK.d3futo
                        dFLnz += FGGSTA(i).RTEK.d1hoso + FGGSTA(i).RTEK.d2hoso + FGGSTA(i).RTEK.d3hoso

                        uF1m = FGGSTA(i).RTEK.u1futo
                        uF2m = FGGSTA(i).RTEK.u2futo + FGGSTA(i).RTEK.u3futo
                        dF1m = FGGSTA(i).RTEK.d1futo
                        dF2m = FGGSTA(i).RTEK.d2futo + FGGSTA(i).RTEK.d3futo

                    End If

                    ' OK records that a broader input warning has already fired for this section,
                    ' which suppresses the per-side empty checks further down.
                    Dim OK As Boolean = False

                    '上ばら筋外・内,下ばら筋外・内の入力およびばら筋径入力チェック
                    If HighbaList1.Contains(FKEI) = False And uFLmz + dFLmz = 0 And
                        HighbaList1.Contains(HKEI) = False And uFLnz + dFLnz = 0 Then
                        'ばら筋径内外、上下ばら筋内外全て未入力なら警告
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љо())
                        ' Reached only when neither diameter is in HighbaList1 and all four counts
                        ' are zero.
                        bWarning = True
                        OK = True

                    Else
                        '上下ばら筋外入力が有なら
                        If uFLmz > 0 Or dFLmz > 0 Then
                            ' Futo counts without a valid FKEI warn. A valid FKEI with no futo
                            ' counts warns with a different message in the branch below.
                            If HighbaList1.Contains(FKEI) = False Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љп())
                                bWarning = True
                                OK = True
                            End If
                        ElseIf uFLmz = 0 And dFLmz = 0 Then
                            If HighbaList1.Contains(FKEI) Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љр())
                                bWarning = True
                                OK = True
                            End If
                        End If

                        ' A valid HKEI with hoso counts, but with neither a valid FKEI nor futo
                        ' counts, gets its own warning and does not set OK.
                        If uFLmz = 0 And dFLmz = 0 Then     '上下ばら筋外数量の入力がなくてかつ
                            If HighbaList1.Contains(FKEI) = False Then    '上下ばら筋外径の入力がなくて
                                If uFLnz > 0 Or dFLnz > 0 Then
                                    If HighbaList1.Contains(HKEI) Then     '上下ばら筋内径の入力があれば
                                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љс())
                                        bWarning = True
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Layer order check: a valid FKEI with layer 1 empty but layer 2 or 3 filled
                    ' warns. Example: u1futo = 0, u2futo = 2 and u3futo = 0 give uF1m = 0 and uF2m
                    ' = 2, so the upper-side warning fires. The next check does the same for the
                    ' lower side.
                    If HighbaList1.Contains(FKEI) = True And uF1m = 0 And uF2m > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љт())
                        bWarning = True

                    End If
                    If HighbaList1.Contains(FKEI) = True And dF1m = 0 And dF2m > 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љу())
                        bWarning = True

                    End If


                    ' These mirror the FKEI checks for HKEI. A valid diameter with no hoso counts
                    ' warns and sets OK, and hoso counts with a diameter outside the list warn
                    ' separately.
                    If HighbaList1.Contains(HKEI) = True And uFLnz = 0 And dFLnz = 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љф())
                        bWarning = True
                        OK = True
                    End If

                    If (uFLnz + dFLnz) > 0 AndAlso HighbaList1.Contains(HKEI) = False Then
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љч())
                        bWarning = True
                    End If

                    ' Example: uFLmz = 3 from u1futo, with uFLnz, dFLmz and dFLnz all 0, a valid
                    ' FKEI and an HKEI not in the list. No earlier warning sets OK, so only the
                    ' lower-side warning fires, because dFLmz + dFLnz = 0.
                    If OK = False Then
                        '上下ばら筋のそれぞれで「外」と「内」が両方未入力の場合は、警告
                        If (uFLmz + uFLnz) = 0 Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љц())
                            bWarning = True
                        End If
                        If (dFLmz + dFLnz) = 0 Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.lgp())
                            bWarning = True
                        End If
                    End If

                    '継続筋または止め筋の入力かチェック(両方入力可)
                    Dim FKEI2 As String = "", kzSu As Integer = 0, kzPit As Double = 0

                    ' The values come from LSTP, CSTP or RSTP to match the section.
                    If RCKind = 1 Then
                        FKEI2 = NoSpc(FGGSTA(i).LSTP.KEI)
                        kzSu = FGGSTA(i).LSTP.NUM
                        Dim STPType As Integer = FGGSTA(i).LSTP.TYPS
                        kzPit = FGGSTA(i).LSTP.PIT
                    ElseIf RCKind = 2 Then
                        FKEI2 = NoSpc(FGGSTA(i).CSTP.KEI)
                        kzSu = FGGSTA(i).CSTP.NUM
                        Dim STPType As Integer = FGGSTA(i).CSTP.TYPS
                        kzPit = FGGSTA(i).CSTP.PIT
                    ElseIf RCKind = 3 Then
                        FKEI2 = NoSpc(FGGSTA(i).RSTP.KEI)
                        kzSu = FGGSTA(i).RSTP.NUM
                        Dim STPType As Integer = FGGSTA(i).RSTP.TYPS
                        kzPit = FGGSTA(i).RSTP.PIT
                    End If

                    ' A fully blank record (empty diameter, zero count, zero pitch) is accepted.
                    ' Once any field is filled, all three must pass: a diameter in HighbaList2, a
                    ' count of at least 1 and a nonzero pitch.
                    If Not (FKEI2 = "" And kzSu = 0 And kzPit = 0) Then

                        Dim msgT As String = ""
                        If HighbaList2.Contains(FKEI2) = False Then msgT += ab.di.Љщ()
                        If kzSu < 1 Then msgT += ab.di.Љъ()
                        If kzPit = 0 Then msgT += ab.di.Љы()
                        If msgT <> "" Then
                            ' The fragments for the failing fields are joined into a single
                            ' warning; Substring(1) drops the first character of the joined text.
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & msgT.Substring(1) & ab.di.Љь())
                            bWarning = True
                        End If

                    End If

                    'パンチング探索範囲
                    '探索範囲入力チェック[パンチング探索範囲]
                    If RCKind = 1 Then
                        ' Only section 1 checks the punching search range. HARK in HighbaList1 and
                        ' HARD > 0 must be both present or both absent; either one alone warns.
                        Dim bChk As Boolean = False
                        If HighbaList1.Contains(FGGSTA(i).HARK) And FGGSTA(i).HARD = 0 Then
                            bChk = True

                        ElseIf HighbaList1.Contains(FGGSTA(i).HARK) = False And FGGSTA(i).HARD > 0 Then
                            bChk = True
                        End If
                        If bChk Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл() & DANDAN & ab.di.Љэ())
                            bWarning = True
                        End If

                    End If
                Next
            End If

            ' An error wins over a warning because it is assigned second, so a row with both ends
            ' up as 2.
            If bWarning Then
                ErrorNo(i) = 1
            End If

            If bError Then
                ErrorNo(i) = 2
            End If

        Next

        '符号の重複チェック（重複は不可）
        Dim listErrFugo As New List(Of String)

        ' Every pair of collected names is compared, so all rows sharing a name are marked 2, even
        ' rows that passed every other check; two empty names also count as duplicates.
        ' listErrFugo keeps one message per distinct name. Example: name A in rows 1, 3 and 5
        ' gives pairs (1,3), (1,5) and (3,5), marking all three rows and adding one message.
        For i As Integer = 0 To Fugo.Count - 2
            For k As Integer = i + 1 To Fugo.Count - 1

                If Fugo(i) = Fugo(k) Then

                    ErrorNo(No(i)) = 2
                    ErrorNo(No(k)) = 2
                    If listErrFugo.Contains(Fugo(i)) = False Then
                        listErrFugo.Add(Fugo(i))
                        ResMessage.AddError(ab.di.Јђ() & Fugo(i) & ab.di.Јѓ())
                    End If

                End If
            Next
        Next

        ' The return code comes from the message counts, not from ErrorNo: 1 for warnings only, 2
        ' for errors only, 3 for both and 0 for none.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            CheckFGGSta = 1

        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            CheckFGGSta = 2

        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            CheckFGGSta = 3

        Else
            CheckFGGSta = 0
        End If

    End Function

#End Region

End Class
