' Validates an array of girder records for a job and reports problems as error and warning
' messages, returning a severity code for the whole set plus a code for each row. Before the row
' loop it loads job-level reference data through DB: level counts that bound the Tkai/Bkai range,
' extra size names appended from HIGHBAR, and the KOZAI table used to match shape MM values. Each
' row is checked for its range and Fugo, then, depending on its ST value, through an RC section,
' an S section or both. Each section walks up to three positions (left, centre, right), chosen by
' the row's type code. After all rows, the Fugo and level pairs collected during the range checks
' are compared to find duplicates across rows.
Imports GarroLor.JobData
Imports GarroLor.FileFormat
Imports SCLib4

Partial Public Class DataCheck
    ''' <summary>
    ''' Rows are read from index 1 up to UBound(GGGSta), so element 0 is never checked. ResMessage
    ''' is always replaced by a fresh ReturnMessage, so any object the caller passed in is
    ''' discarded. When RefFlag is True, the range and empty-Fugo checks are skipped and no rows
    ''' join the duplicate search; every other check still runs. Returns 0 with no messages, 1 with
    ''' warnings only, 2 with errors only and 3 with both.
    ''' </summary>
    Public Shared Function CheckGGGSta(ByVal GGGSta() As GGGSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        'ResMessage付データチェック--------------------------------------------------
        ResMessage = New ReturnMessage
        '-----------------------------------------------------------------------

        Dim i As Integer
        ' A caller-supplied ErrorNo is kept as is and must reach at least UBound(GGGSta). Rows
        ' with no findings are never written, so they keep their incoming value, which is 0 in a
        ' freshly sized array.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(GGGSta))
        ' DB is built from BasicTool.JobFile and an empty string. The ReadKEI001 and ReadHIGHBAR
        ' results are only used when the call returns 0.
        Dim DB As New DB(BasicTool.JobFile, "")

        ' Both arrays come from separate ToArray calls, so extending the second one below leaves
        ' this one as the plain size list used by the RC checks.
        Dim RebarClassRC() As String = BasicTool.RebarDiameterList(False).ToArray()
        Dim RebarclassHIGHBAR() As String = BasicTool.RebarDiameterList(False).ToArray()
        ' Stays Nothing if ReadHIGHBAR does not return 0, in which case RebarclassHIGHBAR keeps
        ' only the base sizes.
        Dim HIGHBAR() As HIGHBARxStructure = Nothing
        ' This set of seven shape codes applies to the single position of an apj-type S row.
        Dim GirderShapeSSet As New List(Of String) From {ab.di.Θ, ab.di.ψ, ab.di.ω, ab.di.χ, ab.di.alx, ab.di.ait, ab.di.aih}
        ' Centre positions of the other S types accept these six codes; this is the only set that
        ' includes bgx.
        Dim GirderShapePSet As New List(Of String) From {ab.di.Θ, ab.di.ψ, ab.di.ω, ab.di.χ, ab.di.alx, ab.di.bgx}
        ' Left and right positions of the other S types accept only these five codes.
        Dim GirderShapeCSet As New List(Of String) From {ab.di.Θ, ab.di.ψ, ab.di.ω, ab.di.χ, ab.di.alx}

        Dim KOZAI() As KOZAIxStructure = Nothing

        Dim bError As Boolean
        Dim bWarning As Boolean

        ' SFObject, spzObject and cntrObject are parallel lists with one entry per Fugo and level
        ' pair. Each entry holds the Fugo, the level and the row index that produced it, and the
        ' lists are consumed by the duplicate search after the row loop.
        Dim SFObject As New List(Of String)
        Dim spzObject As New List(Of Integer)
        Dim cntrObject As New List(Of Integer)
        '-----------------------------------------------------------------------

        If DB.ReadKEI001(KEI001) = 0 Then
            ' Nspz is the sum of the three level counts and is only updated when ReadKEI001
            ' returns 0; otherwise the previous value is used for the range limit. For example,
            ' Zkai1=3, Zkai2=5 and Zkai3=0 give Nspz=8, so any Tkai or Bkai above 9 is rejected.
            Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        End If

        If DB.ReadHIGHBAR(HIGHBAR) = 0 Then
            ' offset is the last index of the base list. The ReDim grows the array by
            ' HIGHBAR.Length-1 slots, so HIGHBAR(1) onward lands right after the base sizes and
            ' HIGHBAR(0) is skipped. With 10 base sizes and a 4-element HIGHBAR, offset is 9, the
            ' new upper bound is 12, and k=1..3 fills indices 10 to 12 with KeiM joined to KeiS.
            Dim offset As Integer = RebarclassHIGHBAR.Length - 1
            ReDim Preserve RebarclassHIGHBAR(offset + HIGHBAR.Length - 1)

            For k = 1 To HIGHBAR.Length - 1
                RebarclassHIGHBAR(offset + k) = HIGHBAR(k).KeiM & HIGHBAR(k).KeiS
            Next
        End If

        ' The return value is ignored here. KOZAI is searched from index 1 in the S section's MM
        ' lookup.
        DB.ReadKOZAI(KOZAI)

        For i = 1 To UBound(GGGSta)
            ' Both flags are per row and decide the ErrorNo value written at the end of this
            ' iteration.
            bError = False
            bWarning = False

            '　工事施工範囲
            If RefFlag <> True Then
                ' The ElseIf chain reports at most one range problem per row: a zero Tkai, else a
                ' zero Bkai, else either value above Nspz+1. A Bkai greater than Tkai is not
                ' flagged here.
                If GGGSta(i).Tkai = 0 Then
                    ResMessage.AddError(ab.di.Јм() & i & ab.di.Љї)
                    bError = True
                ElseIf GGGSta(i).Bkai = 0 Then
                    ResMessage.AddError(ab.di.Јм() & i & ab.di.Љї)
                    bError = True
                ElseIf GGGSta(i).Bkai > Nspz + 1 Or GGGSta(i).Tkai > Nspz + 1 Then
                    ResMessage.AddError(ab.di.Јм() & i & ab.di.Љј & Nspz + 1 & ab.di.Љљ)
                    bError = True
                End If
                '　符号
                If GGGSta(i).Fugo = "" Then
                    ' An empty Fugo is an error, but the row is still added to the duplicate lists
                    ' under that empty Fugo.
                    ResMessage.AddError(ab.di.Јм() & i & ab.di.Јн)
                    bError = True
                End If
                ' Every level from Bkai to Tkai is recorded, even when the row already failed the
                ' range check. For example, Bkai=2 with Tkai=4 adds (Fugo,2), (Fugo,3) and
                ' (Fugo,4), all tagged with row i. If Bkai exceeds Tkai, the loop runs zero times
                ' and the row adds nothing.
                If (GGGSta(i).Tkai = GGGSta(i).Bkai) Then
                    SFObject.Add(GGGSta(i).Fugo)
                    spzObject.Add(GGGSta(i).Tkai)
                    cntrObject.Add(i)
                Else
                    For ii = GGGSta(i).Bkai To GGGSta(i).Tkai
                        SFObject.Add(GGGSta(i).Fugo)
                        spzObject.Add(ii)
                        cntrObject.Add(i)
                    Next
                End If

            End If

            ' The 32-character limit is checked regardless of RefFlag.
            If (GGGSta(i).Fugo.Length > 32) Then
                ResMessage.AddError(ab.di.Јм() & i & ab.di.Јо() & (32) & ab.di.Јп)
                bError = True
            End If

            ' ST must be 1, 2 or 3: 1 runs only the RC section, 2 only the S section and 3 both.
            ' Any other value is an error, and neither section runs.
            If GGGSta(i).ST = 1 Or GGGSta(i).ST = 2 Or GGGSta(i).ST = 3 Then
            Else
                ResMessage.AddError(ab.di.Јм() & i & ab.di.Љд)
                bError = True
            End If

            '''----- RCはり

            If (GGGSta(i).ST = 1 Or GGGSta(i).ST = 3) Then
                ' An unlisted TypeRC is an error, but the position loop still runs for it;
                ' WarnStrRC then stays empty and all three positions are checked.
                Select Case GGGSta(i).TypeRC
                    Case ab.di.apj, ab.di.ρ, ab.di.ahz, ab.di.τ, ab.di.amc
                    Case Else
                        'エラー
                        ResMessage.AddError(ab.di.Јм() & i & ab.di.Ље)
                        bError = True
                End Select

                ' The type decides which positions exist: apj checks only position 1, ρ positions
                ' 1 and 2, and ahz, τ and amc all three. WarnStrRC holds the label inserted into
                ' each message for the current position.
                For ristno = 1 To 3	'	1:L_, 2:C_, 3:R_
                    Dim WarnStrRC As String = ""
                    If (GGGSta(i).TypeRC = ab.di.apj) Then
                        WarnStrRC = ab.di.Љж
                        If (ristno >= 2) Then Continue For
                    ElseIf (GGGSta(i).TypeRC = ab.di.ρ) Then
                        If (ristno = 1) Then
                            WarnStrRC = ab.di.Љз
                        ElseIf (ristno = 2) Then
                            WarnStrRC = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            Continue For
                        End If
                    ElseIf (GGGSta(i).TypeRC = ab.di.ahz) Then
                        If (ristno = 1) Then
                            WarnStrRC = ab.di.Љњ
                        ElseIf (ristno = 2) Then
                            WarnStrRC = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            WarnStrRC = ab.di.Љћ
                        End If
                    ElseIf (GGGSta(i).TypeRC = ab.di.τ Or GGGSta(i).TypeRC = ab.di.amc) Then
                        If (ristno = 1) Then
                            WarnStrRC = ab.di.Љй
                        ElseIf (ristno = 2) Then
                            WarnStrRC = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            WarnStrRC = ab.di.Љк
                        End If
                    End If
                    ' A zero BB or DD at the current position is an error.
                    If (ristno = 1) Then
                        If (GGGSta(i).LBB = 0.0# Or GGGSta(i).LDD = 0.0#) Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љм)
                            bError = True
                        End If
                    ElseIf (ristno = 2) Then
                        If (GGGSta(i).CBB = 0.0# Or GGGSta(i).CDD = 0.0#) Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љм)
                            bError = True
                        End If
                    ElseIf (ristno = 3) Then
                        If (GGGSta(i).RBB = 0.0# Or GGGSta(i).RDD = 0.0#) Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љм)
                            bError = True
                        End If
                    End If
                    ' If an end position's BB or DD differs from the centre and the matching LLLRC
                    ' or RLLRC is zero, a warning is raised. The left check is skipped for apj.
                    ' The right check runs only for ahz, τ, amc or unlisted types, because the
                    ' others skip position 3.
                    If (ristno = 1) Then
                        If (GGGSta(i).TypeRC <> ab.di.apj And (GGGSta(i).LBB <> GGGSta(i).CBB Or GGGSta(i).LDD <> GGGSta(i).CDD) And GGGSta(i).LLLRC = 0.0#) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љн)
                            bWarning = True
                        End If
                    ElseIf (ristno = 3) Then
                        If (GGGSta(i).RBB <> GGGSta(i).CBB Or GGGSta(i).RDD <> GGGSta(i).CDD) Then
                            If (GGGSta(i).RLLRC = 0.0#) Then
                                ResMessage.AddWarning( _
                                    ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љн)
                                bWarning = True
                            End If
                        End If
                    End If

                    '	//--- 鉄筋 ---
                    Dim FUKEI As String = ""
                    Dim Fnou As Integer = 0
                    Dim Fnos As Integer = 0
                    Dim HUKEI As String = ""
                    Dim Hnou As Integer = 0
                    Dim Hnos As Integer = 0

                    Dim Fnou1 As Integer = 0
                    Dim Fnou2 As Integer = 0
                    Dim Fnos1 As Integer = 0
                    Dim Fnos2 As Integer = 0

                    ' FUKEI and HUKEI are the two size names, passed through SCLib4.NoSpc before
                    ' lookup. Fnou and Hnou total the three u fields, and Fnos and Hnos the three
                    ' d fields. Fnou1 and Fnos1 hold the first count alone, while Fnou2 and Fnos2
                    ' hold the second and third combined; this split is used to detect a missing
                    ' first count.
                    If (ristno = 1) Then
                        FUKEI = SCLib4.NoSpc(GGGSta(i).LTEK.FKEI)
                        HUKEI = SCLib4.NoSpc(GGGSta(i).LTEK.HKEI)

                        Fnou = Fnou + (GGGSta(i).LTEK.u1futo + GGGSta(i).LTEK.u2futo + GGGSta(i).LTEK.u3futo)
                        Hnou = Hnou + (GGGSta(i).LTEK.u1hoso + GGGSta(i).LTEK.u2hoso + GGGSta(i).LTEK.u3hoso)
                        Fnos = Fnos + (GGGSta(i).LTEK.d1futo + GGGSta(i).LTEK.d2futo + GGGSta(i).LTEK.d3futo)
                        Hnos = Hnos + (GGGSta(i).LTEK.d1hoso + GGGSta(i).LTEK.d2hoso + GGGSta(i).LTEK.d3hoso)

                        Fnou1 = GGGSta(i).LTEK.u1futo
                        Fnou2 = GGGSta(i).LTEK.u2futo + GGGSta(i).LTEK.u3futo
                        Fnos1 = GGGSta(i).LTEK.d1futo
                        Fnos2 = GGGSta(i).LTEK.d2futo + GGGSta(i).LTEK.d3futo

                    ElseIf (ristno = 2) Then
                        FUKEI = SCLib4.NoSpc(GGGSta(i).CTEK.FKEI)
                        HUKEI = SCLib4.NoSpc(GGGSta(i).CTEK.HKEI)

                        Fnou = Fnou + (GGGSta(i).CTEK.u1futo + GGGSta(i).CTEK.u2futo + GGGSta(i).CTEK.u3futo)
                        Hnou = Hnou + (GGGSta(i).CTEK.u1hoso + GGGSta(i).CTEK.u2hoso + GGGSta(i).CTEK.u3hoso)
                        Fnos = Fnos + (GGGSta(i).CTEK.d1futo + GGGSta(i).CTEK.d2futo + GGGSta(i).CTEK.d3futo)
                        Hnos = Hnos + (GGGSta(i).CTEK.d1hoso + GGGSta(i).CTEK.d2hoso + GGGSta(i).CTEK.d3hoso)

                        Fnou1 = GGGSta(i).CTEK.u1futo
                        Fnou2 = GGGSta(i).CTEK.u2futo + GGGSta(i).CTEK.u3futo
                        Fnos1 = GGGSta(i).CTEK.d1futo
                        Fnos2 = GGGSta(i).CTEK.d2futo + GGGSta(i).CTEK.d3futo


                    ElseIf (ristno = 3) Then
                        FUKEI = SCLib4.NoSpc(GGGSta(i).RTEK.FKEI)
                        HUKEI = SCLib4.NoSpc(GGGSta(i).RTEK.HKEI)

                        Fnou = Fnou + (GGGSta(i).RTEK.u1futo + GGGSta(i).RTEK.u2futo + GGGSta(i).RTEK.u3futo)
                        Hnou = Hnou + (GGGSta(i).RTEK.u1hoso + GGGSta(i).RTEK.u2hoso + GGGSta(i).RTEK.u3hoso)
                        Fnos = Fnos + (GGGSta(i).RTEK.d1futo + GGGSta(i).RTEK.d2futo + GGGSta(i).RTEK.d3futo)
                        Hnos = Hnos + (GGGSta(i).RTEK.d1hoso + GGGSta(i).RTEK.d2hoso + GGGSta(i).RTEK.d3hoso)

                        Fnou1 = GGGSta(i).RTEK.u1futo
                        Fnou2 = GGGSta(i).RTEK.u2futo + GGGSta(i).RTEK.u3futo
                        Fnos1 = GGGSta(i).RTEK.d1futo
                        Fnos2 = GGGSta(i).RTEK.d2futo + GGGSta(i).RTEK.d3futo

                    End If

                    ' FlgCont marks that a warning about a missing or mismatched size has already
                    ' been raised; it suppresses the two zero-total warnings further down.
                    Dim FlgCont As Boolean = False

                    ' When neither size is listed and both count totals are zero, only this single
                    ' warning is given. Otherwise each of the following conditions is tested
                    ' independently and may add its own warning.
                    If ((Not RebarClassRC.Contains(FUKEI) And Fnou + Fnos = 0) And
                        (Not RebarClassRC.Contains(HUKEI) And Hnou + Hnos = 0)) Then
                        ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љо)
                        bWarning = True
                        FlgCont = True
                    Else
                        ' Futo counts with an unlisted FUKEI, or a listed FUKEI with no futo
                        ' counts, each warn and set FlgCont.
                        If (Fnou > 0 Or Fnos > 0) Then
                            If (Not RebarClassRC.Contains(FUKEI)) Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љп)
                                bWarning = True
                                FlgCont = True
                            End If
                        Else
                            If (Fnou = 0 And Fnos = 0) Then
                                If (RebarClassRC.Contains(FUKEI)) Then
                                    ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љр)
                                    bWarning = True
                                    FlgCont = True
                                End If
                            End If
                        End If
                        ' Flags the case where only the hoso side is filled: FUKEI is unlisted
                        ' with zero futo counts, while HUKEI is listed and has counts.
                        If (Fnou = 0 And Fnos = 0 And
                            Not RebarClassRC.Contains(FUKEI) And
                            (Hnou > 0 Or Hnos > 0) And
                            RebarClassRC.Contains(HUKEI)) _
                        Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љс)
                            bWarning = True
                        End If
                        ' A listed FUKEI with u1futo=0 but u2futo+u3futo above zero (for example 0
                        ' and 2) warns that later counts exist without a first one. The next check
                        ' does the same for the d fields.
                        If (RebarClassRC.Contains(FUKEI) And Fnou1 = 0 And Fnou2 > 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љт)
                            bWarning = True
                        End If
                        If (RebarClassRC.Contains(FUKEI) And Fnos1 = 0 And Fnos2 > 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љу)
                            bWarning = True
                        End If

                        ' A listed HUKEI with no hoso counts sets FlgCont. Hoso counts with an
                        ' unlisted HUKEI warn without setting it.
                        If (RebarClassRC.Contains(HUKEI) And Hnou = 0 And Hnos = 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љф)
                            bWarning = True
                            FlgCont = True
                        End If

                        If ((Hnou + Hnos) > 0 And Not RebarClassRC.Contains(HUKEI)) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љч)
                            bWarning = True
                        End If
                    End If

                    ' These run only when no size problem was found: a zero u total across futo
                    ' and hoso, or a zero d total, each warn. For example, with FUKEI listed,
                    ' Fnou=3, Fnos=0 and no hoso data, the block above is silent and only the
                    ' d-total warning fires.
                    If FlgCont = False Then
                        If (Fnou + Hnou = 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љц)
                            bWarning = True
                        End If
                        If (Fnos + Hnos = 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.lgp)
                            bWarning = True
                        End If
                    End If

                    ' STYP, SNUM and SPIT come from the LSTP, CSTP or RSTP entry of the current
                    ' position, with STYP passed through SCLib4.NoSpc.
                    Dim STYP As String = ""
                    Dim SNUM As Integer = 0
                    Dim SPIT As Double = 0.0
                    ' 投影面積

                    If (ristno = 1) Then
                        STYP = SCLib4.NoSpc(GGGSta(i).LSTP.KEI)
                        SNUM = GGGSta(i).LSTP.NUM
                        ' スタッド数量
                        Dim STTP As Integer = GGGSta(i).LSTP.TYPS
                        ' スタッド本数
                        SPIT = GGGSta(i).LSTP.PIT
                        ' 投影面積
                    ElseIf (ristno = 2) Then
                        STYP = SCLib4.NoSpc(GGGSta(i).CSTP.KEI)
                        SNUM = GGGSta(i).CSTP.NUM
                        ' スタッド数量
                        Dim STTP As Integer = GGGSta(i).CSTP.TYPS
                        ' スタッド本数
                        SPIT = GGGSta(i).CSTP.PIT
                        ' 投影面積
                    ElseIf (ristno = 3) Then
                        STYP = SCLib4.NoSpc(GGGSta(i).RSTP.KEI)
                        SNUM = GGGSta(i).RSTP.NUM
                        ' スタッド数量
                        Dim STTP As Integer = GGGSta(i).RSTP.TYPS
                        ' スタッド本数
                        SPIT = GGGSta(i).RSTP.PIT
                        ' 投影面積
                    End If
                    ' The entry is only checked if any of its three values is set. STYP must be in
                    ' RebarclassHIGHBAR (the base sizes plus the HIGHBAR names), SNUM must be at
                    ' least 1 and SPIT must be nonzero. Failing parts are joined into NUMmg, whose
                    ' first character is dropped by Substring(1) when it goes into a single
                    ' warning.
                    If (STYP <> "" Or SNUM <> 0 Or SPIT <> 0.0#) Then
                        Dim NUMmg As String = ""
                        If (Not RebarclassHIGHBAR.Contains(STYP)) Then NUMmg = NUMmg & ab.di.Љщ
                        If (SNUM < 1) Then NUMmg = NUMmg & ab.di.Љъ
                        If (SPIT = 0.0#) Then NUMmg = NUMmg & ab.di.Љы
                        If (NUMmg <> "") Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & NUMmg.Substring(1) & ab.di.Љь)
                            bWarning = True
                        End If
                    End If

                    ''		// 腹筋径
                    If (ristno = 1) Then
                        ' Runs only at position 1, so once per row. A listed HARK with HARD of
                        ' zero, or an unlisted HARK with HARD above zero, warns. HARK is looked up
                        ' as stored, without SCLib4.NoSpc.
                        Dim ng As Boolean = False
                        If (RebarClassRC.Contains(GGGSta(i).HARK) And GGGSta(i).HARD = 0) Then
                            ng = True
                        ElseIf (Not RebarClassRC.Contains(GGGSta(i).HARK) And GGGSta(i).HARD > 0) Then
                            ng = True
                        End If
                        If (ng) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љл & WarnStrRC & ab.di.Љэ)
                            bWarning = True
                        End If
                    End If
                Next

            End If

            ''----- S造主桁
            If (GGGSta(i).ST = 2 Or GGGSta(i).ST = 3) Then

                ' Uses the same type codes as TypeRC. An unlisted TypeS is an error, and its
                ' positions are then still checked with an empty label.
                Select Case GGGSta(i).TypeS
                    Case ab.di.apj, ab.di.ρ, ab.di.ahz, ab.di.τ, ab.di.amc
                    Case Else
                        'エラー
                        ResMessage.AddError(ab.di.Јм() & i & ab.di.Љю)
                        bError = True
                End Select

                ' Position selection and labels match the RC loop.
                For ristno = 1 To 3	'	1:L_, 2:C_, 3:R_
                    Dim WarnStrS As String = ""
                    If (GGGSta(i).TypeS = ab.di.apj) Then
                        WarnStrS = ab.di.Љж
                        If (ristno >= 2) Then Continue For
                    ElseIf (GGGSta(i).TypeS = ab.di.ρ) Then
                        If (ristno = 1) Then
                            WarnStrS = ab.di.Љз
                        ElseIf (ristno = 2) Then
                            WarnStrS = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            Continue For
                        End If
                    ElseIf (GGGSta(i).TypeS = ab.di.ahz) Then
                        If (ristno = 1) Then
                            WarnStrS = ab.di.Љњ
                        ElseIf (ristno = 2) Then
                            WarnStrS = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            WarnStrS = ab.di.Љћ
                        End If
                    ElseIf (GGGSta(i).TypeS = ab.di.τ Or GGGSta(i).TypeS = ab.di.amc) Then
                        If (ristno = 1) Then
                            WarnStrS = ab.di.Љй
                        ElseIf (ristno = 2) Then
                            WarnStrS = ab.di.Љи
                        ElseIf (ristno = 3) Then
                            WarnStrS = ab.di.Љк
                        End If
                    End If

                    ' An apj row tests LShape against the seven-code set at its only position.
                    ' Other rows test CShape at position 2, and LShape or RShape at positions 1
                    ' and 3.
                    If (GGGSta(i).TypeS = ab.di.apj) Then
                        If (Not GirderShapeSSet.Contains(GGGSta(i).LShape.KEI)) Then
                            ResMessage.AddError(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љё)
                            bError = True
                        End If
                    Else
                        If (ristno = 2) Then
                            If (Not GirderShapePSet.Contains(GGGSta(i).CShape.KEI)) Then
                                ResMessage.AddError(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љё)
                                bError = True
                            End If
                        Else
                            If (Not GirderShapeCSet.Contains(If(ristno = 3, GGGSta(i).RShape.KEI, GGGSta(i).LShape.KEI))) Then
                                ResMessage.AddError(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љё)
                                bError = True
                            End If
                        End If
                    End If

                    Dim shapeKEI As String = ""

                    Dim shapeHH As Double = 0.0
                    Dim shapeBB As Double = 0.0
                    Dim shapeTW As Double = 0.0
                    Dim shapeTF As Double = 0.0
                    Dim shapeRR As Double = 0.0
                    Dim shapeMM As Double = 0.0

                    ' shapeKEI and the dimensions are copied from the LShape, CShape or RShape of
                    ' the current position.
                    If (ristno = 1) Then
                        shapeKEI = GGGSta(i).LShape.KEI
                        shapeHH = GGGSta(i).LShape.HH
                        shapeBB = GGGSta(i).LShape.BB
                        shapeTW = GGGSta(i).LShape.TW
                        shapeTF = GGGSta(i).LShape.TF
                        shapeRR = GGGSta(i).LShape.RR
                        shapeMM = GGGSta(i).LShape.MM

                    ElseIf (ristno = 2) Then
                        shapeKEI = GGGSta(i).CShape.KEI
                        shapeHH = GGGSta(i).CShape.HH
                        shapeBB = GGGSta(i).CShape.BB
                        shapeTW = GGGSta(i).CShape.TW
                        shapeTF = GGGSta(i).CShape.TF
                        shapeRR = GGGSta(i).CShape.RR
                        shapeMM = GGGSta(i).CShape.MM

                    ElseIf (ristno = 3) Then
                        shapeKEI = GGGSta(i).RShape.KEI
                        shapeHH = GGGSta(i).RShape.HH
                        shapeBB = GGGSta(i).RShape.BB
                        shapeTW = GGGSta(i).RShape.TW
                        shapeTF = GGGSta(i).RShape.TF
                        shapeRR = GGGSta(i).RShape.RR
                        shapeMM = GGGSta(i).RShape.MM

                    End If

                    Dim mgerror As String = ""

                    ' The same code sets are applied again here; a mismatch adds a second error
                    ' that names the offending shapeKEI.
                    If (GGGSta(i).TypeS = ab.di.apj) Then
                        Select Case shapeKEI
                            Case ab.di.Θ, ab.di.ψ, ab.di.ω, ab.di.χ, ab.di.alx, ab.di.ait, ab.di.aih
                            Case Else
                                mgerror += shapeKEI
                        End Select
                    Else
                        If (ristno = 2) Then
                            If (shapeKEI <> ab.di.Θ _
                                And shapeKEI <> ab.di.ψ _
                                And shapeKEI <> ab.di.ω _
                                And shapeKEI <> ab.di.χ _
                                And shapeKEI <> ab.di.alx _
                                And shapeKEI <> ab.di.bgx _
                            ) Then
                                mgerror += shapeKEI
                            End If
                        Else
                            If (shapeKEI <> ab.di.Θ _
                                And shapeKEI <> ab.di.ψ _
                                And shapeKEI <> ab.di.ω _
                                And shapeKEI <> ab.di.χ _
                                And shapeKEI <> ab.di.alx
                            ) Then
                                mgerror += shapeKEI
                            End If
                        End If
                    End If

                    If (mgerror <> "") Then
                        ResMessage.AddError(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љђ & shapeKEI & ab.di.Љѓ)
                        bError = True
                    End If

                    ' mgerror is reused to collect the dimensions each shape code requires. Θ, ψ,
                    ' ω and bgx need HH, BB, TW and TF nonzero and RR not negative; aih needs HH
                    ' and TW; χ, alx and ait need HH, BB, TW and TF. Other codes get no dimension
                    ' check.
                    mgerror = ""
                    Select Case (shapeKEI)
                        Case ab.di.Θ, ab.di.ψ, ab.di.ω, ab.di.bgx
                            If (shapeHH = 0.0) Then
                                mgerror += ab.di.Јѕ
                            End If
                            If (shapeBB = 0.0) Then
                                mgerror += ab.di.Јі
                            End If
                            If (shapeTW = 0.0) Then
                                mgerror += ab.di.Јї
                            End If
                            If (shapeTF = 0.0) Then
                                mgerror += ab.di.Јј
                            End If
                            If (shapeRR < 0.0) Then
                                mgerror += ab.di.Јљ
                            End If

                        Case ab.di.aih
                            If (shapeHH = 0.0) Then mgerror += ab.di.Јѕ
                            If (shapeTW = 0.0) Then mgerror += ab.di.Јї
                        Case ab.di.χ, ab.di.alx, ab.di.ait
                            If (shapeHH = 0.0) Then
                                mgerror += ab.di.Јѕ
                            End If
                            If (shapeBB = 0.0) Then
                                mgerror += ab.di.Јі
                            End If
                            If (shapeTW = 0.0) Then
                                mgerror += ab.di.Јї
                            End If
                            If (shapeTF = 0.0) Then
                                mgerror += ab.di.Јј
                            End If
                    End Select

                    If (mgerror <> "") Then
                        ' Substring(1) drops the first character of the collected text before it
                        ' goes into a single error for the position.
                        ResMessage.AddError(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љє & mgerror.Substring(1) & ab.di.Јь)
                        bError = True
                    End If

                    ' Mirrors the RC end checks. At position 1 of a non-apj row, and at position
                    ' 3, a difference from CShape in KEI, HH, BB, TW or TF warns when LLLS or RLLS
                    ' is zero. RR and MM are not compared.
                    If (ristno = 1) Then
                        If (GGGSta(i).TypeS <> ab.di.apj) Then
                            Dim ng As Boolean = False
                            If (GGGSta(i).LShape.KEI <> GGGSta(i).CShape.KEI) Then
                                ng = True
                            Else
                                If (GGGSta(i).LShape.HH <> GGGSta(i).CShape.HH) Then
                                    ng = True
                                Else
                                    If (GGGSta(i).LShape.BB <> GGGSta(i).CShape.BB) Then
                                        ng = True
                                    Else
                                        If (GGGSta(i).LShape.TW <> GGGSta(i).CShape.TW) Then
                                            ng = True
                                        Else
                                            If (GGGSta(i).LShape.TF <> GGGSta(i).CShape.TF) Then ng = True
                                        End If
                                    End If
                                End If
                            End If
                            If (ng And GGGSta(i).LLLS = 0.0) Then
                                ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љн)
                                bWarning = True
                            End If
                        End If

                    ElseIf (ristno = 3) Then
                        Dim ng As Boolean = False
                        If (GGGSta(i).RShape.KEI <> GGGSta(i).CShape.KEI) Then
                            ng = True
                        Else
                            If (GGGSta(i).RShape.HH <> GGGSta(i).CShape.HH) Then
                                ng = True
                            Else
                                If (GGGSta(i).RShape.BB <> GGGSta(i).CShape.BB) Then
                                    ng = True
                                Else
                                    If (GGGSta(i).RShape.TW <> GGGSta(i).CShape.TW) Then
                                        ng = True
                                    Else
                                        If (GGGSta(i).RShape.TF <> GGGSta(i).CShape.TF) Then ng = True
                                    End If
                                End If
                            End If
                        End If
                        If (ng And GGGSta(i).RLLS = 0.0) Then
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љн)
                            bWarning = True
                        End If


                    End If

                    ' For any nonempty shape code except bgx, MM must equal the MM of some KOZAI
                    ' entry from index 1 onward. The comparison is an exact Double comparison, and
                    ' no match raises a warning.
                    If (shapeKEI <> "" And shapeKEI <> ab.di.bgx) Then

                        Dim Flg As Boolean = False
                        For ital = 1 To UBound(KOZAI)
                            If (KOZAI(ital).MM = shapeMM) Then

                                Flg = True
                                Exit For
                            End If

                        Next
                        If (Flg = False) Then
                            'エラー
                            ResMessage.AddWarning(ab.di.Јм() & i & ab.di.Љя() & WarnStrS & ab.di.Љѕ)
                            bWarning = True
                        End If
                    End If
                Next
            End If

            ' The error code is written after the warning code, so a row with both ends at 2.
            If (bWarning) Then
                ErrorNo(i) = 1
            End If
            If (bError) Then
                ErrorNo(i) = 2
            End If
        Next

        '-----------------------------------------------------------------------
        Dim mstmsg As New List(Of String)
        ' Pairwise scan of the collected entries: two entries with the same Fugo and level mark
        ' both source rows 2, even rows that had only warnings or none. Entries from the same row
        ' never match, because each row adds distinct levels. mstmsg keeps one error message per
        ' Fugo and level, however many rows collide.
        For Inc As Integer = 0 To SFObject.Count - 2
            For Inc2 As Integer = Inc + 1 To SFObject.Count - 1
                If (SFObject(Inc) = SFObject(Inc2) And spzObject(Inc) = spzObject(Inc2)) Then
                    ErrorNo(cntrObject(Inc)) = 2
                    ErrorNo(cntrObject(Inc2)) = 2
                    If (Not mstmsg.Contains(SFObject(Inc) & ab.di.Љќ & spzObject(Inc))) Then
                        mstmsg.Add(SFObject(Inc) & ab.di.Љќ & spzObject(Inc))

                        ResMessage.AddError(ab.di.Љў & spzObject(Inc2) & ab.di.ktt & SFObject(Inc) & ab.di.Јѓ)
                    End If
                End If

            Next
        Next
        '-----------------------------------------------------------------------

        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ' Duplicate errors added above count here too, so a set whose rows each passed can
            ' still return 2 or 3.
            Return (1)
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count() = 0 Then
            Return (2)
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return (3)
        Else
            Return (0)
        End If
        '-----------------------------------------------------------------------
    End Function

End Class
