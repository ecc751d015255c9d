' Writes 3D reinforcement data into a SQLite database through the shared _command object. Each
' statement is built by joining fragments from Queries.SqlQueryText in a fixed order. Four Boolean
' methods run one statement each and, on a negative count, clear a table either wholly or by a key
' built from sLen. Five Integer methods bind one parameter set per array element from index 1 up,
' run the insert, then pass nested solids, points, plates or blocks to helper methods. They return
' 0, a SQLiteException error code, or 10000 with the message kept in _lastErrorMessage.
Option Strict Off
Option Explicit On

Imports SCLib4
Imports System.Data.SQLite
Imports System.Data.Common
Partial Public Class DB

#Region "★★★３Dデータ"
    ''' <summary>
    ''' セット配筋テーブル作成
    ''' </summary>
    ''' <returns></returns>
    Private Function SaveHeader(sLen As Integer) As Boolean
        ' Result starts as True and turns False only when something throws. A negative count from
        ' ExecuteNonQuery leaves it True and only triggers the cleanup below. The statement is the
        ' fragments joined in exactly this order, so adding, dropping or reordering a call changes
        ' the SQL text that reaches SQLite.
        SaveHeader = True
        ' Built from SetHaikin fragments around the shared CreateHaikinColumnsSql1, CreateBaseSql
        ' and CreateHaikinColumnsSql2 pieces. CreateBaseSql sits between SetHaikinSql02 and
        ' SetHaikinSql03 here.
        Dim strsql As String = Queries.SqlQueryText.CreateSetHaikinTableSql()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql1()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql01()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql02()
        strsql &= Queries.SqlQueryText.CreateBaseSql()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql03()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql04()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql2()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql05()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql06()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql07()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql08()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql09()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql10()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql11()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql12()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql13()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql14()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql15()
        strsql &= Queries.SqlQueryText.CreateSetHaikinSql16()
        Try
            _command.CommandText = strsql
            Dim cnt As Integer = _command.ExecuteNonQuery()
            ' Cleanup runs only when the count is below zero. A count of zero or more skips it, so
            ' a run that reports a normal count deletes nothing.
            If cnt < 0 Then
                ' sLen = 0 selects the whole-table path. Any other value, negative ones included,
                ' selects the keyed path.
                If sLen = 0 Then
                    ' DeleteFrom receives only the table key, with no extra condition.
                    DeleteFrom(Queries.SqlQueryText.SetHaikinTableKey())
                Else
                    ' The key is the prefix text with sLen appended by string concatenation. For
                    ' example, sLen = 12 yields the prefix followed by "12", and sLen = -3 yields
                    ' the prefix followed by "-3".
                    Dim strkey As String = Queries.SqlQueryText.ErrorKeyPrefix() & sLen
                    DeleteWhere(Queries.SqlQueryText.SetHaikinTableKey(), strkey)
                End If
            End If
        Catch ex As Exception
            ' Any exception from ExecuteNonQuery or from either cleanup call ends up here. The
            ' message is not stored in _lastErrorMessage, so the caller sees only False.
            SaveHeader = False
        End Try
    End Function
    ''' <summary>
    ''' 立上り系配筋テーブル作成(アンカーボルト,先組ボルト)
    ''' </summary>
    ''' <returns></returns>
    Private Function SaveSummary(sLen As Integer) As Boolean
        ' Follows the same flow as SaveHeader: build, execute, clean up on a negative count, and
        ' return False only on an exception. CreateHaikinColumnsSql1, CreateBaseSql and
        ' CreateHaikinColumnsSql2 are shared with SaveHeader and SaveDetailHeader, so editing one
        ' of those fragments changes every statement that includes it.
        SaveSummary = True
        Dim strsql As String = Queries.SqlQueryText.CreateRiseHaikinTableSql()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql1()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql3()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql4()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql5()
        strsql &= Queries.SqlQueryText.CreateBaseSql()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql2()
        strsql &= Queries.SqlQueryText.CreateRiseHaikinSql01()
        strsql &= Queries.SqlQueryText.CreateRiseHaikinSql02()
        strsql &= Queries.SqlQueryText.CreateHaikinClosingSql()
        Try
            _command.CommandText = strsql
            Dim cnt As Integer = _command.ExecuteNonQuery()
            If cnt < 0 Then
                If sLen = 0 Then
                    DeleteFrom(Queries.SqlQueryText.RiseHaikinTableKey())
                Else
                    ' Same key rule as in SaveHeader, applied to the RiseHaikinTableKey table.
                    Dim strkey As String = Queries.SqlQueryText.ErrorKeyPrefix() & sLen
                    DeleteWhere(Queries.SqlQueryText.RiseHaikinTableKey(), strkey)
                End If
            End If
        Catch ex As Exception
            ' Exceptions from the statement or from the cleanup both yield False, with no message
            ' kept.
            SaveSummary = False
        End Try
    End Function

    ''' <summary>
    ''' 立上り系以外の配筋テーブル作成(支持筋Ｌ繰り返し,支持筋Ｍ繰り返し)
    ''' </summary>
    ''' <returns></returns>
    Private Function SaveDetailHeader(sLen As Integer) As Boolean
        ' Same flow again. It differs from SaveSummary in its table fragment and its four
        ' OtherHaikin pieces. It also places CreateHaikinColumnsSql2 after those pieces, not
        ' directly after CreateBaseSql.
        SaveDetailHeader = True
        Dim strsql As String = Queries.SqlQueryText.CreateOtherHaikinTableSql()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql1()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql3()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql4()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql5()
        strsql &= Queries.SqlQueryText.CreateBaseSql()
        strsql &= Queries.SqlQueryText.CreateOtherHaikinSql01()
        strsql &= Queries.SqlQueryText.CreateOtherHaikinSql02()
        strsql &= Queries.SqlQueryText.CreateOtherHaikinSql03()
        strsql &= Queries.SqlQueryText.CreateOtherHaikinSql04()
        strsql &= Queries.SqlQueryText.CreateHaikinColumnsSql2()
        strsql &= Queries.SqlQueryText.CreateHaikinClosingSql()
        Try
            _command.CommandText = strsql
            Dim cnt As Integer = _command.ExecuteNonQuery()
            If cnt < 0 Then
                If sLen = 0 Then
                    DeleteFrom(Queries.SqlQueryText.OtherHaikinTableKey())
                Else
                    Dim strkey As String = Queries.SqlQueryText.ErrorKeyPrefix() & sLen
                    ' Keyed deletion against OtherHaikinTableKey. When sLen is 0, that table is
                    ' instead cleared through DeleteFrom.
                    DeleteWhere(Queries.SqlQueryText.OtherHaikinTableKey(), strkey)
                End If
            End If
        Catch ex As Exception
            ' Any exception gives False. The cleanup above is not reached when ExecuteNonQuery
            ' itself throws.
            SaveDetailHeader = False
        End Try
    End Function

    ''' <summary>
    ''' 立上り系配筋テーブル作成(立上り斜め筋L支持筋, 立上り斜め筋Ｍ支持筋)
    ''' </summary>
    ''' <returns></returns>
    Private Function SaveFooter(sLen As Integer) As Boolean
        ' Same flow once more. Its statement uses only CreateBaseSql from the shared fragments,
        ' placed between RiseDiagonalSql08 and RiseDiagonalSql09, and it does not append
        ' CreateHaikinClosingSql.
        SaveFooter = True
        Dim strsql As String = Queries.SqlQueryText.CreateRiseDiagonalTableSql()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql01()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql02()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql03()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql04()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql05()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql06()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql07()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql08()
        strsql &= Queries.SqlQueryText.CreateBaseSql()
        strsql &= Queries.SqlQueryText.CreateRiseDiagonalSql09()

        Try
            _command.CommandText = strsql
            Dim cnt As Integer = _command.ExecuteNonQuery()
            If cnt < 0 Then
                If sLen = 0 Then
                    DeleteFrom(Queries.SqlQueryText.RiseDiagonalTableKey())
                Else
                    Dim strkey As String = Queries.SqlQueryText.ErrorKeyPrefix() & sLen
                    ' Same concatenated key as the other three methods, applied to
                    ' RiseDiagonalTableKey.
                    DeleteWhere(Queries.SqlQueryText.RiseDiagonalTableKey(), strkey)
                End If
            End If
        Catch ex As Exception
            ' False here means only that an exception occurred. No error text is kept.
            SaveFooter = False
        End Try
    End Function

    ''' <summary>
    ''' 要素配筋(ＧＳ)データの登録
    ''' </summary>
    ''' <param name="pHaikinId"></param>
    ''' <param name="pGetuId"></param>
    ''' <param name="pKasyoMark"></param>
    ''' <param name="gs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveHoopStructures(ByVal pHaikinId As Integer, ByVal pGetuId As Integer, ByVal pKasyoMark As String, ByVal gs() As FileFormat.Detail3DHoopStpxStructure) As Integer
        ' Result is an error code, not a count. It is 0 when every element and its solids were
        ' written, a SQLiteException's ErrorCode on a SQLite failure, and 10000 on any other
        ' exception. The SQL text is built once before the loop and reassigned on each pass.
        SaveHoopStructures = 0
        Dim strsql As String
        ' Hoop fragments are interleaved with shared InsertSqlPart pieces. Part01-09 and Part16-24
        ' also build the block insert in SaveKisoKuiBlocks, so an edit to them changes both
        ' statements.
        strsql = Queries.SqlQueryText.InsertHoopSql()
        strsql &= Queries.SqlQueryText.InsertSqlCommon()
        strsql &= Queries.SqlQueryText.InsertHoopSql01()
        strsql &= Queries.SqlQueryText.InsertHoopSql02()
        strsql &= Queries.SqlQueryText.InsertSqlPart01()
        strsql &= Queries.SqlQueryText.InsertSqlPart02()
        strsql &= Queries.SqlQueryText.InsertSqlPart03()
        strsql &= Queries.SqlQueryText.InsertSqlPart04()
        strsql &= Queries.SqlQueryText.InsertSqlPart05()
        strsql &= Queries.SqlQueryText.InsertSqlPart06()
        strsql &= Queries.SqlQueryText.InsertSqlPart07()
        strsql &= Queries.SqlQueryText.InsertSqlPart08()
        strsql &= Queries.SqlQueryText.InsertSqlPart09()
        strsql &= Queries.SqlQueryText.InsertHoopSql03()
        strsql &= Queries.SqlQueryText.InsertHoopSql04()
        strsql &= Queries.SqlQueryText.InsertHoopSql05()
        strsql &= Queries.SqlQueryText.InsertHoopSql06()
        strsql &= Queries.SqlQueryText.InsertHoopSql07()
        strsql &= Queries.SqlQueryText.InsertHoopSql08()
        strsql &= Queries.SqlQueryText.InsertHoopSql09()
        strsql &= Queries.SqlQueryText.InsertHoopSql10()
        strsql &= Queries.SqlQueryText.InsertHoopSql11()
        strsql &= Queries.SqlQueryText.InsertHoopSql12()
        strsql &= Queries.SqlQueryText.InsertHoopSql13()
        strsql &= Queries.SqlQueryText.InsertHoopSql14()
        strsql &= Queries.SqlQueryText.InsertHoopSql15()
        strsql &= Queries.SqlQueryText.InsertHoopSql16()
        strsql &= Queries.SqlQueryText.InsertHoopSql17()
        strsql &= Queries.SqlQueryText.InsertSqlPart10()
        strsql &= Queries.SqlQueryText.InsertSqlPart11()
        strsql &= Queries.SqlQueryText.InsertSqlPart12()
        strsql &= Queries.SqlQueryText.InsertHoopSql18()
        strsql &= Queries.SqlQueryText.InsertHoopSql19()
        strsql &= Queries.SqlQueryText.InsertHoopSql20()
        strsql &= Queries.SqlQueryText.InsertHoopSql21()
        strsql &= Queries.SqlQueryText.InsertSqlPart13()
        strsql &= Queries.SqlQueryText.InsertSqlPart14()
        strsql &= Queries.SqlQueryText.InsertSqlPart15()
        strsql &= Queries.SqlQueryText.InsertHoopSql22()
        strsql &= Queries.SqlQueryText.InsertHoopSql23()
        strsql &= Queries.SqlQueryText.InsertSqlPart16()
        strsql &= Queries.SqlQueryText.InsertSqlPart17()
        strsql &= Queries.SqlQueryText.InsertSqlPart18()
        strsql &= Queries.SqlQueryText.InsertSqlPart19()
        strsql &= Queries.SqlQueryText.InsertSqlPart20()
        strsql &= Queries.SqlQueryText.InsertSqlPart21()
        strsql &= Queries.SqlQueryText.InsertSqlPart22()
        strsql &= Queries.SqlQueryText.InsertSqlPart23()
        strsql &= Queries.SqlQueryText.InsertSqlPart24()
        strsql &= Queries.SqlQueryText.InsertHoopSql24()
        strsql &= Queries.SqlQueryText.InsertHoopSql25()
        strsql &= Queries.SqlQueryText.InsertHoopSql26()
        strsql &= Queries.SqlQueryText.InsertHoopSql27()
        strsql &= Queries.SqlQueryText.InsertHoopSql28()
        strsql &= Queries.SqlQueryText.InsertHoopSql29()
        strsql &= Queries.SqlQueryText.InsertHoopSql30()
        strsql &= Queries.SqlQueryText.InsertHoopSql31()
        strsql &= Queries.SqlQueryText.InsertHoopSql32()
        strsql &= Queries.SqlQueryText.InsertHoopSql33()
        strsql &= Queries.SqlQueryText.InsertHoopSql34()
        strsql &= Queries.SqlQueryText.InsertHoopSql35()
        strsql &= Queries.SqlQueryText.InsertHoopSql36()
        strsql &= Queries.SqlQueryText.InsertHoopSql37()
        strsql &= Queries.SqlQueryText.InsertHoopSql38()
        strsql &= Queries.SqlQueryText.InsertSqlPart25()
        strsql &= Queries.SqlQueryText.InsertSqlPart26()
        strsql &= Queries.SqlQueryText.InsertSqlPart27()
        strsql &= Queries.SqlQueryText.InsertHoopSql39()
        strsql &= Queries.SqlQueryText.InsertHoopSql40()
        strsql &= Queries.SqlQueryText.InsertHoopSql41()
        strsql &= Queries.SqlQueryText.InsertHoopSql42()
        strsql &= Queries.SqlQueryText.InsertSqlPart28()

        Try
            Dim k As Integer
            ' Elements are read from index 1 to UBound, so element 0 is never written. An array
            ' with UBound 0 writes no rows and returns 0. A Nothing array makes UBound throw,
            ' which the general Catch turns into 10000.
            For k = 1 To UBound(gs)
                ' Parameters.Add appends to the collection. Without this clear, the previous
                ' element's parameters would stay alongside the new ones.
                _command.Parameters.Clear()
                ' pGetuId is bound under ParamHaikinId and pHaikinId under ParamBzType at the end.
                ' SaveKisoKuiSubs instead binds pHaikinId to ParamHaikinId, so the two families of
                ' inserts fill these names from different arguments.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHaikinId(), DbType.Int32).Value = pGetuId
                ' The loop index becomes the stored number, so element k is saved as number k,
                ' starting at 1.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHoopNo(), DbType.Int16).Value = k
                _command.Parameters.Add(Queries.SqlQueryText.ParamHoopStpKind(), DbType.Int16).Value = gs(k).HoopStpKind
                ' Points is read at indexes 1 to 8 only. An element whose Points array ends before
                ' index 8 throws IndexOutOfRangeException, which becomes 10000 below. Any point at
                ' index 0 or above 8 is not stored.
                _command.Parameters.Add(Queries.SqlQueryText.ParamX1(), DbType.Double).Value = gs(k).Points(1).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY1(), DbType.Double).Value = gs(k).Points(1).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ1(), DbType.Double).Value = gs(k).Points(1).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX2(), DbType.Double).Value = gs(k).Points(2).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY2(), DbType.Double).Value = gs(k).Points(2).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ2(), DbType.Double).Value = gs(k).Points(2).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX3(), DbType.Double).Value = gs(k).Points(3).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY3(), DbType.Double).Value = gs(k).Points(3).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ3(), DbType.Double).Value = gs(k).Points(3).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX4(), DbType.Double).Value = gs(k).Points(4).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY4(), DbType.Double).Value = gs(k).Points(4).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ4(), DbType.Double).Value = gs(k).Points(4).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX5(), DbType.Double).Value = gs(k).Points(5).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY5(), DbType.Double).Value = gs(k).Points(5).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ5(), DbType.Double).Value = gs(k).Points(5).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX6(), DbType.Double).Value = gs(k).Points(6).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY6(), DbType.Double).Value = gs(k).Points(6).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ6(), DbType.Double).Value = gs(k).Points(6).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX7(), DbType.Double).Value = gs(k).Points(7).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY7(), DbType.Double).Value = gs(k).Points(7).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ7(), DbType.Double).Value = gs(k).Points(7).z
                _command.Parameters.Add(Queries.SqlQueryText.ParamX8(), DbType.Double).Value = gs(k).Points(8).x
                _command.Parameters.Add(Queries.SqlQueryText.ParamY8(), DbType.Double).Value = gs(k).Points(8).y
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ8(), DbType.Double).Value = gs(k).Points(8).z
                ' Shape3 feeds ParamShape and Pitch4 feeds ParamPitch. The main-bar insert fills
                ' ParamShape from Shape5, and the pile insert fills it from Shape4.
                _command.Parameters.Add(Queries.SqlQueryText.ParamTekMark(), DbType.String).Value = gs(k).TekMark
                _command.Parameters.Add(Queries.SqlQueryText.ParamShape(), DbType.String).Value = gs(k).Shape3
                _command.Parameters.Add(Queries.SqlQueryText.ParamMate(), DbType.String).Value = gs(k).Mate
                _command.Parameters.Add(Queries.SqlQueryText.ParamSpFlag(), DbType.Int16).Value = gs(k).SpFlag
                _command.Parameters.Add(Queries.SqlQueryText.ParamTypeCode(), DbType.Int16).Value = gs(k).TypeCode
                _command.Parameters.Add(Queries.SqlQueryText.ParamPitch(), DbType.Int16).Value = gs(k).Pitch4
                _command.Parameters.Add(Queries.SqlQueryText.ParamNum(), DbType.Int16).Value = gs(k).Num
                _command.Parameters.Add(Queries.SqlQueryText.ParamBzType(), DbType.Int32).Value = pHaikinId

                ' Setting the text inside the loop means each element runs the full hoop
                ' statement, whatever a helper call for the previous element left on _command.
                _command.CommandText = strsql
                ' ExecuteNonQuery returns rows affected. A positive count is turned into 0 below,
                ' 0 stays 0, and a negative value passes through unchanged without stopping the
                ' loop.
                SaveHoopStructures = _command.ExecuteNonQuery()
                If SaveHoopStructures > 0 Then
                    SaveHoopStructures = 0 'OK
                End If

                ''鉄筋の場合、さらにSolidへデータ格納
                If gs(k).Solids IsNot Nothing Then
                    SaveHoopStructures = InsertSolids(pHaikinId, pKasyoMark, pGetuId, k, gs(k).Solids)
                    ' Only a nonzero helper result stops the loop. Rows already written for
                    ' earlier elements are not rolled back here.
                    If SaveHoopStructures <> 0 Then Exit For
                End If
            Next
        Catch sle As SQLiteException
            ' The SQLite error code is returned as is, and _lastErrorMessage is left unchanged on
            ' this path.
            SaveHoopStructures = sle.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 marks a failure that is not a SQLiteException. The caller can read its text
            ' from _lastErrorMessage.
            SaveHoopStructures = 10000
        End Try
    End Function
    ''' <summary>
    ''' 要素配筋(主筋,帯筋)データの登録A
    ''' </summary>
    ''' <param name="pHaikinId"></param>
    ''' <param name="pGetuId"></param>
    ''' <param name="shukin"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveShukinStructures(ByVal pHaikinId As Integer, ByVal pGetuId As Integer, shukin() As FileFormat.Detail3DShukinxStructure) As Integer
        ' Uses the same result convention as SaveHoopStructures: 0, a SQLite ErrorCode, or 10000.
        ' After each main-bar row, up to five child writes follow in fixed order: main points,
        ' TeiSolid1, TeiSolid2, Plate1, Plate2. Each is skipped when its member is Nothing.
        SaveShukinStructures = 0
        Dim strsql As String
        ' The shared Part10-15 and Part25-27 runs here also appear in the hoop insert. Part12-15
        ' and Part27 appear in the sub-hoop insert as well.
        strsql = Queries.SqlQueryText.InsertShukinSql()
        strsql &= Queries.SqlQueryText.InsertSqlCommon()
        strsql &= Queries.SqlQueryText.InsertShukinSql01()
        strsql &= Queries.SqlQueryText.InsertSqlPart10()
        strsql &= Queries.SqlQueryText.InsertSqlPart11()
        strsql &= Queries.SqlQueryText.InsertSqlPart12()
        strsql &= Queries.SqlQueryText.InsertShukinSql02()
        strsql &= Queries.SqlQueryText.InsertShukinSql03()
        strsql &= Queries.SqlQueryText.InsertShukinSql04()
        strsql &= Queries.SqlQueryText.InsertShukinSql05()
        strsql &= Queries.SqlQueryText.InsertShukinSql06()
        strsql &= Queries.SqlQueryText.InsertShukinSql07()
        strsql &= Queries.SqlQueryText.InsertShukinSql08()
        strsql &= Queries.SqlQueryText.InsertShukinSql09()
        strsql &= Queries.SqlQueryText.InsertShukinSql10()
        strsql &= Queries.SqlQueryText.InsertShukinSql11()
        strsql &= Queries.SqlQueryText.InsertShukinSql12()
        strsql &= Queries.SqlQueryText.InsertShukinSql13()
        strsql &= Queries.SqlQueryText.InsertShukinSql14()
        strsql &= Queries.SqlQueryText.InsertShukinSql15()
        strsql &= Queries.SqlQueryText.InsertSqlPart13()
        strsql &= Queries.SqlQueryText.InsertSqlPart14()
        strsql &= Queries.SqlQueryText.InsertSqlPart15()
        strsql &= Queries.SqlQueryText.InsertShukinSql16()
        strsql &= Queries.SqlQueryText.InsertSqlPart25()
        strsql &= Queries.SqlQueryText.InsertSqlPart26()
        strsql &= Queries.SqlQueryText.InsertSqlPart27()
        strsql &= Queries.SqlQueryText.InsertShukinSql17()
        strsql &= Queries.SqlQueryText.InsertShukinSql18()
        strsql &= Queries.SqlQueryText.InsertShukinSql19()
        strsql &= Queries.SqlQueryText.InsertShukinSql20()
        strsql &= Queries.SqlQueryText.InsertShukinSql21()
        strsql &= Queries.SqlQueryText.InsertShukinSql22()
        strsql &= Queries.SqlQueryText.InsertShukinSql23()
        strsql &= Queries.SqlQueryText.InsertShukinSql24()
        strsql &= Queries.SqlQueryText.InsertShukinSql25()
        strsql &= Queries.SqlQueryText.InsertShukinSql26()
        strsql &= Queries.SqlQueryText.InsertShukinSql27()
        strsql &= Queries.SqlQueryText.InsertShukinSql28()
        strsql &= Queries.SqlQueryText.InsertShukinSql29()
        strsql &= Queries.SqlQueryText.InsertShukinSql30()
        strsql &= Queries.SqlQueryText.InsertSqlPart28()
        Try
            Dim k As Integer
            ' Index 0 is skipped, as in the other savers. k is both the stored ParamShukinNo and
            ' the link passed to every child write for this element.
            For k = 1 To UBound(shukin)
                _command.Parameters.Clear()
                ' pGetuId again feeds ParamHaikinId and pHaikinId feeds ParamBzType, matching the
                ' hoop insert.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHaikinId(), DbType.Int32).Value = pGetuId
                _command.Parameters.Add(Queries.SqlQueryText.ParamShukinNo(), DbType.Int16).Value = k
                _command.Parameters.Add(Queries.SqlQueryText.ParamTekMark(), DbType.String).Value = shukin(k).TekMark
                _command.Parameters.Add(Queries.SqlQueryText.ParamShape(), DbType.String).Value = shukin(k).Shape5
                _command.Parameters.Add(Queries.SqlQueryText.ParamMate(), DbType.String).Value = shukin(k).Mate
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainPointNum(), DbType.Int16).Value = shukin(k).MainPointNum
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainPointFlag(), DbType.Double).Value = shukin(k).MainPointFlag
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainPointNot(), DbType.Int16).Value = shukin(k).MainPointNot
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainVecX(), DbType.Double).Value = shukin(k).MainVecX
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainVecY(), DbType.Double).Value = shukin(k).MainVecY
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainVecZ(), DbType.Double).Value = shukin(k).MainVecZ
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainOrgDataBui(), DbType.Int16).Value = shukin(k).MainOrgDataBui
                _command.Parameters.Add(Queries.SqlQueryText.ParamMainOrgDataRot(), DbType.Double).Value = shukin(k).MainOrgDataRot
                _command.Parameters.Add(Queries.SqlQueryText.ParamTeiIndex(), DbType.Int32).Value = shukin(k).TeiIndex
                _command.Parameters.Add(Queries.SqlQueryText.ParamTeiDanmenFlag(), DbType.Int32).Value = shukin(k).TeiDanmenFlag
                _command.Parameters.Add(Queries.SqlQueryText.ParamTeiBlock1N(), DbType.Int16).Value = shukin(k).TeiBlock1N
                _command.Parameters.Add(Queries.SqlQueryText.ParamTeiBlock2N(), DbType.Int16).Value = shukin(k).TeiBlock2N
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateFlg1(), DbType.Int16).Value = shukin(k).PlateFlg1
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateFlg2(), DbType.Int16).Value = shukin(k).PlateFlg2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBzType(), DbType.Int32).Value = pHaikinId

                _command.CommandText = strsql
                ' A positive row count collapses to 0. That value is the final one only if none of
                ' the five child lists is present; otherwise the last child call decides it.
                SaveShukinStructures = _command.ExecuteNonQuery()
                If SaveShukinStructures > 0 Then
                    SaveShukinStructures = 0 'OK
                End If

                ''主筋の場合、さらにPointへデータ格納
                If shukin(k).MainPoints IsNot Nothing Then
                    ' The constant 1 fills the sub-index slot that SaveKisoKuiBlocks fills with
                    ' its block number, so main points always sit under sub-index 1 for bar k.
                    SaveShukinStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.MainPointsTableKey(), pGetuId, k, 1, shukin(k).MainPoints)
                    If SaveShukinStructures <> 0 Then Exit For
                End If

                ''明細帯筋I
                If shukin(k).TeiSolid1 IsNot Nothing Then
                    ' TeiSolid1 and TeiSolid2 go through the same InsertSolids call and differ
                    ' only by table key. Swapping the two keys would exchange the stored lists
                    ' with no error.
                    SaveShukinStructures = InsertSolids(pHaikinId, Queries.SqlQueryText.TeiSolid1TableKey(), pGetuId, k, shukin(k).TeiSolid1)
                    If SaveShukinStructures <> 0 Then Exit For
                End If
                ''明細帯筋II
                If shukin(k).TeiSolid2 IsNot Nothing Then
                    SaveShukinStructures = InsertSolids(pHaikinId, Queries.SqlQueryText.TeiSolid2TableKey(), pGetuId, k, shukin(k).TeiSolid2)
                    If SaveShukinStructures <> 0 Then Exit For
                End If
                ''はし止め1
                If shukin(k).Plate1 IsNot Nothing Then
                    ' Plates use InsertPlates with their own keys. A failure on Plate1 stops the
                    ' loop before Plate2 or any later bar is written.
                    SaveShukinStructures = InsertPlates(pHaikinId, Queries.SqlQueryText.Plate1TableKey(), pGetuId, k, shukin(k).Plate1)
                    If SaveShukinStructures <> 0 Then Exit For
                End If
                ''はし止め2
                If shukin(k).Plate2 IsNot Nothing Then
                    SaveShukinStructures = InsertPlates(pHaikinId, Queries.SqlQueryText.Plate2TableKey(), pGetuId, k, shukin(k).Plate2)
                    If SaveShukinStructures <> 0 Then Exit For
                End If
            Next
        Catch sle As SQLiteException
            ' Returns the SQLite code directly. Nothing written by earlier iterations or child
            ' calls is undone here.
            SaveShukinStructures = sle.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Non-SQLite failures, including out-of-range indexes or a Nothing array, give 10000
            ' and store the message.
            SaveShukinStructures = 10000
        End Try
    End Function

    ''' <summary>
    ''' 要素配筋(主筋)データの登録B
    ''' </summary>
    ''' <param name="pHaikinId"></param>
    ''' <param name="pGetuId"></param>
    ''' <param name="pPots"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveSubHoopStructures(ByVal pHaikinId As Integer, ByVal pGetuId As Integer, ByVal pPots() As FileFormat.Detail3DSubHoopStpxStructure) As Integer
        ' Writes one row per element, holding two counts and a material, then up to six point
        ' lists under separate table keys. Results follow the same 0, ErrorCode or 10000
        ' convention.
        SaveSubHoopStructures = 0
        Dim strsql As String
        ' This is the shortest row statement. Besides its own SubHoop fragments, it uses only
        ' Part12-15, Part27 and Part28 from the shared set.
        strsql = Queries.SqlQueryText.InsertSubHoopSql()
        strsql &= Queries.SqlQueryText.InsertSqlCommon()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql01()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql02()
        strsql &= Queries.SqlQueryText.InsertSqlPart12()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql03()
        strsql &= Queries.SqlQueryText.InsertSqlPart13()
        strsql &= Queries.SqlQueryText.InsertSqlPart14()
        strsql &= Queries.SqlQueryText.InsertSqlPart15()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql04()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql05()
        strsql &= Queries.SqlQueryText.InsertSqlPart27()
        strsql &= Queries.SqlQueryText.InsertSubHoopSql06()
        strsql &= Queries.SqlQueryText.InsertSqlPart28()

        Try
            Dim k As Integer
            ' Index 0 is skipped. k becomes ParamSubHoopNo and the link for every point list of
            ' this element.
            For k = 1 To UBound(pPots)
                _command.Parameters.Clear()
                ' pGetuId goes into ParamHaikinId and pHaikinId into ParamBzType, as in the hoop
                ' and main-bar inserts.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHaikinId(), DbType.Int32).Value = pGetuId
                _command.Parameters.Add(Queries.SqlQueryText.ParamSubHoopNo(), DbType.Int16).Value = k
                _command.Parameters.Add(Queries.SqlQueryText.ParamNum1(), DbType.Int16).Value = pPots(k).Num1
                _command.Parameters.Add(Queries.SqlQueryText.ParamMate(), DbType.String).Value = pPots(k).Mate
                _command.Parameters.Add(Queries.SqlQueryText.ParamNum2(), DbType.Int16).Value = pPots(k).Num2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBzType(), DbType.Int32).Value = pHaikinId

                _command.CommandText = strsql
                ' The row's normalised result survives only when all six point lists are Nothing.
                ' Otherwise the last InsertPoints call decides it.
                SaveSubHoopStructures = _command.ExecuteNonQuery()
                If SaveSubHoopStructures > 0 Then
                    SaveSubHoopStructures = 0 'OK
                End If

                ' Each list is stored under its own table key with sub-index 1. The table key is
                ' the only thing that tells the start, end and info points of set 1 apart from
                ' those of set 2. The loop stops at the first insert that fails.
                If pPots(k).StartPoints1 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.StartPoints1TableKey(), pGetuId, k, 1, pPots(k).StartPoints1)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If
                If pPots(k).EndPoints1 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.EndPoints1TableKey(), pGetuId, k, 1, pPots(k).EndPoints1)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If
                If pPots(k).Info_XYZ1 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.InfoPoints1TableKey(), pGetuId, k, 1, pPots(k).Info_XYZ1)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If
                If pPots(k).StartPoints2 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.StartPoints2TableKey(), pGetuId, k, 1, pPots(k).StartPoints2)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If
                If pPots(k).EndPoints2 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.EndPoints2TableKey(), pGetuId, k, 1, pPots(k).EndPoints2)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If
                If pPots(k).Info_XYZ2 IsNot Nothing Then
                    SaveSubHoopStructures = InsertPoints(pHaikinId, Queries.SqlQueryText.InfoPoints2TableKey(), pGetuId, k, 1, pPots(k).Info_XYZ2)
                    If SaveSubHoopStructures <> 0 Then Exit For
                End If

            Next
        Catch sle As SQLiteException
            SaveSubHoopStructures = sle.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            SaveSubHoopStructures = 10000
        End Try
    End Function

    ''' <summary>
    ''' 要素配筋(帯筋)データの登録
    ''' </summary>
    ''' <param name="pHaikinId"></param>
    ''' <param name="kb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveKisoKuiSubs(ByVal pHaikinId As Integer, kb() As FileFormat.Detail3DKisoKuiSubxStructure) As Integer
        ' Writes one row per pile entry and then its blocks through SaveKisoKuiBlocks. Unlike the
        ' other savers, it takes no second id argument: pHaikinId goes to ParamHaikinId, and
        ' ParamBzType comes from each element.
        SaveKisoKuiSubs = 0
        Dim strsql As String
        ' Shares Part11, Part14, Part15 and Part26 with other inserts. Part29, Part30, Part31 and
        ' Part32 appear only here and in SaveKisoKuiBlocks.
        strsql = Queries.SqlQueryText.InsertKisoKuiSql()
        strsql &= Queries.SqlQueryText.InsertSqlCommon()
        strsql &= Queries.SqlQueryText.InsertSqlPart29()
        strsql &= Queries.SqlQueryText.InsertSqlPart30()
        strsql &= Queries.SqlQueryText.InsertKisoKuiSql01()
        strsql &= Queries.SqlQueryText.InsertSqlPart11()
        strsql &= Queries.SqlQueryText.InsertKisoKuiSql02()
        strsql &= Queries.SqlQueryText.InsertSqlPart14()
        strsql &= Queries.SqlQueryText.InsertSqlPart15()
        strsql &= Queries.SqlQueryText.InsertSqlPart31()
        strsql &= Queries.SqlQueryText.InsertSqlPart32()
        strsql &= Queries.SqlQueryText.InsertKisoKuiSql03()
        strsql &= Queries.SqlQueryText.InsertSqlPart26()
        strsql &= Queries.SqlQueryText.InsertKisoKuiSql04()
        Try
            Dim n As Integer
            ' n starts at 1 and is passed to SaveKisoKuiBlocks as the pile number, so the block
            ' rows carry the same number as this row.
            For n = 1 To UBound(kb)
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamHaikinId(), DbType.Int32).Value = pHaikinId
                _command.Parameters.Add(Queries.SqlQueryText.ParamKisoKuiNo(), DbType.Int16).Value = n
                ' ParamBzType is bound as Int16 here, but as Int32 in the hoop, main-bar and
                ' sub-hoop inserts.
                _command.Parameters.Add(Queries.SqlQueryText.ParamBzType(), DbType.Int16).Value = kb(n).BzType
                _command.Parameters.Add(Queries.SqlQueryText.ParamId(), DbType.Int16).Value = kb(n).ID
                _command.Parameters.Add(Queries.SqlQueryText.ParamShape(), DbType.String).Value = kb(n).Shape4
                _command.Parameters.Add(Queries.SqlQueryText.ParamBlockN(), DbType.Int16).Value = kb(n).BlockN

                ' This must be set inside the loop. SaveKisoKuiBlocks, called for the previous
                ' pile, replaces CommandText with the block statement and clears the parameters,
                ' so without this line the next pile would run the block SQL.
                _command.CommandText = strsql
                ' Positive counts become 0 below. A pile with blocks ends up with
                ' SaveKisoKuiBlocks' code instead.
                SaveKisoKuiSubs = _command.ExecuteNonQuery()
                If SaveKisoKuiSubs > 0 Then
                    SaveKisoKuiSubs = 0 'OK
                End If

                ' Blocks are written right after their pile row. SaveKisoKuiBlocks catches its own
                ' exceptions and returns a code; a nonzero code becomes this method's result and
                ' ends the loop.
                If kb(n).Blocks IsNot Nothing Then
                    SaveKisoKuiSubs = SaveKisoKuiBlocks(pHaikinId, n, kb(n).Blocks)
                    If SaveKisoKuiSubs <> 0 Then Exit For
                End If
            Next
        Catch sle As SQLiteException
            ' Exceptions raised inside SaveKisoKuiBlocks are caught there, so this path sees only
            ' failures from this method's own statements.
            SaveKisoKuiSubs = sle.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Stores the message and returns 10000, the same code SaveKisoKuiBlocks uses for its
            ' own non-SQLite failures.
            SaveKisoKuiSubs = 10000
        End Try
    End Function
    ''' <summary>
    ''' 要素配筋(帯筋)データのB登録
    ''' </summary>
    ''' <param name="pHaikinId"></param>
    ''' <param name="pKisoKui"></param>
    ''' <param name="pPrimaryKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveKisoKuiBlocks(ByVal pHaikinId As Integer, ByVal pKisoKui As Integer, ByVal pPrimaryKey As FileFormat.Detail3DKisoKuiSubxStructure.Detail3DKisoKuiSubxBlock()) As Integer
        ' Writes each block of pile pKisoKui, binding three explicit coordinate triples plus R and
        ' Deg, then the block's own point list. Results use the 0, ErrorCode or 10000 convention.
        ' An exception here reaches SaveKisoKuiSubs as a return code, not as a thrown exception.
        SaveKisoKuiBlocks = 0
        Dim strsql As String
        ' Part01-09 and Part16-24 also build the hoop insert, so an edit to them changes both
        ' statements.
        strsql = Queries.SqlQueryText.InsertKisoKuiBlockSql()
        strsql &= Queries.SqlQueryText.InsertSqlCommon()
        strsql &= Queries.SqlQueryText.InsertSqlPart29()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql01()
        strsql &= Queries.SqlQueryText.InsertSqlPart30()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql02()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql03()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql04()
        strsql &= Queries.SqlQueryText.InsertSqlPart01()
        strsql &= Queries.SqlQueryText.InsertSqlPart02()
        strsql &= Queries.SqlQueryText.InsertSqlPart03()
        strsql &= Queries.SqlQueryText.InsertSqlPart04()
        strsql &= Queries.SqlQueryText.InsertSqlPart05()
        strsql &= Queries.SqlQueryText.InsertSqlPart06()
        strsql &= Queries.SqlQueryText.InsertSqlPart07()
        strsql &= Queries.SqlQueryText.InsertSqlPart08()
        strsql &= Queries.SqlQueryText.InsertSqlPart09()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql05()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql06()
        strsql &= Queries.SqlQueryText.InsertSqlPart14()
        strsql &= Queries.SqlQueryText.InsertSqlPart15()
        strsql &= Queries.SqlQueryText.InsertSqlPart31()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql07()
        strsql &= Queries.SqlQueryText.InsertSqlPart32()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql08()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql09()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql10()
        strsql &= Queries.SqlQueryText.InsertSqlPart16()
        strsql &= Queries.SqlQueryText.InsertSqlPart17()
        strsql &= Queries.SqlQueryText.InsertSqlPart18()
        strsql &= Queries.SqlQueryText.InsertSqlPart19()
        strsql &= Queries.SqlQueryText.InsertSqlPart20()
        strsql &= Queries.SqlQueryText.InsertSqlPart21()
        strsql &= Queries.SqlQueryText.InsertSqlPart22()
        strsql &= Queries.SqlQueryText.InsertSqlPart23()
        strsql &= Queries.SqlQueryText.InsertSqlPart24()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql11()
        strsql &= Queries.SqlQueryText.InsertKisoKuiBlockSql12()

        Try
            Dim m As Integer
            ' m runs from 1, so block 0 is never stored. pHaikinId, pKisoKui and m together number
            ' each block row.
            For m = 1 To UBound(pPrimaryKey)
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamHaikinId(), DbType.Int32).Value = pHaikinId
                _command.Parameters.Add(Queries.SqlQueryText.ParamKisoKuiNo(), DbType.Int16).Value = pKisoKui
                _command.Parameters.Add(Queries.SqlQueryText.ParamBlockNo(), DbType.Int16).Value = m
                _command.Parameters.Add(Queries.SqlQueryText.ParamBzType(), DbType.Int16).Value = pPrimaryKey(m).BzType
                _command.Parameters.Add(Queries.SqlQueryText.ParamBui(), DbType.Int16).Value = pPrimaryKey(m).Bui
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtype(), DbType.Int16).Value = pPrimaryKey(m).Ltype
                ' Coordinates come from the fixed X1 to Z3 fields, not from a Points array. Every
                ' block binds exactly three triples, whatever PointNum holds.
                _command.Parameters.Add(Queries.SqlQueryText.ParamPointNum(), DbType.Int16).Value = pPrimaryKey(m).PointNum
                _command.Parameters.Add(Queries.SqlQueryText.ParamX1(), DbType.Double).Value = pPrimaryKey(m).X1
                _command.Parameters.Add(Queries.SqlQueryText.ParamY1(), DbType.Double).Value = pPrimaryKey(m).Y1
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ1(), DbType.Double).Value = pPrimaryKey(m).Z1
                _command.Parameters.Add(Queries.SqlQueryText.ParamX2(), DbType.Double).Value = pPrimaryKey(m).X2
                _command.Parameters.Add(Queries.SqlQueryText.ParamY2(), DbType.Double).Value = pPrimaryKey(m).Y2
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ2(), DbType.Double).Value = pPrimaryKey(m).Z2
                _command.Parameters.Add(Queries.SqlQueryText.ParamX3(), DbType.Double).Value = pPrimaryKey(m).X3
                _command.Parameters.Add(Queries.SqlQueryText.ParamY3(), DbType.Double).Value = pPrimaryKey(m).Y3
                _command.Parameters.Add(Queries.SqlQueryText.ParamZ3(), DbType.Double).Value = pPrimaryKey(m).Z3
                _command.Parameters.Add(Queries.SqlQueryText.ParamR(), DbType.Double).Value = pPrimaryKey(m).R
                _command.Parameters.Add(Queries.SqlQueryText.ParamDeg(), DbType.Double).Value = pPrimaryKey(m).Deg

                _command.CommandText = strsql
                ' A positive count becomes 0. A block with points ends up with InsertPoints'
                ' result instead.
                SaveKisoKuiBlocks = _command.ExecuteNonQuery()
                If SaveKisoKuiBlocks > 0 Then
                    SaveKisoKuiBlocks = 0 'OK
                End If

                If pPrimaryKey(m).Points IsNot Nothing Then
                    ' Arguments shift compared with the other callers. The block's BzType takes
                    ' the first slot and SetHaikinTableKey the key slot. pHaikinId takes the slot
                    ' others give pGetuId, pKisoKui the element slot, and m the sub-index slot
                    ' that elsewhere is fixed at 1.
                    SaveKisoKuiBlocks = InsertPoints(pPrimaryKey(m).BzType, Queries.SqlQueryText.SetHaikinTableKey(), pHaikinId, pKisoKui, m, pPrimaryKey(m).Points)
                    If SaveKisoKuiBlocks <> 0 Then Exit For
                End If
            Next
        Catch sle As SQLiteException
            ' A SQLite failure ends the block loop and becomes the return value. SaveKisoKuiSubs
            ' then stops its pile loop as well.
            SaveKisoKuiBlocks = sle.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 with the stored message. This code propagates unchanged through
            ' SaveKisoKuiSubs' result.
            SaveKisoKuiBlocks = 10000
        End Try
    End Function


#End Region

End Class
