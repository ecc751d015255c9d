' Loads the estimate-list settings into a FileFormat.EstmListSetxStructure from the SQLite table
' named by Queries.SqlQueryText.hri(), and assembles and runs the statement that creates that
' table. The read first takes the title from ReadKEI001 as a fallback record. It then counts the
' rows, reads every column by name into the caller's structure, and returns 0 on success or a
' nonzero code on failure. The connection is opened and closed here only when AutoAccess is set;
' otherwise the caller must already hold it open. Both methods share the class's _command object,
' so they must not run at the same time on one instance.
Option Strict Off
Imports SCLib4
Imports System.Data.SQLite

Partial Public Class DB

    '===============================================================================
    ' 設定項目入力の読み込み
    Public Function ReadEstmListSet(ByRef rdata As FileFormat.EstmListSetxStructure) As Integer

        ' result stays 0 unless a later step sets an error code; InsertData is the fallback record
        ' that is handed back when the table is empty or the read fails.
        Dim result As Integer = 0
        Dim TableName As String = Queries.SqlQueryText.hri()
        Dim InsertData As New FileFormat.EstmListSetxStructure

        ' ReadKEI001 runs before this method opens the connection, and only rec.Title is used from
        ' it, so the fallback record carries the title and defaults for every other field.
        Dim rec As New FileFormat.KEI001xStructure
        Me.ReadKEI001(rec)

        'タイトル(見積り番号_見積り名称)はレコードに設定しない
        InsertData.Title = rec.Title

        ' With AutoAccess off, the connection state is left to the caller, and each Close below is
        ' skipped as well.
        If Me.AutoAccess Then Me.Open()

        ' rdata is replaced with a fresh structure, so any field whose column is missing or null
        ' keeps the structure's default rather than the caller's old value.
        rdata = New FileFormat.EstmListSetxStructure
        Dim rc As Integer

        'データ件数を取得
        rc = Me.GetRecordNumber(TableName, "")

        'データなし(未作成)の場合
        If rc < 1 Then
            ' An empty or uncreated table is not an error: the method returns 0 and gives back the
            ' fallback record with only the title set.
            If Me.AutoAccess Then Me.Close()
            rdata = InsertData
            result = 0
            Return result
        End If

        ' The query is the fragment from fsf() followed directly by the table name, with no WHERE
        ' clause, so it reads the whole table.
        Dim SqlText As String = Queries.SqlQueryText.fsf() & TableName
        Dim sdr As System.Data.SQLite.SQLiteDataReader = Nothing
        Try
            '実行
            Me._command.CommandText = SqlText
            'DataReaderオブジェクト作成
            sdr = Me._command.ExecuteReader()
            ' rc is reused here as a counter of rows processed, no longer the count from
            ' GetRecordNumber.
            rc = 0
            Do
                sdr.Read()
                ' The loop leaves only when HasRows reports False; the Boolean returned by Read is
                ' not checked.
                If sdr.HasRows = False Then
                    Exit Do
                End If

                'フィールド数取得
                Dim j As Integer
                ' fields is the last zero-based column index; for example, FieldCount 48 gives
                ' indexes 0 to 47.
                Dim fields As Integer = sdr.FieldCount - 1

                ' Columns are matched by name, not by position, so their order in the table does
                ' not matter, and a column with an unmatched name is ignored.
                For j = 0 To fields

                    'フィールドがnullの場合
                    If sdr.IsDBNull(j) = True Then
                        ' A null column is skipped and leaves the default set at the reset of
                        ' rdata.
                        Continue For
                    End If

                    ' Under Option Strict Off, CInt, CStr and CDbl convert whatever SQLite
                    ' returns; a value that cannot be converted throws and reaches the general
                    ' Catch, which gives result 10000.
                    Select Case sdr.GetName(j)
                        Case Queries.SqlQueryText.ΌΫ()
                            rdata.FirstFlag = CInt(sdr.Item(Queries.SqlQueryText.ΌΫ()))
                        Case Queries.SqlQueryText.ΎΟ()
                            ' The stored title overwrites the one taken from ReadKEI001, but only
                            ' when the read succeeds, because a failure restores InsertData.
                            rdata.Title = CStr(sdr.Item(Queries.SqlQueryText.ΎΟ()))
                        Case Queries.SqlQueryText.ΎΠ()
                            rdata.KozoKind = CStr(sdr.Item(Queries.SqlQueryText.ΎΠ()))
                        Case Queries.SqlQueryText.ΎΡ()
                            rdata.KozoType = CStr(sdr.Item(Queries.SqlQueryText.ΎΡ()))
                        Case Queries.SqlQueryText.ΎΣ()
                            rdata.Kaisu = CStr(sdr.Item(Queries.SqlQueryText.ΎΣ()))
                        Case Queries.SqlQueryText.ΎΤ()
                            rdata.AvrHeight = CStr(sdr.Item(Queries.SqlQueryText.ΎΤ()))
                        Case Queries.SqlQueryText.ΎΥ()
                            ' The area fields are converted with CDbl, while Kaisu, AvrHeight and
                            ' FoundDepth are kept as strings.
                            rdata.BuildArea = CDbl(sdr.Item(Queries.SqlQueryText.ΎΥ()))
                        Case Queries.SqlQueryText.ΎΦ()
                            rdata.FloorArea = CDbl(sdr.Item(Queries.SqlQueryText.ΎΦ()))
                        Case Queries.SqlQueryText.ΎΧ()
                            rdata.FoundArea = CDbl(sdr.Item(Queries.SqlQueryText.ΎΧ()))
                        Case Queries.SqlQueryText.ΎΨ()
                            rdata.UnderArea = CDbl(sdr.Item(Queries.SqlQueryText.ΎΨ()))
                        Case Queries.SqlQueryText.ΎΩ()
                            rdata.GroundArea = CDbl(sdr.Item(Queries.SqlQueryText.ΎΩ()))
                        Case Queries.SqlQueryText.ΎΪ()
                            rdata.SpanName = CStr(sdr.Item(Queries.SqlQueryText.ΎΪ()))
                        Case Queries.SqlQueryText.ΎΫ()
                            rdata.FoundType = CStr(sdr.Item(Queries.SqlQueryText.ΎΫ()))
                        Case Queries.SqlQueryText.Ύά()
                            rdata.FoundDepth = CStr(sdr.Item(Queries.SqlQueryText.Ύά()))
                        Case Queries.SqlQueryText.Ύέ()
                            rdata.KUIType = CStr(sdr.Item(Queries.SqlQueryText.Ύέ()))
                        Case Queries.SqlQueryText.Ύή()
                            ' HirituTableType and the SheetOnOff flags below are read as integers;
                            ' what their values mean is decided by the code that uses them.
                            rdata.HirituTableType = CInt(sdr.Item(Queries.SqlQueryText.Ύή()))
                        Case Queries.SqlQueryText.Ύί()
                            rdata.SheetOnOff1 = CInt(sdr.Item(Queries.SqlQueryText.Ύί()))
                        Case Queries.SqlQueryText.Ύΰ()
                            rdata.SheetOnOff2 = CInt(sdr.Item(Queries.SqlQueryText.Ύΰ()))
                        Case Queries.SqlQueryText.Ύα()
                            rdata.SheetOnOff3 = CInt(sdr.Item(Queries.SqlQueryText.Ύα()))
                        Case Queries.SqlQueryText.Ύβ()
                            rdata.SheetOnOff4 = CInt(sdr.Item(Queries.SqlQueryText.Ύβ()))
                        Case Queries.SqlQueryText.Ύγ()
                            rdata.SheetOnOff5 = CInt(sdr.Item(Queries.SqlQueryText.Ύγ()))
                        Case Queries.SqlQueryText.Ύδ()
                            rdata.SheetOnOff6 = CInt(sdr.Item(Queries.SqlQueryText.Ύδ()))
                        Case Queries.SqlQueryText.Ύε()
                            rdata.SheetOnOff7 = CInt(sdr.Item(Queries.SqlQueryText.Ύε()))
                        Case Queries.SqlQueryText.Ύζ()
                            rdata.SheetOnOff8 = CInt(sdr.Item(Queries.SqlQueryText.Ύζ()))
                        Case Queries.SqlQueryText.Ύη()
                            rdata.SheetOnOff9 = CInt(sdr.Item(Queries.SqlQueryText.Ύη()))
                        Case Queries.SqlQueryText.Ύθ()
                            rdata.SheetOnOff10 = CInt(sdr.Item(Queries.SqlQueryText.Ύθ()))
                        Case Queries.SqlQueryText.Ύι()
                            rdata.SheetOnOff11 = CInt(sdr.Item(Queries.SqlQueryText.Ύι()))
                        Case Queries.SqlQueryText.Ύκ()
                            rdata.SheetOnOff12 = CInt(sdr.Item(Queries.SqlQueryText.Ύκ()))
                        Case Queries.SqlQueryText.Ύλ()
                            rdata.SheetOnOff13 = CInt(sdr.Item(Queries.SqlQueryText.Ύλ()))
                        Case Queries.SqlQueryText.Ύμ()
                            rdata.SheetOnOff14 = CInt(sdr.Item(Queries.SqlQueryText.Ύμ()))
                        Case Queries.SqlQueryText.Ύν()
                            rdata.SheetOnOff15 = CInt(sdr.Item(Queries.SqlQueryText.Ύν()))
                        Case Queries.SqlQueryText.Ύξ()
                            rdata.SheetOnOff16 = CInt(sdr.Item(Queries.SqlQueryText.Ύξ()))
                        Case Queries.SqlQueryText.Ύο()
                            rdata.SheetOnOffConc1 = CInt(sdr.Item(Queries.SqlQueryText.Ύο()))
                        Case Queries.SqlQueryText.Ύπ()
                            rdata.SheetOnOffConc2 = CInt(sdr.Item(Queries.SqlQueryText.Ύπ()))
                        Case Queries.SqlQueryText.Ύρ()
                            rdata.SheetOnOffConc3 = CInt(sdr.Item(Queries.SqlQueryText.Ύρ()))
                        Case Queries.SqlQueryText.Ύς()
                            rdata.SheetOnOffRebar1 = CInt(sdr.Item(Queries.SqlQueryText.Ύς()))
                        Case Queries.SqlQueryText.Ύσ()
                            rdata.SheetOnOffRebar2 = CInt(sdr.Item(Queries.SqlQueryText.Ύσ()))
                        Case Queries.SqlQueryText.Ύτ()
                            rdata.SheetOnOffRebar3 = CInt(sdr.Item(Queries.SqlQueryText.Ύτ()))
                        Case Queries.SqlQueryText.Ύυ()
                            rdata.SheetOnOffSteel1 = CInt(sdr.Item(Queries.SqlQueryText.Ύυ()))
                        Case Queries.SqlQueryText.Ύφ()
                            rdata.SheetOnOffSteel2 = CInt(sdr.Item(Queries.SqlQueryText.Ύφ()))
                        Case Queries.SqlQueryText.Ύχ()
                            rdata.SheetOnOffSteel3 = CInt(sdr.Item(Queries.SqlQueryText.Ύχ()))
                        Case Queries.SqlQueryText.Ύψ()
                            rdata.SheetOnOffSteel4 = CInt(sdr.Item(Queries.SqlQueryText.Ύψ()))
                        Case Queries.SqlQueryText.Ύω()
                            rdata.SheetOnOffSteel5 = CInt(sdr.Item(Queries.SqlQueryText.Ύω()))
                        Case Queries.SqlQueryText.Ύϊ()
                            rdata.SheetOnOffSteel6 = CInt(sdr.Item(Queries.SqlQueryText.Ύϊ()))
                        Case Queries.SqlQueryText.Ύϋ()
                            rdata.SheetOnOffSteel7 = CInt(sdr.Item(Queries.SqlQueryText.Ύϋ()))
                        Case Queries.SqlQueryText.Ύό()
                            rdata.SheetOnOffSteel8 = CInt(sdr.Item(Queries.SqlQueryText.Ύό()))
                        Case Queries.SqlQueryText.Ύύ()
                            rdata.SheetOnOffSteel9 = CInt(sdr.Item(Queries.SqlQueryText.Ύύ()))

                    End Select
                Next

                ' If the table holds more than one row, each later row overwrites the fields set
                ' by earlier ones, so the last row read wins for every non-null column.
                rc = rc + 1
            Loop
            ' No row counted means no data was read even though the earlier count was positive, so
            ' this case is reported as the generic error 10000.
            If rc < 1 Then
                result = 10000
            End If

            sdr.Close()

        Catch sx As SQLiteException

            '取り込み終了　エラー
            result = sx.ErrorCode
            ' A SQLite failure returns the library's own error code instead of 10000, and
            ' _lastErrorMessage is not updated in this branch.
            Me._succeeded = False


        Catch ex As Exception

            '取り込み終了　エラー
            Me._lastErrorMessage = ex.Message
            ' Any other exception, including a failed conversion, records its message and returns
            ' 10000; _succeeded is cleared in both Catch branches.
            result = 10000
            Me._succeeded = False

        Finally
            ' The Finally block makes sure the reader is closed even when an exception skipped the
            ' Close inside the Try.
            If sdr IsNot Nothing Then sdr.Close()
        End Try
        ' The connection is closed only after the reader, so the reader is not left pointing at a
        ' closed connection.
        If Me.AutoAccess Then Me.Close()

        'データが不良の場合は初期状態を代入
        If result <> 0 Then
            ' Any nonzero result throws away the partly filled rdata and returns the fallback
            ' record, so callers never see a half-read structure.
            rdata = InsertData
        End If

        ' Zero means success, including the empty-table case; any other value is either a SQLite
        ' error code or 10000.
        Return result

    End Function

    '=========================================================================================
    '  見積リスト設定データファイル用テーブルの作成
    '
    Private Function ExecuteUpdate2() As Boolean

        Dim SqlText As String
        Dim result As Boolean = True

        ' This is the same table name that ReadEstmListSet reads from, so both methods must keep
        ' using one source for it.
        Dim tablename As String = Queries.SqlQueryText.hri()

        '作成用SQL文の生成
        SqlText = Queries.SqlQueryText.gme() & tablename & Queries.SqlQueryText.gmf()
        ' The statement is built by appending fragments in a fixed order after the table name.
        ' Adding or moving a column means changing this sequence and also the matching Case in
        ' ReadEstmListSet.
        SqlText = SqlText & Queries.SqlQueryText.hqy()
        SqlText = SqlText & Queries.SqlQueryText.hrj()
        SqlText = SqlText & Queries.SqlQueryText.hrk()
        SqlText = SqlText & Queries.SqlQueryText.hrl()
        SqlText = SqlText & Queries.SqlQueryText.hrm()
        SqlText = SqlText & Queries.SqlQueryText.hrn()
        SqlText = SqlText & Queries.SqlQueryText.hro()
        SqlText = SqlText & Queries.SqlQueryText.hrp()
        SqlText = SqlText & Queries.SqlQueryText.Ύª()
        SqlText = SqlText & Queries.SqlQueryText.hrq()
        SqlText = SqlText & Queries.SqlQueryText.hrr()
        SqlText = SqlText & Queries.SqlQueryText.hrs()
        SqlText = SqlText & Queries.SqlQueryText.hrt()
        SqlText = SqlText & Queries.SqlQueryText.hru()
        SqlText = SqlText & Queries.SqlQueryText.hrv()
        SqlText = SqlText & Queries.SqlQueryText.hrw()
        SqlText = SqlText & Queries.SqlQueryText.Ύµ()
        SqlText = SqlText & Queries.SqlQueryText.hrx()
        SqlText = SqlText & Queries.SqlQueryText.hry()
        SqlText = SqlText & Queries.SqlQueryText.hrz()
        SqlText = SqlText & Queries.SqlQueryText.hsa()
        SqlText = SqlText & Queries.SqlQueryText.Ύº()
        SqlText = SqlText & Queries.SqlQueryText.hsb()
        SqlText = SqlText & Queries.SqlQueryText.hsc()
        SqlText = SqlText & Queries.SqlQueryText.hsd()
        SqlText = SqlText & Queries.SqlQueryText.hse()
        SqlText = SqlText & Queries.SqlQueryText.hsf()
        SqlText = SqlText & Queries.SqlQueryText.ΎΈ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΉ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΊ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΌ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΎ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΏ()
        SqlText = SqlText & Queries.SqlQueryText.Ύΐ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΑ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΒ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΓ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΔ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΕ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΖ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΗ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΘ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΙ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΚ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΛ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΜ()
        SqlText = SqlText & Queries.SqlQueryText.ΎΞ()
        '実行
        Try
            ' The statement runs on the shared _command, so any CommandText left by an earlier
            ' call is replaced here. No connection is opened or closed in this method.
            Me._command.CommandText = SqlText
            ' When ExecuteNonQuery returns a negative count, DeleteFrom is called on the same
            ' table.
            If Me._command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tablename)
            End If
        Catch ex As Exception
            ' Any exception makes the method return False; unlike ReadEstmListSet, it does not
            ' record the message or change _succeeded.
            result = False
        End Try

        ' True means that no exception was raised while running the statement or DeleteFrom.
        Return result

    End Function

End Class
