' Stores and loads piping part records (FileFormat.PPTHAIxStructure arrays) in a SQLite table
' through the shared DB connection and command. WritePPTHAI and ReadPPTHAI both call CreateTables
' or GetRecordNumber on the connection opened by Open when AutoAccess is set, and call Close at
' the end. Both return an Integer status: 0 for success, the SQLite error code, or 10000 for any
' other failure, and any non-zero status also sets _succeeded to False. Arrays are used from index
' 1 upward; element 0 is left unused by both methods.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    'プライベート変数

    ''' <summary>
    ''' 配管部品個片テーブル書き込み
    ''' </summary>
    ''' <param name="wdata">書き込み情報</param>
    ''' <param name="HistoryFlag">ヒストリフラグ</param>
    Public Function WritePPTHAI(ByVal wdata() As FileFormat.PPTHAIxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer

        Dim i As Integer
        Dim sx As String
        ' J holds the status returned to the caller: 0 means success, 10000 is the generic failure
        ' value, and a SQLiteException puts its own ErrorCode here.
        Dim J As Integer = 0

        'レコード数判定
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then

            'オートオープン
            If AutoAccess Then Open()

            'テーブル存在チェック
            Call CreateTables()

            'オートクローズ
            If AutoAccess Then Close()

            ' An array that is Nothing or holds only element 0 has no records, so the method still
            ' makes sure the table exists but writes nothing and returns 0. UpdateJobInfo is not
            ' called on this path.
            WritePPTHAI = J
            Exit Function
        End If

        'オートオープン
        If AutoAccess Then Open()

        'テーブル存在チェック
        Call CreateTables()

        'SQL文生成
        sx = SqlQueryText.μИ()
        ' The insert statement is built by joining fragments in a fixed order. The placeholders it
        ' contains must match the parameter names bound in the loop below, so changing a fragment
        ' means checking the matching parameter.
        sx &= SqlQueryText.θо()
        sx &= SqlQueryText.μЙ()
        sx &= SqlQueryText.μК()
        sx &= SqlQueryText.Έτ()
        sx &= SqlQueryText.μЛ()
        sx &= SqlQueryText.μМ()
        sx &= SqlQueryText.μН()
        sx &= SqlQueryText.μО()
        sx &= SqlQueryText.μП()
        sx &= SqlQueryText.μР()
        sx &= SqlQueryText.μС()
        sx &= SqlQueryText.μТ()
        sx &= SqlQueryText.μУ()
        sx &= SqlQueryText.μФ()
        sx &= SqlQueryText.μЧ()
        sx &= SqlQueryText.θњ()
        sx &= SqlQueryText.θћ()
        sx &= SqlQueryText.θќ()
        sx &= SqlQueryText.θў()
        sx &= SqlQueryText.θџ()
        sx &= SqlQueryText.θҐ()
        sx &= SqlQueryText.κΔ()
        sx &= SqlQueryText.κΕ()
        sx &= SqlQueryText.κΖ()
        sx &= SqlQueryText.κΗ()
        sx &= SqlQueryText.κΘ()
        sx &= SqlQueryText.κΙ()
        sx &= SqlQueryText.Ϋζ()
        sx &= SqlQueryText.μЦ()
        sx &= SqlQueryText.kem()
        sx &= SqlQueryText.cti()
        sx &= SqlQueryText.θч()
        sx &= SqlQueryText.μШ()
        sx &= SqlQueryText.μЩ()
        sx &= SqlQueryText.ΈІ()
        sx &= SqlQueryText.μЪ()
        sx &= SqlQueryText.μЫ()
        sx &= SqlQueryText.μЬ()
        sx &= SqlQueryText.μЭ()
        sx &= SqlQueryText.μЮ()
        sx &= SqlQueryText.μЯ()
        sx &= SqlQueryText.μа()
        sx &= SqlQueryText.μб()
        sx &= SqlQueryText.μв()
        sx &= SqlQueryText.μг()
        sx &= SqlQueryText.μд()
        sx &= SqlQueryText.θҢ()
        sx &= SqlQueryText.θң()
        sx &= SqlQueryText.θҮ()
        sx &= SqlQueryText.θү()
        sx &= SqlQueryText.θҰ()
        sx &= SqlQueryText.θұ()
        sx &= SqlQueryText.κΨ()
        sx &= SqlQueryText.κΩ()
        sx &= SqlQueryText.κΪ()
        sx &= SqlQueryText.κΫ()
        sx &= SqlQueryText.κά()
        sx &= SqlQueryText.κέ()
        sx &= SqlQueryText.Ϋψ()
        sx &= SqlQueryText.μе()
        sx &= SqlQueryText.μж()

        'データ書き込み
        Try
            ' Rows are written from index 1 up to UBound. For example, an array made with ReDim(3)
            ' writes elements 1, 2 and 3 as three separate executions of the same statement.
            For i = 1 To UBound(wdata)
                ' Clearing first means each execution binds only the current element's values and
                ' does not collect parameters left over from the previous row.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.θь, DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(SqlQueryText.μз, DbType.Int32).Value = wdata(i).TNodeID
                _command.Parameters.Add(SqlQueryText.μи, DbType.Int32).Value = wdata(i).BNodeID
                _command.Parameters.Add(SqlQueryText.ΈЖ, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(SqlQueryText.μй, DbType.Double).Value = wdata(i).AngleRC
                ' The Sigu and AutoFlag values are bound as Int16, so they must fit that range.
                ' The offsets and angles are bound as Double.
                _command.Parameters.Add(SqlQueryText.μк, DbType.Int16).Value = wdata(i).Sigu.T
                _command.Parameters.Add(SqlQueryText.μл, DbType.Int16).Value = wdata(i).Sigu.B
                _command.Parameters.Add(SqlQueryText.μм, DbType.Double).Value = wdata(i).OffsetRC.TX
                _command.Parameters.Add(SqlQueryText.μн, DbType.Double).Value = wdata(i).OffsetRC.TY
                _command.Parameters.Add(SqlQueryText.μо, DbType.Double).Value = wdata(i).OffsetRC.TZ
                _command.Parameters.Add(SqlQueryText.μп, DbType.Double).Value = wdata(i).OffsetRC.BX
                _command.Parameters.Add(SqlQueryText.μр, DbType.Double).Value = wdata(i).OffsetRC.BY
                _command.Parameters.Add(SqlQueryText.μс, DbType.Double).Value = wdata(i).OffsetRC.BZ
                _command.Parameters.Add(SqlQueryText.μт, DbType.Double).Value = wdata(i).AngleS.X
                _command.Parameters.Add(SqlQueryText.μу, DbType.Double).Value = wdata(i).AngleS.Y
                ' Each FugoPos item (FuseU, FuseD, JikuX, JikuY) is stored as three columns: a
                ' string Flag and Double X and Y positions.
                _command.Parameters.Add(SqlQueryText.θө, DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(SqlQueryText.jet, DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(SqlQueryText.jeu, DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(SqlQueryText.jev, DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(SqlQueryText.jew, DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(SqlQueryText.jex, DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                _command.Parameters.Add(SqlQueryText.κκ, DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(SqlQueryText.κλ, DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(SqlQueryText.κμ, DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                _command.Parameters.Add(SqlQueryText.κν, DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(SqlQueryText.κξ, DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(SqlQueryText.κο, DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                _command.Parameters.Add(SqlQueryText.ΫЌ, DbType.String).Value = wdata(i).GUID
                _command.Parameters.Add(SqlQueryText.μф, DbType.Int16).Value = wdata(i).AutoFlagT
                _command.Parameters.Add(SqlQueryText.μч, DbType.Int16).Value = wdata(i).AutoFlagB

                _command.CommandText = sx
                ' ExecuteNonQuery returns the number of rows affected. A row count above zero
                ' becomes status 0, and zero rows becomes 10000. J is reassigned on every pass, so
                ' after a full loop it shows only the result of the last row.
                J = _command.ExecuteNonQuery
                If (J > 0) Then
                    J = 0
                Else
                    J = 10000
                End If

            Next

        Catch ex As SQLiteException
            ' An exception leaves the loop at the failing row. Rows executed before it have
            ' already been sent to the database.
            J = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            J = 10000


        End Try

        'データベースクローズ要求エラー
        If J <> 0 Then
            ' _succeeded is only ever set to False here and is never reset to True, so one failure
            ' stays recorded across later calls.
            _succeeded = False
        End If

        'オートクローズ
        If AutoAccess Then Close()

        'ジョブ情報更新
        If J = 0 Then UpdateJobInfo()

        ' Close runs before UpdateJobInfo, and job information is updated only when the final
        ' status is 0.
        WritePPTHAI = J

    End Function


    ''' <summary>
    ''' 配管部品個片テーブル読込
    ''' </summary>
    ''' <param name="rdatas">読込情報</param>
    ''' <param name="whereinfo">検索条件</param>
    Public Function ReadPPTHAI(ByRef rdatas() As FileFormat.PPTHAIxStructure,
                    Optional ByVal whereinfo As String = "SELECT * FROM PPTHAI") As Integer

        ' J is the status returned: 0 means rows were read, and 10000 means no row was processed
        ' or a general error occurred.
        Dim J As Integer = 0
        Dim sx As String
        Dim cr As SQLiteDataReader = Nothing
        Dim ir As Integer
        ' ir is the 1-based index of the target record and jr is the field position within the
        ' current reader row.
        Dim jr As Integer
        Dim cf As String
        Dim cc As Integer

        'データ数毎のバッファサイズ再調整
        ReDim rdatas(0)

        'オートオープン
        If AutoAccess Then Open()

        'レコード数判定
        cc = GetRecordNumber(SqlQueryText.μЇ, "")
        ' The row count from GetRecordNumber decides whether any reading happens. With zero rows
        ' the caller gets the one-element array made above and status 0.
        If cc < 1 Then
            If AutoAccess Then Close()
            ReadPPTHAI = 0
            Exit Function
        End If

        ' The array is sized from the table's total record count, not from the rows that whereinfo
        ' returns. A query that filters rows can therefore leave trailing elements in their newly
        ' created state.
        ReDim rdatas(cc)
        For ir = 1 To cc
            rdatas(ir) = New FileFormat.PPTHAIxStructure
        Next

        '検索要求文作成
        sx = whereinfo

        'データ一括読込
        Try
            ' whereinfo is run as-is as the full SQL text, so callers must pass a complete SELECT
            ' statement and not just a condition. The default reads every column of every row.
            _command.CommandText = sx
            cr = _command.ExecuteReader()

            '行毎のフィールドデータ解析
            ir = 1
            Do While True
                ' The loop leaves when the reader reports HasRows as False. Each pass fills the
                ' record at index ir and then moves ir forward by one.
                cr.Read()

                If cr.HasRows = False Then Exit Do

                '取得フィールド数分ループ
                For jr = 0 To cr.FieldCount - 1

                    'フィールドオブジェクト名の取得
                    If cr.IsDBNull(jr) = False Then
                        ' Fields are matched by column name rather than position, so the column
                        ' order in the query does not matter. Columns with no matching Case are
                        ' ignored. NULL fields are skipped, which leaves the defaults from New in
                        ' place.
                        cf = cr.GetName(jr)
                        Select Case cf
                            Case SqlQueryText.θа
                                rdatas(ir).GID = cr(SqlQueryText.θа)
                            Case SqlQueryText.μЈ
                                rdatas(ir).TNodeID = cr(SqlQueryText.μЈ)
                            Case SqlQueryText.μЉ
                                rdatas(ir).BNodeID = cr(SqlQueryText.μЉ)
                            Case SqlQueryText.Έδ
                                rdatas(ir).Fugo = cr(SqlQueryText.Έδ)
                            Case SqlQueryText.μЊ
                                rdatas(ir).AngleRC = cr(SqlQueryText.μЊ)
                            Case SqlQueryText.μЋ
                                rdatas(ir).Sigu.T = cr(SqlQueryText.μЋ)
                            Case SqlQueryText.μЌ
                                rdatas(ir).Sigu.B = cr(SqlQueryText.μЌ)
                            Case SqlQueryText.μЎ
                                rdatas(ir).OffsetRC.TX = cr(SqlQueryText.μЎ)
                                ' The top offset X and Y are also copied into YoriRC, so YoriRC
                                ' always matches the stored top offsets for every row that has
                                ' those columns.
                                rdatas(ir).YoriRC.X = rdatas(ir).OffsetRC.TX
                            Case SqlQueryText.μЏ
                                rdatas(ir).OffsetRC.TY = cr(SqlQueryText.μЏ)
                                rdatas(ir).YoriRC.Y = rdatas(ir).OffsetRC.TY
                            Case SqlQueryText.μА
                                rdatas(ir).OffsetRC.TZ = cr(SqlQueryText.μА)
                            Case SqlQueryText.μБ
                                rdatas(ir).OffsetRC.BX = cr(SqlQueryText.μБ)
                            Case SqlQueryText.μВ
                                rdatas(ir).OffsetRC.BY = cr(SqlQueryText.μВ)
                            Case SqlQueryText.μГ
                                rdatas(ir).OffsetRC.BZ = cr(SqlQueryText.μГ)
                            Case SqlQueryText.μД
                                rdatas(ir).AngleS.X = cr(SqlQueryText.μД)
                            Case SqlQueryText.μЕ
                                rdatas(ir).AngleS.Y = cr(SqlQueryText.μЕ)
                            Case SqlQueryText.θж
                                rdatas(ir).FugoPos.FuseU.Flag = cr(SqlQueryText.θж)
                            Case SqlQueryText.θз
                                rdatas(ir).FugoPos.FuseU.Xpos = cr(SqlQueryText.θз)
                            Case SqlQueryText.θи
                                rdatas(ir).FugoPos.FuseU.Ypos = cr(SqlQueryText.θи)
                            Case SqlQueryText.θй
                                rdatas(ir).FugoPos.FuseD.Flag = cr(SqlQueryText.θй)
                            Case SqlQueryText.θк
                                rdatas(ir).FugoPos.FuseD.Xpos = cr(SqlQueryText.θк)
                            Case SqlQueryText.θл
                                rdatas(ir).FugoPos.FuseD.Ypos = cr(SqlQueryText.θл)
                            Case SqlQueryText.θм
                                rdatas(ir).FugoPos.JikuX.Flag = cr(SqlQueryText.θм)
                            Case SqlQueryText.κº
                                rdatas(ir).FugoPos.JikuX.Xpos = cr(SqlQueryText.κº)
                            Case SqlQueryText.jgm
                                rdatas(ir).FugoPos.JikuX.Ypos = cr(SqlQueryText.jgm)
                            Case SqlQueryText.jgn
                                rdatas(ir).FugoPos.JikuY.Flag = cr(SqlQueryText.jgn)
                            Case SqlQueryText.jgo
                                rdatas(ir).FugoPos.JikuY.Xpos = cr(SqlQueryText.jgo)
                            Case SqlQueryText.jgp
                                rdatas(ir).FugoPos.JikuY.Ypos = cr(SqlQueryText.jgp)
                            Case SqlQueryText.ΫΣ
                                rdatas(ir).GUID = cr(SqlQueryText.ΫΣ)
                            Case SqlQueryText.μЖ
                                rdatas(ir).AutoFlagT = cr(SqlQueryText.μЖ)
                            Case SqlQueryText.μЗ
                                rdatas(ir).AutoFlagB = cr(SqlQueryText.μЗ)

                        End Select
                    End If
                Next
                ir += 1
            Loop

            ' ir starts at 1 and goes up once per processed row, so a value below 2 means no row
            ' was filled. That result is reported as 10000, even though the count check passed.
            If ir < 2 Then
                J = 10000
            End If

            ' The reader is closed here on success and again in Finally, so it is also released
            ' when an exception is thrown.
            cr.Close()

        Catch ex As SQLiteException
            J = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            J = 10000
        Finally
            If cr IsNot Nothing Then cr.Close()
        End Try

        'データベースクローズ要求エラー
        If J <> 0 Then
            ' A failed read marks _succeeded False, the same way a failed write does.
            _succeeded = False
        End If

        'オートクローズ
        If AutoAccess Then Close()

        ReadPPTHAI = J

    End Function

    ''' <summary>
    ''' テーブル作成
    ''' </summary>
    Private Function CreateTables() As Boolean

        ' The function returns True unless executing the statement throws an exception.
        ' WritePPTHAI discards this return value.
        CreateTables = True

        Dim ckm As String

        '配管部品個片テーブル作成
        ckm = SqlQueryText.μυ
        ckm &= SqlQueryText.θГ
        ckm &= SqlQueryText.μφ
        ckm &= SqlQueryText.μχ
        ckm &= SqlQueryText.ΈΥ
        ckm &= SqlQueryText.μψ
        ckm &= SqlQueryText.μω
        ckm &= SqlQueryText.μϊ
        ckm &= SqlQueryText.μϋ
        ckm &= SqlQueryText.μό
        ckm &= SqlQueryText.μύ
        ckm &= SqlQueryText.μώ
        ckm &= SqlQueryText.μЁ
        ckm &= SqlQueryText.μЂ
        ckm &= SqlQueryText.μЃ
        ckm &= SqlQueryText.μЄ
        ckm &= SqlQueryText.θЙ
        ckm &= SqlQueryText.θК
        ckm &= SqlQueryText.θЛ
        ckm &= SqlQueryText.θМ
        ckm &= SqlQueryText.θН
        ckm &= SqlQueryText.θО
        ckm &= SqlQueryText.ιә
        ckm &= SqlQueryText.ιӨ
        ckm &= SqlQueryText.ιө
        ckm &= SqlQueryText.jfs
        ckm &= SqlQueryText.jft
        ckm &= SqlQueryText.jfu
        ckm &= SqlQueryText.jfq
        ckm &= SqlQueryText.μЅ
        ckm &= SqlQueryText.μІ

        'コマンド指定
        Try
            _command.CommandText = ckm
            ' If ExecuteNonQuery returns a negative value, DeleteFrom is called with the same
            ' table constant that ReadPPTHAI passes to GetRecordNumber.
            If _command.ExecuteNonQuery < 0 Then
                Call DeleteFrom(SqlQueryText.μЇ)
            End If

        Catch ex As Exception
            ' Any exception, including one raised by DeleteFrom, is caught here and only reported
            ' through the False result. No message is stored in _lastErrorMessage.
            CreateTables = False

        End Try


    End Function


End Class
