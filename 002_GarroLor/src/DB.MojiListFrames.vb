' Reads one stored frame layout per call from SQLite into one of five estimate character-list
' structures, with one private function for each structure kind. Each function replaces the ByRef
' structure with a new one and picks the main table or its 控 copy from ForHikae. It then appends
' pNo to a key fragment to build the query, runs it on the shared _command, and copies each
' non-null column of the first returned row into the field whose column-name constant matches.
' Each returns 0 on success, 10000 when no row comes back or a non-SQLite exception occurs, and
' the SQLiteException's ErrorCode otherwise.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    '''  【見積用】文字リスト　A/KUI SS/SxStructure を DBから取得する
    ''' </summary>
    ''' <param name="pNo">参照キー（連番）</param>
    ''' <param name="Struct">返却用 A/KUI SS/Sx構体オブジェクト</param>
    ''' <param name="ForHikae">控用データの取得</param>
    ''' <returns>成否　0:成功／1万番台:正常／1千万番台:エラー</returns>
    ''' <remarks></remarks>
    Private Function LoadSssxFrame(ByVal pNo As Integer,
                         ByRef Struct As FileFormat.EstMojiListSSSxStructure,
                         ByVal ForHikae As Boolean) As Integer
        ' Stays 0 only when a row was found and no exception was caught; every other path
        ' overwrites it.
        Dim ErrCode As Integer = 0

        Dim selQUERY As String              'SQL文字列
        Dim selTABLE As String              'SQLテーブル指定
        Dim dr As SQLiteDataReader = Nothing 'SQLデータリーダ
        Dim TableBname As String
        ' Set only after a row has been walked, so it separates "query ran but matched nothing"
        ' (10000) from success (0).
        Dim bGET As Boolean = False

        '構体初期化
        Struct = New FileFormat.EstMojiListSSSxStructure

        'SQL文の指定
        If ForHikae Then
            TableBname = TBNAME_GR_EM_SSSX_H            '控テーブル
        Else
            TableBname = TBNAME_GR_EM_SSSX              '本テーブル
        End If
        ' Key fragment and pNo are joined as text, so pNo = 12 gives TBTOP_GR_EM_SSS followed by
        ' "12"; the same fragment serves both the main and the 控 table.
        selTABLE = TBTOP_GR_EM_SSS & pNo
        ' The statement is built by string joining alone, so the prefix, table name and key
        ' fragment constants must together supply all spacing and clause keywords.
        selQUERY = SQLTOP_SEL & TableBname & selTABLE

        ' Struct was replaced before this Try, so on every failure path below the caller gets a
        ' new default structure rather than its previous contents.
        Try
            'SQL文の実行
            _command.CommandText = selQUERY
            ' _command is a field shared by the DB class; its CommandText is overwritten here, so
            ' this call must not overlap another use of the same command object.
            dr = _command.ExecuteReader()
            ' Only the first row is read and any further rows for the same key are ignored; the
            ' Boolean from Read is not checked, and HasRows below decides whether data exists.
            dr.Read()

            'データ毎に処理 SSSX,KUI,CJJX,GJJX KUIデータを取得し構体にセットする
            If dr.HasRows Then
                ' Walks every column the SELECT returned rather than a fixed list, so which fields
                ' get filled depends on the column names actually present in the table.
                For i As Integer = 0 To dr.FieldCount - 1
                    ' A NULL column is skipped, which leaves the matching field at whatever
                    ' default New gave the structure.
                    If dr.IsDBNull(i) Then
                        '取得した値が空の場合、何もしない
                    Else
                        Dim fldname As String = dr.GetName(i)
                        ' Each column name is compared with the TB* constants; a column with no
                        ' matching Case is ignored without error.
                        Select Case fldname                 'フィールド名でどの項目をセットするかの分岐
                            Case TBTITLE
                                ' With Option Strict Off, the Object from dr.Item is converted to
                                ' the field's type at run time; a value that cannot convert
                                ' throws, and the general Catch turns that into 10000.
                                Struct.Title = dr.Item(TBTITLE)
                            Case TBAXAY_ONOFF
                                Struct.AxAyOnOff = dr.Item(TBAXAY_ONOFF)
                            Case TBWAKU_WIDTH_1
                                Struct.WakuWidth1 = dr.Item(TBWAKU_WIDTH_1)
                            Case TBWAKU_WIDTH_2
                                Struct.WakuWidth2 = dr.Item(TBWAKU_WIDTH_2)
                            Case TBWAKU_WIDTH_3
                                Struct.WakuWidth3 = dr.Item(TBWAKU_WIDTH_3)
                            Case TBWAKU_WIDTH_4
                                Struct.WakuWidth4 = dr.Item(TBWAKU_WIDTH_4)
                            Case TBWAKU_WIDTH_5
                                Struct.WakuWidth5 = dr.Item(TBWAKU_WIDTH_5)
                            Case TBWAKU_WIDTH_6
                                Struct.WakuWidth6 = dr.Item(TBWAKU_WIDTH_6)
                            Case TBWAKU_WIDTH_7
                                Struct.WakuWidth7 = dr.Item(TBWAKU_WIDTH_7)
                            Case TBWAKU_WIDTH_8
                                Struct.WakuWidth8 = dr.Item(TBWAKU_WIDTH_8)
                            Case TBWAKU_WIDTH_9
                                Struct.WakuWidth9 = dr.Item(TBWAKU_WIDTH_9)
                            Case TBWAKU_WIDTH_10
                                Struct.WakuWidth10 = dr.Item(TBWAKU_WIDTH_10)
                            Case TBWAKU_HEIGHT_01
                                Struct.WakuHeight1 = dr.Item(TBWAKU_HEIGHT_01)
                            Case TBWAKU_HEIGHT_02
                                Struct.WakuHeight2 = dr.Item(TBWAKU_HEIGHT_02)
                        End Select
                    End If
                Next
                ' Set even when every column was NULL, so a row of only NULLs still returns 0 with
                ' a default structure.
                bGET = True
            End If
            ' Closed here on the normal path so the shared command can run its next query; the
            ' Finally covers the exception path.
            dr.Close()

            If Not bGET Then
                ' 10000 marks "no row for this key"; the general Catch below reuses the same
                ' value, so the code alone cannot tell the two apart.
                ErrCode = 10000
            End If
        Catch ex As SQLiteException
            ' The SQLite error code is returned as is and _lastErrorMessage is not touched, so
            ' after this path that field may still hold an older message.
            ErrCode = ex.ErrorCode
        Catch ex As Exception
            ' Only this path records the message text; the SQLite path above leaves it unchanged.
            _lastErrorMessage = ex.Message
            ErrCode = 10000
        Finally
            ' Reached after exceptions thrown once ExecuteReader has succeeded; if ExecuteReader
            ' itself threw, dr is still Nothing and nothing is closed.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' 0 means a row was found and its non-null mapped columns were copied into Struct.
        Return ErrCode
    End Function

    ''' <summary>
    '''  【見積用】文字リスト　A/KUI KUI構体 をDBから取得する
    ''' </summary>
    ''' <param name="pNo">参照キー（連番）</param>
    ''' <param name="Struct">返却用 A/KUI KUI構体オブジェクト</param>
    ''' <param name="ForHikae">控用データの取得</param>
    ''' <returns>成否　0:成功／1万番台:正常／1千万番台:エラー</returns>
    ''' <remarks></remarks>
    Private Function LoadKuixFrame(ByVal pNo As Integer,
                         ByRef Struct As FileFormat.EstMojiListKUIxStructure,
                         ByVal ForHikae As Boolean) As Integer
        ' Same flow and codes as LoadSssxFrame; only the structure type, table pair, key fragment
        ' and mapped columns differ.
        Dim ErrCode As Integer = 0

        Dim selQUERY As String              'SQL文字列
        Dim selTABLE As String              'SQLテーブル指定
        Dim dr As SQLiteDataReader = Nothing 'SQLデータリーダ
        Dim TableBname As String
        Dim bGET As Boolean = False

        '構体初期化
        Struct = New FileFormat.EstMojiListKUIxStructure

        'SQL文の指定
        If ForHikae Then
            TableBname = TBNAME_GR_EM_KUIX_H            '控テーブル
        Else
            TableBname = TBNAME_GR_EM_KUIX              '本テーブル
        End If
        ' With pNo = 7 and ForHikae False the query reads TBNAME_GR_EM_KUIX with the KUI fragment
        ' followed by "7".
        selTABLE = TBTOP_GR_EM_KUI & pNo
        selQUERY = SQLTOP_SEL & TableBname & selTABLE

        Try
            'SQL文の実行
            _command.CommandText = selQUERY
            dr = _command.ExecuteReader()
            ' As in the other loaders, only the first row is used.
            dr.Read()

            'データ毎に処理 SSSX,KUI,CJJX,GJJX KUIデータを取得し構体にセットする
            If dr.HasRows Then
                ' This layout copies Title, YobiWaku, widths 1 to 8 and the two heights; any other
                ' column falls through the Select untouched.
                For i As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        '取得した値が空の場合、何もしない
                    Else
                        Dim fldname As String = dr.GetName(i)
                        Select Case fldname                 'フィールド名でどの項目をセットするかの分岐
                            Case TBTITLE
                                Struct.Title = dr.Item(TBTITLE)
                            Case TBYOBI_WAKU
                                ' YobiWaku is read only by this loader among the five.
                                Struct.YobiWaku = dr.Item(TBYOBI_WAKU)
                            Case TBWAKU_WIDTH_1
                                Struct.WakuWidth1 = dr.Item(TBWAKU_WIDTH_1)
                            Case TBWAKU_WIDTH_2
                                Struct.WakuWidth2 = dr.Item(TBWAKU_WIDTH_2)
                            Case TBWAKU_WIDTH_3
                                Struct.WakuWidth3 = dr.Item(TBWAKU_WIDTH_3)
                            Case TBWAKU_WIDTH_4
                                Struct.WakuWidth4 = dr.Item(TBWAKU_WIDTH_4)
                            Case TBWAKU_WIDTH_5
                                Struct.WakuWidth5 = dr.Item(TBWAKU_WIDTH_5)
                            Case TBWAKU_WIDTH_6
                                Struct.WakuWidth6 = dr.Item(TBWAKU_WIDTH_6)
                            Case TBWAKU_WIDTH_7
                                Struct.WakuWidth7 = dr.Item(TBWAKU_WIDTH_7)
                            Case TBWAKU_WIDTH_8
                                Struct.WakuWidth8 = dr.Item(TBWAKU_WIDTH_8)
                            Case TBWAKU_HEIGHT_01
                                Struct.WakuHeight1 = dr.Item(TBWAKU_HEIGHT_01)
                            Case TBWAKU_HEIGHT_02
                                Struct.WakuHeight2 = dr.Item(TBWAKU_HEIGHT_02)
                        End Select
                    End If
                Next
                ' A row whose columns are all NULL still counts as found here.
                bGET = True
            End If
            dr.Close()

            If Not bGET Then
                ErrCode = 10000
            End If
        Catch ex As SQLiteException
            ' No message is stored on this path, only the SQLite code.
            ErrCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Also hit by a failed run-time conversion in any of the assignments above.
            ErrCode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' Callers must check this value before using Struct, because on failure it still holds
        ' only defaults.
        Return ErrCode
    End Function

    ''' <summary>
    '''  【見積用】文字リスト　A/KUS KUS構体 をDBから取得する
    ''' </summary>
    ''' <param name="pNo">参照キー（連番）</param>
    ''' <param name="Struct">返却用 A/KUI KUS構体オブジェクト</param>
    ''' <param name="ForHikae">控用データの取得</param>
    ''' <returns>成否　0:成功／1万番台:正常／1千万番台:エラー</returns>
    ''' <remarks></remarks>
    Private Function LoadKusFrame(ByVal pNo As Integer,
                         ByRef Struct As FileFormat.EstMojiListKUSxStructure,
                         ByVal ForHikae As Boolean) As Integer
        Dim ErrCode As Integer = 0

        Dim selQUERY As String              'SQL文字列
        Dim selTABLE As String              'SQLテーブル指定
        Dim dr As SQLiteDataReader = Nothing 'SQLデータリーダ
        Dim TableBname As String
        Dim bGET As Boolean = False

        '構体初期化
        Struct = New FileFormat.EstMojiListKUSxStructure

        'SQL文の指定
        If ForHikae Then
            TableBname = TBNAME_GR_EM_KUSX_H            '控テーブル
        Else
            TableBname = TBNAME_GR_EM_KUSX              '本テーブル
        End If
        ' The KUS fragment is paired with the KUSX tables; ForHikae True selects
        ' TBNAME_GR_EM_KUSX_H, and both copies use the same key form.
        selTABLE = TBTOP_GR_EM_KUS & pNo
        selQUERY = SQLTOP_SEL & TableBname & selTABLE

        Try
            'SQL文の実行
            _command.CommandText = selQUERY
            dr = _command.ExecuteReader()
            ' Only the first matching row is read.
            dr.Read()

            'データ毎に処理 SSSX,KUI,CJJX,GJJX KUIデータを取得し構体にセットする
            If dr.HasRows Then
                ' This layout has no on/off flag column: only Title, widths 1 to 7 and the two
                ' heights are copied.
                For i As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        '取得した値が空の場合、何もしない
                    Else
                        Dim fldname As String = dr.GetName(i)
                        Select Case fldname                 'フィールド名でどの項目をセットするかの分岐
                            Case TBTITLE
                                Struct.Title = dr.Item(TBTITLE)
                            Case TBWAKU_WIDTH_1
                                Struct.WakuWidth1 = dr.Item(TBWAKU_WIDTH_1)
                            Case TBWAKU_WIDTH_2
                                Struct.WakuWidth2 = dr.Item(TBWAKU_WIDTH_2)
                            Case TBWAKU_WIDTH_3
                                Struct.WakuWidth3 = dr.Item(TBWAKU_WIDTH_3)
                            Case TBWAKU_WIDTH_4
                                Struct.WakuWidth4 = dr.Item(TBWAKU_WIDTH_4)
                            Case TBWAKU_WIDTH_5
                                Struct.WakuWidth5 = dr.Item(TBWAKU_WIDTH_5)
                            Case TBWAKU_WIDTH_6
                                Struct.WakuWidth6 = dr.Item(TBWAKU_WIDTH_6)
                            Case TBWAKU_WIDTH_7
                                Struct.WakuWidth7 = dr.Item(TBWAKU_WIDTH_7)
                            ' Heights are numbered 01 and 02 in the constants but map to
                            ' WakuHeight1 and WakuHeight2, the same as in the other loaders.
                            Case TBWAKU_HEIGHT_01
                                Struct.WakuHeight1 = dr.Item(TBWAKU_HEIGHT_01)
                            Case TBWAKU_HEIGHT_02
                                Struct.WakuHeight2 = dr.Item(TBWAKU_HEIGHT_02)
                        End Select
                    End If
                Next
                ' Set after the column walk whether or not any column was non-null.
                bGET = True
            End If
            dr.Close()

            If Not bGET Then
                ErrCode = 10000
            End If
        Catch ex As SQLiteException
            ' The SQLite code passes through unchanged, so the return value may be any code SQLite
            ' reports, not just 0 or 10000.
            ErrCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ErrCode = 10000
        Finally
            ' Guards against a second Close when the normal path has already closed the reader.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' 0, 10000 or the SQLite code, as in the other loaders.
        Return ErrCode
    End Function

    ''' <summary>
    '''  【見積用】文字リスト　G/KUI CJJ構体 をDBから取得する
    ''' </summary>
    ''' <param name="pNo">参照キー（連番）</param>
    ''' <param name="Struct">返却用 G/KUI CJJ構体オブジェクト</param>
    ''' <param name="ForHikae">控用データの取得</param>
    ''' <returns>成否　0:成功／1万番台:正常／1千万番台:エラー</returns>
    ''' <remarks></remarks>
    Private Function LoadCjjFrame(ByVal pNo As Integer,
                         ByRef Struct As FileFormat.EstMojiListCJJxStructure,
                         ByVal ForHikae As Boolean) As Integer
        Dim ErrCode As Integer = 0

        Dim selQUERY As String              'SQL文字列
        Dim selTABLE As String              'SQLテーブル指定
        Dim dr As SQLiteDataReader = Nothing 'SQLデータリーダ
        Dim TableBname As String
        Dim bGET As Boolean = False

        '構体初期化
        Struct = New FileFormat.EstMojiListCJJxStructure

        'SQL文の指定
        If ForHikae Then
            TableBname = TBNAME_GR_EM_CJJX_H            '控テーブル
        Else
            TableBname = TBNAME_GR_EM_CJJX              '本テーブル
        End If
        ' The CJJ fragment and CJJX table pair; with pNo = 3 the key part becomes TBTOP_GR_EM_CJJ
        ' followed by "3".
        selTABLE = TBTOP_GR_EM_CJJ & pNo
        selQUERY = SQLTOP_SEL & TableBname & selTABLE

        Try
            'SQL文の実行
            _command.CommandText = selQUERY
            dr = _command.ExecuteReader()
            ' Only the first row is used; HasRows decides whether it exists.
            dr.Read()

            'データ毎に処理 SSSX,KUI,CJJX,GJJX KUIデータを取得し構体にセットする
            If dr.HasRows Then
                ' Copies Title, KubiOnOff, widths 1 to 6 and the two heights; unmatched columns
                ' are ignored.
                For i As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        '取得した値が空の場合、何もしない
                    Else
                        Dim fldname As String = dr.GetName(i)
                        Select Case fldname                 'フィールド名でどの項目をセットするかの分岐
                            Case TBTITLE
                                Struct.Title = dr.Item(TBTITLE)
                            Case TBKUBI_ONOFF
                                ' KubiOnOff is also read by LoadGjjFrame; the two loaders differ
                                ' here in width count (6 against 5) and in their table and key
                                ' constants.
                                Struct.KubiOnOff = dr.Item(TBKUBI_ONOFF)
                            Case TBWAKU_WIDTH_1
                                Struct.WakuWidth1 = dr.Item(TBWAKU_WIDTH_1)
                            Case TBWAKU_WIDTH_2
                                Struct.WakuWidth2 = dr.Item(TBWAKU_WIDTH_2)
                            Case TBWAKU_WIDTH_3
                                Struct.WakuWidth3 = dr.Item(TBWAKU_WIDTH_3)
                            Case TBWAKU_WIDTH_4
                                Struct.WakuWidth4 = dr.Item(TBWAKU_WIDTH_4)
                            Case TBWAKU_WIDTH_5
                                Struct.WakuWidth5 = dr.Item(TBWAKU_WIDTH_5)
                            Case TBWAKU_WIDTH_6
                                Struct.WakuWidth6 = dr.Item(TBWAKU_WIDTH_6)
                            Case TBWAKU_HEIGHT_01
                                Struct.WakuHeight1 = dr.Item(TBWAKU_HEIGHT_01)
                            Case TBWAKU_HEIGHT_02
                                Struct.WakuHeight2 = dr.Item(TBWAKU_HEIGHT_02)
                        End Select
                    End If
                Next
                ' An all-NULL row still yields 0.
                bGET = True
            End If
            dr.Close()

            If Not bGET Then
                ErrCode = 10000
            End If
        Catch ex As SQLiteException
            ' SQLite failures leave _lastErrorMessage as it was.
            ErrCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Covers failures other than SQLiteException, including a value that cannot convert to
            ' its field.
            ErrCode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' A non-zero code means Struct holds only the defaults from New plus any fields set before
        ' the failure.
        Return ErrCode
    End Function

    ''' <summary>
    '''  【見積用】文字リスト　G/KUI GJJX構体 をDBから取得する
    ''' </summary>
    ''' <param name="pNo">参照キー（連番）</param>
    ''' <param name="Struct">返却用 G/KUI GJJ構体オブジェクト</param>
    ''' <param name="ForHikae">控用データの取得</param>
    ''' <returns>成否　0:成功／1万番台:正常／1千万番台:エラー</returns>
    ''' <remarks></remarks>
    Private Function LoadGjjFrame(ByVal pNo As Integer,
                         ByRef Struct As FileFormat.EstMojiListGJJxStructure,
                         ByVal ForHikae As Boolean) As Integer
        Dim ErrCode As Integer = 0

        Dim selQUERY As String              'SQL文字列
        Dim selTABLE As String              'SQLテーブル指定
        Dim dr As SQLiteDataReader = Nothing 'SQLデータリーダ
        Dim TableBname As String
        Dim bGET As Boolean = False

        '構体初期化
        Struct = New FileFormat.EstMojiListGJJxStructure

        'SQL文の指定
        If ForHikae Then
            TableBname = TBNAME_GR_EM_GJJX_H            '控テーブル
        Else
            TableBname = TBNAME_GR_EM_GJJX              '本テーブル
        End If
        ' The GJJ fragment and GJJX table pair, chosen the same way as in the other four loaders.
        selTABLE = TBTOP_GR_EM_GJJ & pNo
        selQUERY = SQLTOP_SEL & TableBname & selTABLE

        Try
            'SQL文の実行
            _command.CommandText = selQUERY
            dr = _command.ExecuteReader()
            dr.Read()

            'データ毎に処理 SSSX,KUI,CJJX,GJJX KUIデータを取得し構体にセットする
            If dr.HasRows Then
                ' Copies Title, KubiOnOff, widths 1 to 5 and the two heights, the fewest widths of
                ' the five layouts; any wider columns are ignored.
                For i As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        '取得した値が空の場合、何もしない
                    Else
                        Dim fldname As String = dr.GetName(i)
                        Select Case fldname                 'フィールド名でどの項目をセットするかの分岐
                            Case TBTITLE
                                Struct.Title = dr.Item(TBTITLE)
                            Case TBKUBI_ONOFF
                                ' Same column constant as in LoadCjjFrame, but stored on the GJJ
                                ' structure.
                                Struct.KubiOnOff = dr.Item(TBKUBI_ONOFF)
                            Case TBWAKU_WIDTH_1
                                Struct.WakuWidth1 = dr.Item(TBWAKU_WIDTH_1)
                            Case TBWAKU_WIDTH_2
                                Struct.WakuWidth2 = dr.Item(TBWAKU_WIDTH_2)
                            Case TBWAKU_WIDTH_3
                                Struct.WakuWidth3 = dr.Item(TBWAKU_WIDTH_3)
                            Case TBWAKU_WIDTH_4
                                Struct.WakuWidth4 = dr.Item(TBWAKU_WIDTH_4)
                            Case TBWAKU_WIDTH_5
                                Struct.WakuWidth5 = dr.Item(TBWAKU_WIDTH_5)
                            Case TBWAKU_HEIGHT_01
                                Struct.WakuHeight1 = dr.Item(TBWAKU_HEIGHT_01)
                            Case TBWAKU_HEIGHT_02
                                Struct.WakuHeight2 = dr.Item(TBWAKU_HEIGHT_02)
                        End Select
                    End If
                Next
                ' Marks the row as found even if no field was set.
                bGET = True
            End If
            dr.Close()

            If Not bGET Then
                ' No row for this key in the chosen table gives 10000.
                ErrCode = 10000
            End If
        Catch ex As SQLiteException
            ' Returned directly without recording a message.
            ErrCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ErrCode = 10000
        Finally
            ' Closes the reader only if an exception skipped the normal Close above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' The code is the only report of success, so callers should test it before trusting the
        ' structure's fields.
        Return ErrCode
    End Function

End Class
