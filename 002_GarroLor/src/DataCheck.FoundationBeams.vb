' Validates an array of foundation beam records and collects the findings into a ReturnMessage.
' Each row also gets a severity in ErrorNo. Rows are read from index 1 upward. Rectangular rows
' are checked section by section for dimensions, main and sub bar counts against known diameters,
' stirrups and one hoop reinforcement entry. After every row is checked, codes are compared
' pairwise to find duplicates. The function result sums up all messages: 0 for none, 1 for
' warnings only, 2 for errors only, 3 for both.
Option Strict Off
Option Explicit On

Imports SCLib4.CLIB
Imports SBIMtool.SBToolBase

Partial Public Class DataCheck

    ''' <summary>基礎梁データチェック</summary>
    Public Shared Function CheckFBBSta(FBBSTA() As GGGSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        ' The message object is always replaced, even if the caller passed one, so the counts
        ' tested at the end cover only this call's findings.
        ResMessage = New ReturnMessage
        ' The new array's index 0 is never written, because every loop below indexes rows from 1
        ' to UBound(FBBSTA).
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(FBBSTA))
        Dim db As New DB(JobFile)
        Dim RebarDiameter() As String = RebarDiameterList(False).ToArray() '鉄筋径リスト
        ' Starts as the same list as RebarDiameter and is then extended with the HIGHBAR names.
        ' Only the stirrup diameter check uses this extended list; main bars, sub bars and hoop
        ' bars are checked against RebarDiameter alone.
        Dim RebarDiameterName() As String = RebarDiameterList(False).ToArray() '鉄筋径リスト
        Dim DanHIGHBAR() As HIGHBARxStructure = Nothing '外国規格鉄筋データ
        Dim FBBSTAFugoList As New List(Of String) 'データ符号リスト
        Dim FBBSTARowList As New List(Of Integer) '行リスト

        '対象が外国規格の鉄筋径の場合
        If db.ReadHIGHBAR(DanHIGHBAR) = 0 Then

            ' The HIGHBAR entries from index 1 onward are appended after the last existing name.
            ' For example, 10 names (TmpNum = 9) and 4 HIGHBAR entries resize the array to index
            ' 12, and entries 1 to 3 fill slots 10 to 12.
            Dim TmpNum As Integer = RebarDiameterName.Length - 1
            ReDim Preserve RebarDiameterName(TmpNum + (DanHIGHBAR.Length - 1))

            For k As Integer = 1 To DanHIGHBAR.Length - 1
                ' Each appended name is KeiM followed by the text form of KeiS.
                RebarDiameterName(TmpNum + k) = DanHIGHBAR(k).KeiM + CStr(DanHIGHBAR(k).KeiS)
            Next
        End If

        '基礎梁データチェック
        For n As Integer = 1 To UBound(FBBSTA)

            ' These per-row flags are turned into the ErrorNo severity once all checks on the row
            ' have run.
            Dim ErrF As Boolean = False
            Dim WarningF As Boolean = False

            ' With RefFlag set, the empty-code error is skipped and no codes are collected, so the
            ' duplicate check at the end finds nothing to compare.
            If Not RefFlag Then
                '符号存在チェック
                If FBBSTA(n).Fugo = "" Then
                    ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)))
                    ErrF = True
                End If
                ' Empty codes are collected too, so two rows with empty codes are also reported as
                ' duplicates.
                FBBSTAFugoList.Add(FBBSTA(n).Fugo)
                ' Keeps the row number in step with the code list, so a duplicate found by list
                ' position can be mapped back to its ErrorNo row.
                FBBSTARowList.Add(n)
            End If

            If FBBSTA(n).Fugo.Length > 32 Then
                '符号文字数チェック
                ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_5.Replace("$L$", CStr(32)))
                ErrF = True
            End If

            ' Section, bar and stirrup checks apply only when ST is 1 or 3. Rows with other ST
            ' values get only the code checks and the duplicate check.
            If FBBSTA(n).ST = 1 Or FBBSTA(n).ST = 3 Then
                '矩形梁の時

                '配筋形式
                Select Case FBBSTA(n).TypeRC
                    Case ab.di.apj, ab.di.ρ, ab.di.τ
                    Case Else
                        ' An unknown TypeRC matches none of the branches below, so MsgName stays
                        ' empty and all three sections k = 1 to 3 are still checked.
                        ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_11)
                        ErrF = True
                End Select

                ' k selects the section: 1 is left, 2 is centre, 3 is right. apj checks only
                ' section 1, ρ checks sections 1 and 2, and τ checks all three. Each type uses its
                ' own part names in the messages.
                For k As Integer = 1 To 3

                    Dim MsgName As String = ""
                    If FBBSTA(n).TypeRC = ab.di.apj Then
                        MsgName = ab.Err.PartName1
                        If k >= 2 Then Exit For
                    ElseIf FBBSTA(n).TypeRC = ab.di.ρ Then

                        If k = 1 Then MsgName = ab.Err.PartName2
                        If k = 2 Then MsgName = ab.Err.PartName3
                        If k = 3 Then Exit For
                    ElseIf FBBSTA(n).TypeRC = ab.di.τ Then

                        If k = 1 Then MsgName = ab.Err.PartName5
                        If k = 2 Then MsgName = ab.Err.PartName3
                        If k = 3 Then MsgName = ab.Err.PartName4

                    End If


                    If k = 1 Then
                        '左-幅、長さ
                        If FBBSTA(n).LBB = 0R Or FBBSTA(n).LDD = 0 Then
                            ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_14)
                            ErrF = True
                        End If

                    ElseIf k = 2 Then
                        '中央-幅、長さ
                        If FBBSTA(n).CBB = 0R Or FBBSTA(n).CDD = 0 Then
                            ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_14)
                            ErrF = True
                        End If
                    ElseIf k = 3 Then
                        '右-幅、長さ
                        If FBBSTA(n).RBB = 0R Or FBBSTA(n).RDD = 0 Then
                            ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_14)
                            ErrF = True
                        End If
                    End If

                    If k = 1 Then
                        '左-長さエラー
                        If Not FBBSTA(n).TypeRC = ab.di.apj Then
                            ' For non-apj types, a left section that differs from the centre in
                            ' width or depth needs a nonzero LLLRC. If LLLRC is 0, a warning is
                            ' raised. For example, LBB 400 with CBB 350 and LLLRC 0 gives a
                            ' warning.
                            If Not FBBSTA(n).LBB = FBBSTA(n).CBB OrElse Not FBBSTA(n).LDD = FBBSTA(n).CDD Then
                                If (FBBSTA(n).LLLRC = 0R) Then
                                    ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_15)
                                    WarningF = True
                                End If
                            End If
                        End If
                    ElseIf k = 3 Then
                        '右-長さエラー
                        If Not FBBSTA(n).RBB = FBBSTA(n).CBB OrElse Not FBBSTA(n).RDD = FBBSTA(n).CDD Then
                            If (FBBSTA(n).RLLRC = 0R) Then
                                ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_15)
                                WarningF = True
                            End If
                        End If
                    End If

                    Dim FKEI As String = "" '主筋鉄筋径
                    Dim HKEI As String = "" '副筋鉄筋径

                    ' The totals add the three layers (1 to 3) of the chosen section. The MU/S1
                    ' pairs split off layer 1 from layers 2 and 3, for the end-bar checks further
                    ' down.
                    Dim UFUTOAL As Integer = 0 '上端筋数
                    Dim UHOSOAL As Integer = 0 '上端補助筋数
                    Dim DFUTOAL As Integer = 0 '下端筋数
                    Dim DHOSOAL As Integer = 0 '下端補助筋数

                    Dim UFUTOMU As Integer = 0
                    Dim UFUTOS1 As Integer = 0
                    Dim DFUTOMU As Integer = 0
                    Dim DFUTOS1 As Integer = 0

                    If k = 1 Then
                        '左-主筋、副筋径

                        FKEI = NoSpc(FBBSTA(n).LTEK.FKEI)
                        HKEI = NoSpc(FBBSTA(n).LTEK.HKEI)

                        UFUTOAL += FBBSTA(n).LTEK.u1futo + FBBSTA(n).LTEK.u2futo + FBBSTA(n).LTEK.u3futo
                        UHOSOAL += FBBSTA(n).LTEK.u1hoso + FBBSTA(n).LTEK.u2hoso + FBBSTA(n).LTEK.u3hoso
                        DFUTOAL += FBBSTA(n).LTEK.d1futo + FBBSTA(n).LTEK.d2futo + FBBSTA(n).LTEK.d3futo
                        DHOSOAL += FBBSTA(n).LTEK.d1hoso + FBBSTA(n).LTEK.d2hoso + FBBSTA(n).LTEK.d3hoso

                        UFUTOMU = FBBSTA(n).LTEK.u1futo
                        UFUTOS1 = FBBSTA(n).LTEK.u2futo + FBBSTA(n).LTEK.u3futo
                        DFUTOMU = FBBSTA(n).LTEK.d1futo
                        DFUTOS1 = FBBSTA(n).LTEK.d2futo + FBBSTA(n).LTEK.d3futo


                    ElseIf k = 2 Then
                        '中央-主筋、副筋径
                        FKEI = NoSpc(FBBSTA(n).CTEK.FKEI)
                        HKEI = NoSpc(FBBSTA(n).CTEK.HKEI)

                        UFUTOAL += FBBSTA(n).CTEK.u1futo + FBBSTA(n).CTEK.u2futo + FBBSTA(n).CTEK.u3futo
                        UHOSOAL += FBBSTA(n).CTEK.u1hoso + FBBSTA(n).CTEK.u2hoso + FBBSTA(n).CTEK.u3hoso
                        DFUTOAL += FBBSTA(n).CTEK.d1futo + FBBSTA(n).CTEK.d2futo + FBBSTA(n).CTEK.d3futo
                        DHOSOAL += FBBSTA(n).CTEK.d1hoso + FBBSTA(n).CTEK.d2hoso + FBBSTA(n).CTEK.d3hoso

                        UFUTOMU = FBBSTA(n).CTEK.u1futo
                        UFUTOS1 = FBBSTA(n).CTEK.u2futo + FBBSTA(n).CTEK.u3futo
                        DFUTOMU = FBBSTA(n).CTEK.d1futo
                        DFUTOS1 = FBBSTA(n).CTEK.d2futo + FBBSTA(n).CTEK.d3futo

                    ElseIf k = 3 Then
                        '右-主筋、副筋径
                        FKEI = NoSpc(FBBSTA(n).RTEK.FKEI)
                        HKEI = NoSpc(FBBSTA(n).RTEK.HKEI)

                        UFUTOAL += FBBSTA(n).RTEK.u1futo + FBBSTA(n).RTEK.u2futo + FBBSTA(n).RTEK.u3futo
                        UHOSOAL += FBBSTA(n).RTEK.u1hoso + FBBSTA(n).RTEK.u2hoso + FBBSTA(n).RTEK.u3hoso
                        DFUTOAL += FBBSTA(n).RTEK.d1futo + FBBSTA(n).RTEK.d2futo + FBBSTA(n).RTEK.d3futo
                        DHOSOAL += FBBSTA(n).RTEK.d1hoso + FBBSTA(n).RTEK.d2hoso + FBBSTA(n).RTEK.d3hoso


                        UFUTOMU = FBBSTA(n).RTEK.u1futo
                        UFUTOS1 = FBBSTA(n).RTEK.u2futo + FBBSTA(n).RTEK.u3futo
                        DFUTOMU = FBBSTA(n).RTEK.d1futo
                        DFUTOS1 = FBBSTA(n).RTEK.d2futo + FBBSTA(n).RTEK.d3futo
                    End If

                    ' Fn marks a section whose diameter and count do not agree. When set, it
                    ' suppresses the separate top and bottom count warnings, so the same fault is
                    ' not reported twice.
                    Dim Fn As Boolean = False
                    '主筋-鉄筋径の存在チェック
                    If Not RebarDiameter.Contains(FKEI) And
                       (UFUTOAL + DFUTOAL) = 0 And
                       Not RebarDiameter.Contains(HKEI) And
                       (UHOSOAL + DHOSOAL) = 0 Then

                        ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_7)
                        WarningF = True
                        Fn = True

                    Else
                        ' A main diameter mismatch is checked in both directions: bars counted
                        ' with an unknown diameter, or a known diameter with no bars counted.
                        If (UFUTOAL > 0 Or DFUTOAL > 0) Then
                            If Not RebarDiameter.Contains(FKEI) Then
                                '上弦主筋・下弦-鉄筋径の存在チェック
                                ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_17)
                                WarningF = True
                                Fn = True
                            End If
                        ElseIf (UFUTOAL = 0 And DFUTOAL = 0) Then
                            If RebarDiameter.Contains(FKEI) Then
                                ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_16)
                                WarningF = True
                                Fn = True
                            End If
                        End If

                        '上弦主筋・下弦-鉄筋径の存在チェック
                        If (UFUTOAL = 0 And DFUTOAL = 0 And Not RebarDiameter.Contains(FKEI)) Then
                            If (UHOSOAL > 0 Or DHOSOAL > 0) And RebarDiameter.Contains(HKEI) Then
                                '上弦主筋・下弦-鉄筋径の存在チェック
                                ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_29)
                                WarningF = True

                            End If
                        End If

                        If RebarDiameter.Contains(FKEI) Then
                            ' If layer 1 has no top bars while layers 2 or 3 have some, a warning
                            ' is raised. For example, u1futo = 0 and u2futo = 2 triggers it. This
                            ' is checked only when the main diameter is known.
                            If UFUTOMU = 0 Then
                                If UFUTOS1 > 0 Then
                                    '上端付加筋で端部筋がない場合
                                    ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_31)
                                    WarningF = True

                                End If
                            End If
                        End If
                        If RebarDiameter.Contains(FKEI) Then
                            If DFUTOMU = 0 Then
                                If DFUTOS1 > 0 Then
                                    '下端付加筋で端部筋がない場合
                                    ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_32)
                                    WarningF = True

                                End If
                            End If
                        End If

                        '副筋-鉄筋径の存在チェック
                        If RebarDiameter.Contains(HKEI) Then
                            If UHOSOAL = 0 And DHOSOAL = 0 Then
                                ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_20)
                                WarningF = True
                                Fn = True
                            End If
                        End If

                        '副筋数-鉄筋径の存在チェック
                        If ((UHOSOAL + DHOSOAL) > 0 And Not RebarDiameter.Contains(HKEI)) Then
                            ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_21)
                            WarningF = True
                        End If
                    End If

                    If Fn = False Then

                        '上端筋数のチェック
                        If (UFUTOAL + UHOSOAL) = 0 Then
                            ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) +
                                                  ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number10_7)
                            WarningF = True
                        End If

                        '下端筋数のチェック
                        If (DFUTOAL + DHOSOAL) = 0 Then
                            ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) +
                                                  ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number10_8)
                            WarningF = True
                        End If

                    End If

                    Dim SKEI As String = "" 'スターラップ鉄筋径
                    Dim SL As Integer = 0 'スターラップ条数
                    Dim SP As Double = 0 'スターラップピッチ

                    ' Stirrup data is read separately for each section, like the bar data. Unlike
                    ' FKEI and HKEI, it is never tested against RebarDiameter.
                    If k = 1 Then
                        '左-スラーラップ
                        SKEI = NoSpc(FBBSTA(n).LSTP.KEI)
                        SL = FBBSTA(n).LSTP.NUM
                        SP = FBBSTA(n).LSTP.PIT

                    ElseIf k = 2 Then
                        '中央-スラーラップ
                        SKEI = NoSpc(FBBSTA(n).CSTP.KEI)
                        SL = FBBSTA(n).CSTP.NUM
                        SP = FBBSTA(n).CSTP.PIT

                    ElseIf k = 3 Then
                        '右-スラーラップ
                        SKEI = NoSpc(FBBSTA(n).RSTP.KEI)
                        SL = FBBSTA(n).RSTP.NUM
                        SP = FBBSTA(n).RSTP.PIT
                    End If
                    ' This branch catches a stirrup left wholly blank: no diameter, fewer than 2
                    ' legs and a zero pitch. A row with 1 leg still lands here, while the Else
                    ' branch flags only fewer than 1 leg. For example, SKEI blank, SL = 1 and SP =
                    ' 0 gives the single 9_30 warning.
                    If SKEI = "" And SL < 2 And SP = 0R Then
                        ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_30)
                        WarningF = True
                    Else
                        '主筋鉄筋用部品鉄筋径のD存在チェック
                        Dim Msg As String = ""
                        ' Each failing stirrup item adds its own fragment, and all fragments are
                        ' joined into one warning. Substring(1) drops the first character of the
                        ' joined text before the closing fragment 9_30_4 is appended.
                        If Not RebarDiameterName.Contains(SKEI) Then
                            Msg += ab.Err.Number9_30_1
                        End If
                        If SL < 1 Then
                            Msg += ab.Err.Number9_30_2
                        End If
                        If SP = 0 Then
                            Msg += ab.Err.Number9_30_3
                        End If
                        If Not Msg = "" Then
                            ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + Msg.Substring(1) + ab.Err.Number9_30_4)
                            WarningF = True
                        End If
                    End If

                    ' The hoop reinforcement fields belong to the whole beam, not to a section, so
                    ' they are checked once, on the left pass.
                    If k = 1 Then
                        '左-あばら筋用補強筋
                        Dim FlagW As Boolean = False
                        ' Diameter and count must agree. A known diameter with a zero count warns,
                        ' and so does an unknown diameter with a positive count. HARK is compared
                        ' without first removing spaces.
                        If RebarDiameter.Contains(FBBSTA(n).HARK) And FBBSTA(n).HARD = 0 Then
                            FlagW = True
                        ElseIf Not RebarDiameter.Contains(FBBSTA(n).HARK) And FBBSTA(n).HARD > 0 Then
                            FlagW = True
                        End If

                        If FlagW = True Then
                            ResMessage.AddWarning(ab.Err.Number9_1.Replace("$L$", CStr(n)) + ab.Err.Number9_13.Replace("$YCR$", MsgName) + ab.Err.Number9_33)
                            WarningF = True
                        End If
                    End If
                Next
            End If

            ' A passed ErrorNo must be sized to at least UBound(FBBSTA) whenever a row can be
            ' flagged. Rows with no findings keep whatever value the caller passed in.
            If WarningF = True Then '警告
                ' Setting 1 first and then 2 makes an error outrank a warning on the same row.
                ErrorNo(n) = 1
            End If
            If ErrF = True Then 'エラーの場合（警告のみなら上書きされない）
                ErrorNo(n) = 2
            End If

        Next

        ' Starts as an empty array. It collects each duplicated code once, so the error message is
        ' added only the first time that code is found.
        Dim uc9n(-1) As String

        '重複データのチェック
        For i As Integer = 0 To FBBSTAFugoList.Count - 2
            ' Every pair is compared once. Three rows sharing a code form three pairs, so all
            ' three rows are marked 2, but only one message is added for that code.
            For j As Integer = i + 1 To FBBSTAFugoList.Count - 1

                If FBBSTAFugoList(i) = FBBSTAFugoList(j) Then

                    ' A duplicate marks both rows as errors, even rows that were clean before.
                    ' This overwrites any earlier warning value of 1.
                    ErrorNo(FBBSTARowList(i)) = 2 'エラー
                    ErrorNo(FBBSTARowList(j)) = 2 'エラー
                    If uc9n.Contains(FBBSTAFugoList(i)) = False Then
                        ReDim Preserve uc9n(uc9n.Length)
                        uc9n(uc9n.Length - 1) = FBBSTAFugoList(i)
                        ' Here the $L$ placeholder is filled with the duplicated code itself,
                        ' where the per-row messages above fill it with the row number.
                        ResMessage.AddError(ab.Err.Number9_1.Replace("$L$", FBBSTAFugoList(i)) + ab.Err.Number9_3)
                    End If

                End If
            Next
        Next

        ' The result depends only on which message lists are non-empty, not on ErrorNo. A row
        ' marked only by the duplicate check still counts as an error, because one duplicate
        ' message is always added per duplicated code.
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

End Class
