Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "構造体配列取得関数"
    '----------------------------------------------------------------------
    '　機能：縮尺リスト(BWW)構造体を取得
    '　引数：コード,構造体,Bool(地域＝真)　
    '　戻値：エラーコード　
    '----------------------------------------------------------------------
    Private Function LoadZumenStructure(ByVal P0 As Integer, ByRef P1 As FileFormat.EstZumenListBWWxStructure, ByVal P2 As Boolean) As Integer
        ' 0 means a row was found and read. Any other value is an SQLite error code or 10000.
        Dim iRet As Integer = 0
        Dim Sql As String
        Dim Where As String
        Dim wheresql As String
        ' dr starts as Nothing so the Finally block can tell whether ExecuteReader ever produced a
        ' reader before it tries to close one.
        Dim dr As SQLiteDataReader = Nothing
        Dim Table As String
        Dim fName As String
        Dim fCnt As Integer
        ' fFind stays False unless a row was seen, and it alone decides whether the normal path
        ' ends with 10000 once the reader is closed.
        Dim fFind As Boolean = False

        ' P1 is replaced before the query runs, so the caller never gets back what it passed in.
        ' If a cast fails partway through the row, the fields read before it stay filled.
        P1 = New FileFormat.EstZumenListBWWxStructure

        ' P2 only changes the table name; the select text and the WHERE filter built below are the
        ' same for both tables.
        If P2 = True Then
            Table = Queries.SqlQueryText.GetOneNTableName()
        Else
            ' This member is used without parentheses while the other branch uses them; VB
            ' evaluates a parameterless member the same way in both forms.
            Table = Queries.SqlQueryText.GetOneTableName
        End If
        ' P0 is written into the WHERE text as its decimal digits, so 12 becomes "12".
        Where = Queries.SqlQueryText.WhereField() & CStr(P0)
        ' The three pieces are joined with no separator: select text, then table name, then
        ' filter. Any spaces and keywords between them must come from the Queries.SqlQueryText
        ' constants themselves.
        wheresql = Queries.SqlQueryText.GetSelectScript() & Table & Where
        Try
            ' _command is a field shared by the DB class, so this overwrites any text left on it
            ' by an earlier query.
            _command.CommandText = wheresql
            ' Bad SQL text or a missing table makes this throw SQLiteException, which skips the
            ' row handling and lands in the first Catch.
            dr = _command.ExecuteReader()
            ' The return value of Read is not checked; HasRows decides instead. Only the first
            ' matching row is ever used.
            dr.Read()
            ' HasRows reports whether the result has any row at all, whatever Read returned, so an
            ' empty table skips the whole loop.
            If dr.HasRows Then
                'フィールド数取得
                fCnt = dr.FieldCount - 1
                ' fCnt is the last column index, so a row of 5 columns is read at 0 to 4.
                For i As Integer = 0 To fCnt
                    ' (5)NULLチェック
                    If dr.IsDBNull(i) = False Then
                        ' Select Case compares strings under the project's Option Compare setting,
                        ' which is Binary by default, so a column whose name differs only in
                        ' letter case from a constant matches no Case.
                        fName = dr.GetName(i)
                        ' Columns are matched by name, not by position, so the table's column
                        ' order does not matter. Columns with no Case here are ignored.
                        Select Case fName
                            Case Queries.SqlQueryText.ZUMEN
                                ' With Option Strict Off, CStr also accepts a numeric column and
                                ' stores its text, so a stored 12 becomes "12".
                                P1.Title = CStr(dr(Queries.SqlQueryText.ZUMEN))
                            Case Queries.SqlQueryText.SJ_SCALE
                                ' CDbl on stored text that is not a number throws
                                ' InvalidCastException. The general Catch turns that into 10000
                                ' and records the message.
                                P1.Scale = CDbl(dr(Queries.SqlQueryText.SJ_SCALE))
                            Case Queries.SqlQueryText.SJ_TATESUNPO
                                P1.DrawHeight = CDbl(dr(Queries.SqlQueryText.SJ_TATESUNPO))
                            Case Queries.SqlQueryText.SJ_WIDTH1
                                P1.WakuWidth1 = CDbl(dr(Queries.SqlQueryText.SJ_WIDTH1))
                            Case Queries.SqlQueryText.SJ_WIDTH2
                                P1.WakuWidth2 = CDbl(dr(Queries.SqlQueryText.SJ_WIDTH2))
                            Case Queries.SqlQueryText.SJ_HEIGHT1
                                P1.WakuHeight1 = CDbl(dr(Queries.SqlQueryText.SJ_HEIGHT1))
                            Case Queries.SqlQueryText.SJ_HEIGHT2
                                P1.WakuHeight2 = CDbl(dr(Queries.SqlQueryText.SJ_HEIGHT2))
                            Case Queries.SqlQueryText.SJ_KODATE
                                ' The four WakuHeight fields are filled, in order 1 to 4, from the
                                ' HEIGHT1, HEIGHT2, KODATE and TOTAL columns, so the field number
                                ' does not follow the column name.
                                P1.WakuHeight3 = CDbl(dr(Queries.SqlQueryText.SJ_KODATE))
                            Case Queries.SqlQueryText.SJ_TOTAL
                                P1.WakuHeight4 = CDbl(dr(Queries.SqlQueryText.SJ_TOTAL))
                            Case Queries.SqlQueryText.SJ_MOJI_ONOFF2
                                ' CInt rounds a stored fraction to the nearest even whole number,
                                ' so 0.5 loads as 0 and 1.5 as 2. A value outside the Integer
                                ' range throws OverflowException and ends the load with 10000.
                                P1.MojiOnOff2 = CInt(dr(Queries.SqlQueryText.SJ_MOJI_ONOFF2))

                                ' アイテム、設定、順序、項目名 SBMA-41
                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF1
                                ' The on/off flags and the order values each run from 1 to 10,
                                ' while the item texts run from 1 to 19. A numbered column beyond
                                ' those counts has no Case and is ignored.
                                P1.Item1OnOff1 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF1))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF2
                                P1.Item1OnOff2 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF2))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF3
                                P1.Item1OnOff3 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF3))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF4
                                P1.Item1OnOff4 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF4))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF5
                                P1.Item1OnOff5 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF5))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF6
                                P1.Item1OnOff6 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF6))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF7
                                P1.Item1OnOff7 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF7))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF8
                                P1.Item1OnOff8 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF8))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF9
                                P1.Item1OnOff9 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF9))

                            Case Queries.SqlQueryText.SJ_ITEM1_ONOFF10
                                P1.Item1OnOff10 = CInt(dr(Queries.SqlQueryText.SJ_ITEM1_ONOFF10))

                            Case Queries.SqlQueryText.SJ_ORDER1
                                ' Order values use the same CInt conversion as the flags, so the
                                ' same rounding and overflow rules apply to them.
                                P1.Item1Order1 = CInt(dr(Queries.SqlQueryText.SJ_ORDER1))

                            Case Queries.SqlQueryText.SJ_ORDER2
                                P1.Item1Order2 = CInt(dr(Queries.SqlQueryText.SJ_ORDER2))

                            Case Queries.SqlQueryText.SJ_ORDER3
                                P1.Item1Order3 = CInt(dr(Queries.SqlQueryText.SJ_ORDER3))

                            Case Queries.SqlQueryText.SJ_ORDER4
                                P1.Item1Order4 = CInt(dr(Queries.SqlQueryText.SJ_ORDER4))

                            Case Queries.SqlQueryText.SJ_ORDER5
                                P1.Item1Order5 = CInt(dr(Queries.SqlQueryText.SJ_ORDER5))

                            Case Queries.SqlQueryText.SJ_ORDER6
                                P1.Item1Order6 = CInt(dr(Queries.SqlQueryText.SJ_ORDER6))

                            Case Queries.SqlQueryText.SJ_ORDER7
                                P1.Item1Order7 = CInt(dr(Queries.SqlQueryText.SJ_ORDER7))

                            Case Queries.SqlQueryText.SJ_ORDER8
                                P1.Item1Order8 = CInt(dr(Queries.SqlQueryText.SJ_ORDER8))

                            Case Queries.SqlQueryText.SJ_ORDER9
                                P1.Item1Order9 = CInt(dr(Queries.SqlQueryText.SJ_ORDER9))

                            Case Queries.SqlQueryText.SJ_ORDER10
                                P1.Item1Order10 = CInt(dr(Queries.SqlQueryText.SJ_ORDER10))

                            Case Queries.SqlQueryText.SJ_TXT1
                                ' Because NULL columns were skipped above, a NULL text column
                                ' leaves this field at the default of the freshly created
                                ' structure rather than an empty string.
                                P1.ItemText1 = CStr(dr(Queries.SqlQueryText.SJ_TXT1))

                            Case Queries.SqlQueryText.SJ_TXT2
                                P1.ItemText2 = CStr(dr(Queries.SqlQueryText.SJ_TXT2))

                            Case Queries.SqlQueryText.SJ_TXT3
                                P1.ItemText3 = CStr(dr(Queries.SqlQueryText.SJ_TXT3))

                            Case Queries.SqlQueryText.SJ_TXT4
                                P1.ItemText4 = CStr(dr(Queries.SqlQueryText.SJ_TXT4))

                            Case Queries.SqlQueryText.SJ_TXT5
                                P1.ItemText5 = CStr(dr(Queries.SqlQueryText.SJ_TXT5))

                            Case Queries.SqlQueryText.SJ_TXT6
                                P1.ItemText6 = CStr(dr(Queries.SqlQueryText.SJ_TXT6))

                            Case Queries.SqlQueryText.SJ_TXT7
                                P1.ItemText7 = CStr(dr(Queries.SqlQueryText.SJ_TXT7))

                            Case Queries.SqlQueryText.SJ_TXT8
                                P1.ItemText8 = CStr(dr(Queries.SqlQueryText.SJ_TXT8))

                            Case Queries.SqlQueryText.SJ_TXT9
                                P1.ItemText9 = CStr(dr(Queries.SqlQueryText.SJ_TXT9))

                            Case Queries.SqlQueryText.SJ_TXT10
                                P1.ItemText10 = CStr(dr(Queries.SqlQueryText.SJ_TXT10))

                            Case Queries.SqlQueryText.SJ_TXT11
                                P1.ItemText11 = CStr(dr(Queries.SqlQueryText.SJ_TXT11))

                            Case Queries.SqlQueryText.SJ_TXT12
                                P1.ItemText12 = CStr(dr(Queries.SqlQueryText.SJ_TXT12))

                            Case Queries.SqlQueryText.SJ_TXT13
                                P1.ItemText13 = CStr(dr(Queries.SqlQueryText.SJ_TXT13))

                            Case Queries.SqlQueryText.SJ_TXT14
                                P1.ItemText14 = CStr(dr(Queries.SqlQueryText.SJ_TXT14))

                            Case Queries.SqlQueryText.SJ_TXT15
                                P1.ItemText15 = CStr(dr(Queries.SqlQueryText.SJ_TXT15))

                            Case Queries.SqlQueryText.SJ_TXT16
                                P1.ItemText16 = CStr(dr(Queries.SqlQueryText.SJ_TXT16))

                            Case Queries.SqlQueryText.SJ_TXT17
                                P1.ItemText17 = CStr(dr(Queries.SqlQueryText.SJ_TXT17))

                            Case Queries.SqlQueryText.SJ_TXT18
                                P1.ItemText18 = CStr(dr(Queries.SqlQueryText.SJ_TXT18))

                            Case Queries.SqlQueryText.SJ_TXT19
                                P1.ItemText19 = CStr(dr(Queries.SqlQueryText.SJ_TXT19))

                            Case Queries.SqlQueryText.SJ_AUTO_CALC_SIZE
                                ' This is the last mapped column. Any column added to the table
                                ' needs its own Case here, converted to the same type as its
                                ' structure field.
                                P1.AutoCalcSize = CInt(dr(Queries.SqlQueryText.SJ_AUTO_CALC_SIZE))

                        End Select
                    End If
                Next i
                ' This flag is set once a row exists, even when every column was NULL, so such a
                ' row still returns 0 with all defaults.
                fFind = True
            End If
            ' Closing here frees the shared command before the status is decided; if an exception
            ' skips this line, the Finally block closes the reader instead.
            dr.Close()
            ' A missing row and a non-SQLite exception both end in 10000, and only the exception
            ' path also sets _lastErrorMessage.
            If fFind = False Then
                iRet = 10000
            End If
        Catch ex3 As SQLiteException
            ' SQLite failures return the provider's error code. _lastErrorMessage is left
            ' unchanged on this path.
            iRet = ex3.ErrorCode
        Catch ex2 As Exception
            ' Only non-SQLite failures record their message here.
            _lastErrorMessage = ex2.Message
            ' Any other failure shares code 10000 with the no-row case, so callers cannot tell
            ' them apart by the code alone. This includes a failed CDbl, CInt or CStr conversion,
            ' or an unset _command.
            iRet = 10000
        Finally
            ' dr is Nothing when ExecuteReader threw, and it is already closed after a normal run,
            ' so this closes a reader only when an exception came between opening and closing it.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try

        ' Neither Catch block returns early, so every path reaches this assignment, which makes
        ' iRet the function's return value.
        LoadZumenStructure = iRet
    End Function
#End Region

End Class
