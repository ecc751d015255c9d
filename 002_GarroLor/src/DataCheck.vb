' Validates pile-layout input records before they are written to the database, and collects each
' problem as an error or a warning in a fresh ReturnMessage that every check function returns
' through ResMessage. CheckKEI001 checks the overall shape: title, span counts, base floor and
' near-node distance. CheckKEI002 and CheckJikuName compare span-length and axis-name arrays
' against the span counts in JobData. They reload those counts with JobData.ReadSpan unless
' InitFlag is False, so a caller passing False must have loaded them already. CheckFFFSta checks
' each pile-layout row and flags duplicate codes, and it derives its result from the message
' counts rather than from bit flags.
Partial Public Class DataCheck
    ''' <summary>
    ''' 0, 1 and 2 are the result values and are combined with Or, so 1 marks a warning, 2 an error
    ''' and 3 both; NullVal also serves as the lower bound in the range checks.
    ''' </summary>
    Private Const NullVal As Integer = 0    'Integer型
    Private Const OneVal As Integer = 1     'Integer型
    Private Const TwoVal As Integer = 2     'Integer型

    ''' <summary>
    ''' 【DB書き込み処理共通】入力データのチェック(KEI001)
    ''' </summary>
    ''' <param name="KEI001">入力データの形状指定値</param>
    ''' <param name="ResMessage">不適合時のチェック回答メッセージ</param>
    ''' <returns>チェック判定結果（0:問題なし 1:警告有り 2:エラー有り 3:警告及びエラー有り）</returns>
    ''' <remarks>DB書き込み処理の前に実行されます</remarks>
    Public Shared Function CheckKEI001(KEI001 As FileFormat.KEI001xStructure, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing) As Integer
        'チェック結果履歴
        Dim ErrorNo As Integer = NullVal    'エラーNo(初期値=0)
        ' Total span count in Z, the sum of the three Zkai values, used both for its own range
        ' check and as the upper bound for the base floor KKAI.
        Dim ZspanSum As Integer = 0

        'メッセージ用オブジェクトインスタンス化
        ResMessage = New ReturnMessage()

        '1.NENDMei (Var=>KEI001.Title)
        If KEI001.Title.Length > 40 Then
            ' String.Length counts characters, so a 41-character title fails. The limit is made
            ' full-width with StrConv so that it matches the Japanese message text.
            ResMessage.AddError(msgJ0528 & StrConv(CStr(40), VbStrConv.Wide) & msgUnitMoji)         '作品名が{0}個を越えています
            ErrorNo = ErrorNo Or TwoVal
        End If

        '2.Xspan (Var=>KEI001.Xspan)
        If KEI001.Xspan <= NullVal OrElse BasicTool.MaxSpanX < KEI001.Xspan Then
            ' Valid range is 1 to MaxSpanX inclusive; 0 and negative values fail, as does anything
            ' above the maximum.
            ResMessage.AddError(msgJ0532 & StrConv(CStr(BasicTool.MaxSpanX), VbStrConv.Wide) & msgUnitSpan)      '移動軸検索の最大スパン数は{0}スパンです
            ErrorNo = ErrorNo Or TwoVal
        End If

        '3.Yspan (Var=>KEI001.Yspan)
        If KEI001.Yspan <= NullVal OrElse BasicTool.MaxSpanY < KEI001.Yspan Then
            ResMessage.AddError(msgJ0533 & StrConv(CStr(BasicTool.MaxSpanY), VbStrConv.Wide) & msgUnitSpan)     '梁通り軸検索の最大スパン数は{0}スパンです
            ErrorNo = ErrorNo Or TwoVal
        End If

        '4.Zspan (Var=>KEI001.Zkai1,2,3)
        ZspanSum = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
        ' Example: Zkai1=3, Zkai2=2, Zkai3=0 gives ZspanSum=5, which passes when MaxSpanZ is at
        ' least 5.
        If ZspanSum <= NullVal OrElse BasicTool.MaxSpanZ < ZspanSum Then
            ResMessage.AddError(msgJ0535 & StrConv(CStr(BasicTool.MaxSpanZ), VbStrConv.Wide) & msgUnitKai)     '階検索の最大スパン数は{0}スパンです
            ErrorNo = ErrorNo Or TwoVal
        End If

        '5.KKAI (Var=>KEI001.KKAI)
        If KEI001.KKAI <= NullVal Then
            ' This check and the next are independent, so a single KKAI value can add two errors.
            ResMessage.AddError(msgJ0537)                                                       '基準階を入力してください 
            ErrorNo = ErrorNo Or TwoVal
        End If

        ' KKAI may be at most one more than the span total; with ZspanSum=5, KKAI=6 passes and
        ' KKAI=7 fails.
        If (ZspanSum + 1) < KEI001.KKAI Then
            ResMessage.AddError(msgJ0538)                   '基準階がスパン数より大きいです
            ErrorNo = ErrorNo Or TwoVal
        End If

        '6.NearL (Var=>KEI001.NearL)
        If KEI001.NearL < 0 Then
            ' NearL problems are only warnings (bit 1), so a record whose only fault is NearL
            ' returns 1 and is not blocked as an error.
            ResMessage.AddWarning(msgJ0539)                  '近接節点距離が0より小さいです
            ErrorNo = ErrorNo Or OneVal
        End If

        ' Accepted NearL range is 0 to 1000 inclusive.
        If 1000 < KEI001.NearL Then
            ResMessage.AddWarning(msgJ0540)                  '近接節点距離が1000より大きいです
            ErrorNo = ErrorNo Or OneVal
        End If

        ' The base-axis checks run only while BasicTool.DevelopmentFlag.ToriJikuOffset is set;
        ' otherwise BaseXjikuNo and BaseYjikuNo are not checked.
        If BasicTool.DevelopmentFlag.ToriJikuOffset Then
            '7.BaseXjikuNo (Var=>KEI001.BaseXjikuNo,Var=>KEI001.Xspan)
            If KEI001.Xspan + 1 < KEI001.BaseXjikuNo Then
                ' BaseXjikuNo may go up to Xspan+1, one more than the span count, so Xspan=4
                ' allows values up to 5.
                ResMessage.AddError(msgJ0601)       '芯々基準X軸番号が通り心筋の軸間より大きくなっています（該当なしを入力）
                ErrorNo = ErrorNo Or TwoVal
            End If

            '8.BaseYjikuNo (Var=>KEI001.BaseYjikuNo,Var=>KEI001.Yspan)
            If KEI001.Yspan + 1 < KEI001.BaseYjikuNo Then
                ResMessage.AddError(msgJ0602)       '芯々基準Y軸番号が通り心筋の軸間より大きくなっています（該当なしを入力）
                ErrorNo = ErrorNo Or TwoVal
            End If
        End If

        ' Example: a 45-character title plus NearL=1500 gives 0 Or 2 Or 1 = 3.
        Return ErrorNo      'エラー判定を返す
    End Function

    ''' <summary>
    ''' 【DB書き込み処理共通】入力データのチェック(KEI002)
    ''' </summary>
    ''' <param name="KEI002">入力データのスパン指定値</param>
    ''' <param name="ResMessage">不適合時のチェック回答メッセージ</param>
    ''' <returns>チェック判定結果（0:問題なし 1:警告有り 2:エラー有り 3:警告及びエラー有り）</returns>
    ''' <remarks>DB書き込み処理の前に実行されます</remarks>
    Public Shared Function CheckKEI002(KEI002 As FileFormat.KEI002xStructure, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing, Optional InitFlag As Boolean = True) As Integer
        'チェック結果履歴
        Dim ErrorNo As Integer = NullVal    'エラーNo(初期値=0)
        ' Reused by the X, Y and Z loops below.
        Dim i As Integer                    'ループ変数
        ' Running total of span lengths, reset before each axis; only its overflow state is used,
        ' not its value.
        Dim sum As Double = 0.0             'チェック用加算変数(初期値=0.0)
        Dim overFlg As Boolean              '加算オーバー判定フラグ(初期値=False)

        'メッセージ用オブジェクトインスタンス化
        ResMessage = New ReturnMessage

        ' With InitFlag True, the span counts Nspx/Nspy/Nspz are reloaded from JobData.ReadSpan;
        ' with False, the current JobData values are used as they stand.
        If InitFlag Then
            JobData.ReadSpan("")   'スパン数読込
        End If

        'Xspan
        If KEI002.Xspan.Count - 1 = JobData.Nspx Then           'KEI002.Xspan配列の要素数-1(0要素分)とNspxが一致するか？
            ' Each array carries an unused element 0, which is why Count-1 is compared with Nspx
            ' and the loop starts at 1.
            sum = 0.0                                           'オーバーフローチェック用変数の初期化
            overFlg = False
            ' An exception while reading the elements is reported the same way as an overflow, via
            ' overFlg.
            Try                                                 'オーバーフロー
                For i = 1 To JobData.Nspx
                    sum = sum + KEI002.Xspan(i)
                    ' Adding Doubles does not throw on overflow; the sum becomes positive
                    ' infinity, which compares greater than Double.MaxValue and is caught here.
                    If sum > Double.MaxValue Then
                        overFlg = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' Any exception in the summing loop is treated as an overflow and reported as
                ' msgJ0534.
                overFlg = True
            End Try
            ' Only one error per axis is reported: the length mismatch in the Else branch or the
            ' overflow here, never both.
            If overFlg = True Then
                ResMessage.AddError(msgJ0534)               'XC芯々配列(Xspan)がスパン数を越えてオーバーフローしています
                ErrorNo = ErrorNo Or TwoVal
            End If
        Else
            ResMessage.AddError(msgJ0550)                   'XC芯々配列(Xspan)がスパン数と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        'Yspan
        If KEI002.Yspan.Count - 1 = JobData.Nspy Then           'KEI002.Yspan配列の要素数-1(0要素分)とNspyが一致するか？
            ' Same pattern as Xspan, checked against Nspy with its own messages.
            sum = 0.0                                           'オーバーフローチェック用変数の初期化
            overFlg = False
            Try                                                 'オーバーフロー
                For i = 1 To JobData.Nspy
                    sum = sum + KEI002.Yspan(i)
                    If sum > Double.MaxValue Then
                        overFlg = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                overFlg = True
            End Try
            If overFlg = True Then
                ResMessage.AddError(msgJ0536)               'YC芯々配列(Yspan)がスパン数を越えてオーバーフローしています
                ErrorNo = ErrorNo Or TwoVal
            End If
        Else
            ResMessage.AddError(msgJ0551)                   'YC芯々配列(Yspan)がスパン数と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        'Zspan
        If KEI002.Zspan.Count - 1 = JobData.Nspz Then           'KEI002.Zspan配列の要素数-1(0要素分)とNspzが一致するか？
            ' Same pattern as Xspan, checked against Nspz.
            sum = 0.0                                           'オーバーフローチェック用変数の初期化
            overFlg = False
            Try                                                 'オーバーフロー
                For i = 1 To JobData.Nspz
                    sum = sum + KEI002.Zspan(i)
                    If sum > Double.MaxValue Then
                        overFlg = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                overFlg = True
            End Try
            If overFlg = True Then
                ResMessage.AddError(msgJ0541)               'ZC芯々配列(Zspan)がスパン数を越えてオーバーフローしています
                ErrorNo = ErrorNo Or TwoVal
            End If
        Else
            ResMessage.AddError(msgJ0552)                   'ZC芯々配列(Zspan)がスパン数と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        ' Only bit 2 can be set here, so the result is 0 or 2.
        Return ErrorNo      'エラー判定を返す
    End Function

    ''' <summary>
    ''' 【DB書き込み処理共通】入力データのチェック(通り心筋)
    ''' </summary>
    ''' <param name="Jname">チェック対象データ</param>
    ''' <param name="ResMessage">不適合時のチェック回答メッセージ</param>
    ''' <returns>チェック判定結果（0:問題なし 1:警告有り 2:エラー有り 3:警告及びエラー有り）</returns>
    ''' <remarks>DB書き込み処理の前に実行されます</remarks>
    Public Shared Function CheckJikuName(Jname As FileFormat.DWTNAMExStructure, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing, Optional InitFlag As Boolean = True) As Integer
        ''配置パラメータのチェック
        ''1.通り心筋(X)
        Dim ErrorNo As Integer = NullVal                '戻り値エラーNo(初期値=0)
        ' j is reused for both the Y and Z loops; i is used only for X.
        Dim i, j, LoopMax As Integer                    'ループ変数、ループMAXカウント

        'メッセージ用オブジェクトインスタンス化
        ResMessage = New ReturnMessage()

        ' Same reload rule as CheckKEI002: pass False only after the span counts are already in
        ' JobData.
        If InitFlag Then
            JobData.ReadSpan("")                           'スパン数読込
        End If

        ' There is one more axis name than spans, plus the unused element 0; Nspx=4 needs Count=6,
        ' with names in elements 1 to 5.
        If Jname.Xname.Count - 1 = JobData.Nspx + 1 Then        'Nspx+1と一致すればOK
            LoopMax = JobData.Nspx + 1
            For i = 1 To LoopMax
                ' Names longer than 8 characters fail.
                If Jname.Xname(i).Length > 8 Then
                    ResMessage.AddError(msgJ0556 & StrConv(CStr(8), VbStrConv.Wide) & msgUnitMoji)      'X軸名{0}が{1}個を越えています
                    ErrorNo = ErrorNo Or TwoVal
                    ' Exit For stops at the first overlong name, so at most one length error is
                    ' reported per axis.
                    Exit For
                End If
            Next
        Else
            ' When the count does not match, the name lengths are not checked at all.
            ResMessage.AddError(msgJ0554)             'X軸名の要素数が{0}と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        ''2.通り心筋(Y)
        If Jname.Yname.Count - 1 = JobData.Nspy + 1 Then        'Nspy+1と一致すればOK
            ' Same rule for Y: Nspy+1 names in elements 1 to Nspy+1.
            LoopMax = JobData.Nspy + 1
            For j = 1 To LoopMax
                If Jname.Yname(j).Length > 8 Then
                    ResMessage.AddError(msgJ0553 & StrConv(CStr(8), VbStrConv.Wide) & msgUnitMoji)      'Y軸名{0}が{1}個を越えています
                    ErrorNo = ErrorNo Or TwoVal
                    Exit For
                End If
            Next
        Else
            ResMessage.AddError(msgJ0555)             'Y軸名の要素数が{0}と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        ''3.通り心筋(Z)
        If Jname.Zname.Count - 1 = JobData.Nspz + 1 Then        'Nspz+1と一致すればOK
            ' Same rule for Z, checked against Nspz.
            LoopMax = JobData.Nspz + 1
            For j = 1 To LoopMax
                If Jname.Zname(j).Length > 8 Then
                    ResMessage.AddError(msgJ0558 & StrConv(CStr(8), VbStrConv.Wide) & msgUnitMoji)      'Z軸名{0}が{1}個を越えています
                    ErrorNo = ErrorNo Or TwoVal
                    Exit For
                End If
            Next
        Else
            ResMessage.AddError(msgJ0557)             'Z軸名の要素数が{0}と一致しません
            ErrorNo = ErrorNo Or TwoVal
        End If

        ' As with CheckKEI002, the result is 0 or 2.
        Return ErrorNo      'エラー判定を返す
    End Function

    ''' <summary>
    ''' 【DB書き込み処理共通】入力データのチェック(DEFKEY)
    ''' </summary>
    ''' <param name="DefKey">入力データの断面名称指定値</param>
    ''' <param name="ResMessage">不適合時のチェック回答メッセージ</param>
    ''' <returns>チェック判定結果（0:問題なし 1:警告有り 2:エラー有り 3:警告及びエラー有り）</returns>
    ''' <remarks>DB書き込み処理の前に実行されます</remarks>
    Public Shared Function CheckDefKey(DefKey As FileFormat.DEFKEYxStructure, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing) As Integer
        ' No check is made on DefKey, and 0 is returned for every input; ResMessage is not
        ' assigned here.
        Return NullVal      'エラー判定を返す
    End Function

    ''' <summary>
    ''' 【DB書き込み処理共通】入力データのチェック(FFFSTA)
    ''' </summary>
    ''' <param name="FFFSTA">更新する杭伏図リードデータＤＢアドレス</param>
    ''' <param name="ErrorNo">異常データ通常ＮＯ</param>
    ''' <param name="ResMessage">不適合時のチェック回答メッセージ</param>
    ''' <returns>チェック判定結果（0:問題なし 1:警告有り 2:エラー有り 3:警告及びエラー有り）</returns>
    ''' <remarks>DB書き込み処理の前に実行されます</remarks>
    Public Shared Function CheckFFFSta(FFFSTA() As FileFormat.FFFSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer
        ' The result is computed at the end from the numbers of error and warning messages.
        Dim ret As Integer
        ResMessage = New ReturnMessage
        ' Database handle on the current job file, used only to reread KEI001 for the Z span
        ' count.
        Dim dbIO As New DB(BasicTool.JobFile, "")
        ' Accepted values for the pile Type field; any other value adds an error.
        Dim tmpCode As List(Of Integer) = New List(Of Integer)({0, 1, 10, 11, 12, 20, 21, 30, 31, 32, 33, 34, 40, 41, 50, 51, 60, 70, 71, 80, 81, 90, 100, 101, 110, 120})
        ' Accepted KUIT values, 1 to 5; others give only a warning.
        Dim tmpNum As List(Of Integer) = New List(Of Integer)({1, 2, 3, 4, 5})
        Dim rebarDiam As String()
        Dim fugoList As New List(Of String)
        Dim fugoListNum As List(Of Integer) = New List(Of Integer)

        ' Allowed diameter strings; the bundle-count/diameter pairing checks below test membership
        ' in this array.
        rebarDiam = BasicTool.RebarDiameterList(False).ToArray
        ' スパン数を取得

        If dbIO.ReadKEI001(JobData.KEI001) = 0 Then
            ' On a successful read, Nspz is rebuilt from the three Zkai values; on failure, the
            ' earlier JobData.Nspz is kept and used for the KSOU range below.
            JobData.Nspz = JobData.KEI001.Zkai1 + JobData.KEI001.Zkai2 + JobData.KEI001.Zkai3
        End If

        ' An array created here starts at 0 for every row. An array passed in by the caller keeps
        ' its old values for rows with no problem.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(FFFSTA))
        ' Rows start at index 1; element 0 of FFFSTA is not checked.
        For si = 1 To UBound(FFFSTA)
            Dim e As Boolean = False  'エラー発生を示すフラグ
            Dim w As Boolean = False  '警告発生を示すフラグ
            ' 符号が空白かのチェック
            If Not RefFlag Then
                ' With RefFlag True, this blank-code check is skipped and codes are not collected,
                ' so no duplicate check is made either.
                If FFFSTA(si).Fugo = "" Then
                    ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0634)          '"杭伏図データの" & si & "行目の符号が入力されていません"
                    e = True
                End If
                ' Codes and their row numbers are collected in parallel lists, so a match found at
                ' list position i maps back to row fugoListNum(i).
                fugoList.Add(FFFSTA(si).Fugo)
                fugoListNum.Add(si)
            End If

            ' 符号の長さのチェック
            If FFFSTA(si).Fugo.Length > 32 Then
                ' The length check runs even when RefFlag is True.
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0635 & CStr(32) & msgJ0636)
                e = True
            End If

            '杭名型番のチェック
            If Not tmpCode.Contains(FFFSTA(si).Type) Then
                ' An unlisted Type still goes through the Type >= 10 checks below if it is 10 or
                ' more.
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0598)
                e = True
            End If

            '杭種別の型番に対する項目のチェック
            If FFFSTA(si).Type >= 10 Then
                'KUITのチェック
                If Not tmpNum.Contains(FFFSTA(si).KUIT) Then
                    ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0641)           '杭伏図データの{0}行目の杭種別の指定が間違っています
                    w = True
                End If

                ' 杭径
                If Not FFFSTA(si).KEI > 0 Then
                    ' KEI and the other fields written as Not x > 0 fail on zero and negative
                    ' values alike.
                    ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0637)      '杭伏図データの{0}行目の杭径が入力されていません
                    e = True
                End If

                ' 杭長の上下
                If FFFSTA(si).KUIT = 2 Then
                    ' KEI2 and KEI3 are required only when KUIT is 2, and a missing value is only
                    ' a warning.
                    If Not FFFSTA(si).KEI2 > 0 Then
                        ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0638)       '杭伏図データの{0}行目の杭長の下側が 入力されていません。
                        w = True
                    End If

                    If Not FFFSTA(si).KEI3 > 0 Then
                        ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0639)       '杭伏図データの{0}行目の杭長の上側が 入力されていません。
                        w = True
                    End If
                End If

                ' 耐力(の片側)
                If FFFSTA(si).Type >= 20 Then
                    ' Within the pile-type range, only Type 20 and above require PIT.
                    If Not FFFSTA(si).PIT > 0 Then
                        ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0652)    '杭伏図データの{0}行目の長期引っ張り耐力が入力されていません
                        e = True
                    End If
                End If

                ' 粘性土補正係数
                If Not FFFSTA(si).Aki > 0 Then
                    ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0640)           '杭伏図データの{0}行目の粘性土補正係数が入力されていません
                    e = True
                End If

                '杭長
                If Not FFFSTA(si).KUIL > 0 Then
                    ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0643)           '杭伏図データの{0}行目の杭長が入力されていません
                    e = True
                End If

                '杭順
                If Not (FFFSTA(si).KUIM >= 0 And FFFSTA(si).KUIM <= 27) Then
                    ' KUIM must be in 0 to 27 inclusive; an out-of-range value is a warning, not
                    ' an error.
                    ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0642)           '杭伏図データの{0}行目の杭順が入力されていません
                    w = True
                End If

                '杭方向
                Select Case FFFSTA(si).Type
                    ' For these Type values only msgNo is accepted. Any other value must be msgNo
                    ' or msgYes.
                    Case 11, 12, 21, 31 To 33
                        If FFFSTA(si).DXY <> msgNo Then
                            ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0644)           '杭伏図データの{0}行目の杭打設方向の指定が正しくありません
                            e = True
                        End If
                    Case Else
                        ' For other Type values, DXY must equal msgNo or msgYes exactly; any other
                        ' string is an error.
                        If Not (FFFSTA(si).DXY = msgNo Or FFFSTA(si).DXY = msgYes) Then
                            ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0644)         '杭伏図データの{0}行目の杭打設方向の指定が正しくありません
                            e = True
                        End If
                End Select
            End If

            ' BB1, BB2, FH1, FH2 のチェック
            If Not FFFSTA(si).BB1 > 0 Then
                ' BB1, BB2, FH1 and FH2 must be positive for every row, whatever its Type.
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0655)
                e = True
            End If

            If Not FFFSTA(si).BB2 > 0 Then
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0656)
                e = True
            End If

            If Not FFFSTA(si).FH1 > 0 Then
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0657)
                e = True
            End If

            If Not FFFSTA(si).FH2 > 0 Then
                ResMessage.AddError(msgJ0625 & CStr(si) & msgJ0658)
                e = True
            End If

            '杭頭&杭尻のチェック
            Dim kind As String = ""
            ' kind, num and kei hold the label, bundle count and diameter of whichever slot the j
            ' loop below is checking.
            Dim num As Integer = 0
            Dim kei As String = ""
            ' Slots 1 to 3 are the DKIN fields, 4 to 6 the UKIN fields and 7 the Tunagi pair, all
            ' checked by the same rules.
            For j = 1 To 7
                Select Case j
                    Case 1
                        kind = msgJ0645                     '与杭頭
                        num = FFFSTA(si).DKIN.YNUM
                        kei = FFFSTA(si).DKIN.YKEI
                    Case 2
                        kind = msgJ0646                     '同杭頭
                        num = FFFSTA(si).DKIN.TNUM
                        kei = FFFSTA(si).DKIN.TKEI
                    Case 3
                        kind = msgJ0647                     '西杭頭
                        num = FFFSTA(si).DKIN.NNUM
                        kei = FFFSTA(si).DKIN.NKEI
                    Case 4
                        kind = msgJ0648                     '与杭尻
                        num = FFFSTA(si).UKIN.YNUM
                        kei = FFFSTA(si).UKIN.YKEI
                    Case 5
                        kind = msgJ0649                     '同杭尻
                        num = FFFSTA(si).UKIN.TNUM
                        kei = FFFSTA(si).UKIN.TKEI
                    Case 6
                        kind = msgJ0650                     '西杭尻
                        num = FFFSTA(si).UKIN.NNUM
                        kei = FFFSTA(si).UKIN.NKEI
                    Case 7
                        kind = msgJ0664                     '杭繋ぎ
                        num = FFFSTA(si).TunagiNUM
                        kei = FFFSTA(si).TunagiKEI
                End Select

                ' 束数、杭径は一致しているか
                If num = 0 And Not (rebarDiam.Contains(kei)) Then
                    ' A slot with count 0 and a diameter not in the list counts as empty and is
                    ' skipped; count > 0 with a listed diameter is valid and adds nothing.
                    Continue For
                End If

                ' Only a half-filled slot is flagged: a count with an unlisted diameter, or (next
                ' branch) a listed diameter with count 0.
                If num > 0 And Not (rebarDiam.Contains(kei)) Then
                    ResMessage.AddWarning(msgJ0625 & CStr(si) & "行目の" & kind & "の束数、杭径の組み合わせが正しくありません　　　")
                    w = True
                ElseIf num = 0 And (rebarDiam.Contains(kei)) Then
                    ' Example: num=0 with a kei found in rebarDiam lands here; num=2 with a kei
                    ' not in the list lands in the branch above.
                    ResMessage.AddWarning(msgJ0625 & CStr(si) & "行目の" & kind & msgJ0663)
                    w = True
                End If
            Next

            ' 杭頭は全部空白だが、杭尻に値ある場合
            Dim is_kaburi = (FFFSTA(si).UKIN.YNUM > 0 And rebarDiam.Contains(FFFSTA(si).UKIN.YKEI)) Or (FFFSTA(si).UKIN.TNUM > 0 And rebarDiam.Contains(FFFSTA(si).UKIN.TKEI)) Or
                (FFFSTA(si).UKIN.NNUM > 0 And rebarDiam.Contains(FFFSTA(si).UKIN.NKEI))
            ' True when the Tunagi slot is empty in the same sense as the skip rule above: count 0
            ' and an unlisted diameter.
            Dim is_Koubi = (FFFSTA(si).TunagiNUM = 0 And Not (rebarDiam.Contains(FFFSTA(si).TunagiKEI)))
            ' Warns when at least one UKIN slot is validly filled while the Tunagi slot is empty.
            If is_kaburi And is_Koubi Then
                ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0665)    '杭伏図データの{0}行目の杭尻側が指定されている場合は杭繋ぎの束数、杭径の組み合わせも設定してください
                w = True
            End If

            ' 杭算定用杭の通り心検索用スパン数は指定値内かのチェック 
            If FFFSTA(si).KSOU <> msgNone Then
                ' Val gives 0 for text with no leading number, so any such KSOU other than msgNone
                ' fails the 1 to Nspz range; with Nspz=5, "6" warns.
                If Not (Val(FFFSTA(si).KSOU) >= 1 And Val(FFFSTA(si).KSOU) <= JobData.Nspz) Then
                    ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0651)    '杭伏図データの{0}行目の杭算定用杭の通り心検索用スパン数が指定値を超えています
                    w = True
                End If
            End If
            ' X座標値の上下限
            If Not (Val(FFFSTA(si).CX) >= 1 And Val(FFFSTA(si).CX) <= 999999) Then
                ' CX must be between 1 and 999999 after Val; blank or non-numeric text gives 0 and
                ' warns.
                ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0653)    '杭伏図データの{0}行目のX座標値は0以下１００００００以上は設定できません
                w = True
            End If
            ' Y座標値の上下限
            If Not (Val(FFFSTA(si).CY) >= 1 And Val(FFFSTA(si).CY) <= 99999) Then
                ' CY's upper limit is 99999, lower than the 999999 used for CX.
                ResMessage.AddWarning(msgJ0625 & CStr(si) & msgJ0654)    '杭伏図データの{0}行目のY座標値は0以下１０００００以上は設定できません
                w = True
            End If

            ' The per-row code is 1 for warnings only; the error check after this one overwrites
            ' it with 2.
            If w Then
                ' ErrorNo is indexed by row number, so its bounds must cover every index of
                ' FFFSTA; when omitted, such an array is created.
                ErrorNo(si) = 1
            End If

            If e Then
                ' Rows that have both errors and warnings end up as 2.
                ErrorNo(si) = 2
            End If
        Next
        ' Holds each duplicated code once, so only one error message is added per code, however
        ' many rows share it.
        Dim msing_fugo As New List(Of String)
        ' Every pair of collected codes is compared; blank codes take part too, so two blank rows
        ' are also marked as duplicates.
        For i = 0 To fugoList.Count - 2
            For j = i + 1 To fugoList.Count - 1
                If fugoList(i) = fugoList(j) Then
                    ' Both rows of a matching pair are marked 2, even if they had no other
                    ' problem.
                    ErrorNo(fugoListNum(i)) = 2
                    ErrorNo(fugoListNum(j)) = 2
                    If Not msing_fugo.Contains(fugoList(i)) Then
                        msing_fugo.Add(fugoList(i))
                        ResMessage.AddError(msgJ0633 & fugoList(i) & msgJ0632)
                    End If
                End If
            Next
        Next

        ' The result comes from the message counts over all rows, including duplicate-code errors.
        ' Example: 0 errors and 2 warnings gives 1; any error plus any warning gives 3.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ret = 1                           'エラー判定を返す(1)
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            ret = 2                           'エラー判定を返す(2)
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            ret = 3                           'エラー判定を返す(3)
        Else
            ret = 0
        End If

        ' The per-row detail goes back to the caller through ErrorNo; this value summarises the
        ' whole set.
        Return ret
    End Function

End Class
