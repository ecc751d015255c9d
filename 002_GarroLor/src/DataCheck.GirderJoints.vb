' Validates rows of three structure arrays and of a material table, collecting messages in a
' ReturnMessage and returning a combined status code. CheckGJTSta, CheckGJJSta and CheckBSIGSta
' replace ResMessage, size ErrorNo when none was passed, read the material table through
' DB.ReadKOZAI, then walk rows from index 1, marking each row in ErrorNo with 1 for a material
' warning and 2 for an input error. After the row pass, the codes gathered from the rows are
' compared pairwise for duplicates, and the error and warning counts are folded into 0, 1, 2 or 3.
' Option Strict Off allows implicit narrowing conversions, such as field values stored into
' Integer locals.
Option Strict Off
Option Explicit On
Partial Public Class DataCheck

    ''' <summary>
    ''' 孔中継重量構造体の入力チェック
    ''' </summary>
    ''' <param name="GJTSta">孔中継重量構造体配列</param>
    ''' <param name="ErrorNo">エラー行情報配列</param>
    ''' <param name="ResMessage">エラーメッセージ格納変数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckGJTSta(ByVal GJTSta() As FileFormat.GJTSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer

        ' ResMessage is always replaced, so messages in an object the caller passed are dropped,
        ' and the counts used for the return value cover only this call.
        ResMessage = New ReturnMessage
        ' ErrorNo is sized to the same upper bound as GJTSta, so every index R below is valid; a
        ' caller-supplied array is used as is, and rows that pass keep whatever value it already
        ' held.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(GJTSta))

        Dim retflag As Integer

        'DBクラスのインスタンス化
        Dim CDB As DB = New DB(BasicTool.JobFile, "")

        '材料集計表の読み込み
        Dim MatKOZAI() As FileFormat.KOZAIxStructure = Nothing

        '孔中継重量データ　基本データチェック用リスト作成
        Dim KeiKei As New List(Of String)({ab.di.awz(), ab.di.axa(), ab.di.axb()})
        ' KeiKei holds the accepted BoltKEI values and MatKei the accepted BoltMate values; a row
        ' passes only when its value equals one entry exactly, since List.Contains compares
        ' strings ordinally and case-sensitively.
        Dim MatKei As New List(Of String)({ab.di.awu(), ab.di.awv(), ab.di.avb(), ab.di.aww(), ab.di.awx(), ab.di.awy()})

        'データの重複チェック用のリスト
        Dim BangoList As New List(Of String)
        Dim BangoRow As New List(Of Integer)
        Dim ErrRow As New List(Of Integer)

        ' MatKOZAI starts as Nothing and is read here, before the loop, because the material
        ' checks in the loop use its upper bound.
        CDB.ReadKOZAI(MatKOZAI)

        '各行データ毎処理　行数分全ての操作を行う
        '-------------------------------------------------------
        '基本部のデータをチェックする
        '-------------------------------------------------------
        For R As Integer = 1 To UBound(GJTSta)
            ' KihonNG marks an input error and MemNG a missing material; both are reset for every
            ' row and copied into ErrorNo at the end of that row.
            Dim KihonNG As Boolean = False
            Dim MemNG As Boolean = False


            '符号が ""なら　エラー
            If RefFlag = False Then
                ' Only when RefFlag is False does the empty-code check run and the code get
                ' collected for the duplicate pass; with RefFlag True neither happens, though the
                ' length check below still runs.
                If GJTSta(R).Fugo = "" Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јн())
                    KihonNG = True
                End If

                ' Empty codes are collected as well, so two rows with empty codes are also
                ' reported as duplicates in the later pass.
                BangoList.Add(GJTSta(R).Fugo)
                ' BangoRow stores the row index at the same list position as BangoList, which lets
                ' the duplicate pass map a list position back to its ErrorNo row.
                BangoRow.Add(R)
            End If

            '符号の長さが指定を超えた場合　エラー
            If GJTSta(R).Fugo.Length > 32 Then
                ' The limit 32 appears both in the test and in the message text, so changing it
                ' means editing both places.
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јо() & 32 & ab.di.Јп())
                KihonNG = True
            End If

            '孔形状が指定文字と異なる場合　エラー　リストにない
            If KeiKei.Contains(GJTSta(R).BoltKEI) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јф())
                KihonNG = True
            End If

            '材料が指定文字と異なる場合　エラー　リストにない
            If MatKei.Contains(GJTSta(R).BoltMate) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јч())
                KihonNG = True
            End If

            '材料のチェックが設定されている　存在チェックをする
            If GJTSta(R).PlateMM <> 0 Then
                Dim tmpflag As Boolean = False
                ' The material number counts as present when it is no greater than the upper bound
                ' of MatKOZAI; it is compared with the table size, not with the MM values of its
                ' rows. Example: with MatKOZAI(0 To 5), PlateMM 5 passes and PlateMM 6 warns.
                If GJTSta(R).PlateMM <= UBound(MatKOZAI) Then
                    tmpflag = True
                End If
                '存在しない場合　警告とする。
                If tmpflag = False Then
                    ' A missing material is only a warning; it sets MemNG, which gives ErrorNo 1
                    ' unless an input error in the same row raises it to 2.
                    ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Јү())
                    MemNG = True
                End If
            Else
                ' A PlateMM of zero adds the same warning but leaves MemNG False, so this case
                ' alone does not change the row's ErrorNo.
                ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Јү())
            End If

            Dim FlanN As Integer = 0
            Dim WebHaiti As Integer = 0
            Dim KubiL As Double = 0
            Dim FlanG1 As Double = 0
            Dim FlanPitch As Double = 0
            Dim FlanE1 As Double = 0
            Dim PlateThickness As Double = 0
            Dim PlateWidth As Double = 0
            Dim PlateLength As Double = 0

            Dim TmpStr As String = ""

            'フランジ部 全て０ならスキップ
            '該当する位置にない場合 FlangeR(I).nf,FlangeR(i).mfは0
            '（クリアされ　初期値０）
            FlanN = GJTSta(R).Flange.nf
            ' Every zero field read below adds its own fragment to TmpStr; none of these checks is
            ' skipped when all the flange values are zero.
            WebHaiti = GJTSta(R).Flange.mf


            KubiL = GJTSta(R).Flange.KubiL
            FlanG1 = GJTSta(R).Flange.g1
            FlanPitch = GJTSta(R).Flange.pitch
            FlanE1 = GJTSta(R).Flange.e1
            PlateThickness = GJTSta(R).Flange.OutsideThickness
            PlateWidth = GJTSta(R).Flange.OutsideWidth
            PlateLength = GJTSta(R).Flange.OutsideLength

            ' TmpStr gathers one fragment per missing flange item, so the row gets a single
            ' combined flange message instead of one message per item.
            TmpStr = ""

            If FlanN = 0 Then
                TmpStr = TmpStr & ab.di.ЈҰ()
            End If


            If WebHaiti = 0 Then
                TmpStr = TmpStr & ab.di.Јұ()
            End If

            '検討等で０でも良い場合　チェックを実施（建方を含む ０でも可）
            If KubiL = 0 Then
                TmpStr = TmpStr & ab.di.Јъ()
            End If

            If FlanG1 = 0 Then
                TmpStr = TmpStr & ab.di.ЈҲ()
            End If

            If FlanPitch = 0 Then
                TmpStr = TmpStr & ab.di.Јҳ()
            End If

            If PlateThickness = 0 Then
                TmpStr = TmpStr & ab.di.ЈҸ()
            End If

            If PlateWidth = 0 Then
                TmpStr = TmpStr & ab.di.Јҟ()
            End If

            If PlateLength = 0 Then
                TmpStr = TmpStr & ab.di.ЈҎ()
            End If

            If TmpStr <> "" Then
                ' Substring(1) drops the first character of the joined fragments before they are
                ' placed between the row prefix and the closing text; this runs only when TmpStr
                ' is non-empty, so it never sees an empty string.
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јҿ() & TmpStr.Substring(1) & ab.di.Јь())
                KihonNG = True
            End If


            ' The web section repeats the same pattern, using its own fragment set and its own
            ' message prefix from ab.di.ЈҮ().
            Dim WebN As Integer = 0
            Dim FlanHaiti As Integer = 0
            Dim WebPC As Double = 0
            Dim WebPL As Double = 0

            TmpStr = ""

            ' WebN is read from mw and FlanHaiti from nw; the pitch checks below pair WebN with pC
            ' and FlanHaiti with pL.
            WebN = GJTSta(R).Web.mw
            FlanHaiti = GJTSta(R).Web.nw
            ' KubiL is overwritten with the web value here, so the flange value is no longer
            ' available past this point.
            KubiL = GJTSta(R).Web.KubiL
            WebPC = GJTSta(R).Web.pC
            WebPL = GJTSta(R).Web.pL

            PlateThickness = GJTSta(R).Web.PlateThickness
            PlateWidth = GJTSta(R).Web.PlateWidth
            PlateLength = GJTSta(R).Web.PlateLength


            If WebN = 0 Then
                TmpStr = TmpStr & ab.di.Јһ()
            End If

            If FlanHaiti = 0 Then
                TmpStr = TmpStr & ab.di.ЈӘ()
            End If

            '検討等で０でも良い場合　チェックを実施（建方を含む ０でも可）
            If KubiL = 0 Then
                TmpStr = TmpStr & ab.di.Јъ()
            End If

            ' A pitch is required only when the count exceeds 1: mw = 1 with pC = 0 passes, while
            ' mw = 2 with pC = 0 adds the fragment.
            If WebN > 1 And WebPC = 0 Then
                TmpStr = TmpStr & ab.di.Јә()
            End If

            If FlanHaiti > 1 And WebPL = 0 Then
                TmpStr = TmpStr & ab.di.ЈӨ()
            End If

            If PlateThickness = 0 Then
                TmpStr = TmpStr & ab.di.Јө()
            End If

            If PlateWidth = 0 Then
                TmpStr = TmpStr & ab.di.ksy()
            End If

            If PlateLength = 0 Then
                TmpStr = TmpStr & ab.di.ksz()
            End If

            If TmpStr <> "" Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.ЈҮ() & TmpStr.Substring(1) & ab.di.Јь())
                KihonNG = True
            End If

            ' The order matters: KihonNG is applied second, so a row with both a material warning
            ' and an input error ends at 2.
            If MemNG = True Then ErrorNo(R) = 1
            If KihonNG = True Then ErrorNo(R) = 2

        Next

        '符号の重複チェック
        Dim HukugouFugo As New List(Of String)
        ' Each pair of collected codes is compared once (k < m), so n codes take n(n-1)/2
        ' comparisons. Example: rows 1, 3 and 5 all with code A give the pairs (1,3), (1,5) and
        ' (3,5); all three rows get ErrorNo 2, while HukugouFugo lets only one message for A be
        ' added.
        For k As Integer = 0 To BangoList.Count - 2
            Dim L As Integer = k + 1
            For m As Integer = L To BangoList.Count - 1

                If BangoList(k) = BangoList(m) Then
                    ' Rows with a duplicated code are set to 2 even when the row pass left them at
                    ' 0 or 1.
                    ErrorNo(BangoRow(k)) = 2
                    ErrorNo(BangoRow(m)) = 2

                    If Not HukugouFugo.Contains(BangoList(k)) Then
                        HukugouFugo.Add(BangoList(k))
                        ResMessage.AddError(ab.di.Јђ() & BangoList(k) & ab.di.Јѓ())
                    End If
                End If
            Next
        Next

        ' The counts fold into a status: 0 for no messages, 1 for warnings only, 2 for errors only
        ' and 3 for both. Duplicate-code errors added after the row loop are included.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            retflag = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 3
        Else
            retflag = 0
        End If

        Return retflag

    End Function

    ''' <summary>
    ''' 主要部材構造体の入力チェック
    ''' </summary>
    ''' <param name="GJJSta">主要部材構造体配列</param>
    ''' <param name="ErrorNo">エラー行情報配列</param>
    ''' <param name="ResMessage">エラーメッセージ格納変数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckGJJSta(ByVal GJJSta() As FileFormat.GJJSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer

        ' As in CheckGJTSta, ResMessage is replaced, and ErrorNo is sized to the input's upper
        ' bound only when it is Nothing.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(GJJSta))

        Dim retflag As Integer

        'DBクラスのインスタンス化
        Dim CDB As DB = New DB(BasicTool.JobFile, "")

        '主要部材の鋼材区分
        Dim ShapeKei As New List(Of String)({ab.di.Θ(), ab.di.ψ(), ab.di.ω(), ab.di.χ()})
        '材料集計表の読み込み
        Dim MatKOZAI() As FileFormat.KOZAIxStructure = Nothing

        Dim H As Double = 0
        Dim B As Double = 0
        Dim T1 As Double = 0
        Dim T2 As Double = 0
        Dim RR As Double = 0

        Dim ZairyoNo As Integer = 0


        'データの重複チェック用のリスト
        Dim BangoList As New List(Of String)
        Dim BangoRow As New List(Of Integer)
        Dim ErrRow As New List(Of Integer)

        ' The material table is read once; each row with a shape class searches it below.
        CDB.ReadKOZAI(MatKOZAI)

        '各行データ毎処理　行数分全ての操作を行う
        For R As Integer = 1 To UBound(GJJSta)
            Dim KihonNG As Boolean = False
            Dim MemNG As Boolean = False

            '-------------------------------------------------------
            '基本部のデータをチェックする
            '-------------------------------------------------------
            '項目チェック
            '符号が ""なら　エラー
            '部材の記号　NULLチェック
            If RefFlag = False Then
                ' RefFlag has the same effect as in CheckGJTSta: when it is True, no empty-code
                ' check is made and no code is collected for duplicates.
                If GJJSta(R).Fugo = "" Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јн())
                    KihonNG = True
                End If

                BangoList.Add(GJJSta(R).Fugo)
                BangoRow.Add(R)
            End If

            '符号の長さが指定を超えた場合　エラー
            If GJJSta(R).Fugo.Length > 32 Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јо() & 32 & ab.di.Јп())
                KihonNG = True
            End If

            '鋼材区分が入力されている
            Dim TmpKEI As String = ""

            TmpKEI = ""
            ' H, B, T1, T2, RR and ZairyoNo live outside the loop and are reset here, so no value
            ' carries over from the previous row.
            H = 0
            B = 0
            T1 = 0
            T2 = 0
            RR = 0
            ZairyoNo = 0

            TmpKEI = GJJSta(R).Shape.KEI
            H = GJJSta(R).Shape.HH
            B = GJJSta(R).Shape.BB
            T1 = GJJSta(R).Shape.TW
            T2 = GJJSta(R).Shape.TF
            RR = GJJSta(R).Shape.RR
            ZairyoNo = GJJSta(R).Shape.MM

            ' An empty shape class and a class missing from ShapeKei produce the same error; in
            ' the Else branch the inner test is always true, because TmpKEI is empty there.
            If TmpKEI <> "" Then
                '鋼材区分が存在するかをチェック
                If ShapeKei.Contains(TmpKEI) = False Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јє())
                    KihonNG = True
                End If
            Else
                '鋼材区分が nullならエラー
                If TmpKEI = "" Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јє())
                    KihonNG = True
                End If
            End If

            'BOX
            '角パイプ
            '丸パイプ
            Dim TmpStr As String = ""
            ' The first three ShapeKei classes share checks on H, B, T1 and T2 and also reject a
            ' negative RR (RR = 0 passes). The fourth class checks only the four dimensions, and
            ' any other value, including empty, adds nothing here because the class error was
            ' already raised.
            If TmpKEI = ab.di.Θ() Or TmpKEI = ab.di.ψ() Or TmpKEI = ab.di.ω() Then
                If H = 0 Then
                    TmpStr = TmpStr & ab.di.Јѕ()
                End If

                If B = 0 Then
                    TmpStr = TmpStr & ab.di.Јі()
                End If

                If T1 = 0 Then
                    TmpStr = TmpStr & ab.di.Јї()
                End If

                If T2 = 0 Then
                    TmpStr = TmpStr & ab.di.Јј()
                End If

                If RR < 0 Then
                    TmpStr = TmpStr & ab.di.Јљ()
                End If

            ElseIf TmpKEI = ab.di.χ() Then
                '擬似BOX
                If H = 0 Then
                    TmpStr = TmpStr & ab.di.Јѕ()
                End If

                If B = 0 Then
                    TmpStr = TmpStr & ab.di.Јі()
                End If

                If T1 = 0 Then
                    TmpStr = TmpStr & ab.di.Јї()
                End If

                If T2 = 0 Then
                    TmpStr = TmpStr & ab.di.Јј()
                End If

            End If

            If TmpStr <> "" Then
                ' All dimension fragments are combined into one message with the Јњ prefix,
                ' trimmed by Substring(1) in the same way.
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јњ() & TmpStr.Substring(1) & ab.di.Јь())
                KihonNG = True
            End If

            '材料の存在をチェック
            Dim tmpflag As Boolean

            ' Unlike the bound check in CheckGJTSta, this searches MatKOZAI from row 1 for an MM
            ' equal to ZairyoNo; row 0 is never examined, so a table holding only row 0 warns for
            ' every row. An empty shape class skips the search entirely.
            If TmpKEI <> "" Then
                tmpflag = False
                For k As Integer = 1 To UBound(MatKOZAI)
                    If MatKOZAI(k).MM = ZairyoNo Then
                        tmpflag = True
                        Exit For
                    End If
                Next

                '存在しない場合　警告とする。
                If tmpflag = False Then
                    ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Јћ())
                    MemNG = True
                End If

            End If

            '-------------------------------------------------------
            '接続部データのチェックをする
            '-------------------------------------------------------

            TmpStr = ""
            ' Joint data is checked only when a shape class was entered, so a row with an empty
            ' class reports the class error but no joint messages.
            If TmpKEI <> "" Then

                Dim FlaHenNN As Integer = 0
                Dim FlaHenBN As Integer = 0
                Dim FlaHenBKei As String = ""
                Dim FlaHenBH As Double = 0
                Dim FlaHenT1 As Double = 0
                Dim FlaHenT2 As Double = 0
                Dim FlaHenP As Integer = 0
                Dim FlaHenN As Double = 0
                Dim FlaHenG As Double = 0
                Dim FlaHenP2 As Integer = 0
                Dim FlaHenN2 As Double = 0
                Dim FlaHenG2 As Double = 0
                Dim FlaHen3 As Double = 0
                Dim FlaHen4 As Double = 0

                ' The flange joint values fall into counts and dimensions (FNN through FT2) and
                ' two parallel groups (FlaPN/FlaPP/FlaPE/FlaPES and FlaGN/FlaGP/FlaGE/FlaGES) that
                ' get identical sign checks.
                FlaHenNN = GJJSta(R).JOIN.FNN
                FlaHenBN = GJJSta(R).JOIN.FBN
                FlaHenBKei = GJJSta(R).JOIN.FBKEI
                FlaHenBH = GJJSta(R).JOIN.FlaBH
                FlaHenT1 = GJJSta(R).JOIN.FT1
                FlaHenT2 = GJJSta(R).JOIN.FT2
                FlaHenP = GJJSta(R).JOIN.FlaPN
                FlaHenN = GJJSta(R).JOIN.FlaPP
                FlaHenG = GJJSta(R).JOIN.FlaPE
                FlaHen3 = GJJSta(R).JOIN.FlaPES

                FlaHenP2 = GJJSta(R).JOIN.FlaGN
                FlaHenN2 = GJJSta(R).JOIN.FlaGP
                FlaHenG2 = GJJSta(R).JOIN.FlaGE
                FlaHen4 = GJJSta(R).JOIN.FlaGES

                TmpStr = ""

                ' Counts, bolt class, height and thicknesses must be nonzero, so a negative value
                ' still passes them, while the two groups below reject only negatives and accept
                ' zero.
                If FlaHenNN = 0 Then
                    TmpStr = TmpStr & ab.di.Јќ()
                End If

                If FlaHenBN = 0 Then
                    TmpStr = TmpStr & ab.di.Јў()
                End If

                If FlaHenBKei = "" Then
                    TmpStr = TmpStr & ab.di.Јџ()
                End If

                If FlaHenBH = 0 Then
                    TmpStr = TmpStr & ab.di.Јъ()
                End If

                If FlaHenT1 = 0 Then
                    TmpStr = TmpStr & ab.di.ЈҐ()
                End If

                If FlaHenT2 = 0 Then
                    TmpStr = TmpStr & ab.di.Јґ()
                End If


                If FlaHenP < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҒ()
                End If

                If FlaHenN < 0 Then
                    TmpStr = TmpStr & ab.di.Јғ()
                End If

                If FlaHenG < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҀ()
                End If

                If FlaHen3 < 0 Then
                    TmpStr = TmpStr & ab.di.Јҗ()
                End If

                If FlaHenP2 < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҚ()
                End If

                If FlaHenN2 < 0 Then
                    TmpStr = TmpStr & ab.di.Јқ()
                End If

                If FlaHenG2 < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҮ()
                End If

                ' FlaHen4 appends the same fragment as FlaHen3, so when both are negative that
                ' fragment appears twice in the message.
                If FlaHen4 < 0 Then
                    TmpStr = TmpStr & ab.di.Јҗ()
                End If

                If TmpStr <> "" Then
                    ' The flange joint message uses the same prefix (ab.di.Јҿ()) as the flange
                    ' message in CheckGJTSta.
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јҿ() & TmpStr.Substring(1) & ab.di.Јь())
                    KihonNG = True
                End If

            End If

            If TmpKEI <> "" Then

                Dim WebHenNN As Integer = 0
                Dim WebHenBN As Integer = 0
                Dim WebHenBKei As String = ""
                Dim WebHenBH As Double = 0
                Dim WebHenT1 As Double = 0
                Dim WebHenT2 As Double = 0
                Dim WebHenP As Integer = 0
                Dim WebHenN As Double = 0
                Dim WebHenG As Double = 0
                Dim WebHenP2 As Integer = 0
                Dim WebHenN2 As Double = 0
                Dim WebHenG2 As Double = 0
                Dim WebHen3 As Double = 0
                Dim WebHen4 As Double = 0

                WebHenNN = GJJSta(R).JOIN.WNN
                WebHenBN = GJJSta(R).JOIN.WBN
                WebHenBKei = GJJSta(R).JOIN.WBKei
                WebHenBH = GJJSta(R).JOIN.WebBH
                ' WebHenT1 is read from WP3 and WebHenT2 from WT3; below, WP3 only has to be
                ' non-negative, while WT3 must be nonzero.
                WebHenT1 = GJJSta(R).JOIN.WP3
                WebHenT2 = GJJSta(R).JOIN.WT3
                WebHenP = GJJSta(R).JOIN.WebPN
                WebHenN = GJJSta(R).JOIN.WebPP
                WebHenG = GJJSta(R).JOIN.WebPE
                WebHen3 = GJJSta(R).JOIN.WebPES

                WebHenP2 = GJJSta(R).JOIN.WebGN
                WebHenN2 = GJJSta(R).JOIN.WebGP
                WebHenG2 = GJJSta(R).JOIN.WebGE
                WebHen4 = GJJSta(R).JOIN.WebGES

                TmpStr = ""

                If WebHenNN = 0 Then
                    TmpStr = TmpStr & ab.di.Јќ()
                End If

                If WebHenBN = 0 Then
                    TmpStr = TmpStr & ab.di.Јў()
                End If

                If WebHenBKei = "" Then
                    TmpStr = TmpStr & ab.di.Јџ()
                End If

                If WebHenBH = 0 Then
                    TmpStr = TmpStr & ab.di.Јъ()
                End If

                ' So WP3 = 0 passes here, unlike FT1 in the flange joint, which must be nonzero.
                If WebHenT1 < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҢ()
                End If

                If WebHenT2 = 0 Then
                    TmpStr = TmpStr & ab.di.Јң()
                End If

                If WebHenP < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҒ()
                End If

                If WebHenN < 0 Then
                    TmpStr = TmpStr & ab.di.Јғ()
                End If

                If WebHenG < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҀ()
                End If

                If WebHen3 < 0 Then
                    TmpStr = TmpStr & ab.di.Јҗ()
                End If

                If WebHenP2 < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҚ()
                End If

                If WebHenN2 < 0 Then
                    TmpStr = TmpStr & ab.di.Јқ()
                End If

                If WebHenG2 < 0 Then
                    TmpStr = TmpStr & ab.di.ЈҮ()
                End If

                If WebHen4 < 0 Then
                    TmpStr = TmpStr & ab.di.Јҗ()
                End If

                If TmpStr <> "" Then
                    ' The web joint message uses the ab.di.ЈҮ() prefix, the same value that the
                    ' FlaHenG2 and WebHenG2 checks append as a fragment.
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.ЈҮ() & TmpStr.Substring(1) & ab.di.Јь())
                    KihonNG = True
                End If

            End If

            ' As in CheckGJTSta, an input error overrides a material warning because it is applied
            ' second.
            If MemNG = True Then ErrorNo(R) = 1
            If KihonNG = True Then ErrorNo(R) = 2

        Next

        '符号の重複チェック
        Dim HukugouFugo As New List(Of String)
        ' The duplicate pass is the same as in CheckGJTSta: each duplicated code produces one
        ' message, and every row holding it is set to 2.
        For k As Integer = 0 To BangoList.Count - 2
            Dim L As Integer = k + 1
            For m As Integer = L To BangoList.Count - 1

                If BangoList(k) = BangoList(m) Then
                    ErrorNo(BangoRow(k)) = 2
                    ErrorNo(BangoRow(m)) = 2

                    If Not HukugouFugo.Contains(BangoList(k)) Then
                        HukugouFugo.Add(BangoList(k))
                        ResMessage.AddError(ab.di.Јђ() & BangoList(k) & ab.di.Јѓ())
                    End If
                End If
            Next
        Next

        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            retflag = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 3
        Else
            retflag = 0
        End If

        Return retflag

    End Function


    ''' <summary>
    ''' 母材・補剛材用データのデータチェック
    ''' </summary>
    ''' <param name="BSIGSta">母材補剛材構造体配列</param>
    ''' <param name="ErrorNo">エラー行情報配列</param>
    ''' <param name="ResMessage">エラーメッセージ格納変数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckBSIGSta(ByVal BSIGSta() As FileFormat.BSIGSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        ' ResMessage is replaced on every call, so the return value reflects only the messages
        ' added by this check.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(BSIGSta))

        Dim retflag As Integer

        'DBクラスのインスタンス化
        Dim CDB As DB = New DB(BasicTool.JobFile, "")

        '材料集計表の読み込み
        Dim MatKOZAI() As FileFormat.KOZAIxStructure = Nothing

        '孔中継重量データ　基本データチェック用リスト作成
        Dim KeiKei As New List(Of String)({ab.di.awz(), ab.di.axa(), ab.di.axb()})
        ' These are the same accepted lists as in CheckGJTSta, applied here to the gusset bolt
        ' name and strength.
        Dim MatKei As New List(Of String)({ab.di.awu(), ab.di.awv(), ab.di.avb(), ab.di.aww(), ab.di.awx(), ab.di.awy()})

        'データの重複チェック用のリスト
        Dim BangoList As New List(Of String)
        Dim BangoRow As New List(Of Integer)
        Dim ErrRow As New List(Of Integer)

        CDB.ReadKOZAI(MatKOZAI)

        '各行データ毎処理　行数分全ての操作を行う
        '-------------------------------------------------------
        '基本部のデータをチェックする
        '-------------------------------------------------------
        For R As Integer = 1 To UBound(BSIGSta)
            Dim KihonNG As Boolean = False
            Dim MemNG As Boolean = False

            '符号が ""なら　エラー
            If RefFlag = False Then
                If BSIGSta(R).Fugo = "" Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јн())
                    KihonNG = True
                End If

                BangoList.Add(BSIGSta(R).Fugo)
                BangoRow.Add(R)
            End If

            '符号の長さが指定を超えた場合　エラー
            If BSIGSta(R).Fugo.Length > 32 Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јо() & 32 & ab.di.Јп())
                KihonNG = True
            End If

            '連結形式の入力がない
            If (BSIGSta(R).Gusset.connectiontype >= 1 And BSIGSta(R).Gusset.connectiontype <= 3) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јр())
                KihonNG = True
            End If

            'ガセットフランジ形状の入力がない
            If (BSIGSta(R).Gusset.flangetype >= 1 And BSIGSta(R).Gusset.flangetype <= 3) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јс())
                KihonNG = True
            End If

            '材料の板厚がない
            If BSIGSta(R).Gusset.thickness = 0 Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јт())
                KihonNG = True
            End If


            '応力伝達板材料の存在チェックをする
            If BSIGSta(R).Gusset.strengthplate <> 0 Then
                Dim tmpflag As Boolean = False
                ' The gusset strength plate uses the same bound check as PlateMM in CheckGJTSta:
                ' it is compared with the table's upper bound, not searched by MM.
                If BSIGSta(R).Gusset.strengthplate <= UBound(MatKOZAI) Then
                    tmpflag = True
                End If
                '存在しない場合　警告とする。
                If tmpflag = False Then
                    ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Ју())
                    MemNG = True
                End If
            Else
                ' A zero strengthplate warns without setting MemNG.
                ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Ју())
            End If

            'ガセット部に記載されているボルトのチェックをします
            Dim Bolt_name As String = BSIGSta(R).Gusset.Bolt.name
            Dim Bolt_strength As String = BSIGSta(R).Gusset.Bolt.strength

            If KeiKei.Contains(Bolt_name) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јф())
                KihonNG = True
            End If

            If MatKei.Contains(Bolt_strength) = False Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јч())
                KihonNG = True
            End If


            Dim Gusset_m As Integer = 0
            Dim Gusset_pc As Double = 0
            Dim Gusset_n As Integer = 0
            Dim Gusset_pl As Double = 0
            Dim Gusset_KubiL As Double = 0
            Dim Gusset_g1 As Double = 0
            Dim Gusset_e1 As Double = 0

            Dim TmpStr As String = ""

            ' m and n are bolt counts in two directions; each must be nonzero, and its pitch is
            ' required only when the count exceeds 1.
            Dim m As Integer = BSIGSta(R).Gusset.Bolt.m
            Gusset_pc = BSIGSta(R).Gusset.Bolt.pC
            Gusset_n = BSIGSta(R).Gusset.Bolt.n
            Gusset_pl = BSIGSta(R).Gusset.Bolt.pL
            Gusset_KubiL = BSIGSta(R).Gusset.Bolt.KubiL
            TmpStr = ""

            If m = 0 Then
                TmpStr = TmpStr & ab.di.Јц()
            End If

            ' AndAlso skips the pitch test when m is 0 or 1: m = 3 with pC = 0 adds the fragment,
            ' while m = 1 with pC = 0 passes.
            If m > 1 AndAlso Gusset_pc = 0 Then
                TmpStr = TmpStr & ab.di.lgn()
            End If

            If Gusset_n = 0 Then
                TmpStr = TmpStr & ab.di.Јш()
            End If

            If Gusset_n > 1 AndAlso Gusset_pl = 0 Then
                TmpStr = TmpStr & ab.di.Јщ()
            End If

            If Gusset_KubiL = 0 Then
                TmpStr = TmpStr & ab.di.Јъ()
            End If

            If TmpStr <> "" Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јы() & TmpStr.Substring(1) & ab.di.Јь())
                KihonNG = True
            End If

            ' For flangetype 2 or 3, flangecut must be greater than zero, and Not (x > 0) rejects
            ' negatives too. Example: flangetype 1 skips this, while flangetype 2 with flangecut 0
            ' errors.
            If BSIGSta(R).Gusset.flangetype >= 2 Then

                If Not (BSIGSta(R).Gusset.flangecut > 0) Then
                    ResMessage.AddError(ab.di.Јм() & R & ab.di.Јэ())
                    KihonNG = True
                End If

            End If


            Gusset_e1 = BSIGSta(R).Gusset.e1

            ' e1 is checked apart from the bolt fragments, so a missing e1 gets its own message.
            If Gusset_e1 = 0 Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јю())
                KihonNG = True
            End If


            ' The rib plate material uses the same bound check, with its own warning text, and a
            ' zero value again warns without setting MemNG.
            If BSIGSta(R).Rib.strengthplate <> 0 Then
                Dim tmpflag As Boolean = False
                If BSIGSta(R).Rib.strengthplate <= UBound(MatKOZAI) Then
                    tmpflag = True
                End If
                '存在しない場合　警告とする。
                If tmpflag = False Then
                    ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Јя())
                    MemNG = True
                End If
            Else
                ResMessage.AddWarning(ab.di.Јм() & R & ab.di.Јя())
            End If


            Dim Rib_thickness As Double = BSIGSta(R).Rib.thickness

            ' Only a zero rib thickness is an error; a negative thickness passes.
            If Rib_thickness = 0 Then
                ResMessage.AddError(ab.di.Јм() & R & ab.di.Јё())
                KihonNG = True
            End If

            If MemNG = True Then ErrorNo(R) = 1
            ' As in the other checks, an input error is applied after a material warning and so
            ' takes precedence.
            If KihonNG = True Then ErrorNo(R) = 2

        Next

        '符号の重複チェック
        Dim HukugouFugo As New List(Of String)
        ' Duplicate codes are found and flagged in the same pairwise way as in the other two
        ' structure checks.
        For k As Integer = 0 To BangoList.Count - 2
            Dim L As Integer = k + 1
            For m As Integer = L To BangoList.Count - 1

                If BangoList(k) = BangoList(m) Then
                    ErrorNo(BangoRow(k)) = 2
                    ErrorNo(BangoRow(m)) = 2

                    If Not HukugouFugo.Contains(BangoList(k)) Then
                        HukugouFugo.Add(BangoList(k))
                        ResMessage.AddError(ab.di.Јђ() & BangoList(k) & ab.di.Јѓ())
                    End If
                End If
            Next
        Next

        ' The counts fold into the same 0 to 3 status used by the other checks.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            retflag = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            retflag = 3
        Else
            retflag = 0
        End If

        Return retflag

    End Function

    ''' <summary>
    ''' 材料集計表のコンボチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckKozaiMate(ByVal Dat() As FileFormat.KOZAIxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing) As Integer

        ' ResMessage is replaced here too, so only this call's messages decide the result.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(Dat))
        Dim flag As Integer

        Dim strList As New List(Of String)
        Dim intList As New List(Of Integer)

        '各行データ毎処理　行数分全ての操作を行う
        For k As Integer = 1 To UBound(Dat)
            ' Each row's key for the duplicate test is Kozai followed directly by Suffix.
            Dim tmp As String = Dat(k).Kozai
            Dim sfx As String = Dat(k).Suffix
            '項目チェック
            '部材名が ""なら　エラー
            If tmp = "" Then
                ' An empty Kozai is an error whose message is built from the empty Kozai and the
                ' suffix; the row still joins the key list, so two such rows with the same Suffix
                ' are also reported as duplicates.
                ResMessage.AddError(tmp & ab.di.ЈΓ() & sfx & ab.di.Јк())
            End If

            '配列にデータをいれる
            strList.Add(tmp & sfx)
            intList.Add(k)
        Next

        '重複チェック
        Dim HukugouSakouCode As New List(Of String)
        ' The pairwise comparison works as in the other checks, and HukugouSakouCode limits each
        ' duplicated key to one message.
        For k As Integer = 0 To strList.Count - 2
            Dim L As Integer = k + 1
            For m As Integer = L To strList.Count - 1
                If strList(k) = strList(m) Then
                    If Not HukugouSakouCode.Contains(strList(k)) Then
                        HukugouSakouCode.Add(strList(k))
                        ResMessage.AddError(strList(k) & ab.di.Јл())
                    End If
                End If
            Next
        Next

        ' This function never calls AddWarning, so the status it returns can only be 0 or 2.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            flag = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            flag = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            flag = 3
        Else
            flag = 0
        End If

        Return flag

    End Function

    ''' <summary>
    ''' 箱型柱の結合線データのチェック
    ''' </summary>
    ''' <param name="Dat">鉄骨柱データ</param>
    ''' <param name="CGstr">柱符号</param>
    ''' <param name="ResMessage">エラーメッセージ格納変数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckJTBOL(ByVal Dat As FileFormat.JTBOLTxStructure, ByVal CGstr As String, Optional ByRef ResMessage As ReturnMessage = Nothing) As Integer

        Return 0
    End Function

End Class
