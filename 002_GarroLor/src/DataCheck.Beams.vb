' Validates beam section rows in BBBSta, collecting error and warning texts in ResMessage and
' recording a per-row severity in ErrorNo (1 for warnings only, 2 when any error). Reference
' tables are read first from the job file through DB: HIGHBAR entries extend a second diameter
' list, and KOZAI entries supply the known material values. Each row from index 1 upward has its
' symbol and ST checked. ST then selects the reinforcement checks, the steel shape checks or both,
' each looping over the L, C and R field sets that the row's type allows. Duplicate symbols are
' checked across all rows, and the return code is derived from the message counts.
Imports ab
Imports SCLib4
Imports SBIMtool4

Partial Public Class DataCheck

    ''' <summary>
    ''' チェック（梁主筋 配筋）
    ''' </summary>
    ''' <param name="BBBSta"></param>
    ''' <param name="ErrorNo"></param>
    ''' <param name="ResMessage"></param>
    ''' <param name="RefFlag">参照データであればTrue</param>
    ''' <returns>0:エラー・警告なし, 1:警告あり, 2:エラーあり, 3:エラー・警告あり</returns>
    Public Shared Function CheckBBBSta(BBBSta() As FileFormat.GGGSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer

        'チェック戻り値
        ResMessage = New ReturnMessage
        ' ErrorNo is indexed by row number, so a passed array must already span every index up
        ' to UBound(BBBSta). Rows with no finding keep whatever ErrorNo already holds.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(BBBSta))
        ' Set only at the end from the error and warning counts in ResMessage, so it also reflects
        ' the duplicate-symbol errors added after the row loop, not just the per-row flags.
        Dim RES_CHK_FLAG As Integer

        ' Opened on BasicTool.JobFile solely to read the HIGHBAR and KOZAI tables below.
        Dim db As New DB(BasicTool.JobFile, "")

        '選択肢生成
        Dim DIACombo As String() = BasicTool.RebarDiameterList(False).ToArray
        ' Starts as the same list as DIACombo and is then extended with HIGHBAR entries. Only the
        ' stirrup key check uses it; main and skin rebar checks use the unextended DIACombo.
        Dim DIACombo2 As String() = BasicTool.RebarDiameterList(False).ToArray
        Dim rekijiku() As FileFormat.HIGHBARxStructure = Nothing
        ' Allowed shape codes for the L position of a row whose TypeS is di.apj. The Select Case
        ' lists at the lookup further down repeat these same three sets, so any change must be
        ' made in both places.
        Dim NomalUporDown As New List(Of String) From {di.Θ,
                                                      di.ψ, di.ω, di.χ, di.asq,
                                                      di.aig, di.asj, di.alx, di.asm, di.τ, di.aso, di.ait, di.aih}
        ' Allowed shape codes for the C position. It differs from the other sets by including
        ' di.bgx, a code that is also exempt from the material lookup.
        Dim NomalSymmetry As New List(Of String) From {di.Θ, di.ψ, di.ω, di.χ, di.asq,
                                                       di.aig, di.asj, di.alx, di.asm, di.τ, di.aso, di.bgx}
        ' Allowed shape codes for the R position, and also for the L position when TypeS is not
        ' di.apj.
        Dim CirclesymmetryFW As New List(Of String) From {di.Θ, di.ψ, di.ω, di.χ, di.asq,
                                                       di.aig, di.asj, di.alx, di.asm, di.τ, di.aso}
        Dim KhozaiCombo As FileFormat.KOZAIxStructure() = Nothing
        ' DanmenList and lineNo grow in step, so lineNo(k) is the row number of DanmenList(k); the
        ' duplicate check at the end relies on this pairing.
        Dim DanmenList As New List(Of String)
        Dim lineNo As New List(Of Integer)

        ' Appends HIGHBAR entries only when ReadHIGHBAR returns 0. Slot 0 of rekijiku is skipped,
        ' so Length - 1 entries are added. Example: DIACombo2 of length 10 gives Cnt = 9; rekijiku
        ' of length 4 grows the upper bound to 12, and I = 1..3 fills slots 10 to 12.
        If db.ReadHIGHBAR(rekijiku) = 0 Then
            Dim Cnt As Integer = DIACombo2.Length - 1
            ReDim Preserve DIACombo2(Cnt + rekijiku.Length - 1)
            For I As Integer = 1 To rekijiku.Length - 1
                DIACombo2(Cnt + I) = rekijiku(I).KeiM & rekijiku(I).KeiS
            Next
        End If
        ' Fills KhozaiCombo, which the material check scans from index 1 for a matching MM value.
        db.ReadKOZAI(KhozaiCombo)

        ' Row 0 is never checked, so ErrorNo(0) is left untouched.
        For RowNo As Integer = 1 To UBound(BBBSta)

            ' ErrorFlg marks an error and ErrorRes a warning. Both are reset for each row and
            ' written to ErrorNo only after all of that row's checks.
            Dim ErrorFlg As Boolean = False
            Dim ErrorRes As Boolean = False

            '[芯符号]---------------------------------------------------------
            '必須
            If RefFlag = False Then
                ' Reference rows skip the required-symbol check and are left out of the
                ' duplicate-symbol list entirely. The length limit below still applies to them.
                If BBBSta(RowNo).Fugo = "" Then
                    ResMessage.AddError(di.Јм & RowNo & di.Јн)
                    ErrorFlg = True
                End If

                ' Rows with an empty symbol are added too, so two such rows also match each other
                ' in the duplicate check.
                DanmenList.Add(BBBSta(RowNo).Fugo)

                lineNo.Add(RowNo)
            End If

            '半角英数で32文字以内（半角スペースも任意文字）
            If BBBSta(RowNo).Fugo.Length > 32 Then
                ResMessage.AddError(di.Јм & RowNo & di.Јо & 32 & di.Јп)
                ErrorFlg = True
            End If

            '[個別]-----------------------------------------------
            'VALUE.確定
            If BBBSta(RowNo).ST <> 1 And BBBSta(RowNo).ST <> 2 And BBBSta(RowNo).ST <> 3 Then
                ' An ST outside 1 to 3 gives this error, and neither of the RC or steel blocks
                ' below runs for that row.
                ResMessage.AddError(di.Јм & RowNo & di.Љд)
                ErrorFlg = True
            End If


            ' ST 1 runs only the reinforcement checks, ST 2 only the steel checks, and ST 3 both.
            If (BBBSta(RowNo).ST = 1 Or BBBSta(RowNo).ST = 3) Then

                '[主筋タイプ]-----------------------------------------------
                'VALUE.確定
                Select Case BBBSta(RowNo).TypeRC
                    ' Only these three TypeRC values are accepted. An unrecognised value still
                    ' falls through to the loop below with an empty WarnMsg, and all three
                    ' positions are checked.
                    Case di.apj, di.ρ, di.τ 'OK
                    Case Else
                        ResMessage.AddError(di.Јм & RowNo & di.Ље)
                        ErrorFlg = True
                End Select

                ' I = 1, 2 and 3 select the L, C and R field sets. The TypeRC case below cuts the
                ' loop short: di.apj checks only I = 1, di.ρ checks I = 1 and 2, and di.τ checks
                ' all three.
                For I As Integer = 1 To 3

                    ' Position label inserted into every message for this iteration, so the user
                    ' can tell which of L, C or R the finding refers to.
                    Dim WarnMsg As String = ""

                    'NOTE.確定
                    Select Case BBBSta(RowNo).TypeRC
                        Case di.apj
                            WarnMsg = di.Љж
                            If (I >= 2) Then
                                Exit For
                            End If
                        Case di.ρ
                            If (I = 1) Then WarnMsg = di.Љз
                            If (I = 2) Then WarnMsg = di.Љи
                            If (I = 3) Then
                                Exit For
                            End If
                        Case di.τ
                            If (I = 1) Then WarnMsg = di.Љй
                            If (I = 2) Then WarnMsg = di.Љи
                            If (I = 3) Then WarnMsg = di.Љк
                    End Select

                    'min=0
                    If I = 1 Then
                        ' Both values of the current position must be nonzero, or an error is
                        ' raised for it.
                        If BBBSta(RowNo).LBB = 0.0 Or BBBSta(RowNo).LDD = 0.0 Then
                            ResMessage.AddError(di.Јм & RowNo & di.Љл & WarnMsg & di.Љм)
                            ErrorFlg = True
                        End If
                    ElseIf I = 2 Then
                        If BBBSta(RowNo).CBB = 0.0 Or BBBSta(RowNo).CDD = 0.0 Then
                            ResMessage.AddError(di.Јм & RowNo & di.Љл & WarnMsg & di.Љм)
                            ErrorFlg = True
                        End If
                    ElseIf I = 3 Then
                        If BBBSta(RowNo).RBB = 0.0 Or BBBSta(RowNo).RDD = 0.0 Then
                            ResMessage.AddError(di.Јм & RowNo & di.Љл & WarnMsg & di.Љм)
                            ErrorFlg = True
                        End If
                    End If

                    'NOTE.確定
                    'VALUE.条件
                    If I = 1 Then
                        ' L is compared with C only when more than one position is in use. A
                        ' difference in either value warns only while the corresponding LLLRC
                        ' field is 0.
                        If BBBSta(RowNo).TypeRC <> di.apj Then
                            If BBBSta(RowNo).LBB <> BBBSta(RowNo).CBB Or BBBSta(RowNo).LDD <> BBBSta(RowNo).CDD Then
                                If BBBSta(RowNo).LLLRC = 0 Then
                                    ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љн)
                                    ErrorRes = True
                                End If
                            End If
                        End If
                    ElseIf I = 3 Then
                        ' R is reached only for di.τ or an unrecognised TypeRC, so no type test is
                        ' needed here. The warning is governed by RLLRC instead of LLLRC.
                        If BBBSta(RowNo).RBB <> BBBSta(RowNo).CBB Or BBBSta(RowNo).RDD <> BBBSta(RowNo).CDD Then
                            If BBBSta(RowNo).RLLRC = 0 Then
                                ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љн)
                                ErrorRes = True
                            End If
                        End If
                    End If

                    '[主筋 種類]-----------------------------------------------

                    Dim FKEI As String = ""
                    Dim u1futo As Integer = 0
                    Dim d1futo As Integer = 0
                    Dim HKEI As String = ""
                    Dim u1hoso As Integer = 0
                    Dim d1hoso As Integer = 0
                    Dim uftHigh As Integer = 0
                    Dim uftKaz As Integer = 0
                    Dim dfHigh As Integer = 0
                    Dim dfKaz As Integer = 0

                    ' Counts are summed over the three tiers of top (u) and bottom (d) bars.
                    ' uftHigh and dfHigh keep only the first tier, while uftKaz and dfKaz add
                    ' tiers 2 and 3, so a bar set starting in tier 2 can be detected.
                    If I = 1 Then
                        FKEI = SCLib4.NoSpc(BBBSta(RowNo).LTEK.Fkei)
                        HKEI = SCLib4.NoSpc(BBBSta(RowNo).LTEK.Hkei)
                        u1futo = BBBSta(RowNo).LTEK.u1futo + BBBSta(RowNo).LTEK.u2futo + BBBSta(RowNo).LTEK.u3futo
                        u1hoso = BBBSta(RowNo).LTEK.u1hoso + BBBSta(RowNo).LTEK.u2hoso + BBBSta(RowNo).LTEK.u3hoso
                        d1futo = BBBSta(RowNo).LTEK.d1futo + BBBSta(RowNo).LTEK.d2futo + BBBSta(RowNo).LTEK.d3futo
                        d1hoso = BBBSta(RowNo).LTEK.d1hoso + BBBSta(RowNo).LTEK.d2hoso + BBBSta(RowNo).LTEK.d3hoso

                        uftHigh = BBBSta(RowNo).LTEK.u1futo
                        uftKaz = BBBSta(RowNo).LTEK.u2futo + BBBSta(RowNo).LTEK.u3futo
                        dfHigh = BBBSta(RowNo).LTEK.d1futo
                        dfKaz = BBBSta(RowNo).LTEK.d2futo + BBBSta(RowNo).LTEK.d3futo
                    ElseIf I = 2 Then
                        FKEI = SCLib4.NoSpc(BBBSta(RowNo).CTEK.Fkei)
                        HKEI = SCLib4.NoSpc(BBBSta(RowNo).CTEK.Hkei)
                        u1futo = BBBSta(RowNo).CTEK.u1futo + BBBSta(RowNo).CTEK.u2futo + BBBSta(RowNo).CTEK.u3futo
                        u1hoso = BBBSta(RowNo).CTEK.u1hoso + BBBSta(RowNo).CTEK.u2hoso + BBBSta(RowNo).CTEK.u3hoso
                        d1futo = BBBSta(RowNo).CTEK.d1futo + BBBSta(RowNo).CTEK.d2futo + BBBSta(RowNo).CTEK.d3futo
                        d1hoso = BBBSta(RowNo).CTEK.d1hoso + BBBSta(RowNo).CTEK.d2hoso + BBBSta(RowNo).CTEK.d3hoso

                        uftHigh = BBBSta(RowNo).CTEK.u1futo
                        uftKaz = BBBSta(RowNo).CTEK.u2futo + BBBSta(RowNo).CTEK.u3futo
                        dfHigh = BBBSta(RowNo).CTEK.d1futo
                        dfKaz = BBBSta(RowNo).CTEK.d2futo + BBBSta(RowNo).CTEK.d3futo
                    ElseIf I = 3 Then
                        FKEI = SCLib4.NoSpc(BBBSta(RowNo).RTEK.Fkei)
                        HKEI = SCLib4.NoSpc(BBBSta(RowNo).RTEK.Hkei)
                        u1futo = BBBSta(RowNo).RTEK.u1futo + BBBSta(RowNo).RTEK.u2futo + BBBSta(RowNo).RTEK.u3futo
                        u1hoso = BBBSta(RowNo).RTEK.u1hoso + BBBSta(RowNo).RTEK.u2hoso + BBBSta(RowNo).RTEK.u3hoso
                        d1futo = BBBSta(RowNo).RTEK.d1futo + BBBSta(RowNo).RTEK.d2futo + BBBSta(RowNo).RTEK.d3futo
                        d1hoso = BBBSta(RowNo).RTEK.d1hoso + BBBSta(RowNo).RTEK.d2hoso + BBBSta(RowNo).RTEK.d3hoso

                        uftHigh = BBBSta(RowNo).RTEK.u1futo
                        uftKaz = BBBSta(RowNo).RTEK.u2futo + BBBSta(RowNo).RTEK.u3futo
                        dfHigh = BBBSta(RowNo).RTEK.d1futo
                        dfKaz = BBBSta(RowNo).RTEK.d2futo + BBBSta(RowNo).RTEK.d3futo
                    End If

                    ' Set when a diameter/count mismatch has been reported. It suppresses the
                    ' zero-total warnings further down, so the same gap is not reported twice.
                    Dim errFLG As Boolean = False

                    'NOTE.主筋種類の通し鉄筋・補助鉄筋がともに設定されていない場合【警告】
                    If Not DIACombo.Contains(FKEI) And u1futo + d1futo = 0 And (Not DIACombo.Contains(HKEI) And u1hoso + d1hoso = 0) Then
                        ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љо)
                        ErrorRes = True
                        errFLG = True
                    Else
                        'NOTE.通し鉄筋の本数があり、鉄筋径が設定されていない場合【警告】
                        If u1futo > 0 Or d1futo > 0 Then
                            ' Continuous bars have a count but no valid diameter.
                            If Not DIACombo.Contains(FKEI) Then
                                ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љп)
                                ErrorRes = True
                                errFLG = True
                            End If
                        ElseIf u1futo = 0 And d1futo = 0 Then
                            'NOTE.通し鉄筋の鉄筋径があり、本数が設定されていない場合【警告】
                            If DIACombo.Contains(FKEI) Then
                                ' A valid continuous diameter is given but both top and bottom
                                ' counts are 0.
                                ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љр)
                                ErrorRes = True
                                errFLG = True
                            End If
                        End If

                        '【警告】NOTE.通し鉄筋が設定されておらず、補助鉄筋のみ設定されている場合
                        If u1futo = 0 And d1futo = 0 And Not DIACombo.Contains(FKEI) And (u1hoso > 0 Or d1hoso > 0) And DIACombo.Contains(HKEI) Then
                            ' Only auxiliary bars are set. This warning does not set errFLG, so
                            ' the zero-total checks still run afterwards.
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љс)
                            ErrorRes = True
                        End If

                        '【警告】NOTE.上端の1段目が0本で、2段目以降が設定されている場合
                        If DIACombo.Contains(FKEI) And uftHigh = 0 And uftKaz > 0 Then
                            ' Example: FKEI listed, u1futo = 0, u2futo = 2, u3futo = 0 gives
                            ' uftHigh = 0 and uftKaz = 2, which triggers this warning.
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љт)
                            ErrorRes = True
                        End If

                        '【警告】NOTE.下端の1段目が0本で、2段目以降が設定されている場合
                        If DIACombo.Contains(FKEI) And dfHigh = 0 And dfKaz > 0 Then
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љу)
                            ErrorRes = True
                        End If

                        '【警告】NOTE.補助鉄筋の鉄筋径があり、本数が設定されていない場合
                        If DIACombo.Contains(HKEI) Then
                            ' A valid auxiliary diameter is given, but the auxiliary counts are 0
                            ' on both faces.
                            If u1hoso = 0 And d1hoso = 0 Then
                                ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љф)
                                ErrorRes = True
                                errFLG = True
                            End If
                        End If

                        '【警告】NOTE.補助鉄筋の本数があり、鉄筋径が設定されていない場合
                        If u1hoso + d1hoso > 0 And Not DIACombo.Contains(HKEI) Then
                            ' The counterpart of the check above: auxiliary counts exist without a
                            ' valid diameter. It does not set errFLG.
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љч)
                            ErrorRes = True
                        End If
                    End If

                    If Not errFLG Then
                        '【警告】NOTE.上端鉄筋・下端鉄筋の総計本数が0本の場合【警告】
                        If u1futo + u1hoso = 0 Then
                            ' Top and bottom totals are checked separately, so a face with no bars
                            ' at all warns even when the other face is filled.
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љц)
                            ErrorRes = True
                        End If
                        If d1futo + d1hoso = 0 Then
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.lgp)
                            ErrorRes = True
                        End If
                    End If

                    ' HsArK, HsArH and HsArP hold the key, count and pitch of the STP record for
                    ' the current position.
                    Dim HsArK As String = ""
                    Dim HsArH As Integer = 0
                    Dim HsArP As Double = 0

                    If I = 1 Then
                        HsArK = SCLib4.NoSpc(BBBSta(RowNo).LSTP.Kei)
                        HsArH = BBBSta(RowNo).LSTP.NUM
                        HsArP = BBBSta(RowNo).LSTP.PIT
                    ElseIf I = 2 Then
                        HsArK = SCLib4.NoSpc(BBBSta(RowNo).CSTP.Kei)
                        HsArH = BBBSta(RowNo).CSTP.NUM
                        HsArP = BBBSta(RowNo).CSTP.PIT
                    ElseIf I = 3 Then
                        HsArK = SCLib4.NoSpc(BBBSta(RowNo).RSTP.Kei)
                        HsArH = BBBSta(RowNo).RSTP.NUM
                        HsArP = BBBSta(RowNo).RSTP.PIT
                    End If

                    'VALUE.指定無パターン
                    'VALUE.確定
                    If HsArK = "" And HsArH < 2 And HsArP = 0 Then
                        ' All three fields empty or at their minimum counts as nothing specified
                        ' and gives a single warning. Example: key "", count 1, pitch 0 lands
                        ' here, because the count test is < 2 while the branch below tests < 1.
                        ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љш)
                        ErrorRes = True
                    Else
                        '[鉄筋記号]
                        Dim MsgHsW As String = ""
                        'VALUE.確定
                        If Not DIACombo2.Contains(HsArK) Then
                            ' The key is checked against DIACombo2, so HIGHBAR entries are
                            ' accepted here as well as plain diameters.
                            MsgHsW = MsgHsW & di.Љщ
                        End If
                        'VALUE.確定
                        If HsArH < 1 Then
                            MsgHsW = MsgHsW & di.Љъ
                        End If
                        'VALUE.確定
                        If HsArP = 0 Then
                            MsgHsW = MsgHsW & di.Љы
                        End If

                        If MsgHsW <> "" Then
                            ' Substring(1) drops the leading character of the combined fragments.
                            ' Example: key "", count 0, pitch 100 gives Љщ & Љъ here, minus its
                            ' first character.
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & MsgHsW.Substring(1) & di.Љь)
                            ErrorRes = True
                        End If
                    End If

                    '[表皮筋]-----------------------------------------------
                    If I = 1 Then
                        ' Skin rebar is checked once per row, at I = 1. A listed HARK needs HARD >
                        ' 0, and an unlisted HARK needs HARD = 0. HARK is compared as stored,
                        ' without NoSpc.
                        Dim isError As Boolean = False
                        'NOTE.[標準]
                        If DIACombo.Contains(BBBSta(RowNo).HARK) And BBBSta(RowNo).HARD = 0 Then
                            isError = True
                        ElseIf Not DIACombo.Contains(BBBSta(RowNo).HARK) And BBBSta(RowNo).HARD > 0 Then
                            isError = True
                        End If
                        If isError Then
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љл & WarnMsg & di.Љэ)
                            ErrorRes = True
                        End If

                    End If

                Next
            End If

            ' The steel block follows the same per-position scheme as the RC block, driven by
            ' TypeS instead of TypeRC.
            If (BBBSta(RowNo).ST = 2 Or BBBSta(RowNo).ST = 3) Then

                Select Case BBBSta(RowNo).TypeS
                    Case di.apj, di.ρ, di.τ 'OK
                    Case Else
                        ResMessage.AddError(di.Јм & RowNo & di.Љю)
                        ErrorFlg = True
                End Select

                For I As Integer = 1 To 3

                    Dim WarnMsg As String = ""

                    ' This repeats the RC block's loop limits and labels: di.apj stops after L,
                    ' di.ρ after C, and di.τ or an unrecognised TypeS covers all three positions.
                    Select Case BBBSta(RowNo).TypeS
                        Case di.apj
                            WarnMsg = di.Љж
                            If (I >= 2) Then
                                Exit For
                            End If
                        Case di.ρ
                            If (I = 1) Then WarnMsg = di.Љз
                            If (I = 2) Then WarnMsg = di.Љи
                            If (I = 3) Then
                                Exit For
                            End If
                        Case di.τ
                            If (I = 1) Then WarnMsg = di.Љй
                            If (I = 2) Then WarnMsg = di.Љи
                            If (I = 3) Then WarnMsg = di.Љк
                    End Select

                    ' Chooses the allowed-code set by position. I = 1 under a TypeS other than
                    ' di.apj falls to the Else branch, which tests LShape.KEI against the
                    ' R-position set.
                    If I = 1 And BBBSta(RowNo).TypeS = di.apj Then
                        'VALUE.確定
                        If Not NomalUporDown.Contains(BBBSta(RowNo).LShape.KEI) Then
                            ResMessage.AddError(di.Јм & RowNo & di.Љя & WarnMsg & di.Љё)
                            ErrorFlg = True
                        End If
                    ElseIf I = 2 Then
                        'VALUE.確定
                        If Not NomalSymmetry.Contains(BBBSta(RowNo).CShape.KEI) Then
                            ResMessage.AddError(di.Јм & RowNo & di.Љя & WarnMsg & di.Љё)
                            ErrorFlg = True
                        End If
                    Else
                        'VALUE.確定
                        If Not CirclesymmetryFW.Contains(If(I = 3, BBBSta(RowNo).RShape.KEI, BBBSta(RowNo).LShape.KEI)) Then
                            ' For I = 3 this tests RShape. For I = 1 with a non-di.apj TypeS it
                            ' tests LShape, through the If operator.
                            ResMessage.AddError(di.Јм & RowNo & di.Љя & WarnMsg & di.Љё)
                            ErrorFlg = True
                        End If
                    End If
                    'VALUE.確定

                    Dim LsKEI As String = ""
                    ' Loads the current position's shape fields into common locals, so the code
                    ' and dimension checks below are written once for L, C and R.
                    Dim LsH As Double = 0.0
                    Dim LsB As Double = 0.0
                    Dim LsTW As Double = 0.0
                    Dim LsTF As Double = 0.0
                    Dim LsR As Double = 0.0
                    Dim LsM As Double = 0.0

                    If I = 1 Then
                        LsKEI = BBBSta(RowNo).LShape.KEI
                        LsH = BBBSta(RowNo).LShape.hH
                        LsB = BBBSta(RowNo).LShape.bB
                        LsTW = BBBSta(RowNo).LShape.tW
                        LsTF = BBBSta(RowNo).LShape.tF
                        LsR = BBBSta(RowNo).LShape.Rr
                        LsM = BBBSta(RowNo).LShape.MM
                    ElseIf I = 2 Then
                        LsKEI = BBBSta(RowNo).CShape.KEI
                        LsH = BBBSta(RowNo).CShape.HH
                        LsB = BBBSta(RowNo).CShape.BB
                        LsTW = BBBSta(RowNo).CShape.TW
                        LsTF = BBBSta(RowNo).CShape.TF
                        LsR = BBBSta(RowNo).CShape.RR
                        LsM = BBBSta(RowNo).CShape.MM
                    ElseIf I = 3 Then
                        LsKEI = BBBSta(RowNo).RShape.Kei
                        LsH = BBBSta(RowNo).RShape.hH
                        LsB = BBBSta(RowNo).RShape.bB
                        LsTW = BBBSta(RowNo).RShape.tW
                        LsTF = BBBSta(RowNo).RShape.tF
                        LsR = BBBSta(RowNo).RShape.Rr
                        LsM = BBBSta(RowNo).RShape.MM
                    End If

                    'NOTE.記号の選択肢表に当該記号がない場合.
                    Dim Msg As String = ""
                    ' Membership is tested against the same three sets as the checks above, so an
                    ' unlisted code yields two errors for the position, this one quoting the code
                    ' itself.
                    If BBBSta(RowNo).TypeS = di.apj Then
                        Select Case LsKEI
                            Case di.Θ : Case di.ψ : Case di.ω : Case di.χ : Case di.asq
                            Case di.aig : Case di.asj : Case di.alx : Case di.asm : Case di.τ : Case di.aso : Case di.ait : Case di.aih
                            Case Else : Msg &= LsKEI
                        End Select

                    ElseIf I = 2 Then
                        Select Case LsKEI
                            Case di.Θ : Case di.ψ : Case di.ω : Case di.χ : Case di.asq
                            Case di.aig : Case di.asj : Case di.alx : Case di.asm : Case di.τ : Case di.aso : Case di.bgx
                            Case Else : Msg &= LsKEI
                        End Select
                    Else
                        Select Case LsKEI
                            Case di.Θ : Case di.ψ : Case di.ω : Case di.χ : Case di.asq
                            Case di.aig : Case di.asj : Case di.alx : Case di.asm : Case di.τ : Case di.aso
                            Case Else : Msg &= LsKEI
                        End Select
                    End If

                    If Msg <> "" Then
                        ResMessage.AddError(di.Јм & RowNo & di.Љя & WarnMsg & di.Љђ & LsKEI & di.Љѓ)
                        ErrorFlg = True
                    End If

                    '[主筋]-----------------------------------------------
                    'VALUE.確定

                    Msg = ""
                    ' Required dimensions depend on the shape code. The first group needs H, B, TW
                    ' and TF nonzero and R not negative. di.aih needs only H and TW. The last
                    ' group needs H, B, TW and TF. Other codes get no dimension check here.
                    Select Case LsKEI
                        Case di.Θ, di.ψ, di.ω, di.bgx
                            If LsH = 0.0 Then Msg &= di.Јѕ
                            If LsB = 0.0 Then Msg &= di.Јі
                            If LsTW = 0.0 Then Msg &= di.Јї
                            If LsTF = 0.0 Then Msg &= di.Јј
                            If LsR < 0.0 Then Msg &= di.Јљ
                        Case di.aih
                            If LsH = 0.0 Then Msg &= di.Јѕ
                            If LsTW = 0.0 Then Msg &= di.Јї
                        Case di.χ, di.aig, di.ait
                            If LsH = 0.0 Then Msg &= di.Јѕ
                            If LsB = 0.0 Then Msg &= di.Јі
                            If LsTW = 0.0 Then Msg &= di.Јї
                            If LsTF = 0.0 Then Msg &= di.Јј
                    End Select

                    If Msg <> "" Then
                        ' As with the stirrup message, Substring(1) removes the leading character
                        ' of the joined field fragments.
                        ResMessage.AddError(di.Јм & RowNo & di.Љя & WarnMsg & di.Љє & Msg.Substring(1) & di.Јь)
                        ErrorFlg = True
                    End If


                    '[MarginBBB]-----------------------------------------------
                    If I = 1 Then
                        ' Only KEI, H, B, TW and TF are compared; R and M differences are ignored.
                        ' The ElseIf chain stops at the first differing field, and the warning
                        ' appears only when LLLS is 0.
                        If BBBSta(RowNo).TypeS <> di.apj Then
                            Dim isDiff As Boolean = False
                            If BBBSta(RowNo).LShape.KEI <> BBBSta(RowNo).CShape.KEI Then
                                isDiff = True
                            ElseIf BBBSta(RowNo).LShape.hH <> BBBSta(RowNo).CShape.HH Then
                                isDiff = True
                            ElseIf BBBSta(RowNo).LShape.bB <> BBBSta(RowNo).CShape.BB Then
                                isDiff = True
                            ElseIf BBBSta(RowNo).LShape.tW <> BBBSta(RowNo).CShape.TW Then
                                isDiff = True
                            ElseIf BBBSta(RowNo).LShape.tF <> BBBSta(RowNo).CShape.TF Then
                                isDiff = True
                            End If
                            If isDiff AndAlso BBBSta(RowNo).LLLS = 0 Then
                                ResMessage.AddWarning(di.Јм & RowNo & di.Љя & WarnMsg & di.Љн)
                                ErrorRes = True
                            End If
                        End If
                    ElseIf I = 3 Then
                        ' Mirrors the L-to-C comparison for R, gated by RLLS. It runs only when
                        ' the loop reaches I = 3.
                        Dim isDiff As Boolean = False
                        If BBBSta(RowNo).RShape.Kei <> BBBSta(RowNo).CShape.KEI Then
                            isDiff = True
                        ElseIf BBBSta(RowNo).RShape.hH <> BBBSta(RowNo).CShape.HH Then
                            isDiff = True
                        ElseIf BBBSta(RowNo).RShape.bB <> BBBSta(RowNo).CShape.BB Then
                            isDiff = True
                        ElseIf BBBSta(RowNo).RShape.tW <> BBBSta(RowNo).CShape.TW Then
                            isDiff = True
                        ElseIf BBBSta(RowNo).RShape.tF <> BBBSta(RowNo).CShape.TF Then
                            isDiff = True
                        End If
                        If isDiff AndAlso BBBSta(RowNo).RLLS = 0 Then
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љя & WarnMsg & di.Љн)
                            ErrorRes = True
                        End If
                    End If

                    '[M]-----------------------------------------------

                    If LsKEI <> "" And LsKEI <> di.bgx Then
                        ' Rows with an empty code or di.bgx skip the material lookup.
                        Dim mFlag As Boolean = False

                        'NOTE.材料の値が鋼材一覧に存在しない場合、警告.
                        For cnt As Integer = 1 To UBound(KhozaiCombo)
                            ' A linear scan from index 1 that compares the Double MM values for
                            ' exact equality. The first match ends the search.
                            If KhozaiCombo(cnt).MM = LsM Then
                                mFlag = True
                                Exit For
                            End If
                        Next

                        If Not mFlag Then
                            ResMessage.AddWarning(di.Јм & RowNo & di.Љя & WarnMsg & di.Љѕ)
                            ErrorRes = True
                        End If
                    End If

                Next

                '[配置位置の一覧表のとおり]-----------------------------------------------

                If BBBSta(RowNo).SRot >= 360 Or BBBSta(RowNo).SRot < 0 Then
                    ' SRot must lie in the half-open range from 0 up to, but not including, 360.
                    ' Example: 360 fails and 359.9 passes.
                    ResMessage.AddError(di.Јм & RowNo & di.Љі)
                    ErrorFlg = True
                End If

            End If

            '---------------------------
            If ErrorRes Then
                ' The error assignment comes second, so a row with both warnings and errors ends
                ' at 2.
                ErrorNo(RowNo) = 1
            End If

            If ErrorFlg Then
                ErrorNo(RowNo) = 2
            End If

        Next

        'NOTE.梁断面の符号称が同じ場合、エラー.
        Dim tkList As New List(Of String)
        ' Compares every pair of collected symbols once, which is quadratic in row count. Example:
        ' rows 2, 5 and 7 sharing one symbol all get ErrorNo 2, while tkList limits the error
        ' message to one per symbol.
        For I As Integer = 0 To DanmenList.Count - 2
            Dim insideI As Integer = I + 1
            For J As Integer = insideI To DanmenList.Count - 1
                If DanmenList(I) = DanmenList(J) Then
                    ErrorNo(lineNo(I)) = 2
                    ErrorNo(lineNo(J)) = 2
                    If Not tkList.Contains(DanmenList(I)) Then
                        tkList.Add(DanmenList(I))
                        ResMessage.AddError(di.Јђ & DanmenList(I) & di.Јѓ)
                    End If
                End If
            Next
        Next
        '---------------------------
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ' The code is 1 for warnings only, 2 for errors only, 3 for both and 0 for neither,
            ' matching the documented return values.
            RES_CHK_FLAG = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            RES_CHK_FLAG = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            RES_CHK_FLAG = 3
        Else
            RES_CHK_FLAG = 0
        End If

        Return RES_CHK_FLAG

    End Function

End Class
