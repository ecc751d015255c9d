' Stores an array of 3D polygon records in four SQLite tables and reads them back. Writing first
' runs the four table-creation statements. It then inserts each polygon from array slot 1 upward,
' followed by its solids (with their points, through InsertPolygonPoints) and its connections, all
' keyed by the polygon's array position. Reading counts the main table's rows, fills the array
' from one SELECT by column name, closes that reader, then loads each polygon's solids and
' connections. Every statement runs through the shared _command, and both public methods open and
' close the connection themselves only when AutoAccess is set.
Imports System.Data.SQLite
Imports Microsoft.VisualBasic

Partial Public Class DB

#Region "ポリゴン3D ArrayX作成用"
    ''' <summary>
    ''' ポリゴン3D ArrayX 書き込み用
    ''' </summary>
    ''' <param name="Polygon3Ddata"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WritePolygon3DArray(ByVal Polygon3Ddata() As FileFormat.Polygon3DArrayxStructure) As Integer

        ' Stays 0 on success; after the connection is closed, UpdateJobInfo runs only when this
        ' final code equals ERR_OK, and any non-zero code clears _succeeded.
        Dim lRet As Integer = 0

        '2021.09.04 「DB_Polygon3Darray.vb」では共通アクセスを利用していたので
        If AutoAccess Then Call Open()

        ' 3Dポリゴン ArrayX "3Dポリゴンテーブル", "3Dポリゴン接続テーブル", "3Dポリゴンソリッドテーブル", "3Dポリゴン点情報テーブル" テーブルを作成
        '   テーブルが既に存在する場合はデータを削除
        Call ExecuteBatchOne()
        ' The tables are prepared in the order polygon, connection, solid, point; the Boolean each
        ' helper returns is discarded, so the write goes on regardless.
        Call ExecuteBatchThree()
        Call ExecuteBatchTwo()
        Call ExecuteBatchFour()

        ' Slot 0 is never written, so a Nothing array or one holding only slot 0 returns 0 here,
        ' after the table preparation above has already run.
        If Polygon3Ddata Is Nothing OrElse UBound(Polygon3Ddata) < 1 Then
            If AutoAccess Then Call Close()
            Return lRet
        End If

        '
        '   一括削除やトランザクション管理は一番上位関数で行っているので、
        '   ここではTruncate等は実行しない
        '

        '2022.12.20 「Downcast」対応
        Dim insStr As String =
                BDD.Polygon3D_TBL_INSERT_SQL_FLD_STR & ' 3Dポリゴン ArrayX "3Dポリゴンテーブル" INSERT文
                BDD.CMN_INSERT_SET_SQL_ORG_REF &       ' Ref 20220712
                BDD.Polygon3D_TBL_INSERT_SQL_VALUE_STR

        ' The INSERT text is built once from three BDD parts, with the shared
        ' CMN_INSERT_SET_SQL_ORG_REF fragment between the field part and the value part, and is
        ' reused for every polygon.
        Try
            ' For an array declared (3), polygons 1, 2 and 3 become rows with Index 1, 2 and 3,
            ' and slot 0 is skipped.
            For i As Integer = 1 To UBound(Polygon3Ddata)
                With Polygon3Ddata(i)
                    ' Clearing is needed on every pass because SaveSolids and SaveConnects leave
                    ' their own parameters on the same _command.
                    _command.Parameters.Clear()
                    '
                    _command.Parameters.Add(ArrayXBase.Index, DbType.Int32).Value = i ' インデックス（数値型、長整数型）
                    _command.Parameters.Add(BDD.LineID, DbType.Int16).Value = .LineID
                    _command.Parameters.Add(BDD.SolidNum, DbType.Int16).Value = .SolidNum ' ソリッド数（数値型、長整数型）
                    _command.Parameters.Add(BDD.SakuzuFlag, DbType.Int16).Value = .SakuzuFlag
                    _command.Parameters.Add(BDD.Kai1, DbType.Int16).Value = .FloorStart
                    _command.Parameters.Add(BDD.Kai2, DbType.Int16).Value = .FloorEnd
                    _command.Parameters.Add(BDD.HaiFile, DbType.String).Value = .HaiFile ' 配置形状ファイル（文字型、可変長文字列）
                    _command.Parameters.Add(BDD.HaiRec, DbType.Int32).Value = .HaiRec
                    _command.Parameters.Add(BDD.Det3dRec, DbType.Int32).Value = .Det3DRec
                    _command.Parameters.Add(BDD.StaFile, DbType.String).Value = .StaFile
                    _command.Parameters.Add(BDD.StaRec, DbType.Int32).Value = .StaRec
                    '
                    _command.Parameters.Add(BDD.Buzai1, DbType.Double).Value = .Buzai1 ' 部材1（数値型、倍精度浮動小数点型）
                    ' MarkID is stored under the FgoID column, and ReadPolygon3DArray maps that
                    ' column back to MarkID.
                    _command.Parameters.Add(BDD.FgoID, DbType.Int32).Value = .MarkID ' 柱脚図ID（数値型、長整数型）
                    _command.Parameters.Add(BDD.FgoName, DbType.String).Value = .FgoName ' 柱脚図ID（文字型、可変長文字列）
                    _command.Parameters.Add(BDD.Buzai2, DbType.Double).Value = .Buzai2 ' 部材1（数値型、倍精度浮動小数点型）
                    '
                    _command.Parameters.Add(BDD.SinSx, DbType.Double).Value = .SinSx
                    _command.Parameters.Add(BDD.SinSy, DbType.Double).Value = .SinSy
                    _command.Parameters.Add(BDD.SinSz, DbType.Double).Value = .SinSz
                    '
                    _command.Parameters.Add(BDD.SinEx, DbType.Double).Value = .SinEx
                    _command.Parameters.Add(BDD.SinEy, DbType.Double).Value = .SinEy
                    _command.Parameters.Add(BDD.SinEz, DbType.Double).Value = .SinEz
                    '           F.A.II対応
                    _command.Parameters.Add(BDD.GUID, DbType.String).Value = .GUID
                    _command.Parameters.Add(BDD.ShapeType, DbType.Int16).Value = .ShapeType '形状タイプ
                    ' SQL文にパラメータセット
                    _command.CommandText = insStr
                    lRet = _command.ExecuteNonQuery()
                    ' A positive affected count is folded to 0, but SaveSolids overwrites the
                    ' value right after, so only the child saves decide the loop's outcome.
                    If lRet > 0 Then
                        lRet = 0
                    End If

                    ' 3Dポリゴンソリッドテーブル
                    lRet = SaveSolids(i, .Solids)
                    ' SaveSolids also writes each solid's point rows, so a failure in any solid or
                    ' point insert ends the loop here.
                    If lRet <> 0 Then Exit For
                    ' 3Dポリゴン点情報テーブル
                    '       Polygon3DSolidから「接続する配置形状」も登録するので
                    '       SaveSolids() 内部で実施
                    '2019.10.07 W.OFFSET対応 START
                    ' 3Dポリゴン接続テーブル
                    lRet = SaveConnects(i, .Connect)
                    ' Connections are saved only after all solids of the same polygon succeeded.
                    If lRet <> 0 Then Exit For
                    '2019.10.07 W.OFFSET対応 END
                End With
            Next i

        Catch ex As SQLiteException
            ' SQLite failures return the provider's error code; other exceptions record their
            ' message in _lastErrorMessage and return 10000.
            lRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lRet = 10000
        End Try
        ' The loop stops at the first SaveSolids or SaveConnects call that fails, so its code is
        ' returned.
        If lRet <> 0 Then _succeeded = False

        '2021.09.04 「DB_Polygon3Darray.vb」では共通アクセスを利用していたので
        If AutoAccess Then Call Close()
        'トランザクションの利用
        '
        If lRet = ERR_OK Then
            ' 作図情報テーブル更新処理
            Call UpdateJobInfo()  'ArrayX
        End If
        '
        Return lRet

    End Function
#End Region

#Region "ポリゴン3D ArrayX取得用"
    ''' <summary>
    ''' 3Dポリゴン ArrayX "3Dポリゴンテーブル", "3Dポリゴンソリッドテーブル" から
    ''' 3Dポリゴン構造体配列のデータを読み込む
    ''' </summary>
    ''' <param name="Polygon3Ddata">ポリゴン3Dデータ構造体配列</param>
    ''' <returns>ERR_OK / ERR_DB_NODATA / ERR_DB_ERROR / ERR_XXX</returns>
    ''' <remarks></remarks>
    'ArrayX用
    Public Function ReadPolygon3DArray(ByRef Polygon3Ddata() As FileFormat.Polygon3DArrayxStructure) As Integer

        ' Overwritten by the child loads, so it stays 0 only if every load returns 0.
        Dim lRet As Integer = 0

        ' Resets the caller's array to a lone slot 0, which is what the caller gets back when the
        ' table has no rows.
        ReDim Polygon3Ddata(0)

        '2021.09.04 「DB_Polygon3Darray.vb」では共通アクセスを利用していたので
        If AutoAccess Then Call Open()

        ' 3Dポリゴン ArrayX テーブルのレコード件数を取得
        Dim recs As Integer = GetRecordNumber(TBL_Polygon3D_ARRAY, "")  '3Dポリゴン ArrayX "3Dポリゴンテーブル"
        'レコード無し
        If recs < 1 Then
            ' With no rows the method returns ERR_OK, and the array holds only slot 0.
            If AutoAccess Then Call Close()
            Return ERR_OK
        End If

        ' Sized from the count so rows land in slots 1..recs; saties keeps each row's stored Index
        ' value in the matching slot for the solid lookup later.
        ReDim Polygon3Ddata(recs)
        Dim saties(recs) As Integer

        ' Each slot gets a fresh instance before the reader fills it field by field, so a NULL
        ' column leaves that field as the new instance has it.
        For dataIdx As Integer = 1 To recs
            'ポリゴン3Dデータ構造体インスタンス生成
            Polygon3Ddata(dataIdx) = New FileFormat.Polygon3DArrayxStructure()
        Next dataIdx

        '2022.12.20 「Downcast」対応
        ' 選択クエリー
        Dim sqlStr As String = Polygon3D_TBL_SELECT_SQL

        Dim dbReader As SQLiteDataReader = Nothing
        Try
            'SQL設定
            _command.CommandText = sqlStr
            'SQL実行(読込)
            dbReader = _command.ExecuteReader()

            ' recs is reused as the 1-based slot cursor; after n rows it equals n + 1, so three
            ' rows leave it at 4 and the child loop runs i = 1 to 3.
            recs = 1
            ' A row beyond the counted number would index past the array and end in the generic
            ' handler with 10000.
            Do While dbReader.Read()
                '
                For i As Integer = 0 To dbReader.FieldCount - 1
                    ' ヌルデータの場合読込み対象外とする
                    If dbReader.IsDBNull(i) Then Continue For
                    '
                    Select Case dbReader.GetName(i)
                        ' Columns are matched by name, so their order in the SELECT does not
                        ' matter and names not listed here are ignored.
                        Case ArrayXBase.Index           ' インデックス（長整数型）
                            ' Kept in saties rather than in the structure; it becomes the key
                            ' passed to LoadSolids.
                            saties(recs) = dbReader.Item(ArrayXBase.Index)
                        Case BDD.LineID                 'LineID
                            Polygon3Ddata(recs).LineID = dbReader.Item(BDD.LineID)
                        Case BDD.SolidNum               ' ソリッド数（長整数型）
                            Polygon3Ddata(recs).SolidNum = dbReader.Item(BDD.SolidNum)
                        Case BDD.SakuzuFlag             '作図済フラグ
                            Polygon3Ddata(recs).SakuzuFlag = dbReader.Item(BDD.SakuzuFlag)
                        Case BDD.Kai1                   '階1
                            Polygon3Ddata(recs).FloorStart = dbReader.Item(BDD.Kai1)
                        Case BDD.Kai2                   '階2
                            Polygon3Ddata(recs).FloorEnd = dbReader.Item(BDD.Kai2)
                        Case BDD.HaiFile                ' 配置形状ファイル（可変長文字列）
                            Polygon3Ddata(recs).HaiFile = dbReader.Item(BDD.HaiFile)
                        Case BDD.HaiRec                 ' 配置形状レコード（長整数型）
                            Polygon3Ddata(recs).HaiRec = dbReader.Item(BDD.HaiRec)
                        Case BDD.Det3dRec               ' 配置形状レコード（長整数型）
                            Polygon3Ddata(recs).Det3DRec = dbReader.Item(BDD.Det3dRec)
                        Case BDD.StaFile                ' 始点接続杭図A（可変長文字列）
                            Polygon3Ddata(recs).StaFile = dbReader.Item(BDD.StaFile)
                        Case BDD.StaRec                 ' 始点接続杭図Aレコード（長整数型）
                            Polygon3Ddata(recs).StaRec = dbReader.Item(BDD.StaRec)
                        Case BDD.Buzai1                 ' 部材1（倍精度浮動小数点型）
                            Polygon3Ddata(recs).Buzai1 = dbReader.Item(BDD.Buzai1)
                        Case BDD.FgoID                  ' 柱脚図ID（長整数型）
                            Polygon3Ddata(recs).MarkID = dbReader.Item(BDD.FgoID)
                        Case BDD.FgoName                ' 柱脚図ID（可変長文字列）
                            Polygon3Ddata(recs).FgoName = dbReader.Item(BDD.FgoName)
                        Case BDD.Buzai2                 ' 部材1（倍精度浮動小数点型）
                            Polygon3Ddata(recs).Buzai2 = dbReader.Item(BDD.Buzai2)
                        Case BDD.SinSx                  ' 始点座標X（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinSx = dbReader.Item(BDD.SinSx)
                        Case BDD.SinSy                  ' 始点座標Y（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinSy = dbReader.Item(BDD.SinSy)
                        Case BDD.SinSz                     ' 始点座標Z（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinSz = dbReader.Item(BDD.SinSz)
                        Case BDD.SinEx                     ' 終点座標X（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinEx = dbReader.Item(BDD.SinEx)
                        Case BDD.SinEy                     ' 終点座標Y（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinEy = dbReader.Item(BDD.SinEy)
                        Case BDD.SinEz                     ' 終点座標Z（倍精度浮動小数点型）
                            Polygon3Ddata(recs).SinEz = dbReader.Item(BDD.SinEz)
                            '           F.A.II対応
                        Case BDD.GUID
                            Polygon3Ddata(recs).GUID = dbReader.Item(BDD.GUID)
                        Case BDD.ShapeType              'ShapeType
                            Polygon3Ddata(recs).ShapeType = dbReader.Item(BDD.ShapeType)

                    End Select
                Next i
                recs += 1
            Loop

            ' recs still at 1 means the SELECT returned no rows even though the count was at least
            ' 1; this gives 10000, and since the child loop then runs no iterations, that code is
            ' returned.
            If recs < 2 Then
                lRet = 10000
            End If

            ' The reader is closed before the child loads run their own reads; the Finally closes
            ' it only if an exception left it open.
            dbReader.Close()

            ' The loop stops at the first LoadSolids or LoadConnects call that fails, so its code
            ' is returned.
            For i As Integer = 1 To recs - 1
                ' For SolidNum 2, Solids is sized 0..2 and slots 1 and 2 get new instances for
                ' LoadSolids to fill; slot 0 is left empty and no solids are read when SolidNum is
                ' 0 or less.
                If Polygon3Ddata(i).SolidNum > 0 Then
                    ReDim Polygon3Ddata(i).Solids(Polygon3Ddata(i).SolidNum)
                    For nn = 1 To Polygon3Ddata(i).SolidNum
                        Polygon3Ddata(i).Solids(nn) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
                    Next nn
                    ' ソリッドレコードを読み込む
                    lRet = LoadSolids(saties(i), Polygon3Ddata(i).Solids)
                    ' LoadSolids is keyed by the stored Index value from saties(i), while
                    ' LoadConnects below is given the slot number i.
                    If lRet <> 0 Then Exit For
                End If

                '2019.10.07 W.OFFSET対応
                ' 接続レコードを読み込む
                lRet = LoadConnects(i, Polygon3Ddata(i).Connect)
                ' Connections are read for each polygon, even one without solids; the first
                ' failing load ends the loop and its code is returned.
                If lRet <> 0 Then Exit For
            Next i

        Catch ex As SQLiteException
            lRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lRet = 10000
        Finally
            ' The reader is Nothing if ExecuteReader threw, and already closed on the normal path,
            ' so both cases are checked before closing.
            If dbReader IsNot Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
        End Try
        ' Any non-zero code, including the 10000 for an empty SELECT, clears _succeeded.
        If lRet <> 0 Then _succeeded = False

        '2021.09.04 「DB_Polygon3Darray.vb」では共通アクセスを利用していたので
        If AutoAccess Then Call Close()

        Return lRet

    End Function
#End Region

#Region "ポリゴン3D ArrayX テーブル作成"
    ''' <summary>
    ''' 3Dポリゴンテーブル作成（既存の場合はデータ削除）
    ''' </summary>
    Private Function ExecuteBatchOne() As Boolean

        Dim sqlStr As String
        Dim bRet As Boolean = True

        sqlStr = BDD.POL3D_TBL_CREATE_SQL

        Try
            _command.CommandText = sqlStr
            ' The create statement's affected count decides the path: a negative result triggers
            ' DeleteFrom on the polygon table, otherwise the table is left as it is.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TBL_Polygon3D_ARRAY)
            End If
        Catch ex As Exception
            ' An exception from either the create or the delete makes this return False.
            bRet = False
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' 3Dポリゴンソリッドテーブル作成（既存の場合はデータ削除）
    ''' </summary>
    Private Function ExecuteBatchTwo() As Boolean

        Dim sqlStr As String
        Dim bRet As Boolean = True

        sqlStr = BDD.POL3D_SOL_CREATE_SQL

        Try
            _command.CommandText = sqlStr
            ' Same rule as for the polygon table, applied to the solid table.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TBL_POL3D_SOL_ARRAY)
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' 3Dポリゴン接続テーブル作成（既存の場合はデータ削除）
    ''' </summary>
    Private Function ExecuteBatchThree() As Boolean

        Dim sqlStr As String
        Dim bRet As Boolean = True

        sqlStr = BDD.POL3D_CON_CREATE_SQL

        Try
            _command.CommandText = sqlStr
            ' Same rule, applied to the connection table.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TBL_POL3D_CON_ARRAY)
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' 3Dポリゴン点情報テーブル作成（既存の場合はデータ削除）
    ''' </summary>
    Private Function ExecuteBatchFour() As Boolean

        Dim sqlStr As String
        Dim bRet As Boolean = True

        sqlStr = BDD.POL3D_PNT_CREATE_SQL

        Try
            _command.CommandText = sqlStr
            ' Same rule, applied to the point table.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TBL_POL3D_PNT_ARRAY)
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet

    End Function
#End Region

#Region "ポリゴン3D ArrayX 子テーブル書き込み"
    ''' <summary>
    ''' 3Dポリゴン接続テーブル 書き込み
    ''' </summary>
    ''' <param name="polygonIndex">3Dポリゴンのインデックス</param>
    ''' <param name="connects">接続データ配列</param>
    Private Function SaveConnects(ByVal polygonIndex As Integer, ByVal connects() As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect) As Integer

        Dim lRet As Integer = 0

        ' Slot 0 is skipped, so an array holding only slot 0 writes nothing and returns 0.
        If connects Is Nothing OrElse UBound(connects) < 1 Then
            Return lRet
        End If

        Dim insStr As String =
                BDD.POL3D_CON_INSERT_SQL_FLD_STR &     ' 3Dポリゴン接続テーブル INSERT文
                BDD.CMN_INSERT_SET_SQL_ORG_REF &
                BDD.POL3D_CON_INSERT_SQL_VALUE_STR

        Try
            ' ConnectNo is the element's array position, so connects(1..3) become ConnectNo 1, 2
            ' and 3 under the same polygon Index.
            For i As Integer = 1 To UBound(connects)
                ' Cleared because the caller's polygon parameters are still on the shared
                ' _command.
                _command.Parameters.Clear()
                '
                _command.Parameters.Add(ArrayXBase.Index, DbType.Int32).Value = polygonIndex
                _command.Parameters.Add(BDD.ConnectNo, DbType.Int32).Value = i
                _command.Parameters.Add(BDD.PartIndex, DbType.Int16).Value = connects(i).PartIndex
                _command.Parameters.Add(BDD.ConnectHaiRec, DbType.Int32).Value = connects(i).ConnectHaiRec
                ' SQL文にパラメータセット
                _command.CommandText = insStr
                ' Positive counts become 0; the loop does not stop on a returned count, so only
                ' the last insert's result reaches the caller unless an exception is caught.
                lRet = _command.ExecuteNonQuery()
                If lRet > 0 Then
                    lRet = 0
                End If
            Next i

        Catch ex As SQLiteException
            ' Errors come back as codes rather than exceptions, which is how the caller's loop
            ' detects them and stops.
            lRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lRet = 10000
        End Try

        Return lRet

    End Function

    ''' <summary>
    ''' 3Dポリゴンソリッドテーブル 書き込み（点情報も登録）
    ''' </summary>
    ''' <param name="polygonIndex">3Dポリゴンのインデックス</param>
    ''' <param name="solids">ソリッドデータ配列</param>
    Private Function SaveSolids(ByVal polygonIndex As Integer, ByVal solids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid) As Integer

        Dim lRet As Integer = 0

        ' Nothing or an array holding only slot 0 writes no solid or point rows and returns 0.
        If solids Is Nothing OrElse UBound(solids) < 1 Then
            Return lRet
        End If

        Dim insStr As String =
                BDD.POL3D_SOL_INSERT_SQL_FLD_STR &     ' 3Dポリゴンソリッドテーブル INSERT文
                BDD.CMN_INSERT_SET_SQL_ORG_REF &       ' Ref 20220712
                BDD.POL3D_SOL_INSERT_SQL_VALUE_STR

        Try
            ' SolidNo is the array position; each solid's row is inserted first, then its points,
            ' keyed by polygonIndex and that SolidNo.
            For i As Integer = 1 To UBound(solids)
                _command.Parameters.Clear()
                '
                _command.Parameters.Add(ArrayXBase.Index, DbType.Int32).Value = polygonIndex
                _command.Parameters.Add(BDD.SolidNo, DbType.Int32).Value = i
                _command.Parameters.Add(BDD.PointNum, DbType.Int16).Value = solids(i).PointNum
                _command.Parameters.Add(BDD.PointFlag, DbType.Double).Value = solids(i).PointFlag
                _command.Parameters.Add(BDD.PointNot, DbType.Boolean).Value = solids(i).PointNot
                ' SQL文にパラメータセット
                _command.CommandText = insStr
                ' This count is replaced by the point insert's result on the next step, so the
                ' point insert decides whether the loop continues.
                lRet = _command.ExecuteNonQuery()
                If lRet > 0 Then
                    lRet = 0
                End If

                ' 3Dポリゴン点情報テーブル
                lRet = InsertPolygonPoints(polygonIndex, i, solids(i).Points)
                ' The first non-zero code from the point insert stops the remaining solids and is
                ' returned to WritePolygon3DArray.
                If lRet <> 0 Then Exit For
            Next i

        Catch ex As SQLiteException
            ' Same code mapping as the other writers: the SQLite error code, or 10000 with the
            ' message kept in _lastErrorMessage.
            lRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lRet = 10000
        End Try

        Return lRet

    End Function
#End Region

End Class
