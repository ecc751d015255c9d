' Two shared checks compare symbols from two record lists (WWWHAI, then XWWHAI) against a given
' STA list. Each symbol missing from STA is looked up in a JobData table (WWWSTA for one check,
' OWWSTA for the other), and each matching row index is recorded only once. The matched rows are
' returned through StaDatDel in the order they were found. Their symbols are joined into one
' warning added to a ReturnMessage, and the check returns 1, or 0 when nothing matched. All arrays
' are read from index 1; element 0 is never examined.
Option Explicit On

Partial Public Class DataCheck
    ''' <summary>チェック結果のメッセージ</summary>
    Public Class ReturnMessage
        ''' <summary>エラーリスト</summary>
        Public ErrorMessage As List(Of String)

        ''' <summary>警告リスト</summary>
        Public WarningMessage As List(Of String)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' Both lists exist from construction, so AddError and AddWarning can be called at
            ' once; each starts empty.
            Me.ErrorMessage = New List(Of String)
            Me.ErrorMessage.Clear()
            Me.WarningMessage = New List(Of String)
            Me.WarningMessage.Clear()
        End Sub

        ''' <summary>
        ''' エラーメッセージの追加
        ''' </summary>
        ''' <param name="Msg">追加するメッセージ</param>
        Public Sub AddError(ByVal Msg As String)
            ' Messages are kept in call order with no duplicate check.
            Me.ErrorMessage.Add(Msg)
        End Sub

        ''' <summary>
        ''' 警告メッセージの追加
        ''' </summary>
        ''' <param name="Msg">追加するメッセージ</param>
        Public Sub AddWarning(ByVal Msg As String)
            ' The checks below report only through this warning list and never add to
            ' ErrorMessage.
            Me.WarningMessage.Add(Msg)
        End Sub
    End Class

    ''' <summary>
    ''' 記号チェック
    ''' </summary>
    ''' <returns>Int 0:正常 1:記号を削除した)</returns>
    Public Shared Function CheckWWWHaiFugo(ByVal WWWHAI() As FileFormat.WWWHAIxStructure, ByVal XWWHAI() As FileFormat.XWTHAIxStructure, ByVal STA() As FileFormat.WWWSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.WWWSTAxStructure) As Integer
        ' ResMessage is ByRef, so a caller passing Nothing gets the new instance back even when no
        ' warning is added.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        'エラー
        Dim Err As String = ab.di.ЈТ()

        ' Chk is used only in the final message, after the symbol list, and only when at least one
        ' row was recorded.
        Dim Chk As String = ab.di.ЈУ()

        Dim Ci As Integer
        Dim intI As Integer, intX As Integer

        ' Delnum(1) to Delnum(DelCount) hold row indexes into JobData.WWWSTA; Delnum(0) stays
        ' unused.
        Dim Delnum() As Integer

        '削除対象のカウント1始まり
        Dim DelCount As Integer = 0

        '削除する要素数
        ReDim Delnum(0)

        Dim WWWSTAFlag As Boolean
        ' First pass over WWWHAI; when UBound is 0, the loop body never runs.
        For intI = 1 To UBound(WWWHAI)
            WWWSTAFlag = False
            For intX = 1 To UBound(STA)
                If WWWHAI(intI).WFugo = STA(intX).Fugo Then
                    WWWSTAFlag = True
                    Exit For
                End If
            Next intX
            '改良STAに記号が存在しない場合
            If WWWSTAFlag = False Then
                ' Reached only when the symbol is absent from STA; scanning stops at the first
                ' WWWSTA row whose Fugo matches.
                For Ci = 1 To UBound(JobData.WWWSTA)
                    '改造WHA維持管理点記号が、WWWSTAに含まれている場合
                    If WWWHAI(intI).WFugo = JobData.WWWSTA(Ci).Fugo Then
                        Dim DelFlg As Boolean = False
                        ' Linear search of the indexes already recorded, so a symbol seen again,
                        ' in this list or in XWWHAI, adds no second row and no second name to the
                        ' message.
                        For Yi As Integer = 1 To DelCount
                            If Delnum(Yi) = Ci Then
                                DelFlg = True
                                Exit For
                            End If
                        Next Yi

                        '既に追加した記号の場合は複数回WWWSTAから削除しない
                        If DelFlg = True Then Exit For

                        ' Example: WWWHAI symbols A, B, A with none in STA, A at WWWSTA row 3 and
                        ' B at row 5, give Delnum {_,3,5} and DelCount 2; the second A finds 3
                        ' already recorded and is skipped.
                        DelCount = DelCount + 1

                        'データの削除を行うときに必要な要素数
                        ReDim Preserve Delnum(DelCount)
                        'WWWSTAが存在する行数で配列を再定義
                        '削除される要素数として記録しておく
                        Delnum(DelCount) = Ci
                        ' The first symbol is appended directly after the prefix; each later one
                        ' is preceded by the ab.di.ЈФ() string, giving prefix A sep B for the
                        ' example above.
                        If DelCount = 1 Then
                            Err = Err & WWWHAI(intI).WFugo
                            Exit For
                        Else
                            Err = Err & ab.di.ЈФ() & WWWHAI(intI).WFugo
                            Exit For
                        End If
                    End If
                Next Ci
            End If
        Next intI

        ' Second pass over XWWHAI, continuing the same DelCount and Delnum so that the duplicate
        ' check spans both lists.
        For intI = 1 To UBound(XWWHAI)
            WWWSTAFlag = False
            For intX = 1 To UBound(STA)
                If XWWHAI(intI).WFugo = STA(intX).Fugo Then
                    WWWSTAFlag = True
                    Exit For
                End If
            Next intX
            '改良STAに記号が存在しない場合
            If WWWSTAFlag = False Then
                For Ci = 1 To UBound(JobData.WWWSTA)
                    '改造WHA維持管理点記号が、WWWSTAに含まれている場合
                    If XWWHAI(intI).WFugo = JobData.WWWSTA(Ci).Fugo Then
                        Dim DelFlg As Boolean = False
                        For Yi As Integer = 1 To DelCount
                            If Delnum(Yi) = Ci Then
                                DelFlg = True
                                Exit For
                            End If
                        Next Yi

                        '既に追加した記号の場合は複数回WWWSTAから削除しない
                        If DelFlg = True Then Exit For

                        DelCount = DelCount + 1

                        'データの削除を行うときに必要な要素数
                        ReDim Preserve Delnum(DelCount)
                        'WWWSTAが存在する行数で配列を再定義
                        '削除される要素数として記録しておく
                        Delnum(DelCount) = Ci
                        If DelCount = 1 Then
                            Err = Err & XWWHAI(intI).WFugo
                            Exit For
                        Else
                            Err = Err & ab.di.ЈФ() & XWWHAI(intI).WFugo
                            Exit For
                        End If
                    End If
                Next Ci
            End If
        Next intI

        ' Resized to DelCount, so element 0 is Nothing; with nothing recorded the caller gets a
        ' one-element array holding only Nothing.
        ReDim StaDatDel(DelCount)
        For Ci = 1 To DelCount
            StaDatDel(Ci) = New FileFormat.WWWSTAxStructure
            ' Rows come back in discovery order, all WWWHAI matches before XWWHAI matches.
            StaDatDel(Ci) = JobData.WWWSTA(Delnum(Ci)).Clone()
        Next

        ' The warning is the prefix, the joined symbols, the ab.di.Ђ() string, then Chk, added as
        ' a single entry.
        If DelCount > 0 Then
            Err = Err & ab.di.Ђ() & Chk
            ResMessage.AddWarning(Err)
            Return 1
        End If

        ' Nothing was recorded; ResMessage is left without new messages.
        Return 0
    End Function

    ''' <summary>
    ''' 記号チェック
    ''' </summary>
    ''' <returns>Int 0:正常 1:記号を削除した)</returns>
    Public Shared Function CheckOWWHaiFugo(ByVal WWWHAI() As FileFormat.WWWHAIxStructure, ByVal XWWHAI() As FileFormat.XWTHAIxStructure, ByVal STA() As FileFormat.WWWSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.WWWSTAxStructure) As Integer
        ' Same steps as CheckWWWHaiFugo, but rows are looked up in JobData.OWWSTA, while the
        ' collected rows are still stored in a WWWSTAxStructure array.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        'エラー
        Dim Err As String = ab.di.ЈТ()

        Dim Chk As String = ab.di.ЈУ()

        Dim Ci As Integer
        Dim intI As Integer, intX As Integer

        ' Here Delnum holds row indexes into JobData.OWWSTA, from index 1.
        Dim Delnum() As Integer

        '削除対象のカウント1始まり
        Dim DelCount As Integer = 0

        '削除する要素数
        ReDim Delnum(0)

        Dim WWWSTAFlag As Boolean
        ' First pass over WWWHAI, skipping element 0 as before.
        For intI = 1 To UBound(WWWHAI)
            WWWSTAFlag = False
            For intX = 1 To UBound(STA)
                If WWWHAI(intI).WFugo = STA(intX).Fugo Then
                    WWWSTAFlag = True
                    Exit For
                End If
            Next intX
            '改良STAに記号が存在しない場合
            If WWWSTAFlag = False Then
                ' Only symbols absent from STA are searched for in OWWSTA, and the search stops at
                ' the first matching row.
                For Ci = 1 To UBound(JobData.OWWSTA)
                    '改造WHA維持管理点記号が、OWWSTAに含まれている場合
                    If WWWHAI(intI).WFugo = JobData.OWWSTA(Ci).Fugo Then
                        Dim DelFlg As Boolean = False
                        ' The already-recorded check prevents the same OWWSTA row from being
                        ' returned twice.
                        For Yi As Integer = 1 To DelCount
                            If Delnum(Yi) = Ci Then
                                DelFlg = True
                                Exit For
                            End If
                        Next Yi

                        '既に追加した記号の場合は複数回OWWSTAから削除しない
                        If DelFlg = True Then Exit For

                        DelCount = DelCount + 1

                        'データの削除を行うときに必要な要素数
                        ReDim Preserve Delnum(DelCount)
                        'OWWSTAが存在する行数で配列を再定義
                        '削除される要素数として記録しておく
                        Delnum(DelCount) = Ci
                        ' The separator goes only between symbols, never before the first one.
                        If DelCount = 1 Then
                            Err = Err & WWWHAI(intI).WFugo
                            Exit For
                        Else
                            Err = Err & ab.di.ЈФ() & WWWHAI(intI).WFugo
                            Exit For
                        End If
                    End If
                Next Ci
            End If
        Next intI

        ' XWWHAI symbols share the same Delnum, so rows already matched from WWWHAI are skipped.
        For intI = 1 To UBound(XWWHAI)
            WWWSTAFlag = False
            For intX = 1 To UBound(STA)
                If XWWHAI(intI).WFugo = STA(intX).Fugo Then
                    WWWSTAFlag = True
                    Exit For
                End If
            Next intX
            '改良STAに記号が存在しない場合
            If WWWSTAFlag = False Then
                For Ci = 1 To UBound(JobData.OWWSTA)
                    '改造WHA維持管理点記号が、OWWSTAに含まれている場合
                    If XWWHAI(intI).WFugo = JobData.OWWSTA(Ci).Fugo Then
                        Dim DelFlg As Boolean = False
                        For Yi As Integer = 1 To DelCount
                            If Delnum(Yi) = Ci Then
                                DelFlg = True
                                Exit For
                            End If
                        Next Yi

                        '既に追加した記号の場合は複数回OWWSTAから削除しない
                        If DelFlg = True Then Exit For

                        DelCount = DelCount + 1

                        'データの削除を行うときに必要な要素数
                        ReDim Preserve Delnum(DelCount)
                        'OWWSTAが存在する行数で配列を再定義
                        '削除される要素数として記録しておく
                        Delnum(DelCount) = Ci
                        If DelCount = 1 Then
                            Err = Err & XWWHAI(intI).WFugo
                            Exit For
                        Else
                            Err = Err & ab.di.ЈФ() & XWWHAI(intI).WFugo
                            Exit For
                        End If
                    End If
                Next Ci
            End If
        Next intI

        ' Index 0 stays Nothing; the entries from 1 to DelCount follow the recording order.
        ReDim StaDatDel(DelCount)
        For Ci = 1 To DelCount
            StaDatDel(Ci) = New FileFormat.WWWSTAxStructure
            StaDatDel(Ci) = JobData.OWWSTA(Delnum(Ci)).Clone()
        Next

        ' One combined warning is added, whatever the number of rows.
        If DelCount > 0 Then
            Err = Err & ab.di.Ђ() & Chk
            ResMessage.AddWarning(Err)
            Return 1
        End If

        ' Returns 0 when no OWWSTA row matched.
        Return 0
    End Function

End Class
