' Loads and saves drawing-related settings held in SQLite tables: a table of section-steel
' dimensions, and paired control/detail tables for estimated text settings and estimated marks.
' Each read counts the rows with GetRecordNumber, sizes a 1-based array (slot 0 is never filled),
' then copies columns into it by column name. Each control row's ID is the key used to fetch its
' detail row from a second table. All queries run through the one shared _command, so a reader is
' closed before the next query replaces CommandText and Parameters. Public methods bracket their
' work with Open and Close when AutoAccess is set. They return 0 on success, the SQLiteException
' ErrorCode, or 10000 for no data or any other failure, and clear _succeeded on error.
Option Explicit On

Imports GarroLor.SCLib
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Fills SHsteeldata from TB_ZO形鋼, one element per row starting at index 1, and returns 0 when
    ''' the table is empty or read without error.
    ''' </summary>
    Public Function ReadSHsteel(ByRef SHsteeldata() As FileFormat.SHsteelxStructure) As Integer
        Dim i, j As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim err As Integer = 0

        ' Resetting to a single slot means an empty table hands back an array holding only the
        ' unused slot 0.
        ReDim SHsteeldata(0)

        ' Without AutoAccess the connection is not opened here, so the caller must already have it
        ' open.
        If AutoAccess Then Call Open()

        'レコード数の検査
        Dim CNT As Integer = GetRecordNumber(TB_ZO形鋼, "")

        ' An empty table counts as success, and the connection is closed only on the same
        ' AutoAccess condition under which it was opened.
        If CNT < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ' Every slot from 1 to CNT gets a fresh instance, so any field whose column is NULL or
        ' absent keeps its constructor value.
        ReDim SHsteeldata(CNT)
        For i = 1 To CNT
            SHsteeldata(i) = New FileFormat.SHsteelxStructure
        Next

        'テーブル読み込み
        sql = Select_From & TB_ZO形鋼

        Try
            _command.CommandText = sql
            'データリーダー作成
            reader = _command.ExecuteReader
            j = 1
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                'フィールド数分処理
                For i = 0 To reader.FieldCount - 1
                    ' Columns are matched by name, not by position, so their order in the table
                    ' does not matter and columns with other names are ignored.
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case C_DB_KH
                                SHsteeldata(j).Designation = CStr(reader.Item(C_DB_KH))
                            Case C_DB_H
                                SHsteeldata(j).Height13 = CDbl(reader.Item(C_DB_H))
                            Case C_DB_B
                                SHsteeldata(j).Width13 = CDbl(reader.Item(C_DB_B))
                            Case C_DB_tw
                                SHsteeldata(j).WallThickness = CDbl(reader.Item(C_DB_tw))
                            Case C_DB_tf
                                SHsteeldata(j).FlangeThickness = CDbl(reader.Item(C_DB_tf))
                            Case C_DB_r
                                SHsteeldata(j).CornerRadius = CDbl(reader.Item(C_DB_r))
                        End Select
                    End If
                Next i
                j += 1
            Loop

            ' j starts at 1 and advances once per processed row, so j below 2 means no row was
            ' processed and the read is reported as failure 10000.
            If j < 2 Then
                err = 10000
            End If

            reader.Close()

        Catch seEx As SQLiteException
            ' A SQLite error returns the library's own code; other exceptions keep their message
            ' in _lastErrorMessage and return 10000.
            err = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        Finally
            ' Closes the reader when an exception skipped the normal Close above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' This method only clears _succeeded on error and never sets it back to True.
        If err <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then Close()

        Return err
    End Function

    '文字テーブル作成
    Private Function InsertSettingsRow() As Boolean
        Dim rv As Boolean = True
        Dim sql As String

        sql = Create_Table & TB_ZO文字
        sql = sql & d_INTEGER
        sql = sql & C_DB_KH & s_TEXT
        sql = sql & C_DB_H & s_REAL
        sql = sql & C_DB_B & s_REAL
        sql = sql & C_DB_tw & s_REAL
        sql = sql & C_DB_tf & s_REAL
        sql = sql & C_DB_r & s_REAL
        sql = sql & ");"

        Try
            _command.CommandText = sql

            ' A negative result from the statement makes DeleteFrom empty the table's rows.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(TB_ZO文字)
            End If

        Catch ex As Exception
            rv = False
        End Try

        Return rv
    End Function

    '形鋼テーブル作成
    Private Function ReplaceSettingsRow() As Boolean
        Dim rv As Boolean = True
        Dim sql As String

        sql = Create_Table & TB_ZO形鋼
        sql = sql & d_INTEGER
        sql = sql & C_DB_KH & s_TEXT
        sql = sql & C_DB_H & s_REAL
        sql = sql & C_DB_B & s_REAL
        sql = sql & C_DB_tw & s_REAL
        sql = sql & C_DB_tf & s_REAL
        sql = sql & C_DB_r & s_REAL
        sql = sql & ");"

        Try
            _command.CommandText = sql

            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(TB_ZO形鋼)
            End If

        Catch ex As Exception
            rv = False
        End Try

        Return rv
    End Function

    ''' <summary>
    ''' Reads every control row of the estimated text table and, for each one, its detail record.
    ''' When the table is empty the defaults from DefaultDataSet are returned with a result of 0.
    ''' Any failure replaces the whole array with those defaults.
    ''' </summary>
    Public Overloads Function ReadEstMojiAll(ByRef EstMojiCtrl() As FileFormat.EstMojiCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim rv, i, CNT As Integer
        Dim sql As String
        Dim MojiData As SQLiteDataReader = Nothing
        ' The defaults are built up front because both the empty-table path and every failure path
        ' return them.
        Dim def() As FileFormat.EstMojiCtrlxStructure = DefaultDataSet.SetDefaultEstMoji()
        Dim TBN As String

        ReDim EstMojiCtrl(0)
        If SystemFlag Then
            TBN = TB_ZZ推定文字制御
        Else
            TBN = TB_OZ推定文字制御
        End If

        ' For system data the database name is switched to BasicTool.TableFile before Open, so the
        ' connection targets that file. The change stays in DBname after this call.
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(DB_SystemFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        'レコード数の検査
        CNT = GetRecordNumber(TBN, "")

        If CNT < 1 Then
            If AutoAccess Then Close()
            EstMojiCtrl = def
            Return 0
        End If

        ReDim EstMojiCtrl(CNT)
        For i = 1 To CNT
            EstMojiCtrl(i) = New FileFormat.EstMojiCtrlxStructure
        Next

        'テーブル読み込み
        sql = Select_From & TBN

        Try
            _command.CommandText = sql

            'データリーダー作成
            MojiData = _command.ExecuteReader()
            ' CNT is reused here as the 1-based row index.
            CNT = 0
            Do
                MojiData.Read()
                If MojiData.HasRows = False Then
                    Exit Do
                End If

                CNT += 1

                'フィールド数分処理
                For i = 0 To MojiData.FieldCount - 1
                    If MojiData.IsDBNull(i) = False Then
                        Select Case MojiData.GetName(i)
                            Case C_DB_ID
                                EstMojiCtrl(CNT).TblID = CInt(MojiData.Item(C_DB_ID))
                            Case C_DB_TBN
                                EstMojiCtrl(CNT).TableName = CStr(MojiData.Item(C_DB_TBN))
                            Case C_DB_USE
                                EstMojiCtrl(CNT).UseFlag = CStr(MojiData.Item(C_DB_USE))
                        End Select
                    End If
                Next i
            Loop

            ' The reader is closed before the detail lookups because ReadMojiRecord runs its own
            ' query on the same _command.
            MojiData.Close()

            If CNT = 0 Then
                rv = 10000
            Else
                rv = 0   '初期値
                ' Each row's TblID selects its detail row. The first failure stops the loop, so if
                ' row 2 has no detail row, rv becomes 10000, rows 3 onward are skipped and the
                ' whole array falls back to defaults.
                For i = 1 To CNT
                    'サブテーブルの推定文字制御文字を取得する
                    rv = ReadMojiRecord(EstMojiCtrl(i).TblID, EstMojiCtrl(i).Moji, SystemFlag)
                    If rv <> 0 Then Exit For
                Next i
            End If

        Catch seEx As SQLiteException
            rv = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rv = 10000
        Finally
            If MojiData IsNot Nothing AndAlso Not MojiData.IsClosed Then MojiData.Close()
        End Try

        ' The result is all or nothing: a partial read is never returned to the caller.
        If rv <> 0 Then
            EstMojiCtrl = def
            _succeeded = False
        End If

        If AutoAccess Then Close()

        Return rv
    End Function

    ''' <summary>
    ''' Reads only the ID from the first row of the control table and loads that ID's detail record
    ''' into EstMoji.Moji. On success the other members of EstMoji keep the values the caller passed
    ''' in.
    ''' </summary>
    Public Overloads Function ReadEstMoji(ByRef EstMoji As FileFormat.EstMojiCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim rv, CNT As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim err As Integer = 0
        Dim ReadFlag As Boolean = False
        Dim def() As FileFormat.EstMojiCtrlxStructure = DefaultDataSet.SetDefaultEstMoji()
        Dim TBN As String

        If SystemFlag Then
            TBN = TB_ZZ推定文字制御
        Else
            TBN = TB_OZ推定文字制御
        End If

        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(DB_SystemFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        'テーブル読み込み
        sql = Select_From & TBN
        sql = sql & Where1eq1

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            reader.Read()

            ' Only the first row is examined, and the field loop stops as soon as the ID column
            ' has been read.
            If reader.HasRows = True Then
                'フィールド数分処理
                For CNT = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(CNT) = False Then
                        Select Case reader.GetName(CNT)
                            Case C_DB_ID
                                rv = CInt(reader.Item(C_DB_ID))
                                Exit For
                        End Select
                    End If
                Next CNT
                ReadFlag = True
            End If

            reader.Close()

            ' rv is only assigned from a non-NULL ID column, so a missing row, a NULL or absent
            ' ID, or an ID of 0 all give 10000 and no detail lookup.
            If ReadFlag = False Or rv = 0 Then
                err = 10000
            Else
                'サブテーブルの推定文字制御文字を取得する
                err = ReadMojiRecord(rv, EstMoji.Moji, SystemFlag)
            End If

        Catch seEx As SQLiteException
            err = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If err <> 0 Then
            ' On failure the caller receives the first default entry, which means the default set
            ' is also 1-based.
            EstMoji = def(1)
            _succeeded = False
        End If

        If AutoAccess Then Close()

        Return err
    End Function

    ''' <summary>
    ''' Recreates the control and detail tables, then inserts one control row and one detail row per
    ''' array element from index 1. SaveHeaderInfo runs at the end whatever the outcome.
    ''' </summary>
    Public Overloads Function WriteEstMojiAll(ByVal EstMojiCtrl() As FileFormat.EstMojiCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim rv As Integer = 0
        Dim sql As String
        Dim i As Integer
        Dim TBN As String

        If SystemFlag Then
            TBN = TB_ZZ推定文字制御
        Else
            TBN = TB_OZ推定文字制御
        End If

        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(DB_SystemFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        '推定文字制御テーブル作成
        Call RecreateTables(SystemFlag)

        ' RecreateTables has already run at this point, so an empty or Nothing array still goes
        ' through table creation before returning 0.
        If EstMojiCtrl Is Nothing OrElse UBound(EstMojiCtrl) < 1 Then
            If AutoAccess Then Call Close()
            Return 0
        End If

        'テーブルデータをテーブルにセット
        sql = Insert_Into & TBN & ins_key
        ' The column order here must line up with the parameter placeholders added below.
        sql = sql & C_DB_ID & Ci_Sp & C_DB_TBN & Ci_Sp & C_DB_USE
        sql = sql & p_Values
        sql = sql & pc & p_ID & Ci_Sp & p_TBN & Ci_Sp & p_USE
        sql = sql & pk

        Try
            ' The stored ID is the array position i, not the element's TblID, and the same i keys
            ' the detail row. For example, elements with TblID 5 and 9 are saved as IDs 1 and 2,
            ' and a later read returns them that way.
            For i = 1 To UBound(EstMojiCtrl)
                ' Parameters and CommandText are set again on every pass because WriteMojiRecord
                ' replaces both on the shared _command.
                _command.Parameters.Clear()
                '必須項目
                _command.Parameters.Add(p_ID, DbType.Int16).Value = i
                _command.Parameters.Add(p_TBN, DbType.String).Value = EstMojiCtrl(i).TableName
                _command.Parameters.Add(p_USE, DbType.String).Value = EstMojiCtrl(i).UseFlag
                _command.CommandText = sql

                rv = _command.ExecuteNonQuery
                ' The row count from the control insert is overwritten on the next line, so only
                ' the detail write's result decides whether the loop goes on.
                If rv > 0 Then
                    rv = 0
                End If
                rv = WriteMojiRecord(i, EstMojiCtrl(i).Moji, SystemFlag)
                If rv <> 0 Then Exit For
            Next i

        Catch seEx As SQLiteException
            rv = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rv = 10000
        End Try

        If rv <> 0 Then
            _succeeded = False
        End If

        ' SaveHeaderInfo is called after Close and regardless of rv.
        If AutoAccess Then Call Close()
        Call SaveHeaderInfo(SystemFlag)

        Return rv
    End Function

    '推定文字制御テーブル作成
    Private Function RecreateTables(ByVal SystemFlag As Boolean) As Boolean
        Dim sql, sql1 As String
        Dim rv As Boolean = True
        Dim ctn, tn As String

        If SystemFlag Then
            ctn = TB_ZZ推定文字制御
            tn = TB_ZZ推定文字
        Else
            ctn = TB_OZ推定文字制御
            tn = TB_OZ推定文字
        End If

        '推定文字制御テーブル
        sql = Create_Table & ctn
        sql = sql & d_INTEGER
        sql = sql & C_DB_ID & s_INTEGER
        sql = sql & C_DB_TBN & s_TEXT
        sql = sql & C_DB_USE & s_TEXT
        sql = sql & ");"

        '推定文字テーブル
        sql1 = Create_Table & tn
        sql1 = sql1 & d_INTEGER
        sql1 = sql1 & C_DB_ID & s_INTEGER
        '共通ヘッダー
        sql1 = sql1 & C_DB_FF & s_TEXT
        sql1 = sql1 & C_DB_DZ & s_REAL
        sql1 = sql1 & C_DB_TT & s_REAL
        sql1 = sql1 & C_DB_KB & s_REAL
        sql1 = sql1 & C_DB_FG & s_REAL
        sql1 = sql1 & C_DB_SP & s_REAL
        sql1 = sql1 & C_DB_KM & s_REAL
        sql1 = sql1 & C_DB_KK & s_REAL
        sql1 = sql1 & C_DB_HB & s_REAL
        sql1 = sql1 & C_DB_MK & s_INTEGER
        sql1 = sql1 & ");"

        ' If the first statement throws, the second is not run and only False reports it.
        Try
            _command.CommandText = sql

            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(ctn)
            End If

            _command.CommandText = sql1
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(tn)
            End If

        Catch ex As Exception
            rv = False
        End Try

        Return rv
    End Function

    '推定文字テーブル
    Private Function ReadMojiRecord(ByVal TBN As Integer, ByRef Moji As FileFormat.EstMojixStructure, ByVal SystemFlag As Boolean) As Integer
        Dim rv As Integer = 0
        Dim sql As String
        Dim MojiData As SQLiteDataReader = Nothing
        Dim CNT As Integer
        Dim ReadFlag As Boolean = False
        Dim TBN1 As String

        ' Moji is replaced before the query, so a failed read leaves a fresh instance rather than
        ' the caller's previous values.
        Moji = New FileFormat.EstMojixStructure

        If SystemFlag Then
            TBN1 = TB_ZZ推定文字
        Else
            TBN1 = TB_OZ推定文字
        End If

        ' TBN is an Integer, so the text appended after the ID condition is always a plain number.
        sql = Select_From & TBN1 & Where_ID & CStr(TBN)

        Try
            _command.CommandText = sql

            'データリーダー作成
            MojiData = _command.ExecuteReader()
            MojiData.Read()

            ' Only the first matching row is used, and NULL columns keep the values of the new
            ' instance.
            If MojiData.HasRows = True Then
                'フィールド数分処理
                For CNT = 0 To MojiData.FieldCount - 1
                    If MojiData.IsDBNull(CNT) = False Then
                        Select Case MojiData.GetName(CNT)
                            Case C_DB_FF
                                Moji.FontName = CStr(MojiData.Item(C_DB_FF))
                            Case C_DB_DZ
                                Moji.MHTitle = CDbl(MojiData.Item(C_DB_DZ))
                            Case C_DB_TT
                                Moji.MHScale = CDbl(MojiData.Item(C_DB_TT))
                            Case C_DB_KB
                                Moji.KanjiHeight = CDbl(MojiData.Item(C_DB_KB))
                            Case C_DB_FG
                                Moji.SymbolHeight = CDbl(MojiData.Item(C_DB_FG))
                            Case C_DB_SP
                                Moji.MHSunpo = CDbl(MojiData.Item(C_DB_SP))
                            Case C_DB_KM
                                Moji.MHItem = CDbl(MojiData.Item(C_DB_KM))
                            Case C_DB_KK
                                Moji.MHValue = CDbl(MojiData.Item(C_DB_KK))
                            Case C_DB_HB
                                Moji.HoopStpSizeRatio = CDbl(MojiData.Item(C_DB_HB))
                            Case C_DB_MK
                                Moji.HoopStpMarkType = CInt(MojiData.Item(C_DB_MK))
                        End Select
                    End If
                Next CNT
                ReadFlag = True
            End If

            MojiData.Close()

            ' Having no row for this ID is reported as 10000, which makes the callers fall back to
            ' defaults.
            If ReadFlag = False Then
                rv = 10000
            End If

        Catch seEx As SQLiteException
            rv = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rv = 10000
        Finally
            If MojiData IsNot Nothing AndAlso Not MojiData.IsClosed Then MojiData.Close()
        End Try

        Return rv
    End Function

    ''' <summary>
    ''' Inserts one detail row keyed by TBN using named parameters on the shared _command, and
    ''' returns 0 on success.
    ''' </summary>
    Private Function WriteMojiRecord(ByVal TBN As Integer, ByVal Moji As FileFormat.EstMojixStructure, ByVal SystemFlag As Boolean) As Integer
        Dim rv As Integer = 0
        Dim TBN1, sql As String

        If SystemFlag Then
            TBN1 = TB_ZZ推定文字
        Else
            TBN1 = TB_OZ推定文字
        End If

        ' A Nothing Moji writes no detail row yet returns 0. A later ReadMojiRecord for that ID
        ' then finds no row, so ReadEstMojiAll would return defaults.
        If Moji Is Nothing Then
            Return rv
        End If

        'テーブルデータをテーブルにセット
        sql = Insert_Into & TBN1 & ins_key
        sql = sql & C_DB_ID & Ci_Sp & C_DB_FF & Ci_Sp & C_DB_DZ & Ci_Sp & C_DB_TT & Ci_Sp & C_DB_KB & Ci_Sp & C_DB_FG
        sql = sql & Ci_Sp & C_DB_SP & Ci_Sp & C_DB_KM & Ci_Sp & C_DB_KK & Ci_Sp & C_DB_HB & Ci_Sp & C_DB_MK
        sql = sql & p_Values
        sql = sql & pc & p_ID & Ci_Sp & p_FF & Ci_Sp & p_DZ & Ci_Sp & p_TT & Ci_Sp & p_KB & Ci_Sp & p_FG
        sql = sql & Ci_Sp & p_SP & Ci_Sp & p_KM & Ci_Sp & p_KK & Ci_Sp & p_HB & Ci_Sp & p_MK
        sql = sql & pk

        Try
            ' Clearing the parameters drops those left by the control-row insert, and each name
            ' added must match a placeholder in sql.
            _command.Parameters.Clear()
            '必須項目
            _command.Parameters.Add(p_ID, DbType.Int16).Value = TBN
            _command.Parameters.Add(p_FF, DbType.String).Value = Moji.FontName
            _command.Parameters.Add(p_DZ, DbType.Double).Value = Moji.MHTitle
            _command.Parameters.Add(p_TT, DbType.Double).Value = Moji.MHScale
            _command.Parameters.Add(p_KB, DbType.Double).Value = Moji.KanjiHeight
            _command.Parameters.Add(p_FG, DbType.Double).Value = Moji.SymbolHeight
            _command.Parameters.Add(p_SP, DbType.Double).Value = Moji.MHSunpo
            _command.Parameters.Add(p_KM, DbType.Double).Value = Moji.MHItem
            _command.Parameters.Add(p_KK, DbType.Double).Value = Moji.MHValue
            _command.Parameters.Add(p_HB, DbType.Double).Value = Moji.HoopStpSizeRatio
            _command.Parameters.Add(p_MK, DbType.Int16).Value = Moji.HoopStpMarkType
            _command.CommandText = sql

            rv = _command.ExecuteNonQuery
            If rv > 0 Then
                rv = 0
            End If

        Catch seEx As SQLiteException
            rv = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rv = 10000
        End Try

        Return rv
    End Function

    ''' <summary>
    ''' Reads every control row of the estimated mark table, including its table version, then loads
    ''' each row's diameter data through LoadDiameters. Empty tables and failures return the
    ''' defaults from DefaultDataSet, as ReadEstMojiAll does.
    ''' </summary>
    Public Overloads Function ReadEstTmarkAll(ByRef EstTmarkCtrl() As FileFormat.EstTmarkCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim rv, i, CNT As Integer
        Dim sql As String
        Dim TmarkData As SQLiteDataReader = Nothing
        Dim def() As FileFormat.EstTmarkCtrlxStructure = DefaultDataSet.SetDefaultEstTmark()
        Dim TBN As String

        ReDim EstTmarkCtrl(0)
        If SystemFlag Then
            TBN = TB_ZZ推定表示記号制御
        Else
            TBN = TB_OZ推定表示記号制御
        End If


        ' As in the other system reads, DBname is redirected before Open and stays changed
        ' afterward.
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(DB_SystemFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        'レコード数の検査
        CNT = GetRecordNumber(TBN, "")

        If CNT < 1 Then
            If AutoAccess Then Close()
            EstTmarkCtrl = def
            Return 0
        End If

        ReDim EstTmarkCtrl(CNT)
        For i = 1 To CNT
            EstTmarkCtrl(i) = New FileFormat.EstTmarkCtrlxStructure
        Next

        'テーブル読み込み
        sql = Select_From & TBN

        Try
            _command.CommandText = sql

            'データリーダー作成
            TmarkData = _command.ExecuteReader()
            CNT = 0
            Do
                TmarkData.Read()
                If TmarkData.HasRows = False Then
                    Exit Do
                End If

                CNT += 1

                'フィールド数分処理
                For i = 0 To TmarkData.FieldCount - 1
                    If TmarkData.IsDBNull(i) = False Then
                        Select Case TmarkData.GetName(i)
                            Case C_DB_ID
                                EstTmarkCtrl(CNT).TblID = CInt(TmarkData.Item(C_DB_ID))
                            Case C_DB_TBN
                                EstTmarkCtrl(CNT).TableName = CStr(TmarkData.Item(C_DB_TBN))
                            Case C_DB_USE
                                EstTmarkCtrl(CNT).UseFlag = CStr(TmarkData.Item(C_DB_USE))
                            ' The table version column exists only in this mark control table, not
                            ' in the text control table.
                            Case C_DB_TVR
                                EstTmarkCtrl(CNT).TableVersion = CInt(TmarkData.Item(C_DB_TVR))
                        End Select
                    End If
                Next i
            Loop

            TmarkData.Close()

            If CNT = 0 Then
                rv = 10000
            Else
                rv = 0   '初期値
                ' Each TblID keys the diameter lookup, and the first nonzero result stops the
                ' loop.
                For i = 1 To CNT
                    'サブテーブルの径データを取得する
                    rv = LoadDiameters(EstTmarkCtrl(i).TblID, EstTmarkCtrl(i).Diameter, SystemFlag)
                    If rv <> 0 Then Exit For
                Next i
            End If

        Catch seEx As SQLiteException
            rv = seEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rv = 10000
        Finally
            If TmarkData IsNot Nothing AndAlso Not TmarkData.IsClosed Then TmarkData.Close()
        End Try

        ' Any failure, including one in a single diameter lookup, discards everything read and
        ' returns the defaults.
        If rv <> 0 Then
            EstTmarkCtrl = def
            _succeeded = False
        End If

        If AutoAccess Then Call Close()

        Return rv
    End Function

End Class
