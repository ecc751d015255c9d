' Writes and reads the 3D unfolded-view data of a detail drawing in the SQLite database, all
' through the shared `_command`. InsertSolids and InsertPlates each write one parent row per array
' element, counting from index 1. Each element's point list goes to InsertPoints, which writes one
' child row per point. A child row is linked to its parent by the parent's connect key plus a type
' suffix and by the parent's record counter. LoadHoopStops counts the matching HoopStpx rows,
' reads them into a 1-based array by column name, closes the reader and then calls LoadSolids per
' record. Each method returns 0 on success, the SQLite error code on a database exception, or
' 10000 for any other exception, whose message is kept in `_lastErrorMessage`.
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

#Region "展開図3Dデータの読込"

    '********************************************************************************
    '　機能：指定された部材に含まれている指定された詳細図面の展開図3Dデータを登録する関数(Solidx)
    '　引数：UseLKind（I)            :工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
    '　　　：DString（I)             :登録するレコードの接続キー
    '　　　：DetailNo（I)            :登録する詳細図番号
    '　　　：Ssb（I)                 :登録するレコードの建屋ブロック番号
    '　　　：SStpPointx()（I)        :登録するSolidxデータ
    '　戻値：0 正常終了 0以外 エラー
    '********************************************************************************
    Private Function InsertSolids(ByVal UseLKind As Integer, ByVal DString As String, ByVal DetailNo As Integer, ByVal Ssb As Integer, ByVal SStpPointx() As FileFormat.Detail3DSolidxStructure) As Integer
        Dim i As Integer
        Dim SQLStmnt As String

        ' The function name doubles as the result variable, so an array whose upper bound is 0
        ' skips the loop and returns 0 without writing anything.
        InsertSolids = 0

        'Solidxレコードの挿入用SQL文の作成
        SQLStmnt = ""
        ' The statement is built once from SqlQueryText fragments and reused for every row; the
        ' column fragments and value fragments must stay in matching order and count, because an
        ' SQL INSERT pairs values with columns by position.
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertHead()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns4()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns5()
        ' The five shared Detail column fragments come first and the Solidx-specific columns
        ' follow, mirroring the value fragments added after InsertValuesHead.
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.InsertValuesHead()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues4()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues5()
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.SolidxInsertValues3()

        ' The Try encloses the whole loop, so an exception on any row ends the loop and leaves the
        ' later elements and their points unwritten.
        Try
            '登録されているSolidxのレコード数分繰り返し
            For i = 1 To UBound(SStpPointx)

                'Solidxレコードのパラメータを設定する
                _command.Parameters.Add(SqlQueryText.ParamDetailNo(), DbType.Int32).Value = DetailNo '詳細図番号
                ' Element 0 is never written; the arrays are used from index 1, so the loop index
                ' serves both as the array slot and as the stored record counter.
                _command.Parameters.Add(SqlQueryText.ParamBlockNo(), DbType.Int16).Value = Ssb '建屋ブロック番号
                _command.Parameters.Add(SqlQueryText.ParamConnectKey(), DbType.String).Value = DString 'DB接続キー
                ' This counter is what InsertPoints receives as PlateNum; for example, the third
                ' element is stored with counter 3 and each of its point rows also carries record
                ' counter 3.
                _command.Parameters.Add(SqlQueryText.ParamRecordCounter(), DbType.Int32).Value = i 'Solidxレコードのカウンタ
                _command.Parameters.Add(SqlQueryText.ParamKojiKind(), DbType.Int16).Value = UseLKind '工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
                _command.Parameters.Add(SqlQueryText.ParamPointNum(), DbType.Int16).Value = SStpPointx(i).PointNum '座標点数
                _command.Parameters.Add(SqlQueryText.ParamPointFlag(), DbType.Double).Value = SStpPointx(i).PointFlag 'ポイントタイプフラグ
                _command.Parameters.Add(SqlQueryText.ParamPointNot(), DbType.Boolean).Value = SStpPointx(i).PointNot
                ' CommandText is set again on every pass because InsertPoints, run for the
                ' previous element, leaves the shared command holding the Pointx statement.
                _command.CommandText = SQLStmnt
                ' ExecuteNonQuery returns the affected row count, so a one-row insert gives 1,
                ' which the next lines turn into the 0 success code.
                InsertSolids = _command.ExecuteNonQuery()
                If InsertSolids > 0 Then
                    InsertSolids = 0
                End If

                '座標データの登録
                If SStpPointx(i).Points IsNot Nothing Then
                    ' The points go under the connect key plus the Solidx suffix, so they do not
                    ' share a key with Platex points, whose parent counters also start at 1; an
                    ' element whose Points is Nothing gets only its parent row, and a nonzero
                    ' result from InsertPoints ends the loop with that code.
                    InsertSolids = InsertPoints(UseLKind, DString & SqlQueryText.SolidxKeySuffix(), DetailNo, Ssb, i, SStpPointx(i).Points)
                    If InsertSolids <> 0 Then Exit For
                End If

            Next
        Catch ex As SQLiteException
            ' The provider's error code is returned as is, and `_lastErrorMessage` is left
            ' unchanged on this path.
            InsertSolids = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception ends here, including the one UBound raises when the array itself
            ' is Nothing.
            _lastErrorMessage = ex.Message
            InsertSolids = 10000
        End Try

    End Function

    '********************************************************************************
    '　機能：指定された部材に含まれている指定された詳細図面の展開図3Dデータを登録する関数(Platex)
    '　引数：UseLKind（I)         :工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
    '　　　：DString（I)          :登録するレコードの接続キー
    '　　　：DetailNo（I)         :登録する詳細図番号
    '　　　：Ssb（I)              :登録するレコードの建屋ブロック番号
    '　　　：SStpKaiten()（I)     :登録するPlatexデータ
    '　戻値：0 正常終了 0以外 エラー
    '********************************************************************************
    Private Function InsertPlates(ByVal UseLKind As Integer, ByVal DString As String, ByVal DetailNo As Integer, ByVal Ssb As Integer, ByVal SStpKaiten() As FileFormat.Detail3DPlatexStructrue) As Integer
        Dim i As Integer
        Dim SQLStmnt As String

        ' Same result scheme as InsertSolids: 0 on success, an error code otherwise, and an empty
        ' array returns 0.
        InsertPlates = 0

        'Platexレコードの挿入用SQL文の作成
        SQLStmnt = ""
        ' Platex rows use the same five Detail fragments followed by five Platex column fragments,
        ' and the value fragments below repeat that order.
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertHead()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns4()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns5()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertColumns4()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertColumns5()
        SQLStmnt = SQLStmnt & SqlQueryText.InsertValuesHead()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues4()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues5()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertValues3()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertValues4()
        SQLStmnt = SQLStmnt & SqlQueryText.PlatexInsertValues5()

        'Platexレコードの挿入の実行
        Try
            '登録されているPlatexのレコード数分繰り返し
            For i = 1 To UBound(SStpKaiten)
                'Platexレコードのパラメータを設定する
                _command.Parameters.Add(SqlQueryText.ParamDetailNo(), DbType.Int32).Value = DetailNo '詳細図番号
                _command.Parameters.Add(SqlQueryText.ParamBlockNo(), DbType.Int16).Value = Ssb '建屋ブロック番号
                _command.Parameters.Add(SqlQueryText.ParamConnectKey(), DbType.String).Value = DString 'DB接続キー
                ' As with Solidx, i becomes the parent counter that InsertPoints stores with each
                ' of this plate's points.
                _command.Parameters.Add(SqlQueryText.ParamRecordCounter(), DbType.Int32).Value = i 'Platexレコードのカウンタ
                _command.Parameters.Add(SqlQueryText.ParamKojiKind(), DbType.Int16).Value = UseLKind '工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
                _command.Parameters.Add(SqlQueryText.ParamPosFlag(), DbType.Int16).Value = SStpKaiten(i).PosFlag 'PlateX、PlateY、応力の座標値取得方法フラグ
                _command.Parameters.Add(SqlQueryText.ParamKei(), DbType.String).Value = SStpKaiten(i).Kei '形鋼材質記号
                _command.Parameters.Add(SqlQueryText.ParamPlateSize(), DbType.String).Value = SStpKaiten(i).PlateSize 'PlateのSize
                _command.Parameters.Add(SqlQueryText.ParamPlateType(), DbType.Int16).Value = SStpKaiten(i).PlateType 'Plateの種類
                _command.Parameters.Add(SqlQueryText.ParamPointNum(), DbType.Int16).Value = SStpKaiten(i).PointNum '座標点数
                ' Reset on every pass because a previous InsertPoints call replaced the statement
                ' on the shared command.
                _command.CommandText = SQLStmnt
                InsertPlates = _command.ExecuteNonQuery()
                If InsertPlates > 0 Then
                    InsertPlates = 0
                End If

                '座標データの登録
                If SStpKaiten(i).Points IsNot Nothing Then
                    ' The Platex suffix keeps these points apart from Solidx points that share
                    ' DetailNo, block number and counter values.
                    InsertPlates = InsertPoints(UseLKind, DString & SqlQueryText.PlatexKeySuffix(), DetailNo, Ssb, i, SStpKaiten(i).Points)
                    If InsertPlates <> 0 Then Exit For
                End If

            Next

        Catch ex As SQLiteException
            ' Returned without recording a message, as in the other methods.
            InsertPlates = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            InsertPlates = 10000
        End Try

    End Function

    '********************************************************************************
    '　機能：指定された部材に含まれている指定された詳細図面の展開図3Dデータを登録する関数(Pointx)
    '　引数：UseLKind（I)        :工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
    '　　　：DString（I)         :登録するレコードの接続キー
    '　　　：DetailNo（I)        :登録する詳細図番号
    '　　　：Ssb（I)             :登録するレコードの建屋ブロック番号
    '　　　：PlateNum（I)        :登録するレコードの親レコードカウンタ
    '　　　：SStpPointx（I)      :登録する座標データ
    '　戻値：0 正常終了 0以外 エラー
    '********************************************************************************
    Private Function InsertPoints(ByVal UseLKind As Integer, ByVal DString As String, ByVal DetailNo As Integer, ByVal Ssb As Integer, ByVal PlateNum As Integer, ByVal SStpPointx() As FileFormat.Detail3DPointxStructure) As Integer
        Dim i As Integer
        Dim SQLStmnt As String

        ' Returns 0 when the point array's upper bound is 0, since the loop then does not run.
        InsertPoints = 0

        'Pointxレコードの挿入用SQL文の作成
        SQLStmnt = ""
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertHead()
        ' Only four Detail column fragments are used here, one fewer than in the parent tables,
        ' and five Pointx fragments follow them; the value list below keeps the same
        ' four-plus-five layout.
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertColumns4()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertColumns1()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertColumns2()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertColumns3()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertColumns4()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertColumns5()
        ' Column and value fragments are paired by position, so adding a column means adding its
        ' value fragment in the same place.
        SQLStmnt = SQLStmnt & SqlQueryText.InsertValuesHead()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues3()
        SQLStmnt = SQLStmnt & SqlQueryText.DetailInsertValues4()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertValues1()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertValues2()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertValues3()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertValues4()
        SQLStmnt = SQLStmnt & SqlQueryText.PointxInsertValues5()

        'Pointxレコードの挿入の実行
        Try
            '登録されているPointxのレコード数分繰り返し
            For i = 1 To UBound(SStpPointx)
                'Pointxレコードのパラメータを設定する
                _command.Parameters.Clear()
                ' The Clear above empties the shared parameter collection at the start of every
                ' row, including whatever the calling InsertSolids or InsertPlates had bound, so
                ' each point row binds exactly this set.
                _command.Parameters.Add(SqlQueryText.ParamDetailNo(), DbType.Int32).Value = DetailNo '詳細図番号
                _command.Parameters.Add(SqlQueryText.ParamBlockNo(), DbType.Int16).Value = Ssb '建屋ブロック番号
                ' PlateNum is the parent's counter, stored in the same record-counter column the
                ' parent row uses, which links the point to its Solidx or Platex row.
                _command.Parameters.Add(SqlQueryText.ParamRecordCounter(), DbType.Int32).Value = PlateNum
                _command.Parameters.Add(SqlQueryText.ParamConnectKey(), DbType.String).Value = DString 'DB接続キー
                ' The point counter starts at 1; a list with upper bound 4 produces point counters
                ' 1 to 4, all under the same record counter.
                _command.Parameters.Add(SqlQueryText.ParamPointCounter(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.ParamX(), DbType.Double).Value = SStpPointx(i).x
                _command.Parameters.Add(SqlQueryText.ParamY(), DbType.Double).Value = SStpPointx(i).y
                _command.Parameters.Add(SqlQueryText.ParamZ(), DbType.Double).Value = SStpPointx(i).z
                _command.Parameters.Add(SqlQueryText.ParamKojiKind(), DbType.Int16).Value = UseLKind '工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
                _command.CommandText = SQLStmnt
                ' A successful insert returns 1, which is turned into 0; the loop continues
                ' through every point unless an exception is thrown.
                InsertPoints = _command.ExecuteNonQuery()
                If InsertPoints > 0 Then
                    InsertPoints = 0
                End If
            Next

        Catch ex As SQLiteException
            ' The first failing point ends the loop, and its code goes back to the caller, which
            ' then stops its own loop.
            InsertPoints = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            InsertPoints = 10000
        End Try

    End Function

    '********************************************************************************
    '　機能：指定された部材に含まれている指定された詳細図面の展開図3Dデータを読み込む関数(HoopStpx)
    '　引数：UseLKind（I)       :工事種別 1:鉄骨仮工事 2:鉄骨本工事 3:PCI工事
    '　　　：DString（I)        :読み込むレコードの接続キー
    '　　　：DetailNo（I)       :読み込む詳細図番号
    '　　　：SStpHoop（O)       :読み込んだHoopStpxデータ
    '　戻値：0 正常終了 0以外 エラー
    '********************************************************************************
    Private Function LoadHoopStops(ByVal UseLKind As Integer, ByVal DString As String, ByVal DetailNo As Integer, ByRef SStpHoop() As FileFormat.Detail3DHoopStpxStructure) As Integer
        Dim stdNum As Integer
        Dim stdNo As Integer
        Dim i As Integer
        Dim SQLCmd As String
        Dim strKana As String

        LoadHoopStops = 0
        ' The output is reset first so that the caller never keeps its old contents; with no
        ' matching rows it receives an array whose upper bound is 0.
        ReDim SStpHoop(0)

        '検索条件の作成
        If DString = SqlQueryText.HoopConnectKey() Then
            ' Only UseLKind and DetailNo are placed into the condition, as numbers; DString is not
            ' part of the query and only decides which closing fragment is used.
            strKana = SqlQueryText.HoopWhereKind() & UseLKind & SqlQueryText.HoopWhereDetailNo() & DetailNo & SqlQueryText.HoopWhereSuffix1()
        Else
            ' Any DString other than the Hoop connect key takes this second closing fragment.
            strKana = SqlQueryText.HoopWhereKind() & UseLKind & SqlQueryText.HoopWhereDetailNo() & DetailNo & SqlQueryText.HoopWhereSuffix2()
        End If
        ' The count that GetRecordNumber returns for the same table and condition fixes the array
        ' sizes before any row is read.
        stdNum = GetRecordNumber(SqlQueryText.HoopStpxTableName(), strKana)

        'HoopStpxレコードを検索する
        SQLCmd = SqlQueryText.HoopStpxSelect() & strKana

        'レコード数が0の時
        If stdNum < 1 Then
            ' A count of zero or less returns success with the empty array set above.
            Return 0
        End If

        ' Slots 1 to stdNum receive rows; for example, a count of 3 gives indexes 0 to 3 with slot
        ' 0 unused.
        ReDim SStpHoop(stdNum)
        ' AryHoopCount runs parallel to SStpHoop, keeping each row's HoopCount value outside the
        ' structure so it can be passed to LoadSolids later.
        Dim AryHoopCount(stdNum) As Integer
        Dim dr As SQLiteDataReader = Nothing
        For i = 1 To stdNum
            ' Each slot gets its own fresh structure before any field is assigned from a row.
            SStpHoop(i) = New FileFormat.Detail3DHoopStpxStructure
        Next

        'HoopStpxレコードを順に１レコードずつ読み込み
        Try
            ' The select runs on the same shared command that the insert methods use.
            _command.CommandText = SQLCmd
            'SQLの実行
            dr = _command.ExecuteReader()
            ' stdNum is reused from here on as the slot of the row being read, starting at 1.
            stdNum = 1
            While (True)
                dr.Read()
                If dr.HasRows = False Then
                    Exit While
                End If
                '列数分繰り返し
                For stdNo = 0 To dr.FieldCount - 1

                    '列の値がNullでない場合
                    If dr.IsDBNull(stdNo) = False Then
                        '列名により変数に代入
                        Select Case dr.GetName(stdNo)
                            ' Columns are matched by name, so their order in the select does not
                            ' matter; null columns are skipped and leave the field at its default,
                            ' and unlisted columns are ignored.
                            Case SqlQueryText.ColHoopCount()
                                AryHoopCount(stdNum) = CInt(dr.Item(SqlQueryText.ColHoopCount()))
                            Case SqlQueryText.ColHoopStpKind()
                                SStpHoop(stdNum).HoopStpKind = CInt(dr.Item(SqlQueryText.ColHoopStpKind()))
                            Case SqlQueryText.ColPoint1X()
                                SStpHoop(stdNum).Points(1).x = CDbl(dr.Item(SqlQueryText.ColPoint1X()))
                            Case SqlQueryText.ColPoint1Y()
                                SStpHoop(stdNum).Points(1).y = CDbl(dr.Item(SqlQueryText.ColPoint1Y()))
                            Case SqlQueryText.ColPoint1Z()
                                SStpHoop(stdNum).Points(1).z = CDbl(dr.Item(SqlQueryText.ColPoint1Z()))
                            Case SqlQueryText.ColPoint2X()
                                SStpHoop(stdNum).Points(2).x = CDbl(dr.Item(SqlQueryText.ColPoint2X()))
                            Case SqlQueryText.ColPoint2Y()
                                SStpHoop(stdNum).Points(2).y = CDbl(dr.Item(SqlQueryText.ColPoint2Y()))
                            Case SqlQueryText.ColPoint2Z()
                                SStpHoop(stdNum).Points(2).z = CDbl(dr.Item(SqlQueryText.ColPoint2Z()))
                            Case SqlQueryText.ColPoint3X()
                                SStpHoop(stdNum).Points(3).x = CDbl(dr.Item(SqlQueryText.ColPoint3X()))
                            Case SqlQueryText.ColPoint3Y()
                                SStpHoop(stdNum).Points(3).y = CDbl(dr.Item(SqlQueryText.ColPoint3Y()))
                            Case SqlQueryText.ColPoint3Z()
                                SStpHoop(stdNum).Points(3).z = CDbl(dr.Item(SqlQueryText.ColPoint3Z()))
                            Case SqlQueryText.ColPoint4X()
                                SStpHoop(stdNum).Points(4).x = CDbl(dr.Item(SqlQueryText.ColPoint4X()))
                            Case SqlQueryText.ColPoint4Y()
                                SStpHoop(stdNum).Points(4).y = CDbl(dr.Item(SqlQueryText.ColPoint4Y()))
                            Case SqlQueryText.ColPoint4Z()
                                SStpHoop(stdNum).Points(4).z = CDbl(dr.Item(SqlQueryText.ColPoint4Z()))
                            Case SqlQueryText.ColPoint5X()
                                SStpHoop(stdNum).Points(5).x = CDbl(dr.Item(SqlQueryText.ColPoint5X()))
                            Case SqlQueryText.ColPoint5Y()
                                SStpHoop(stdNum).Points(5).y = CDbl(dr.Item(SqlQueryText.ColPoint5Y()))
                            Case SqlQueryText.ColPoint5Z()
                                SStpHoop(stdNum).Points(5).z = CDbl(dr.Item(SqlQueryText.ColPoint5Z()))
                            Case SqlQueryText.ColPoint6X()
                                SStpHoop(stdNum).Points(6).x = CDbl(dr.Item(SqlQueryText.ColPoint6X()))
                            Case SqlQueryText.ColPoint6Y()
                                SStpHoop(stdNum).Points(6).y = CDbl(dr.Item(SqlQueryText.ColPoint6Y()))
                            Case SqlQueryText.ColPoint6Z()
                                SStpHoop(stdNum).Points(6).z = CDbl(dr.Item(SqlQueryText.ColPoint6Z()))
                            Case SqlQueryText.ColPoint7X()
                                SStpHoop(stdNum).Points(7).x = CDbl(dr.Item(SqlQueryText.ColPoint7X()))
                            Case SqlQueryText.ColPoint7Y()
                                SStpHoop(stdNum).Points(7).y = CDbl(dr.Item(SqlQueryText.ColPoint7Y()))
                            Case SqlQueryText.ColPoint7Z()
                                SStpHoop(stdNum).Points(7).z = CDbl(dr.Item(SqlQueryText.ColPoint7Z()))
                            Case SqlQueryText.ColPoint8X()
                                SStpHoop(stdNum).Points(8).x = CDbl(dr.Item(SqlQueryText.ColPoint8X()))
                            Case SqlQueryText.ColPoint8Y()
                                SStpHoop(stdNum).Points(8).y = CDbl(dr.Item(SqlQueryText.ColPoint8Y()))
                            Case SqlQueryText.ColPoint8Z()
                                SStpHoop(stdNum).Points(8).z = CDbl(dr.Item(SqlQueryText.ColPoint8Z()))
                            Case SqlQueryText.ColTekMark()
                                SStpHoop(stdNum).TekMark = CStr(dr.Item(SqlQueryText.ColTekMark()))
                            Case SqlQueryText.ColKei()
                                ' The Kei column is stored in the Shape3 field and, further down,
                                ' the Pitch column in Pitch4, as the structure names them.
                                SStpHoop(stdNum).Shape3 = CStr(dr.Item(SqlQueryText.ColKei()))
                            Case SqlQueryText.ColMate()
                                SStpHoop(stdNum).Mate = CStr(dr.Item(SqlQueryText.ColMate()))
                            Case SqlQueryText.ColSpFlag()
                                SStpHoop(stdNum).SpFlag = CInt(dr.Item(SqlQueryText.ColSpFlag()))
                            Case SqlQueryText.ColTypeCode()
                                SStpHoop(stdNum).TypeCode = CInt(dr.Item(SqlQueryText.ColTypeCode()))
                            Case SqlQueryText.ColPitch()
                                SStpHoop(stdNum).Pitch4 = CInt(dr.Item(SqlQueryText.ColPitch()))
                            Case SqlQueryText.ColNum()
                                SStpHoop(stdNum).Num = CInt(dr.Item(SqlQueryText.ColNum()))
                            Case SqlQueryText.ColBzType()
                                SStpHoop(stdNum).BzType = CInt(dr.Item(SqlQueryText.ColBzType()))
                        End Select
                    End If
                Next

                ' After the last row stdNum is one past the rows read; for example, three rows
                ' leave it at 4.
                stdNum += 1
            End While
            ' A value below 2 means no row was read even though the count was at least 1; the loop
            ' below then runs zero times, so 10000 is the result.
            If stdNum < 2 Then
                LoadHoopStops = 10000
            End If
            ' The reader is closed after every row has been read and before any LoadSolids call
            ' begins.
            dr.Close()

            ' The loop covers only the rows actually read, and each LoadSolids call receives that
            ' row's HoopCount from AryHoopCount as its parent counter; records with Num of 0 or
            ' less load no solids.
            For i = 1 To stdNum - 1
                'Solidデータの読込
                If SStpHoop(i).Num > 0 Then
                    ' The loop stops at the first LoadSolids call that fails, and its code is
                    ' returned.
                    LoadHoopStops = LoadSolids(UseLKind, DString, DetailNo, AryHoopCount(i), SStpHoop(i).Solids)
                    If LoadHoopStops <> 0 Then Exit For
                End If
            Next

        Catch ex As SQLiteException
            ' Returned without setting `_lastErrorMessage`, matching the insert methods.
            LoadHoopStops = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            LoadHoopStops = 10000
        Finally
            ' If an exception is thrown before the Close above, the reader is still open, so it is
            ' closed here.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
    End Function

#End Region


End Class
