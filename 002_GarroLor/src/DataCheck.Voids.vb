' Checks an array of VOIDSTAxStructure records row by row, adds error and warning messages to a
' ReturnMessage, and records a status for each row in the ErrorNo array. Each row from index 1
' upward goes through the same checks: its Fugo (empty, too long, or already used in
' JobData.SSSSTA), then HATU, HTyp, the VPAT/VBBB/VDDD/VPIT fields, the KEI/NUM and KEI/PIT pairs
' of each face group, and finally the SATU values chosen by HTyp. While the loop runs it stores
' Fugo and HATU values in lists. After the loop, two passes over those lists mark rows that share
' a Fugo, or share both a HATU and a Fugo. The return code depends only on how many error and
' warning messages were collected.
Option Explicit On

Imports SCLib4.SCConv

Partial Public Class DataCheck

#Region "記録断面チェック関数"
    ''' <summary>
    ''' 記録断面データのエラーチェック関数
    ''' </summary>
    ''' <param name="VOIDSta">(IN)記録断面データ</param>
    ''' <param name="ErrorNo">(OUT)エラー番号</param>
    ''' <param name="ResMessage">(OUT)エラーまたは警告メッセージ構造体</param>
    ''' <returns>0=Normal,1=Warning,2=Error,3=Error&amp;Warning</returns>
    Public Shared Function CheckVOIDSta(ByVal VOIDSta() As FileFormat.VOIDSTAxStructure,
        Optional ByRef ErrorNo() As Integer = Nothing,
        Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal FugoCheck As Boolean = True,
        Optional ByVal AtuCheck As Boolean = True, Optional ByVal RefFlag As Boolean = False) As Integer

        ' ResMessage is always replaced with a new object, so messages already in the caller's
        ' object are dropped. The return code at the end therefore counts only messages added by
        ' this call.
        ResMessage = New ReturnMessage
        ' When the caller omits ErrorNo, it is sized to UBound(VOIDSta) so that ErrorNo(i) lines
        ' up with VOIDSta(i). A caller-supplied array is used as it is. Its entries are only ever
        ' raised to 1 or 2 and never reset to 0, so a row with no findings keeps whatever value it
        ' already held.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(VOIDSta))
        ' Every KEI field below is tested against this array with Contains, which is an exact,
        ' case-sensitive string match. A diameter string that differs only in spacing or width
        ' from an entry counts as not listed.
        Dim strKEI() As String = BasicTool.RebarDiameterList(False).ToArray
        Dim TempKEIY As New List(Of String)({FileFormat.Itigen.RectType1, FileFormat.Itigen.YType2, FileFormat.Itigen.FlangeType2})
        Dim TempKEIX As New List(Of String)({FileFormat.Itigen.XType1, FileFormat.Itigen.XType2})
        ' Fugo and FugoNo are parallel lists filled only when RefFlag is False. Entry k holds the
        ' mark and the row index of the k-th checked row, so the duplicate passes can map list
        ' positions back to rows in ErrorNo.
        Dim Fugo As New List(Of String)        '符号リスト
        Dim FugoNo As New List(Of Integer)     '符号の断面番号リスト
        ' HATU and HATUNo get one entry for every row whatever RefFlag is. When RefFlag is False
        ' they therefore line up position by position with Fugo, which the HATU duplicate pass
        ' relies on.
        Dim HATU As New List(Of Double)        'ATUのリスト
        Dim HATUNo As New List(Of Integer)     'ATUの断面番号リスト

        ' The loop starts at 1, so element 0 is never checked. An array holding only element 0
        ' adds no messages, and the function returns 0.
        For i As Integer = 1 To UBound(VOIDSta)

            ' These flags are reset for each row and are turned into the row's ErrorNo value only
            ' at the end of the iteration.
            Dim bError As Boolean = False
            Dim bWarning As Boolean = False

            ' With RefFlag True, the Fugo existence and clash checks and the Fugo recording are
            ' skipped. The Fugo list then stays empty, so the Fugo duplicate pass runs no
            ' iterations.
            If RefFlag = False Then

                '#0531#符号の存在チェック
                If VOIDSta(i).Fugo = "" And FugoCheck Then
                    ' This branch is reached only when Fugo is empty and FugoCheck is True. With
                    ' FugoCheck False, an empty Fugo falls to the Else branch and is still
                    ' compared against JobData.SSSSTA.
                    ResMessage.AddError(StrKENKM & i & StrKENKN)
                    bError = True
                Else
                    ' Scans JobData.SSSSTA from index 1. The first entry with the same Fugo adds
                    ' one error, and Exit For stops the scan, so a name that appears several times
                    ' there is reported only once for this row. This comparison runs whatever
                    ' FugoCheck is.
                    For j As Integer = 1 To UBound(JobData.SSSSTA)
                        If JobData.SSSSTA(j).Fugo = VOIDSta(i).Fugo Then
                            ResMessage.AddError(StrKENKM & i & StrKENKO & VOIDSta(i).Fugo & "】")
                            bError = True
                            Exit For
                        End If
                    Next
                End If
                ' The mark is recorded even when it failed the checks above, including an empty
                ' mark. Two rows with empty Fugo therefore count as duplicates in the pass after
                ' the loop.
                Fugo.Add(VOIDSta(i).Fugo)
                FugoNo.Add(i)
                '#0531#符号の存在チェック

            End If

            '#5436#符号の文字数オーバーチェック
            If VOIDSta(i).Fugo.Length > 32 And FugoCheck Then
                ' The limit is 32 characters. A 33-character Fugo adds an error and a 32-character
                ' one passes. The check runs only when FugoCheck is True, whatever RefFlag is.
                ResMessage.AddError(StrKENKM & i & StrKENKP & 32 & StrKENKQ)
                bError = True
            End If
            '#5436#符号の文字数オーバーチェック

            '#0531#ATUの存在チェック
            If VOIDSta(i).HATU = 0 And AtuCheck Then
                ' A zero HATU is an error only when AtuCheck is True. When AtuCheck and RefFlag
                ' are both False, the HATU duplicate pass after the loop runs instead.
                ResMessage.AddError(StrKENKM & i & StrKENKR)
                bError = True
            End If

            ' An empty HTyp only adds a warning. Because HTyp then matches no shape constant, the
            ' labels built below get no shape suffix, and the flange-only groups and the SATU
            ' checks are skipped for this row.
            If VOIDSta(i).HTyp = "" Then
                ResMessage.AddWarning(StrKENKM & i & StrKENKS)
                bWarning = True
            End If

            ' Recorded for every row, including rows whose HATU is zero or that produced errors.
            HATU.Add(VOIDSta(i).HATU)
            HATUNo.Add(i)
            '#0531#ATUの存在チェック

            '#6144#帯鉄筋間隔チェック
            If VOIDSta(i).VPAT <> StrKil And VOIDSta(i).VPAT <> StrALL And VOIDSta(i).VPAT <> StrKst Then
                ' VPAT must equal one of the three constants StrKil, StrALL or StrKst. Any other
                ' value, including an empty string, adds this warning.
                ResMessage.AddWarning(StrKENKM & i & StrKENKT)
                bWarning = True
            End If

            ' VBBB may be zero only when VPAT is StrALL. For example, VPAT = StrKil with VBBB = 0
            ' adds this error, while VPAT = StrALL with VBBB = 0 passes. A VPAT outside the three
            ' constants with VBBB = 0 gets both the warning above and this error.
            If VOIDSta(i).VBBB = 0 And VOIDSta(i).VPAT <> StrALL Then
                ResMessage.AddError(StrKENKM & i & StrKENKU)
                bError = True
            End If

            ' Unlike VBBB, a zero VDDD is an error whatever VPAT holds.
            If VOIDSta(i).VDDD = 0 Then
                ResMessage.AddError(StrKENKM & i & StrKENKV)
                bError = True
            End If
            '#6144#帯鉄筋間隔チェック
            If VOIDSta(i).VPIT = 0 Then
                ' A zero VPIT is an error in every case. Only exact zero is tested, so negative
                ' values pass these spacing checks.
                ResMessage.AddError(StrKENKM & i & StrKENKW)
                bError = True
            End If

            Dim temp As String
            '*****************************************************************
            temp = ""
            ' temp holds the label inserted into each message for the group being checked. It is
            ' rebuilt from its prefix before every group because each group appends its own
            ' suffix.
            temp = StrKENKX
            ' Flange types get the StrKENKY suffix and rectangular types get StrKENKZ. Any other
            ' HTyp leaves the bare StrKENKX prefix.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENKY
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENKZ
            End If

            ' A pair passes when KEI1 is a listed diameter and NUM1 is positive, and the empty
            ' Then branch does nothing. Every other combination falls through to exactly one of
            ' three warnings below. The same three-way test is repeated for each NUM-based group
            ' that follows.
            If strKEI.Contains(VOIDSta(i).SEUS.KEI1) And VOIDSta(i).SEUS.NUM1 > 0 Then
            Else
                ' Both fields unset, for example KEI1 = "" and NUM1 = 0, gives the StrKENLB
                ' warning.
                If VOIDSta(i).SEUS.KEI1 = "" And VOIDSta(i).SEUS.NUM1 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                    bWarning = True
                Else
                    ' A positive count whose diameter is not listed, for example KEI1 = "X" with
                    ' NUM1 = 4, or KEI1 = "" with NUM1 = 4, gives StrKENLC.
                    If VOIDSta(i).SEUS.NUM1 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                        bWarning = True
                    Else
                        ' The remaining cases give StrKENLD: KEI1 is set (listed or not) with NUM1
                        ' of zero or less, or KEI1 is empty with a negative NUM1. For example, a
                        ' listed KEI1 with NUM1 = 0 ends here.
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                        bWarning = True
                    End If
                End If
            End If

            ' The second pair is optional. Unlike the first pair, KEI2 = "" with NUM2 = 0 adds no
            ' warning, because neither inner test below matches it.
            If strKEI.Contains(VOIDSta(i).SEUS.KEI2) And VOIDSta(i).SEUS.NUM2 > 0 Then
            Else
                ' A diameter without a count, for example a listed KEI2 with NUM2 = 0, gives
                ' StrKENLE.
                If VOIDSta(i).SEUS.KEI2 <> "" And VOIDSta(i).SEUS.NUM2 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                    bWarning = True
                Else
                    ' A count without a diameter, for example KEI2 = "" with NUM2 = 3, gives
                    ' StrKENLF.
                    If VOIDSta(i).SEUS.KEI2 = "" And VOIDSta(i).SEUS.NUM2 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
            End If
            ' This catches the case the block above cannot reach: a non-empty KEI2 that is not
            ' listed, with a positive NUM2 (for example KEI2 = "X", NUM2 = 2). It reports it with
            ' the same StrKENLF message. It needs KEI2 to be non-empty, so it never fires together
            ' with the warning in the previous block, which needs KEI2 to be empty.
            If VOIDSta(i).SEUS.KEI2 <> "" And VOIDSta(i).SEUS.NUM2 > 0 Then
                If strKEI.Contains(VOIDSta(i).SEUS.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                    bWarning = True
                End If
            End If

            ' The same label rule as before, with the StrKENLG and StrKENLH suffixes for the SCUS
            ' group.
            temp = StrKENKX
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENLG
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENLH
            End If

            ' SCUS is checked with the same three-way classification of its first pair as SEUS
            ' above.
            If strKEI.Contains(VOIDSta(i).SCUS.KEI1) And VOIDSta(i).SCUS.NUM1 > 0 Then
            Else
                If VOIDSta(i).SCUS.KEI1 = "" And VOIDSta(i).SCUS.NUM1 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                    bWarning = True
                Else
                    If VOIDSta(i).SCUS.NUM1 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                        bWarning = True
                    End If
                End If
            End If

            ' The optional second SCUS pair follows the same rules as the SEUS second pair.
            If strKEI.Contains(VOIDSta(i).SCUS.KEI2) And VOIDSta(i).SCUS.NUM2 > 0 Then
            Else
                If VOIDSta(i).SCUS.KEI2 <> "" And VOIDSta(i).SCUS.NUM2 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                    bWarning = True
                Else
                    If VOIDSta(i).SCUS.KEI2 = "" And VOIDSta(i).SCUS.NUM2 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
            End If
            ' Catches an unlisted non-empty SCUS.KEI2 that has a positive count, the same way as
            ' for SEUS.
            If VOIDSta(i).SCUS.KEI2 <> "" And VOIDSta(i).SCUS.NUM2 > 0 Then '#0408#
                If strKEI.Contains(VOIDSta(i).SCUS.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                    bWarning = True
                End If
            End If
            '*******************フランジ*******************************************************

            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then 'フランジタイプの場合

                '*****************************************************************
                temp = StrKENKX
                ' The LEUS and LCUS groups exist only for flange types, so their label has a
                ' single fixed suffix instead of a shape choice.
                temp &= StrKENLI
                ' LEUS pairs use the same rules as SEUS: the first pair must be a listed diameter
                ' with a positive count, and the second pair is optional.
                If strKEI.Contains(VOIDSta(i).LEUS.KEI1) And VOIDSta(i).LEUS.NUM1 > 0 Then
                Else
                    If VOIDSta(i).LEUS.KEI1 = "" And VOIDSta(i).LEUS.NUM1 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                        bWarning = True
                    Else
                        If VOIDSta(i).LEUS.NUM1 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                            bWarning = True
                        End If
                    End If
                End If

                If strKEI.Contains(VOIDSta(i).LEUS.KEI2) And VOIDSta(i).LEUS.NUM2 > 0 Then
                Else
                    If VOIDSta(i).LEUS.KEI2 <> "" And VOIDSta(i).LEUS.NUM2 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                        bWarning = True
                    Else
                        If VOIDSta(i).LEUS.KEI2 = "" And VOIDSta(i).LEUS.NUM2 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                            bWarning = True
                        End If
                    End If
                End If
                If VOIDSta(i).LEUS.KEI2 <> "" And VOIDSta(i).LEUS.NUM2 > 0 Then '#0408#
                    If strKEI.Contains(VOIDSta(i).LEUS.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
                '*****************************************************************
                temp = StrKENKX
                ' The label for the LCUS group, whose pairs are checked with the same rules.
                temp &= StrKENLJ
                ' First LCUS pair, with the same three-way classification as the first SEUS pair.
                If strKEI.Contains(VOIDSta(i).LCUS.KEI1) And VOIDSta(i).LCUS.NUM1 > 0 Then
                Else
                    If VOIDSta(i).LCUS.KEI1 = "" And VOIDSta(i).LCUS.NUM1 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                        bWarning = True
                    Else
                        If VOIDSta(i).LCUS.NUM1 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                            bWarning = True
                        End If
                    End If
                End If

                ' The optional second LCUS pair, with the same two warnings as the SEUS second
                ' pair.
                If strKEI.Contains(VOIDSta(i).LCUS.KEI2) And VOIDSta(i).LCUS.NUM2 > 0 Then
                Else
                    If VOIDSta(i).LCUS.KEI2 <> "" And VOIDSta(i).LCUS.NUM2 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                        bWarning = True
                    Else
                        If VOIDSta(i).LCUS.KEI2 = "" And VOIDSta(i).LCUS.NUM2 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                            bWarning = True
                        End If
                    End If
                End If
                ' Catches an unlisted non-empty LCUS.KEI2 that has a positive count.
                If VOIDSta(i).LCUS.KEI2 <> "" And VOIDSta(i).LCUS.NUM2 > 0 Then '#0408#
                    If strKEI.Contains(VOIDSta(i).LCUS.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
                '*****************************************************************
            End If 'フランジタイプの場合

            '*****************************************************************
            temp = StrKENLK
            ' The groups from here to the next flange block use the StrKENLK prefix instead of
            ' StrKENKX, with the same shape suffixes.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENKY
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENKZ
            End If

            ' SEDS follows exactly the pair rules used for SEUS.
            If strKEI.Contains(VOIDSta(i).SEDS.KEI1) And VOIDSta(i).SEDS.NUM1 > 0 Then
            Else
                If VOIDSta(i).SEDS.KEI1 = "" And VOIDSta(i).SEDS.NUM1 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                    bWarning = True
                Else
                    If VOIDSta(i).SEDS.NUM1 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                        bWarning = True
                    End If
                End If
            End If

            ' The optional second SEDS pair.
            If strKEI.Contains(VOIDSta(i).SEDS.KEI2) And VOIDSta(i).SEDS.NUM2 > 0 Then
            Else
                If VOIDSta(i).SEDS.KEI2 <> "" And VOIDSta(i).SEDS.NUM2 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                    bWarning = True
                Else
                    If VOIDSta(i).SEDS.KEI2 = "" And VOIDSta(i).SEDS.NUM2 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
            End If
            ' Catches an unlisted non-empty SEDS.KEI2 that has a positive count.
            If VOIDSta(i).SEDS.KEI2 <> "" And VOIDSta(i).SEDS.NUM2 > 0 Then '#0408#
                If strKEI.Contains(VOIDSta(i).SEDS.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                    bWarning = True
                End If
            End If

            '*****************************************************************
            temp = StrKENLK
            ' The label for the SCDS group, with the StrKENLG or StrKENLH shape suffix.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENLG
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENLH
            End If

            ' SCDS follows the same pair rules as SCUS.
            If strKEI.Contains(VOIDSta(i).SCDS.KEI1) And VOIDSta(i).SCDS.NUM1 > 0 Then
            Else
                If VOIDSta(i).SCDS.KEI1 = "" And VOIDSta(i).SCDS.NUM1 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                    bWarning = True
                Else
                    If VOIDSta(i).SCDS.NUM1 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                        bWarning = True
                    End If
                End If
            End If

            ' The optional second SCDS pair.
            If strKEI.Contains(VOIDSta(i).SCDS.KEI2) And VOIDSta(i).SCDS.NUM2 > 0 Then
            Else
                If VOIDSta(i).SCDS.KEI2 <> "" And VOIDSta(i).SCDS.NUM2 = 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                    bWarning = True
                Else
                    If VOIDSta(i).SCDS.KEI2 = "" And VOIDSta(i).SCDS.NUM2 > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
            End If
            ' Catches an unlisted non-empty SCDS.KEI2 that has a positive count.
            If VOIDSta(i).SCDS.KEI2 <> "" And VOIDSta(i).SCDS.NUM2 > 0 Then '#0408#
                If strKEI.Contains(VOIDSta(i).SCDS.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                    bWarning = True
                End If
            End If

            ' The LEDS and LCDS groups below are checked only for flange types.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                '****************************************************************

                temp = StrKENLK
                ' The label for the LEDS group.
                temp &= StrKENLI
                ' LEDS first pair, checked with the same three-way classification.
                If strKEI.Contains(VOIDSta(i).LEDS.KEI1) And VOIDSta(i).LEDS.NUM1 > 0 Then
                Else
                    If VOIDSta(i).LEDS.KEI1 = "" And VOIDSta(i).LEDS.NUM1 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                        bWarning = True
                    Else
                        If VOIDSta(i).LEDS.NUM1 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                            bWarning = True
                        End If
                    End If
                End If

                ' The optional second LEDS pair.
                If strKEI.Contains(VOIDSta(i).LEDS.KEI2) And VOIDSta(i).LEDS.NUM2 > 0 Then
                Else
                    If VOIDSta(i).LEDS.KEI2 <> "" And VOIDSta(i).LEDS.NUM2 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                        bWarning = True
                    Else
                        If VOIDSta(i).LEDS.KEI2 = "" And VOIDSta(i).LEDS.NUM2 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                            bWarning = True
                        End If
                    End If
                End If
                ' Catches an unlisted non-empty LEDS.KEI2 that has a positive count.
                If VOIDSta(i).LEDS.KEI2 <> "" And VOIDSta(i).LEDS.NUM2 > 0 Then '#0408#
                    If strKEI.Contains(VOIDSta(i).LEDS.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If

                '****************************************************************

                temp = StrKENLK
                ' The label for the LCDS group.
                temp &= StrKENLJ

                ' LCDS first pair, checked with the same three-way classification.
                If strKEI.Contains(VOIDSta(i).LCDS.KEI1) And VOIDSta(i).LCDS.NUM1 > 0 Then
                Else
                    If VOIDSta(i).LCDS.KEI1 = "" And VOIDSta(i).LCDS.NUM1 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLB)
                        bWarning = True
                    Else
                        If VOIDSta(i).LCDS.NUM1 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLC)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLD)
                            bWarning = True
                        End If
                    End If
                End If

                ' The optional second LCDS pair.
                If strKEI.Contains(VOIDSta(i).LCDS.KEI2) And VOIDSta(i).LCDS.NUM2 > 0 Then
                Else
                    If VOIDSta(i).LCDS.KEI2 <> "" And VOIDSta(i).LCDS.NUM2 = 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLE)
                        bWarning = True
                    Else
                        If VOIDSta(i).LCDS.KEI2 = "" And VOIDSta(i).LCDS.NUM2 > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                            bWarning = True
                        End If
                    End If
                End If
                ' Catches an unlisted non-empty LCDS.KEI2 that has a positive count.
                If VOIDSta(i).LCDS.KEI2 <> "" And VOIDSta(i).LCDS.NUM2 > 0 Then '#0408#
                    If strKEI.Contains(VOIDSta(i).LCDS.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLF)
                        bWarning = True
                    End If
                End If
            End If 'フランジタイプの場合
            '*****************************************************************

            temp = StrKEN_LN
            ' The groups from here on pair diameters with a pitch (PIT) instead of a count. Two
            ' diameters, KEI1 and KEI2, share the single PIT value.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENKY
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENKZ
            End If

            ' A group passes when KEI1 is listed and PIT is positive. Otherwise exactly one of the
            ' StrKENLN1, StrKENLN2 or StrKENLN3 warnings may be added, and the KEI2 test after
            ' this block runs separately.
            If strKEI.Contains(VOIDSta(i).SEUH.KEI1) And VOIDSta(i).SEUH.PIT > 0 Then
            Else
                If VOIDSta(i).SEUH.KEI1 = "" And VOIDSta(i).SEUH.PIT = 0 Then
                    ' With KEI1 empty and PIT zero, the group warns only if KEI2 holds a listed
                    ' diameter. For example, KEI1 = "", PIT = 0 and a listed KEI2 gives StrKENLN1,
                    ' while an empty or unlisted KEI2 adds nothing.
                    If strKEI.Contains(VOIDSta(i).SEUH.KEI2) Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                        bWarning = True
                    End If
                Else
                    ' A positive pitch whose KEI1 is empty or not listed, for example KEI1 = "X"
                    ' with PIT = 150, gives StrKENLN2.
                    If VOIDSta(i).SEUH.PIT > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                        bWarning = True
                    Else
                        ' The remaining cases give StrKENLN3: KEI1 is set with a PIT of zero or
                        ' less, or KEI1 is empty with a negative PIT.
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                        bWarning = True
                    End If
                End If
            End If
            ' KEI2 is tested only when it is non-empty and PIT is positive. An unlisted KEI2 then
            ' gives StrKENLN4. This can be added together with a warning from the block above, for
            ' example when both KEI1 and KEI2 are unlisted with PIT = 150.
            If VOIDSta(i).SEUH.KEI2 <> "" And VOIDSta(i).SEUH.PIT > 0 Then
                If strKEI.Contains(VOIDSta(i).SEUH.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                    bWarning = True
                End If
            End If

            '*******************

            temp = StrKEN_LN
            ' The label for the SCUH group, with the StrKENLG or StrKENLH shape suffix.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENLG
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENLH
            End If

            ' SCUH follows the same pitch rules as SEUH.
            If strKEI.Contains(VOIDSta(i).SCUH.KEI1) And VOIDSta(i).SCUH.PIT > 0 Then
            Else
                If VOIDSta(i).SCUH.KEI1 = "" And VOIDSta(i).SCUH.PIT = 0 Then
                    If strKEI.Contains(VOIDSta(i).SCUH.KEI2) Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                        bWarning = True
                    End If
                Else
                    If VOIDSta(i).SCUH.PIT > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                        bWarning = True
                    End If
                End If
            End If
            ' The KEI2 test for the SCUH group.
            If VOIDSta(i).SCUH.KEI2 <> "" And VOIDSta(i).SCUH.PIT > 0 Then
                If strKEI.Contains(VOIDSta(i).SCUH.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                    bWarning = True
                End If
            End If

            ' The LEUH and LCUH pitch groups are checked only for flange types.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then   'フランジタイプの場合
                '*****************************************************************
                temp = StrKEN_LN
                temp &= StrKENLI
                ' LEUH follows the same pitch rules as SEUH.
                If strKEI.Contains(VOIDSta(i).LEUH.KEI1) And VOIDSta(i).LEUH.PIT > 0 Then
                Else
                    If VOIDSta(i).LEUH.KEI1 = "" And VOIDSta(i).LEUH.PIT = 0 Then
                        If strKEI.Contains(VOIDSta(i).LEUH.KEI2) Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                            bWarning = True
                        End If
                    Else
                        If VOIDSta(i).LEUH.PIT > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                            bWarning = True
                        End If
                    End If
                End If
                ' The KEI2 test for the LEUH group.
                If VOIDSta(i).LEUH.KEI2 <> "" And VOIDSta(i).LEUH.PIT > 0 Then
                    If strKEI.Contains(VOIDSta(i).LEUH.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                        bWarning = True
                    End If
                End If

                '*****************************************************************
                temp = StrKEN_LN
                temp &= StrKENLJ
                ' LCUH follows the same pitch rules.
                If strKEI.Contains(VOIDSta(i).LCUH.KEI1) And VOIDSta(i).LCUH.PIT > 0 Then
                Else
                    If VOIDSta(i).LCUH.KEI1 = "" And VOIDSta(i).LCUH.PIT = 0 Then
                        If strKEI.Contains(VOIDSta(i).LCUH.KEI2) Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                            bWarning = True
                        End If
                    Else
                        If VOIDSta(i).LCUH.PIT > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                            bWarning = True
                        End If
                    End If
                End If
                ' The KEI2 test for the LCUH group.
                If VOIDSta(i).LCUH.KEI2 <> "" And VOIDSta(i).LCUH.PIT > 0 Then
                    If strKEI.Contains(VOIDSta(i).LCUH.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                        bWarning = True
                    End If
                End If

            End If

            '*****************************************************************
            temp = StrKEN_DO
            ' The groups from here use the StrKEN_DO prefix, with the same shape suffixes as the
            ' groups above.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENKY
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENKZ
            End If

            ' SEDH follows the same pitch rules as SEUH.
            If strKEI.Contains(VOIDSta(i).SEDH.KEI1) And VOIDSta(i).SEDH.PIT > 0 Then
            Else
                If VOIDSta(i).SEDH.KEI1 = "" And VOIDSta(i).SEDH.PIT = 0 Then
                    If strKEI.Contains(VOIDSta(i).SEDH.KEI2) Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                        bWarning = True
                    End If
                Else
                    If VOIDSta(i).SEDH.PIT > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                        bWarning = True
                    End If
                End If
            End If
            ' The KEI2 test for the SEDH group.
            If VOIDSta(i).SEDH.KEI2 <> "" And VOIDSta(i).SEDH.PIT > 0 Then
                If strKEI.Contains(VOIDSta(i).SEDH.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                    bWarning = True
                End If
            End If

            '*******************

            temp = StrKEN_DO
            ' The label for the SCDH group.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then
                temp &= StrKENLG
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                temp &= StrKENLH
            End If

            ' SCDH follows the same pitch rules.
            If strKEI.Contains(VOIDSta(i).SCDH.KEI1) And VOIDSta(i).SCDH.PIT > 0 Then
            Else
                If VOIDSta(i).SCDH.KEI1 = "" And VOIDSta(i).SCDH.PIT = 0 Then
                    If strKEI.Contains(VOIDSta(i).SCDH.KEI2) Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                        bWarning = True
                    End If
                Else
                    If VOIDSta(i).SCDH.PIT > 0 Then
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                        bWarning = True
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                        bWarning = True
                    End If
                End If
            End If
            ' The KEI2 test for the SCDH group.
            If VOIDSta(i).SCDH.KEI2 <> "" And VOIDSta(i).SCDH.PIT > 0 Then
                If strKEI.Contains(VOIDSta(i).SCDH.KEI2) Then
                Else
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                    bWarning = True
                End If
            End If

            ' The LEDH and LCDH pitch groups are checked only for flange types.
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then   'フランジタイプの場合
                '*****************************************************************
                temp = StrKEN_DO
                temp &= StrKENLI
                ' LEDH follows the same pitch rules.
                If strKEI.Contains(VOIDSta(i).LEDH.KEI1) And VOIDSta(i).LEDH.PIT > 0 Then
                Else
                    If VOIDSta(i).LEDH.KEI1 = "" And VOIDSta(i).LEDH.PIT = 0 Then
                        If strKEI.Contains(VOIDSta(i).LEDH.KEI2) Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                            bWarning = True
                        End If
                    Else
                        If VOIDSta(i).LEDH.PIT > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                            bWarning = True
                        End If
                    End If
                End If
                ' The KEI2 test for the LEDH group.
                If VOIDSta(i).LEDH.KEI2 <> "" And VOIDSta(i).LEDH.PIT > 0 Then
                    If strKEI.Contains(VOIDSta(i).LEDH.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                        bWarning = True
                    End If
                End If
                '****************************************************************

                temp = StrKEN_DO
                temp &= StrKENLJ

                ' LCDH follows the same pitch rules.
                If strKEI.Contains(VOIDSta(i).LCDH.KEI1) And VOIDSta(i).LCDH.PIT > 0 Then
                Else
                    If VOIDSta(i).LCDH.KEI1 = "" And VOIDSta(i).LCDH.PIT = 0 Then
                        If strKEI.Contains(VOIDSta(i).LCDH.KEI2) Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN1)
                            bWarning = True
                        End If
                    Else
                        If VOIDSta(i).LCDH.PIT > 0 Then
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN2)
                            bWarning = True
                        Else
                            ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN3)
                            bWarning = True
                        End If
                    End If
                End If
                ' The KEI2 test for the LCDH group.
                If VOIDSta(i).LCDH.KEI2 <> "" And VOIDSta(i).LCDH.PIT > 0 Then
                    If strKEI.Contains(VOIDSta(i).LCDH.KEI2) Then
                    Else
                        ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENLN4)
                        bWarning = True
                    End If
                End If
                '****************************************************************
            End If 'フランジタイプの場合

            ' SATU entries 1 to 9 are checked for flange types and entries 1 to 3 for rectangular
            ' types; any other HTyp checks none. Each entry that is zero or negative adds its own
            ' warning constant. Both shapes use StrKENTU, for entry 5 on flange types and entry 2
            ' on rectangular types.
            temp = StrKENST
            If VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.FlangeType2 Then   'フランジタイプの場合
                If VOIDSta(i).SATU(1) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSV)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(2) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSU)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(3) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSS)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(4) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSW)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(5) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENTU)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(6) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENVK)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(7) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENVS)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(8) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENVT)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(9) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSX)
                    bWarning = True
                End If
            ElseIf VOIDSta(i).HTyp = FileFormat.Itigen.RectType1 Or VOIDSta(i).HTyp = FileFormat.Itigen.RectType2 Then
                '*****************************************************************
                If VOIDSta(i).SATU(1) <= 0 Then
                    ' Rectangular types check only the first three SATU entries. Any higher
                    ' entries in the array are ignored for them.
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENJZ)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(2) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENTU)
                    bWarning = True
                End If
                If VOIDSta(i).SATU(3) <= 0 Then
                    ResMessage.AddWarning(StrKENKM & i & StrKENLA & temp & StrKENSY)
                    bWarning = True
                End If
            End If
            '*****************************************************************
            If bWarning Then
                ' The warning status is written before the error status so that a row with both
                ' ends at 2.
                ErrorNo(i) = 1
            End If
            If bError Then
                ' This overwrites any 1 set just above. The duplicate passes after the loop may
                ' still raise a row with no findings of its own to 2.
                ErrorNo(i) = 2
            End If

        Next

        ' Compares every pair of recorded marks, which takes O(n²) comparisons. For example, with
        ' Fugo = {"A", "B", "A", "A"} on rows 1 to 4, the matching pairs (0,2), (0,3) and (2,3)
        ' mark rows 1, 3 and 4 with 2.
        If FugoCheck Then
            Dim FugoTemp As New List(Of String)        '符号リスト
            For i As Integer = 0 To Fugo.Count - 2
                For j As Integer = i + 1 To Fugo.Count - 1
                    If Fugo(i) = Fugo(j) Then
                        ' Both rows of a matching pair are set to 2, replacing any earlier 0 or 1.
                        ErrorNo(FugoNo(i)) = 2
                        ErrorNo(FugoNo(j)) = 2

                        ' FugoTemp makes each duplicated name add only one error, however many
                        ' rows share it. Three rows named "A" form three pairs but produce one
                        ' message.
                        If Not FugoTemp.Contains(Fugo(i)) Then
                            FugoTemp.Add(Fugo(i))
                            ResMessage.AddError(StrKENLO & Fugo(i) & StrKENLP)
                        End If

                    End If
                Next
            Next
        End If

        ' This duplicate pass runs only when AtuCheck and RefFlag are both False, which is when the
        ' zero-HATU check above is skipped and marks are recorded. HATU values are Double and are
        ' compared for exact equality.
        If AtuCheck = False And RefFlag = False Then
            ' HATUTemp records the HATU values already reported, so each value adds its error only
            ' once.
            Dim HATUTemp As New List(Of Double)        'ATUリスト
            For i As Integer = 0 To HATU.Count - 2
                For j As Integer = i + 1 To HATU.Count - 1
                    ' A pair is a duplicate only when both HATU and Fugo match exactly. Rows (A,
                    ' 5) and (A, 5) are both marked 2, while (A, 5) and (B, 5) are not. Indexing
                    ' Fugo with the HATU positions relies on the two lists lining up, which holds
                    ' because both get one entry per row when RefFlag is False.
                    If HATU(i) = HATU(j) And Fugo(i) = Fugo(j) Then
                        ErrorNo(HATUNo(i)) = 2
                        ErrorNo(HATUNo(j)) = 2

                        ' The message is keyed on the HATU value alone. With rows (A, 5), (A, 5),
                        ' (B, 5), (B, 5), all four rows are marked 2 but only one message is added
                        ' for 5.
                        If Not HATUTemp.Contains(HATU(i)) Then
                            HATUTemp.Add(HATU(i))
                            ResMessage.AddError(StrKENYB & HATU(i) & StrKENLP)
                        End If

                    End If
                Next
            Next
        End If

        ' The code is taken from the message counts only, and ErrorNo is not consulted. The counts
        ' include the errors from the duplicate passes. For example, no errors and two warnings
        ' returns 1, one error and no warnings returns 2, and one of each returns 3.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            Return 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            Return 3
        Else
            ' Returned only when no error or warning message was added at all, including when the
            ' loop had no rows to check.
            Return 0
        End If

    End Function
#End Region

End Class
