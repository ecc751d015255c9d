' Validates two kinds of master-data rows before use. CheckNNNSta and CheckBPLSta each walk their
' array from index 1 (index 0 is never examined), collect error and warning texts in a fresh
' ReturnMessage, and mark each row in ErrorNo with 1 for a warning or 2 for an error. Both read
' KEI001 through a DB on JobFile to refresh the shared Nspz upper bound for Kai, and CheckBPLSta
' also loads the KOZAI list to look up MM values. After the row pass, both run the same pairwise
' duplicate check on Fugo and Kai, and derive the return code 0–3 only from the message counts.
Imports SCLib
Partial Public Class DataCheck

    ''' <summary>
    ''' 中段筋マスタデータのチェック
    ''' </summary>
    ''' <param name="NNNSTA">中段主筋/中段腹筋マスタデータ</param>
    ''' <param name="ErrorNo">エラー区分</param>
    ''' <param name="ResMessage">メッセージデータ</param>
    ''' <param name="RefFlag">常に更新ソフトからの参照のためのフラグ</param>

    Public Shared Function CheckNNNSta(ByVal NNNSTA() As FileFormat.NNNSTAxStructure _
                              , Optional ByRef ErrorNo() As Integer = Nothing _
                              , Optional ByRef ResMessage As ReturnMessage = Nothing _
                              , Optional ByVal RefFlag As Boolean = False) As Integer

        '初期化
        ResMessage = New ReturnMessage
        ' ErrorNo is allocated only when the caller passes none. A supplied array is used as is,
        ' and rows that raise nothing keep whatever value it already holds (0 in a freshly
        ' allocated one).
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(NNNSTA))
        ' JobDb is opened on the shared JobFile; the KEI001 read below sets Nspz only when
        ' ReadKEI001 returns 0, otherwise Nspz keeps its earlier value.
        Dim JobDb As New DB(JobFile)

        Dim RebarDiaListA() As String
        ' The allowed diameters are copied once into an array so each row can test membership with
        ' Array.Exists.
        RebarDiaListA = RebarDiameterList.ToArray

        'ReturnValue:0 エラー・警告なし
        'ReturnValue:1 警告あり
        'ReturnValue:2 エラーあり
        'ReturnValue:3 エラーと警告あり
        Dim ReturnValue As Integer

        'Index計算用
        Dim i, j As Integer

        '符号重複チェック用
        Dim Fugos As New List(Of String)
        ' Fugos, DFugos and RowIndex are filled in step, so position k in each refers to the same
        ' row; RowIndex maps a list position back to the array index used for ErrorNo.
        Dim DFugos As New List(Of Integer)
        Dim RowIndex As New List(Of Integer)


        ' bError and bWarning describe only the current row: they decide that row's ErrorNo, while
        ' the return value is computed from ResMessage instead.
        Dim bError As Boolean
        Dim bWarning As Boolean

        'KEI001_スパンテーブルの読込
        If JobDb.ReadKEI001(KEI001) = 0 Then
            'DBの登録スパン数より総スパン数を計算する
            Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        End If


        '各行チェック
        For i = 1 To UBound(NNNSTA)
            bError = False
            bWarning = False
            ' With RefFlag True the mandatory Kai and Fugo checks are skipped and the row is not
            ' collected, so the duplicate check later has nothing to compare.
            If RefFlag = False Then
                '符号チェック(必須)
                If NNNSTA(i).Kai = 0 Then
                    ResMessage.AddError(String.Concat(My.Resources.L1MARU, i, My.Resources.E1103))
                    bError = True
                ElseIf NNNSTA(i).Kai > Nspz Then
                    ' Kai must lie in 1..Nspz, where Nspz is the sum of the three Zkai counts;
                    ' with Zkai1=3, Zkai2=2 and Zkai3=0, Nspz is 5 and Kai 6 is rejected here.
                    ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1KAISATU & Nspz & My.Resources.L1KAISO)
                    bError = True
                End If
                ' In VB a Nothing string also compares equal to "", so a missing Fugo is reported
                ' here as well.
                If NNNSTA(i).Fugo = "" Then
                    ResMessage.AddError(String.Concat(My.Resources.L1MARU, i, My.Resources.L1FUGO))
                    bError = True
                End If
                '配列にセット
                Fugos.Add(NNNSTA(i).Fugo)
                ' Rows are collected even when they already failed, so a duplicate pair is still
                ' reported alongside other errors.
                DFugos.Add(NNNSTA(i).Kai)             '符号重複用
                RowIndex.Add(i)
            End If

            '符号チェック(長さ)
            If NNNSTA(i).Fugo.Length > 32.0# Then
                ' The 32-character limit is applied whatever RefFlag is.
                ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1FUGONA & 32 & My.Resources.L1SYORIKANO)
                bError = True
            End If

            '鉄筋径チェック
            '主筋鉄筋径
            If (Not Array.Exists(RebarDiaListA, Function(SYUKEI As String) SYUKEI = NNNSTA(i).SYUKEI) And NNNSTA(i).SYUXNUM = 0 And NNNSTA(i).SYUYNUM = 0) _
            Or (Array.Exists(RebarDiaListA, Function(SYUKEI As String) SYUKEI = NNNSTA(i).SYUKEI) And NNNSTA(i).SYUXNUM > 0 And NNNSTA(i).SYUYNUM > 0) Then
            Else
                ' Reached only when diameter and bar counts disagree, because a listed diameter
                ' with both counts positive, or an unlisted one with both counts zero, passes
                ' silently. The first matching branch gives the cause; for example, a listed
                ' diameter with SYUXNUM 4 and SYUYNUM 0 warns only when DX is above 0.
                If Array.Exists(RebarDiaListA, Function(SYUKEI As String) SYUKEI = NNNSTA(i).SYUKEI) = False Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1SYUKE1)
                    bWarning = True
                ElseIf NNNSTA(i).SYUXNUM = 0 And NNNSTA(i).SYUYNUM = 0 Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1SYUNON)
                    bWarning = True
                ElseIf NNNSTA(i).SYUXNUM = 0 Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1SYUKE2)
                    bWarning = True
                ElseIf NNNSTA(i).SYUYNUM = 0 And NNNSTA(i).DX > 0 Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1SYUSYU)
                    bWarning = True
                End If
            End If
            '腹筋鉄筋径
            If (Not Array.Exists(RebarDiaListA, Function(HOOPKEI As String) HOOPKEI = NNNSTA(i).HOOPKEI) And NNNSTA(i).HOOPPIT = 0) _
            Or (Array.Exists(RebarDiaListA, Function(HOOPKEI As String) HOOPKEI = NNNSTA(i).HOOPKEI) And NNNSTA(i).HOOPPIT > 0) Then
            Else
                ' Same pairing rule for HOOPKEI and HOOPPIT: a listed diameter needs a positive
                ' pitch, an unlisted one needs zero, and an unlisted diameter with a positive
                ' pitch warns through the first branch.
                If Array.Exists(RebarDiaListA, Function(HOOPKEI As String) HOOPKEI = NNNSTA(i).HOOPKEI) = False Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1HUKUKE1)
                    bWarning = True
                ElseIf NNNSTA(i).HOOPPIT = 0 Then
                    ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.L1HUKUNO)
                    bWarning = True
                End If
            End If

            ' The error assignment comes after the warning one, so a row with both ends up as 2.
            If bWarning = True Then
                ErrorNo(i) = 1
            End If

            If bError = True Then
                ErrorNo(i) = 2
            End If


        Next i


        '符号重複チェック
        Dim R As New List(Of String)

        ' Each pair j<i is compared once; with fewer than two collected rows the loop bounds are
        ' empty and nothing runs. Rows match only when both Fugo and Kai are equal.
        For j = 0 To Fugos.Count - 2
            For i = j + 1 To Fugos.Count - 1
                If Fugos(j) = Fugos(i) And DFugos(j) = DFugos(i) Then
                    ' Both members of every matching pair are marked, so with three identical rows
                    ' all three become 2.
                    ErrorNo(RowIndex(j)) = 2
                    ErrorNo(RowIndex(i)) = 2
                    'エラーが重複しない場合
                    If R.Contains(Fugos(j) & My.Resources.kr13 & DFugos(j)) = False Then
                        'リストに追加する
                        R.Add(Fugos(j) & My.Resources.kr13 & DFugos(j))
                        ' R holds each reported Fugo/Kai key, so one message is added per
                        ' duplicated combination: three identical rows give three matching pairs
                        ' but a single message.
                        bError = True
                        ResMessage.AddError(My.Resources.L1KAIS & DFugos(i) & My.Resources.L1KAISJYUHUKU & Fugos(j) & My.Resources.L1FUGOWARIATE)
                    End If

                End If
            Next
        Next


        ' The code is derived from the ResMessage counts, not from ErrorNo: 1 for warnings only, 2
        ' for errors only, 3 for both, 0 for none.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ReturnValue = 1   '警告あり
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            ReturnValue = 2   'エラーあり
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            ReturnValue = 3   'エラーと警告あり
        Else
            ReturnValue = 0   'エラー・警告なし
        End If

        Return ReturnValue

    End Function

    ''' <summary>
    ''' 梁リストマスタデータチェック用
    ''' </summary>
    ''' <param name="BPLSTA">梁リストマスタデータ</param>
    ''' <param name="ErrorNo">エラー区分</param>
    ''' <param name="ResMessage">メッセージデータ</param>
    ''' <param name="RefFlag">常に更新ソフトからの参照のためのフラグ</param>

    Public Shared Function CheckBPLSta(ByVal BPLSTA() As FileFormat.BPLSTAxStructure _
                              , Optional ByRef ErrorNo() As Integer = Nothing _
                              , Optional ByRef ResMessage As ReturnMessage = Nothing _
                              , Optional ByVal RefFlag As Boolean = False) As Integer

        '初期化
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(BPLSTA))
        Dim JobDb As New DB(JobFile)

        'ReturnValue:0 エラー・警告なし
        'ReturnValue:1 警告あり
        'ReturnValue:2 エラーあり
        'ReturnValue:3 エラーと警告あり
        Dim ReturnValue As Integer

        'Index計算用
        Dim i, j As Integer

        '形式毎の必須チェック用
        Dim PatCD As New List(Of String)(New String() {MX, MX2, mxKai, M, M2, LX, LY, LX2})
        ' KozaiMM is filled by ReadKOZAI below and searched from index 1 for each row's MM and
        ' ANKMM.
        Dim KozaiMM() As FileFormat.KOZAIxStructure = Nothing

        '符号重複チェック用
        Dim Fugos As New List(Of String)
        Dim DFugos As New List(Of Integer)
        Dim RowIndex As New List(Of Integer)

        Dim bError As Boolean
        Dim bWarning As Boolean

        'KEI001_スパンテーブルの読込
        If JobDb.ReadKEI001(KEI001) = 0 Then
            'DBの登録スパン数より総スパン数を計算する
            Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        End If


        '工材リストマスタの読込
        JobDb.ReadKOZAI(KozaiMM)

        '各行チェック
        For i = 1 To UBound(BPLSTA)
            bError = False
            bWarning = False

            ' As in CheckNNNSta, RefFlag True skips the Kai and Fugo checks and leaves the
            ' duplicate lists empty.
            If RefFlag = False Then
                '符号チェック
                If BPLSTA(i).Kai = 0 Then
                    ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.E1103)
                    bError = True
                ElseIf BPLSTA(i).Kai > Nspz Then
                    ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1KAISATU & Nspz & My.Resources.L1KAISO)
                    bError = True
                End If
                If BPLSTA(i).Fugo = "" Then
                    ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1FUGO)
                    bError = True
                End If
                '配列にセット
                Fugos.Add(BPLSTA(i).Fugo)
                DFugos.Add(BPLSTA(i).Kai)             '符号重複用
                RowIndex.Add(i)
            End If
            '符号チェック(長さ)
            If BPLSTA(i).Fugo.Length > 32.0# Then
                ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1FUGONA & 32 & My.Resources.L1SYORIKANO)
                bError = True
            End If
            'タイプ
            If PatCD.Contains(BPLSTA(i).Pat) = False Then
                ' Pat must be one of the eight codes placed in PatCD.
                ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.EBPLPAT)
                bError = True
            End If

            '鉄骨マスタチェック
            Dim ErrorMes As String = ""
            ' These are declared inside the loop, so ErrorMes and ColType start fresh for each
            ' row. ColType stays empty when Pat matches none of the cases, which makes the Type
            ' check below fail too.
            Dim ColType() As String = {}
            Dim CalcCheck As Boolean
            Dim CalcCheckA() As Boolean

            Select Case BPLSTA(i).Pat
                Case MX
                    ' The allowed Type set narrows with Pat: MX allows ColRect, ColFT and ColPL,
                    ' MX2 and mxKai allow ColRect and ColFT, and the rest allow only ColRect.
                    ColType = {ColRect, ColFT, ColPL}
                Case MX2, mxKai
                    ColType = {ColRect, ColFT}
                Case M, M2, LX, LY, LX2
                    ColType = {ColRect}
            End Select

            If Not ColType.Contains(BPLSTA(i).Type) Then
                ErrorMes = ErrorMes & My.Resources.ECOLTYPE
            End If
            If BPLSTA(i).TT <= 0 Then
                ErrorMes = ErrorMes & My.Resources.ETUT
            End If


            '工材リストマスタ
            CalcCheck = False
            ' Linear search for a KOZAI entry whose MM equals the row's MM; finding none appends
            ' ENOPASSMM.
            For j = 1 To UBound(KozaiMM)
                If KozaiMM(j).MM = BPLSTA(i).MM Then
                    CalcCheck = True
                    Exit For
                End If
            Next

            If CalcCheck = False Then
                ErrorMes = ErrorMes & My.Resources.ENOPASSMM
            End If

            If ErrorMes <> "" Then
                ' Type, TT and MM problems are joined into one error message; Substring(1) drops
                ' the first character of the accumulated text before it is embedded.
                ResMessage.AddError(My.Resources.L1MARU & i & My.Resources.L1PASSTYPE & ErrorMes.Substring(1) & My.Resources.L1DATANA)
                bError = True
            End If

            '鉄骨マスターの計算が必要な寸法がないと警告
            ErrorMes = ""
            ' This second group covers ANKDD, the ANKMM lookup and the dimensions below, and it is
            ' reported as one warning rather than an error.
            If BPLSTA(i).ANKDD <= 0 Then
                ErrorMes = ErrorMes & My.Resources.EANKDD
            End If

            '工材リストマスタ
            CalcCheck = False
            For j = 1 To UBound(KozaiMM)
                If KozaiMM(j).MM = BPLSTA(i).ANKMM Then
                    CalcCheck = True
                    Exit For
                End If
            Next

            If CalcCheck = False Then
                ErrorMes = ErrorMes & My.Resources.ENOPASSMM
            End If

            '形式・鋼材タイプ別の計算必須データ
            ReDim CalcCheckA(16)
            For j = 10 To 15
                CalcCheckA(j) = True
            Next

            ' Example: Pat MX with Type ColRect clears 11, 12, 13 and 15, so only ANKE1 and ANKL1
            ' must be positive. For LX, LY and LX2, or a Type with no case, all six stay required.
            Select Case BPLSTA(i).Pat
                Case MX
                    Select Case BPLSTA(i).Type
                        Case ColRect
                            CalcCheckA(11) = False
                            CalcCheckA(12) = False
                            CalcCheckA(13) = False
                            CalcCheckA(15) = False
                        Case ColFT
                            CalcCheckA(11) = False
                            CalcCheckA(13) = False
                        Case ColPL
                            CalcCheckA(12) = False
                            CalcCheckA(14) = False
                    End Select
                Case MX2
                    Select Case BPLSTA(i).Type
                        Case ColRect
                            CalcCheckA(10) = False
                            CalcCheckA(12) = False
                            CalcCheckA(13) = False
                            CalcCheckA(14) = False
                            CalcCheckA(15) = False
                        Case ColFT
                            CalcCheckA(10) = False
                            CalcCheckA(14) = False
                    End Select
                Case mxKai
                    Select Case BPLSTA(i).Type
                        Case ColRect
                            CalcCheckA(12) = False
                            CalcCheckA(13) = False
                            CalcCheckA(14) = False
                            CalcCheckA(15) = False
                        Case ColFT
                            CalcCheckA(10) = False
                            CalcCheckA(12) = False
                            CalcCheckA(13) = False
                            CalcCheckA(14) = False
                            CalcCheckA(15) = False
                    End Select
                Case M, M2
                    Select Case BPLSTA(i).Type
                        Case ColRect
                            CalcCheckA(11) = False
                            CalcCheckA(12) = False
                            CalcCheckA(13) = False
                    End Select
            End Select



            ' ANKLL is required for every row, whatever the flags say.
            If BPLSTA(i).ANKLL <= 0 Then
                ErrorMes = ErrorMes & My.Resources.EANKLL
            End If
            If BPLSTA(i).ANKE1 <= 0 And CalcCheckA(10) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKE1
            End If
            If BPLSTA(i).ANKE2 <= 0 And CalcCheckA(11) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKE2
            End If
            If BPLSTA(i).ANKN1 <= 0 And CalcCheckA(12) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKN1
            End If
            If BPLSTA(i).ANKN2 <= 0 And CalcCheckA(13) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKN2
            End If
            If BPLSTA(i).ANKL1 <= 0 And CalcCheckA(14) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKL1
            End If
            If BPLSTA(i).ANKL2 <= 0 And CalcCheckA(15) = True Then
                ErrorMes = ErrorMes & My.Resources.EANKL2
            End If
            ' ANKSB may be zero; only a negative value is flagged.
            If BPLSTA(i).ANKSB < 0 Then
                ErrorMes = ErrorMes & My.Resources.EAKSBZ
            End If
            If ErrorMes <> "" Then
                ResMessage.AddWarning(My.Resources.L1MARU & i & My.Resources.EANKCA & ErrorMes.Substring(1) & My.Resources.L1DATANA)
                bWarning = True
            End If


            If bWarning = True Then
                ErrorNo(i) = 1
            End If

            ' As above, an error overrides a warning, so the row ends at 2.
            If bError = True Then
                ErrorNo(i) = 2
            End If

        Next i

        '符号重複チェック
        Dim R As New List(Of String)

        For j = 0 To Fugos.Count - 2
            For i = j + 1 To Fugos.Count - 1
                ' Same duplicate rule as CheckNNNSta: equal Fugo and Kai marks both rows 2, with
                ' one message per distinct combination.
                If Fugos(j) = Fugos(i) And DFugos(j) = DFugos(i) Then
                    ErrorNo(RowIndex(j)) = 2
                    ErrorNo(RowIndex(i)) = 2
                    'エラーが重複しない場合
                    If R.Contains(Fugos(j) & My.Resources.kr13 & DFugos(j)) = False Then
                        'リストに追加する
                        R.Add(Fugos(j) & My.Resources.kr13 & DFugos(j))
                        ResMessage.AddError(My.Resources.L1KAIS & DFugos(i) & My.Resources.L1KAISJYUHUKU & Fugos(j) & My.Resources.L1FUGOWARIATE)
                    End If

                End If
            Next
        Next


        ' Again the return code depends only on the counts of collected errors and warnings.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ReturnValue = 1   '警告あり
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            ReturnValue = 2   'エラーあり
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            ReturnValue = 3   'エラーと警告あり
        Else
            ReturnValue = 0   'エラー・警告なし
        End If

        Return ReturnValue

    End Function

End Class
