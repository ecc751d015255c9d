' Stores and loads arrays of stiffener section records (FileFormat.GJJSTAxStructure) in a SQLite
' table, using the DB class's shared _command. WriteGJJSTA first runs ClearKobolTable, then
' inserts each array element as one parameterised row; after a fully successful write it updates
' job info and rebuilds polygon and detail arrays. ReadGJJSTA counts the table's rows, sizes the
' array to match, and fills each element by matching reader column names. Both methods use slot 0
' as an unused placeholder and keep data from index 1. When AutoAccess is True, each method opens
' and closes the connection itself. Both return 0 on success, a SQLite error code, or 10000, and
' set _succeeded to False on any nonzero result.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite


Partial Public Class DB

    'データベースアクセス

    'SQLコマンド
    'SQLエラーメッセージ
    'SQL実行結果

    '-------------------------------------------------------------------------------
    '　機能：データベース　テーブル内容削除関数
    '　戻値：True：成功、False：失敗
    '-------------------------------------------------------------------------------
    Private Function ClearKobolTable() As Boolean
        ' Builds one command text from many SqlQueryText fragments and runs it as a single
        ' ExecuteNonQuery call, so the fragments must stay in the order listed.
        Dim txt As String
        Dim result As Boolean
        ' Starts as True and becomes False only if the execution throws; a nonzero or negative row
        ' count by itself still counts as success.
        result = True
        txt = SqlQueryText.ήі
        txt += SqlQueryText.ΊΘ
        txt += SqlQueryText.ΈΥ
        txt += SqlQueryText.ήї
        txt += SqlQueryText.ήј
        txt += SqlQueryText.ήљ
        txt += SqlQueryText.ήњ
        txt += SqlQueryText.ήћ
        txt += SqlQueryText.ήќ
        txt += SqlQueryText.ήў
        txt += SqlQueryText.ήџ
        txt += SqlQueryText.ήҐ
        txt += SqlQueryText.ήґ
        txt += SqlQueryText.ήҒ
        txt += SqlQueryText.ήғ
        txt += SqlQueryText.ήҖ
        txt += SqlQueryText.ήҗ
        txt += SqlQueryText.ήҚ
        txt += SqlQueryText.ήқ
        txt += SqlQueryText.ήҜ
        txt += SqlQueryText.ήҝ
        txt += SqlQueryText.ήҢ
        txt += SqlQueryText.ήң
        txt += SqlQueryText.ήҮ
        txt += SqlQueryText.ήү
        txt += SqlQueryText.ήҰ
        txt += SqlQueryText.ήұ
        txt += SqlQueryText.ήҲ
        txt += SqlQueryText.ήҳ
        txt += SqlQueryText.ήҏ
        txt += SqlQueryText.ήҹ
        txt += SqlQueryText.ήҺ
        txt += SqlQueryText.ήһ
        txt += SqlQueryText.ήӘ
        txt += SqlQueryText.ήә
        txt += SqlQueryText.ήӨ
        txt += SqlQueryText.ήө
        txt += SqlQueryText.ivd
        txt += SqlQueryText.ive

        Try
            ' Reuses the shared _command, so any CommandText or Parameters left from an earlier
            ' call are replaced or carried into this run.
            _command.CommandText = txt
            ' ExecuteNonQuery gives a row count; when it is negative, the table named by
            ' SqlQueryText.Γ is also emptied through DeleteFrom as a second step.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(SqlQueryText.Γ)
            End If
        Catch ex As Exception
            ' The exception is swallowed and only reported through the return value; unlike the
            ' read and write methods, it neither stores _lastErrorMessage nor changes _succeeded.
            result = False
        End Try

        Return result

    End Function

#Region "補剛材断面データ"
    '************************************************************************************************
    'プロシージャ名  : WriteGJJSTA
    '機能            : データベースに補剛材断面データを書き込む
    '入力            : 補剛材データ（GJJSTAxStructure(0)は使っていないため、１からデータが入ってる必要）
    '出力            :
    '備考            :
    '************************************************************************************************
    Function WriteGJJSTA(ByVal GJJSTAdata() As FileFormat.GJJSTAxStructure) As Integer

        ' Holds the method's result: 0 for success, a SQLite error code, or 10000 for any other
        ' exception. It starts at 0, so an empty input returns 0.
        Dim kk As Integer = 0
        Dim sqlstr As String
        Dim i As Integer

        ' With AutoAccess the connection is opened here, and every return path below closes it
        ' again.
        If AutoAccess = True Then Open()

        ' The clear runs before the input is checked, so passing Nothing or an array with only
        ' slot 0 still empties the table(s) and returns 0. The Boolean result is not inspected
        ' here.
        ClearKobolTable()

        ' UBound below 1 means only the unused slot 0 exists, so there is nothing to insert.
        ' Example: an array declared as (0) gives UBound 0 and returns here.
        If (GJJSTAdata Is Nothing) OrElse (UBound(GJJSTAdata) < 1) Then
            If AutoAccess = True Then Close()
            Return kk
        End If

        '新規補剛材データ書込み準備
        sqlstr = SqlQueryText.InsertGJJSTA()
        sqlstr = sqlstr + SqlQueryText.InsertColGJJSTANO()
        sqlstr = sqlstr + SqlQueryText.InsertColFUGO()
        sqlstr = sqlstr + SqlQueryText.InsertColKEI()
        sqlstr = sqlstr + SqlQueryText.InsertColHH()
        sqlstr = sqlstr + SqlQueryText.InsertColBB()
        sqlstr = sqlstr + SqlQueryText.InsertColTW()
        sqlstr = sqlstr + SqlQueryText.InsertColTF()
        sqlstr = sqlstr + SqlQueryText.InsertColRR()
        sqlstr = sqlstr + SqlQueryText.InsertColBN()
        sqlstr = sqlstr + SqlQueryText.InsertColFNN()
        sqlstr = sqlstr + SqlQueryText.InsertColFBN()
        sqlstr = sqlstr + SqlQueryText.InsertColFBKEI()
        sqlstr = sqlstr + SqlQueryText.InsertColFT1()
        sqlstr = sqlstr + SqlQueryText.InsertColFT2()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAPN()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAPP()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAPE()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAPES()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAGN()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAGP()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAGE()
        sqlstr = sqlstr + SqlQueryText.InsertColFLAGES()
        sqlstr = sqlstr + SqlQueryText.InsertColFLABH()
        sqlstr = sqlstr + SqlQueryText.InsertColWNN()
        sqlstr = sqlstr + SqlQueryText.InsertColWBN()
        sqlstr = sqlstr + SqlQueryText.InsertColWBKEI()
        sqlstr = sqlstr + SqlQueryText.InsertColWP3()
        sqlstr = sqlstr + SqlQueryText.InsertColWT3()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBPN()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBPP()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBPE()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBPES()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBGN()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBGP()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBGE()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBGES()
        sqlstr = sqlstr + SqlQueryText.InsertColWEBBH()
        sqlstr = sqlstr + SqlQueryText.InsertColACTIVEFLAG()
        sqlstr = sqlstr + SqlQueryText.InsertValues()
        sqlstr = sqlstr + SqlQueryText.InsertValGJJSTANO()
        sqlstr = sqlstr + SqlQueryText.InsertValFUGO()
        sqlstr = sqlstr + SqlQueryText.InsertValKEI()
        sqlstr = sqlstr + SqlQueryText.InsertValHH()
        sqlstr = sqlstr + SqlQueryText.InsertValBB()
        sqlstr = sqlstr + SqlQueryText.InsertValTW()
        sqlstr = sqlstr + SqlQueryText.InsertValTF()
        sqlstr = sqlstr + SqlQueryText.InsertValRR()
        sqlstr = sqlstr + SqlQueryText.InsertValBN()
        sqlstr = sqlstr + SqlQueryText.InsertValFNN()
        sqlstr = sqlstr + SqlQueryText.InsertValFBN()
        sqlstr = sqlstr + SqlQueryText.InsertValFBKEI()
        sqlstr = sqlstr + SqlQueryText.InsertValFT1()
        sqlstr = sqlstr + SqlQueryText.InsertValFT2()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAPN()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAPP()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAPE()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAPES()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAGN()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAGP()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAGE()
        sqlstr = sqlstr + SqlQueryText.InsertValFLAGES()
        sqlstr = sqlstr + SqlQueryText.InsertValFLABH()
        sqlstr = sqlstr + SqlQueryText.InsertValWNN()
        sqlstr = sqlstr + SqlQueryText.InsertValWBN()
        sqlstr = sqlstr + SqlQueryText.InsertValWBKEI()
        sqlstr = sqlstr + SqlQueryText.InsertValWP3()
        sqlstr = sqlstr + SqlQueryText.InsertValWT3()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBPN()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBPP()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBPE()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBPES()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBGN()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBGP()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBGE()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBGES()
        sqlstr = sqlstr + SqlQueryText.InsertValWEBBH()
        sqlstr = sqlstr + SqlQueryText.InsertValACTIVEFLAG()

        'データ書込み
        Try
            ' Slot 0 is skipped. Elements 1 to UBound become rows in array order, and the row
            ' number is the loop index itself, not a value read from the element.
            For i = 1 To UBound(GJJSTAdata)
                ' Parameters are cleared on each pass, so every row binds a fresh full set of
                ' named parameters against the same command text.
                _command.Parameters.Clear()
                '共通部分
                _command.Parameters.Add(SqlQueryText.ParamGJJSTANO(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.ParamFUGO(), DbType.String).Value = GJJSTAdata(i).Fugo
                _command.Parameters.Add(SqlQueryText.ParamKEI(), DbType.String).Value = GJJSTAdata(i).Shape.KEI
                _command.Parameters.Add(SqlQueryText.ParamHH(), DbType.Double).Value = GJJSTAdata(i).Shape.HH
                _command.Parameters.Add(SqlQueryText.ParamBB(), DbType.Double).Value = GJJSTAdata(i).Shape.BB
                _command.Parameters.Add(SqlQueryText.ParamTW(), DbType.Double).Value = GJJSTAdata(i).Shape.TW
                _command.Parameters.Add(SqlQueryText.ParamTF(), DbType.Double).Value = GJJSTAdata(i).Shape.TF
                _command.Parameters.Add(SqlQueryText.ParamRR(), DbType.Double).Value = GJJSTAdata(i).Shape.RR
                ' The BN column is filled from Shape.MM. ReadGJJSTA maps the BN field back into
                ' Shape.MM, so the two methods must change together.
                _command.Parameters.Add(SqlQueryText.ParamBN(), DbType.Int16).Value = GJJSTAdata(i).Shape.MM

                '共通接合部分
                _command.Parameters.Add(SqlQueryText.ParamFNN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.FNN        'フランジ数
                _command.Parameters.Add(SqlQueryText.ParamFBN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.FBN        'フランジ枚数
                _command.Parameters.Add(SqlQueryText.ParamFBKEI(), DbType.String).Value = GJJSTAdata(i).JOIN.FBKEI        'フランジB形式
                _command.Parameters.Add(SqlQueryText.ParamFT1(), DbType.Double).Value = GJJSTAdata(i).JOIN.FT1        'フランジT1
                _command.Parameters.Add(SqlQueryText.ParamFT2(), DbType.Double).Value = GJJSTAdata(i).JOIN.FT2        'フランジT2
                _command.Parameters.Add(SqlQueryText.ParamFLAPN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.FlaPN        '上フランジ添接板数
                _command.Parameters.Add(SqlQueryText.ParamFLAPP(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaPP        '上フランジ添接板ピッチ
                _command.Parameters.Add(SqlQueryText.ParamFLAPE(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaPE        '上フランジ添接板端距離
                _command.Parameters.Add(SqlQueryText.ParamFLAPES(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaPES      '上フランジ添接板末端距離
                _command.Parameters.Add(SqlQueryText.ParamFLAGN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.FlaGN        '上フランジ添接板数
                _command.Parameters.Add(SqlQueryText.ParamFLAGP(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaGP        '上フランジ添接板ゲージ間隔
                _command.Parameters.Add(SqlQueryText.ParamFLAGE(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaGE        '上フランジ添接板縁端距離
                _command.Parameters.Add(SqlQueryText.ParamFLAGES(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaGES      '上フランジ添接板縁端距離
                _command.Parameters.Add(SqlQueryText.ParamFLABH(), DbType.Double).Value = GJJSTAdata(i).JOIN.FlaBH      'フランジ全幅
                _command.Parameters.Add(SqlQueryText.ParamWNN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.WNN        'ウェブ数
                _command.Parameters.Add(SqlQueryText.ParamWBN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.WBN        'ウェブ枚数
                _command.Parameters.Add(SqlQueryText.ParamWBKEI(), DbType.String).Value = GJJSTAdata(i).JOIN.WBKei        'ウェブB形式
                _command.Parameters.Add(SqlQueryText.ParamWP3(), DbType.Double).Value = GJJSTAdata(i).JOIN.WP3        'ウェブP3
                _command.Parameters.Add(SqlQueryText.ParamWT3(), DbType.Double).Value = GJJSTAdata(i).JOIN.WT3        'ウェブT3
                _command.Parameters.Add(SqlQueryText.ParamWEBPN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.WebPN       'ウェブ添接板数
                _command.Parameters.Add(SqlQueryText.ParamWEBPP(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebPP       'ウェブ添接板ピッチ
                _command.Parameters.Add(SqlQueryText.ParamWEBPE(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebPE       'ウェブ添接板端距離
                _command.Parameters.Add(SqlQueryText.ParamWEBPES(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebPES     'ウェブ添接板末端距離
                _command.Parameters.Add(SqlQueryText.ParamWEBGN(), DbType.Int16).Value = GJJSTAdata(i).JOIN.WebGN       'ウェブゲージ数
                _command.Parameters.Add(SqlQueryText.ParamWEBGP(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebGP       'ウェブ添接板ゲージ間隔
                _command.Parameters.Add(SqlQueryText.ParamWEBGE(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebGE       'ウェブ添接板縁端距離
                _command.Parameters.Add(SqlQueryText.ParamWEBGES(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebGES     'ウェブ添接板縁端距離
                _command.Parameters.Add(SqlQueryText.ParamWEBBH(), DbType.Double).Value = GJJSTAdata(i).JOIN.WebBH     'ウェブ全せい
                _command.Parameters.Add(SqlQueryText.ParamACTIVEFLAG(), DbType.Int16).Value = GJJSTAdata(i).ActiveFlag       'アクティブフラグ

                ' CommandText is set again on every pass. ClearKobolTable uses the same _command,
                ' so the text has to be in place before each execution.
                _command.CommandText = sqlstr
                ' kk is overwritten on every row, so after the loop it reflects the last row's
                ' result unless an exception stopped the loop earlier.
                kk = _command.ExecuteNonQuery()
                ' A positive row count (normally 1 per insert) is folded to 0, so that 0 means
                ' success for the checks below. A zero or negative count passes through unchanged.
                If kk > 0 Then
                    kk = 0
                End If
            Next
        Catch ex As SQLiteException
            ' The SQLite error code becomes the return value; the message is not saved on this
            ' path.
            kk = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message   'エラーメッセージ保存
            ' 10000 marks any non-SQLite failure. The same code is used by ReadGJJSTA, so callers
            ' can test for it the same way.
            kk = 10000
        End Try

        ' _succeeded is only ever set to False here, never back to True, so it keeps a failure
        ' from an earlier call.
        If kk <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before the follow-up work, so UpdateJobInfo and
        ' WritePolygonAndDetailArrays are responsible for their own connection handling.
        If AutoAccess = True Then Close()

        ' The follow-up runs only after a fully successful write. Errors from it do not change the
        ' value this method returns.
        If kk = 0 Then
            ' ジョブの実績更新
            UpdateJobInfo()
            ' The argument is the inverse of the development flag: True when StaChangePolyCalc1 is
            ' off, False when it is on.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        Return kk

    End Function
    '************************************************************************************************
    'プロシージャ名  : ReadGJJSTA
    '機能            : データベースから補剛材断面データを読み込む
    '入力            :
    '出力            : 読み込んだ補剛材断面データ
    '備考            :
    '************************************************************************************************
    Function ReadGJJSTA(ByRef GJJSTAdata() As FileFormat.GJJSTAxStructure) As Integer

        ' Holds the result code using the same scheme as WriteGJJSTA: 0, a SQLite error code, or
        ' 10000.
        Dim kk As Integer = 0
        Dim sqlstr As String
        Dim myDR As SQLiteDataReader = Nothing
        Dim i As Integer
        Dim key As String
        Dim j As Integer

        ' The ByRef array is reset first, so on an empty table or an early exit the caller gets a
        ' one-slot array holding only the unused slot 0.
        ReDim GJJSTAdata(0)

        If AutoAccess = True Then Open()
        Dim rcdCnt As Integer
        ' The row count taken before the SELECT sets the array size. If the table changes between
        ' the count and the read, the two can differ.
        rcdCnt = GetRecordNumber(SqlQueryText.TableGJJSTA(), "")
        ' No rows means an early return of 0 with the connection closed. This is not an error, and
        ' _succeeded is left as it was.
        If rcdCnt < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        '新規補剛材データ作成
        ReDim GJJSTAdata(rcdCnt)
        For i = 1 To rcdCnt
            ' Each slot gets a newly constructed element, so any column that is NULL or has no
            ' matching Case keeps that constructor's default value.
            GJJSTAdata(i) = New FileFormat.GJJSTAxStructure
        Next

        '補剛材データ読込
        sqlstr = SqlQueryText.SelectGJJSTA()
        Try
            _command.CommandText = sqlstr
            myDR = _command.ExecuteReader()
            ' Reader rows go into slots in the order the SELECT returns them. The stored GJJSTANO
            ' column has no Case below, so it does not decide the position.
            i = 1
            Do
                ' The Boolean result of Read is not used; the loop relies only on HasRows to
                ' decide whether to fill a slot or stop.
                myDR.Read()
                If myDR.HasRows Then
                    ' Columns are matched by name rather than by position, so the SELECT's column
                    ' order does not matter, and unknown columns are skipped silently.
                    For j = 0 To myDR.FieldCount - 1
                        ' NULL values are skipped before name matching, which leaves the element's
                        ' default in place instead of assigning DBNull.
                        If myDR.IsDBNull(j) = False Then
                            key = myDR.GetName(j)
                            Select Case key
                                Case SqlQueryText.FieldFUGO()
                                    ' Item returns Object. With Option Strict Off, the assignment
                                    ' converts it to the field's type at run time, and a value
                                    ' that cannot be converted throws and ends up in the generic
                                    ' Catch.
                                    GJJSTAdata(i).Fugo = myDR.Item(SqlQueryText.FieldFUGO())
                                Case SqlQueryText.FieldKEI()
                                    GJJSTAdata(i).Shape.KEI = myDR.Item(SqlQueryText.FieldKEI())
                                Case SqlQueryText.FieldHH()
                                    GJJSTAdata(i).Shape.HH = myDR.Item(SqlQueryText.FieldHH())
                                Case SqlQueryText.FieldBB()
                                    GJJSTAdata(i).Shape.BB = myDR.Item(SqlQueryText.FieldBB())
                                Case SqlQueryText.FieldTW()
                                    GJJSTAdata(i).Shape.TW = myDR.Item(SqlQueryText.FieldTW())
                                Case SqlQueryText.FieldTF()
                                    GJJSTAdata(i).Shape.TF = myDR.Item(SqlQueryText.FieldTF())
                                Case SqlQueryText.FieldRR()
                                    GJJSTAdata(i).Shape.RR = myDR.Item(SqlQueryText.FieldRR())
                                Case SqlQueryText.FieldBN()
                                    ' The BN column goes back into Shape.MM, mirroring how
                                    ' WriteGJJSTA binds ParamBN from Shape.MM.
                                    GJJSTAdata(i).Shape.MM = myDR.Item(SqlQueryText.FieldBN())

                                    '共通接合部分
                                Case SqlQueryText.FieldFNN()        'フランジ数
                                    GJJSTAdata(i).JOIN.FNN = myDR.Item(SqlQueryText.FieldFNN())
                                Case SqlQueryText.FieldFBN()        'フランジ枚数
                                    GJJSTAdata(i).JOIN.FBN = myDR.Item(SqlQueryText.FieldFBN())
                                Case SqlQueryText.FieldFBKEI()        'フランジB形式
                                    GJJSTAdata(i).JOIN.FBKEI = myDR.Item(SqlQueryText.FieldFBKEI())
                                Case SqlQueryText.FieldFT1()        'フランジT1
                                    GJJSTAdata(i).JOIN.FT1 = myDR.Item(SqlQueryText.FieldFT1())
                                Case SqlQueryText.FieldFT2()        'フランジT2
                                    GJJSTAdata(i).JOIN.FT2 = myDR.Item(SqlQueryText.FieldFT2())
                                Case SqlQueryText.FieldFLAPN()        '上フランジ添接板数
                                    GJJSTAdata(i).JOIN.FlaPN = myDR.Item(SqlQueryText.FieldFLAPN())
                                Case SqlQueryText.FieldFLAPP()        '上フランジ添接板ピッチ
                                    GJJSTAdata(i).JOIN.FlaPP = myDR.Item(SqlQueryText.FieldFLAPP())
                                Case SqlQueryText.FieldFLAPE()        '上フランジ添接板端距離
                                    GJJSTAdata(i).JOIN.FlaPE = myDR.Item(SqlQueryText.FieldFLAPE())
                                Case SqlQueryText.FieldFLAPES()       '上フランジ添接板末端距離
                                    GJJSTAdata(i).JOIN.FlaPES = myDR.Item(SqlQueryText.FieldFLAPES())
                                Case SqlQueryText.FieldFLAGN()        '上フランジ添接板数
                                    GJJSTAdata(i).JOIN.FlaGN = myDR.Item(SqlQueryText.FieldFLAGN())
                                Case SqlQueryText.FieldFLAGP()        '上フランジ添接板ゲージ間隔
                                    GJJSTAdata(i).JOIN.FlaGP = myDR.Item(SqlQueryText.FieldFLAGP())
                                Case SqlQueryText.FieldFLAGE()        '上フランジ添接板縁端距離
                                    GJJSTAdata(i).JOIN.FlaGE = myDR.Item(SqlQueryText.FieldFLAGE())
                                Case SqlQueryText.FieldFLAGES()       '上フランジ添接板縁端距離2
                                    GJJSTAdata(i).JOIN.FlaGES = myDR.Item(SqlQueryText.FieldFLAGES())
                                Case SqlQueryText.FieldFLABH()       'フランジ全幅
                                    GJJSTAdata(i).JOIN.FlaBH = myDR.Item(SqlQueryText.FieldFLABH())
                                Case SqlQueryText.FieldWNN()        'ウェブ数
                                    GJJSTAdata(i).JOIN.WNN = myDR.Item(SqlQueryText.FieldWNN())
                                Case SqlQueryText.FieldWBN()        'ウェブ枚数
                                    GJJSTAdata(i).JOIN.WBN = myDR.Item(SqlQueryText.FieldWBN())
                                Case SqlQueryText.FieldWBKEI()        'ウェブ形式
                                    GJJSTAdata(i).JOIN.WBKei = myDR.Item(SqlQueryText.FieldWBKEI())
                                Case SqlQueryText.FieldWP3()        'ウェブP3
                                    GJJSTAdata(i).JOIN.WP3 = myDR.Item(SqlQueryText.FieldWP3())
                                Case SqlQueryText.FieldWT3()        'ウェブT3
                                    GJJSTAdata(i).JOIN.WT3 = myDR.Item(SqlQueryText.FieldWT3())
                                Case SqlQueryText.FieldWEBPN()       'ウェブ添接板数
                                    GJJSTAdata(i).JOIN.WebPN = myDR.Item(SqlQueryText.FieldWEBPN())
                                Case SqlQueryText.FieldWEBPP()       'ウェブ添接板ピッチ
                                    GJJSTAdata(i).JOIN.WebPP = myDR.Item(SqlQueryText.FieldWEBPP())
                                Case SqlQueryText.FieldWEBPE()       'ウェブ添接板端距離
                                    GJJSTAdata(i).JOIN.WebPE = myDR.Item(SqlQueryText.FieldWEBPE())
                                Case SqlQueryText.FieldWEBPES()       'ウェブ添接板末端距離
                                    GJJSTAdata(i).JOIN.WebPES = myDR.Item(SqlQueryText.FieldWEBPES())
                                Case SqlQueryText.FieldWEBGN()       'ウェブゲージ数
                                    GJJSTAdata(i).JOIN.WebGN = myDR.Item(SqlQueryText.FieldWEBGN())
                                Case SqlQueryText.FieldWEBGP()       'ウェブ添接板ゲージ間隔
                                    GJJSTAdata(i).JOIN.WebGP = myDR.Item(SqlQueryText.FieldWEBGP())
                                Case SqlQueryText.FieldWEBGE()       'ウェブ添接板縁端距離
                                    GJJSTAdata(i).JOIN.WebGE = myDR.Item(SqlQueryText.FieldWEBGE())
                                Case SqlQueryText.FieldWEBGES()       'ウェブ添接板縁端距離2
                                    GJJSTAdata(i).JOIN.WebGES = myDR.Item(SqlQueryText.FieldWEBGES())
                                Case SqlQueryText.FieldWEBBH()      'ウェブ全幅
                                    GJJSTAdata(i).JOIN.WebBH = myDR.Item(SqlQueryText.FieldWEBBH())
                                Case SqlQueryText.FieldACTIVEFLAG()
                                    GJJSTAdata(i).ActiveFlag = myDR.Item(SqlQueryText.FieldACTIVEFLAG())

                            End Select

                        End If
                    Next
                    ' Moves on to the next slot only after a row has been processed, so i always
                    ' points at the slot the next reader row will fill.
                    i = i + 1
                Else
                    ' i below 2 means no row was stored before HasRows reported none, which is
                    ' treated as failure code 10000 even though the earlier count was positive.
                    If i < 2 Then
                        kk = 10000
                    End If
                    Exit Do
                End If
            Loop
            ' The reader is closed on the normal path; the Finally block below covers the case
            ' where an exception skipped this line.
            myDR.Close()
        Catch ex As SQLiteException
            kk = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message   'エラーメッセージ保存
            ' Any non-SQLite failure, including a type conversion error or an index beyond rcdCnt,
            ' is reported as 10000 with its message saved.
            kk = 10000
        Finally
            ' The reader is closed before the connection, because an open reader would keep the
            ' shared command busy.
            If myDR IsNot Nothing AndAlso Not myDR.IsClosed Then myDR.Close()
        End Try

        ' As in WriteGJJSTA, a failure only clears _succeeded, and the array may be returned
        ' partly filled.
        If kk <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then Close()

        ' The caller has to check kk: on failure, GJJSTAdata can still hold the slots filled
        ' before the error.
        Return kk

    End Function


#End Region

End Class
