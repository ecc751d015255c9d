' Copies three-dimensional polygon and detail data between 1-based in-memory arrays and SQLite
' tables, all through the shared command object _command. Writers build one INSERT text from
' SqlQueryText fragments and run it once per array element with freshly added parameters. Readers
' build a SELECT by appending the integer key to the query text, then fill a caller- or self-sized
' array by column name. LoadSolids reads the solid rows and then calls LoadPoints once per solid,
' and WriteDetail3DArray writes the detail rows and each row's child structures. Every function
' returns 0 on success, the SQLiteException error code, or 10000 for any other exception or an
' empty result.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

#Region "展開寸法データテーブル関連"
    ''' <summary>
    ''' 三次元ポリゴンテーブルへの詳細配列データ書込み関数
    ''' </summary>
    ''' <param name="DetailKey">書込み対象親レコード番号</param>
    ''' <param name="DetailFlag">書込み対象詳細種別</param>
    ''' <param name="Polygonss">三次元ポリゴン配列</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks></remarks>
    Private Function InsertPolygonPoints(ByVal DetailKey As Integer,
                                         ByVal DetailFlag As Integer,
                                         ByVal Polygonss() As FileFormat.Polygon3DArrayxStructure.Polygon3DPoint) As Integer

        Dim cmdtext As String
        Dim i As Integer
        Dim retc As Integer

        retc = 0
        If Polygonss Is Nothing Then
            InsertPolygonPoints = retc
            Exit Function
        End If
        ' Element 0 is never written, so an array whose only element is index 0 counts as empty
        ' and returns 0 with nothing inserted.
        If UBound(Polygonss) < 1 Then
            InsertPolygonPoints = retc
            Exit Function
        End If

        '三次元ポリゴンレコード書き込み
        cmdtext = SqlQueryText.InsertPolygon3D
        ' Columns are appended in the same order as their value placeholders after SqlValues;
        ' adding a field means adding a column, a value placeholder and a parameter.
        cmdtext = cmdtext & SqlQueryText.ColKey
        cmdtext = cmdtext & SqlQueryText.ColDetailKey
        cmdtext = cmdtext & SqlQueryText.ColPointNo
        cmdtext = cmdtext & SqlQueryText.ColPointX
        cmdtext = cmdtext & SqlQueryText.ColPointY
        cmdtext = cmdtext & SqlQueryText.ColPointZ
        cmdtext = cmdtext & SqlQueryText.SqlValues
        cmdtext = cmdtext & SqlQueryText.ValKey
        cmdtext = cmdtext & SqlQueryText.ValDetailKey
        cmdtext = cmdtext & SqlQueryText.ValPointNo
        cmdtext = cmdtext & SqlQueryText.ValPointX
        cmdtext = cmdtext & SqlQueryText.ValPointY
        cmdtext = cmdtext & SqlQueryText.ValPointZ

        Try
            ' The array index i is stored as PointNo, so point numbers in the table start at 1 and
            ' follow array order.
            For i = 1 To UBound(Polygonss)

                ' The parameters are cleared on every pass because _command is shared with the
                ' other methods and still holds the previous element's values.
                _command.Parameters.Clear()
                ' DetailKey is bound to PrmKey and DetailFlag to PrmDetailKey.
                _command.Parameters.Add(SqlQueryText.PrmKey, DbType.Int32).Value = DetailKey
                _command.Parameters.Add(SqlQueryText.PrmDetailKey, DbType.Int32).Value = DetailFlag
                _command.Parameters.Add(SqlQueryText.PrmPointNo, DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.PrmPointX, DbType.Double).Value = Polygonss(i).x
                _command.Parameters.Add(SqlQueryText.PrmPointY, DbType.Double).Value = Polygonss(i).y
                _command.Parameters.Add(SqlQueryText.PrmPointZ, DbType.Double).Value = Polygonss(i).z
                _command.CommandText = cmdtext

                ' ExecuteNonQuery returns the affected row count, and a positive count is mapped
                ' to 0 so that success reads as 0; the loop goes on to the next point either way.
                retc = _command.ExecuteNonQuery

                If retc > 0 Then
                    retc = 0
                End If
            Next

        Catch ex As SQLiteException

            ' A SQLite failure ends the loop and returns the provider's error code;
            ' _lastErrorMessage is left unchanged on this path.
            retc = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            ' Any other exception keeps its message in _lastErrorMessage and returns the generic
            ' code 10000.
            retc = 10000

        End Try

        InsertPolygonPoints = retc

    End Function

    ''' <summary>
    ''' ３次元ポリゴンレコード読み込み
    ''' </summary>
    ''' <param name="DetailKey">書込み親レコードキー</param>
    ''' <param name="Teks">読み込みポリゴン端点情報配列</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks></remarks>
    Private Function LoadConnects(ByVal DetailKey As Integer, ByRef Teks() As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect) As Integer

        Dim cmdtext As String
        Dim myReader As SQLiteDataReader = Nothing
        Dim i As Integer, j As Integer
        Dim retc As Integer

        retc = 0

        'ポリゴン数読み込み
        j = GetRecordNumber(SqlQueryText.TblPolygon3DConnect, SqlQueryText.WhereConnectKey & CStr(DetailKey))
        'レコード無し
        If j <= 0 Then
            ' With no rows, Teks is reset to a single unused element 0 and success is returned;
            ' the other loaders return 10000 when they find no rows.
            ReDim Teks(0)
            LoadConnects = 0
            Exit Function
        End If

        ' The array is sized to the row count plus one, so indices 1 to j hold records and index 0
        ' stays unused; for example, 3 rows give Teks(3) with 4 slots.
        ReDim Teks(j)

        For i = 1 To j
            ' Each slot gets a fresh instance before any field is assigned to it.
            Teks(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect
        Next

        'データ読み込み
        cmdtext = SqlQueryText.SelectConnectByKey & CStr(DetailKey)
        ' j is reused from the row count as the 1-based write index.
        j = 1

        Try

            ' The key is concatenated into the SQL text rather than bound as a parameter; because
            ' DetailKey is an Integer, the appended text is only digits and an optional sign.
            _command.CommandText = cmdtext

            myReader = _command.ExecuteReader()

            Do
                'レコード読み込み
                myReader.Read()

                If Not myReader.HasRows Then
                    Exit Do
                End If

                ' Columns are matched by name, so their order in the SELECT does not matter;
                ' unknown columns are ignored, and a NULL column leaves the field at its current
                ' value.
                For i = 0 To myReader.FieldCount - 1

                    If Not myReader.IsDBNull(i) Then

                        Select Case myReader.GetName(i)

                            Case SqlQueryText.FieldPartIndex   'ポリゴン番号取得

                                Teks(j).PartIndex = CInt(myReader(SqlQueryText.FieldPartIndex))

                            Case SqlQueryText.FieldConnectHaiRec   'ポタゴントップポイントレコード番号取得

                                Teks(j).ConnectHaiRec = CInt(myReader(SqlQueryText.FieldConnectHaiRec))

                        End Select

                    End If

                Next
                ' After the loop, j is one more than the number of rows read, so a value below 2
                ' means that no row was read.
                j = j + 1

            Loop

            ' This can happen even though the count was positive, for example when the rows
            ' disappear between GetRecordNumber and the SELECT.
            If j < 2 Then
                retc = 10000
            End If

            ' The explicit close is for the normal path, and Finally closes the reader when an
            ' exception skipped this line.
            myReader.Close()

        Catch ex As SQLiteException

            retc = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            retc = 10000

        Finally
            ' The reader is always closed before returning, because the shared _command must be
            ' free for the next reader, such as the one in LoadPoints.
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
        End Try

        LoadConnects = retc

    End Function

    ''' <summary>
    ''' 3次元ポリゴンレコード読み込み関数
    ''' </summary>
    ''' <param name="DetailKey">読み込み対象レコードキー</param>
    ''' <param name="Polygonss">ポリゴン配列</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks></remarks>
    Private Function LoadSolids(ByVal DetailKey As Integer, ByRef Polygonss() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid) As Integer

        Dim cmdtext As String
        Dim myReader As SQLiteDataReader = Nothing
        Dim i As Integer, j As Integer
        Dim retc As Integer

        retc = 0

        'データ読み込み
        cmdtext = SqlQueryText.SelectPolygon3DByDetailKey & CStr(DetailKey)

        Try

            _command.CommandText = cmdtext

            ' Polygonss is not resized here, so the caller must supply at least one more element
            ' than there are rows; writing past the end raises an exception that is returned as
            ' 10000.
            myReader = _command.ExecuteReader()

            j = 1
            Do
                'レコード読み込み
                myReader.Read()

                If Not myReader.HasRows Then
                    Exit Do
                End If

                For i = 0 To myReader.FieldCount - 1

                    If Not myReader.IsDBNull(i) Then

                        Select Case myReader.GetName(i)

                            Case SqlQueryText.FieldPointNum    'ポイント数取得

                                Polygonss(j).PointNum = CInt(myReader(SqlQueryText.FieldPointNum))

                            Case SqlQueryText.FieldPointFlag    'ポリゴン商品に付随する

                                Polygonss(j).PointFlag = CDbl(myReader(SqlQueryText.FieldPointFlag))

                            Case SqlQueryText.FieldPointNot    '使用するしないフラグ

                                Polygonss(j).PointNot = CBool(myReader(SqlQueryText.FieldPointNot))

                        End Select

                    End If

                Next
                j = j + 1

            Loop

            ' When no solid row is read, the loop below does not run, so 10000 is what the
            ' function returns.
            If j < 2 Then
                retc = 10000
            End If

            ' The reader is closed before LoadPoints is called, since LoadPoints opens its own
            ' reader on the same _command.
            myReader.Close()

            ' The For bounds are evaluated once, so reusing j in the inner loop does not change
            ' the number of solids visited; solid i is read from row i.
            For i = 1 To j - 1
                Dim tmppntno As Integer
                ' A PointNum of -1 is read as 4 points.
                If Polygonss(i).PointNum = -1 Then
                    tmppntno = 4
                Else
                    tmppntno = Polygonss(i).PointNum
                End If
                ' Solids with fewer than 2 points, including 0, 1 and negative values other than
                ' -1, get no Points array and no point read.
                If tmppntno > 1 Then
                    ' Points is sized tmppntno plus one so that indices 1 to tmppntno are used;
                    ' for example, PointNum -1 gives tmppntno 4, so Points(4) has 5 slots and
                    ' points 1 to 4 are filled.
                    ReDim Polygonss(i).Points(tmppntno)

                    For j = 1 To tmppntno
                        Polygonss(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint
                    Next

                    ' The solid's array index i is passed as the PolygonKey, so point rows are
                    ' found by DetailKey plus the solid's position. The first non-zero result
                    ' stops the loading of the remaining solids.
                    retc = LoadPoints(DetailKey, i, Polygonss(i).Points)
                    If retc <> 0 Then Exit For
                End If
            Next

        Catch ex As SQLiteException

            retc = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            retc = 10000

        Finally
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
        End Try

        LoadSolids = retc

    End Function

    ''' <summary>
    ''' 3次元ポリゴンポイントレコード読み込み関数
    ''' </summary>
    ''' <param name="DetailKey">詳細レコード位置</param>
    ''' <param name="PolygonKey">書込み対象親レコードキー</param>
    ''' <param name="Polygonss">読込みポリゴンポイント数</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks></remarks>
    Private Function LoadPoints(ByVal DetailKey As Integer,
                                ByVal PolygonKey As Integer,
                                ByRef Polygonss() As FileFormat.Polygon3DArrayxStructure.Polygon3DPoint) As Integer

        Dim cmdtext As String
        Dim myReader As SQLiteDataReader = Nothing
        Dim i As Integer, j As Integer
        Dim retc As Integer

        retc = 0

        'データ読み込み
        cmdtext = SqlQueryText.SelectPolygon3DByKey & CStr(DetailKey) & SqlQueryText.AndPolygonKey & CStr(PolygonKey)

        Try

            _command.CommandText = cmdtext

            ' The target array must already be sized by the caller, as LoadSolids does. More rows
            ' than slots raise an exception that returns 10000; fewer rows leave the extra slots
            ' at their initial values.
            myReader = _command.ExecuteReader()

            j = 1
            Do
                'レコード読み込み
                myReader.Read()

                If Not myReader.HasRows Then
                    Exit Do
                End If

                For i = 0 To myReader.FieldCount - 1

                    If Not myReader.IsDBNull(i) Then

                        Select Case myReader.GetName(i)

                            Case SqlQueryText.FieldPointX    '部品配置座標X軸

                                Polygonss(j).x = CDbl(myReader(SqlQueryText.FieldPointX))

                            Case SqlQueryText.FieldPointY    '部品配置座標Y軸

                                Polygonss(j).y = CDbl(myReader(SqlQueryText.FieldPointY))

                            Case SqlQueryText.FieldPointZ    '部品配置座標Z軸

                                Polygonss(j).z = CDbl(myReader(SqlQueryText.FieldPointZ))

                        End Select

                    End If

                Next
                j = j + 1

            Loop

            ' Returns 10000 when the polygon has no point rows, which in turn stops LoadSolids.
            If j < 2 Then
                retc = 10000
            End If

            myReader.Close()

        Catch ex As SQLiteException

            retc = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            retc = 10000

        Finally
            ' The reader is closed on every path so the shared _command can be reused.
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
        End Try

        LoadPoints = retc

    End Function

    'ポリゴン 3 ＤＣＯＮＮＥＣＴデータ描画テーブル書込み
    Private Function WritePolygonAndDetailArrays(Optional Flag As Boolean = True) As Integer

        ' When Flag is False, the polygon array is left alone and the function value starts at 0.
        If Flag Then
            'ポリゴン配列初期化
            ReDim JobData.PolygonArray(0)
            ' The polygon array is reduced to a single element 0, which the writers treat as an
            ' empty array.
            JobData.PolygonArray(0) = New FileFormat.Polygon3DArrayxStructure()

            WritePolygonAndDetailArrays = WritePolygon3DArray(JobData.PolygonArray)
        End If

        ReDim JobData.DetailArray(0)

        ' The detail array is reset the same way and written with Flag 0, so WriteDetail3DArray
        ' still runs its header and record writes and inserts no detail rows.
        JobData.DetailArray(0) = New FileFormat.Detail3DArrayxStructure()

        ' Return codes are combined with a bitwise Or, so only zero versus non-zero is meaningful;
        ' for example, 10000 Or 0 gives 10000, but codes 1 and 2 would combine into 3.
        WritePolygonAndDetailArrays = WritePolygonAndDetailArrays Or WriteDetail3DArray(0, JobData.DetailArray)

    End Function

    ''' <summary>
    ''' 三次元詳細ポリゴンデータテーブル書込み関数
    ''' </summary>
    ''' <param name="Flag">書込み対象区分（０：全データ　１～：書込み対象区分指定）</param>
    ''' <param name="Detail3Ddata">書込み三次元継手詳細配列</param>
    ''' <returns>エラーコード</returns>
    ''' <remarks></remarks>
    Public Function WriteDetail3DArray(ByVal Flag As Integer, ByVal Detail3Ddata() As FileFormat.Detail3DArrayxStructure) As Integer

        Dim i As Integer
        Dim cmdtext As String
        Dim retc As Integer

        retc = 0

        ' With AutoAccess set, the connection is opened for this call and closed again on each
        ' exit path below.
        If AutoAccess Then
            Open()
        End If

        ' These nine writes run before the empty-array checks, so they run even when Detail3Ddata
        ' is empty; their return values are discarded.
        WriteRecordFields(Flag)
        WriteRecordExtras(Flag)
        WriteRecordTail(Flag)
        WriteCounterRecord(Flag)
        WriteLinkRecord(Flag)
        SaveHeader(Flag)
        SaveSummary(Flag)
        SaveDetailHeader(Flag)
        SaveFooter(Flag)

        ' An empty or null array returns 0 without calling UpdateJobInfo and without touching
        ' _succeeded.
        If Detail3Ddata Is Nothing Then
            If AutoAccess Then
                Close()
            End If
            WriteDetail3DArray = retc
            Exit Function
        End If
        If UBound(Detail3Ddata) < 1 Then
            If AutoAccess Then
                Close()
            End If
            WriteDetail3DArray = retc
            Exit Function
        End If

        '三次元詳細部品情報レコード書き込み
        cmdtext = SqlQueryText.InsertDetail3D
        ' Columns and their matching Val placeholders after SqlValues must stay in the same order.
        cmdtext = cmdtext & SqlQueryText.ColKey
        cmdtext = cmdtext & SqlQueryText.ColBzType
        cmdtext = cmdtext & SqlQueryText.ColFugo
        cmdtext = cmdtext & SqlQueryText.ColStartX
        cmdtext = cmdtext & SqlQueryText.ColStartY
        cmdtext = cmdtext & SqlQueryText.ColStartZ
        cmdtext = cmdtext & SqlQueryText.ColHoCode
        cmdtext = cmdtext & SqlQueryText.ColEndX
        cmdtext = cmdtext & SqlQueryText.ColEndY
        cmdtext = cmdtext & SqlQueryText.ColEndZ
        cmdtext = cmdtext & SqlQueryText.ColStPosX
        cmdtext = cmdtext & SqlQueryText.ColStPosY
        cmdtext = cmdtext & SqlQueryText.ColStPosZ
        cmdtext = cmdtext & SqlQueryText.ColEdPosX
        cmdtext = cmdtext & SqlQueryText.ColEdPosY
        cmdtext = cmdtext & SqlQueryText.ColEdPosZ
        cmdtext = cmdtext & SqlQueryText.ColXVecX
        cmdtext = cmdtext & SqlQueryText.ColXVecY
        cmdtext = cmdtext & SqlQueryText.ColXVecZ
        cmdtext = cmdtext & SqlQueryText.ColYVecX
        cmdtext = cmdtext & SqlQueryText.ColYVecY
        cmdtext = cmdtext & SqlQueryText.ColYVecZ
        cmdtext = cmdtext & SqlQueryText.ColStationName1
        cmdtext = cmdtext & SqlQueryText.ColStationName2
        cmdtext = cmdtext & SqlQueryText.ColStationName3
        cmdtext = cmdtext & SqlQueryText.ColHaiRec
        cmdtext = cmdtext & SqlQueryText.ColShapeCode
        cmdtext = cmdtext & SqlQueryText.ColDanm1BB
        cmdtext = cmdtext & SqlQueryText.ColDanm1DD
        cmdtext = cmdtext & SqlQueryText.ColDanm2BB
        cmdtext = cmdtext & SqlQueryText.ColDanm2DD
        cmdtext = cmdtext & SqlQueryText.ColDanm3BB
        cmdtext = cmdtext & SqlQueryText.ColDanm3DD
        cmdtext = cmdtext & SqlQueryText.ColBoundaryTop
        cmdtext = cmdtext & SqlQueryText.ColBoundaryBtm
        cmdtext = cmdtext & SqlQueryText.ColBoundaryLft
        cmdtext = cmdtext & SqlQueryText.ColBoundaryRgt
        cmdtext = cmdtext & SqlQueryText.ColHoopStpN
        cmdtext = cmdtext & SqlQueryText.ColShukinN
        cmdtext = cmdtext & SqlQueryText.ColPanelN
        cmdtext = cmdtext & SqlQueryText.SqlValues
        cmdtext = cmdtext & SqlQueryText.ValKey
        cmdtext = cmdtext & SqlQueryText.ValBzType
        cmdtext = cmdtext & SqlQueryText.ValFugo
        cmdtext = cmdtext & SqlQueryText.ValStartX
        cmdtext = cmdtext & SqlQueryText.ValStartY
        cmdtext = cmdtext & SqlQueryText.ValStartZ
        cmdtext = cmdtext & SqlQueryText.ValHoCode
        cmdtext = cmdtext & SqlQueryText.ValEndX
        cmdtext = cmdtext & SqlQueryText.ValEndY
        cmdtext = cmdtext & SqlQueryText.ValEndZ
        cmdtext = cmdtext & SqlQueryText.ValStPosX
        cmdtext = cmdtext & SqlQueryText.ValStPosY
        cmdtext = cmdtext & SqlQueryText.ValStPosZ
        cmdtext = cmdtext & SqlQueryText.ValEdPosX
        cmdtext = cmdtext & SqlQueryText.ValEdPosY
        cmdtext = cmdtext & SqlQueryText.ValEdPosZ
        cmdtext = cmdtext & SqlQueryText.ValXVecX
        cmdtext = cmdtext & SqlQueryText.ValXVecY
        cmdtext = cmdtext & SqlQueryText.ValXVecZ
        cmdtext = cmdtext & SqlQueryText.ValYVecX
        cmdtext = cmdtext & SqlQueryText.ValYVecY
        cmdtext = cmdtext & SqlQueryText.ValYVecZ
        cmdtext = cmdtext & SqlQueryText.ValStationName1
        cmdtext = cmdtext & SqlQueryText.ValStationName2
        cmdtext = cmdtext & SqlQueryText.ValStationName3
        cmdtext = cmdtext & SqlQueryText.ValHaiRec
        cmdtext = cmdtext & SqlQueryText.ValShapeCode
        cmdtext = cmdtext & SqlQueryText.ValDanm1BB
        cmdtext = cmdtext & SqlQueryText.ValDanm1DD
        cmdtext = cmdtext & SqlQueryText.ValDanm2BB
        cmdtext = cmdtext & SqlQueryText.ValDanm2DD
        cmdtext = cmdtext & SqlQueryText.ValDanm3BB
        cmdtext = cmdtext & SqlQueryText.ValDanm3DD
        cmdtext = cmdtext & SqlQueryText.ValBoundaryTop
        cmdtext = cmdtext & SqlQueryText.ValBoundaryBtm
        cmdtext = cmdtext & SqlQueryText.ValBoundaryLft
        cmdtext = cmdtext & SqlQueryText.ValBoundaryRgt
        cmdtext = cmdtext & SqlQueryText.ValHoopStpN
        cmdtext = cmdtext & SqlQueryText.ValShukinN
        cmdtext = cmdtext & SqlQueryText.ValPanelN

        Try
            For i = 1 To UBound(Detail3Ddata)
                ' A Flag above 0 writes only elements whose BzType equals Flag, while 0 or a
                ' negative value writes all elements. With Flag 2, an element with BzType 3 is
                ' skipped but its index is not reused, so the keys stay equal to the array
                ' indices.
                If Flag > 0 And Flag <> Detail3Ddata(i).BzType Then
                    Continue For
                End If
                _command.Parameters.Clear()
                ' The key is the array index i, and the child writers below receive the same i,
                ' which links their records to this row.
                _command.Parameters.Add(SqlQueryText.PrmKey, DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.PrmBzType, DbType.Int16).Value = Detail3Ddata(i).BzType
                _command.Parameters.Add(SqlQueryText.PrmFugo, DbType.String).Value = Detail3Ddata(i).Fugo
                _command.Parameters.Add(SqlQueryText.PrmStartX, DbType.Int16).Value = Detail3Ddata(i).StartX
                _command.Parameters.Add(SqlQueryText.PrmStartY, DbType.Int16).Value = Detail3Ddata(i).StartY
                _command.Parameters.Add(SqlQueryText.PrmStartZ, DbType.Int16).Value = Detail3Ddata(i).StartZ
                _command.Parameters.Add(SqlQueryText.PrmHoCode, DbType.Int16).Value = Detail3Ddata(i).HoCode
                _command.Parameters.Add(SqlQueryText.PrmEndX, DbType.Int16).Value = Detail3Ddata(i).EndX
                _command.Parameters.Add(SqlQueryText.PrmEndY, DbType.Int16).Value = Detail3Ddata(i).EndY
                _command.Parameters.Add(SqlQueryText.PrmEndZ, DbType.Int16).Value = Detail3Ddata(i).EndZ
                _command.Parameters.Add(SqlQueryText.PrmStPosX, DbType.Double).Value = Detail3Ddata(i).StPos.X
                _command.Parameters.Add(SqlQueryText.PrmStPosY, DbType.Double).Value = Detail3Ddata(i).StPos.Y
                _command.Parameters.Add(SqlQueryText.PrmStPosZ, DbType.Double).Value = Detail3Ddata(i).StPos.Z
                _command.Parameters.Add(SqlQueryText.PrmEdPosX, DbType.Double).Value = Detail3Ddata(i).EdPos.X
                _command.Parameters.Add(SqlQueryText.PrmEdPosY, DbType.Double).Value = Detail3Ddata(i).EdPos.Y
                _command.Parameters.Add(SqlQueryText.PrmEdPosZ, DbType.Double).Value = Detail3Ddata(i).EdPos.Z
                _command.Parameters.Add(SqlQueryText.PrmXVecX, DbType.Double).Value = Detail3Ddata(i).XVec.X
                _command.Parameters.Add(SqlQueryText.PrmXVecY, DbType.Double).Value = Detail3Ddata(i).XVec.Y
                _command.Parameters.Add(SqlQueryText.PrmXVecZ, DbType.Double).Value = Detail3Ddata(i).XVec.Z
                _command.Parameters.Add(SqlQueryText.PrmYVecX, DbType.Double).Value = Detail3Ddata(i).YVec.X
                _command.Parameters.Add(SqlQueryText.PrmYVecY, DbType.Double).Value = Detail3Ddata(i).YVec.Y
                _command.Parameters.Add(SqlQueryText.PrmYVecZ, DbType.Double).Value = Detail3Ddata(i).YVec.Z
                _command.Parameters.Add(SqlQueryText.PrmStationName1, DbType.String).Value = Detail3Ddata(i).StationName1
                _command.Parameters.Add(SqlQueryText.PrmStationName2, DbType.String).Value = Detail3Ddata(i).StationName2
                _command.Parameters.Add(SqlQueryText.PrmStationName3, DbType.String).Value = Detail3Ddata(i).StationName3
                _command.Parameters.Add(SqlQueryText.PrmHaiRec, DbType.Int16).Value = Detail3Ddata(i).HaiRec
                _command.Parameters.Add(SqlQueryText.PrmShapeCode, DbType.Int16).Value = Detail3Ddata(i).ShapeCode
                ' Danm is read at indices 1 to 3, so every written element needs a Danm array of
                ' at least 4 slots; otherwise an exception returns 10000.
                _command.Parameters.Add(SqlQueryText.PrmDanm1BB, DbType.Double).Value = Detail3Ddata(i).Danm(1).BB
                _command.Parameters.Add(SqlQueryText.PrmDanm1DD, DbType.Double).Value = Detail3Ddata(i).Danm(1).DD
                _command.Parameters.Add(SqlQueryText.PrmDanm2BB, DbType.Double).Value = Detail3Ddata(i).Danm(2).BB
                _command.Parameters.Add(SqlQueryText.PrmDanm2DD, DbType.Double).Value = Detail3Ddata(i).Danm(2).DD
                _command.Parameters.Add(SqlQueryText.PrmDanm3BB, DbType.Double).Value = Detail3Ddata(i).Danm(3).BB
                _command.Parameters.Add(SqlQueryText.PrmDanm3DD, DbType.Double).Value = Detail3Ddata(i).Danm(3).DD
                _command.Parameters.Add(SqlQueryText.PrmBoundaryTop, DbType.Int16).Value = Detail3Ddata(i).Boundary.Top
                _command.Parameters.Add(SqlQueryText.PrmBoundaryBtm, DbType.Int16).Value = Detail3Ddata(i).Boundary.Btm
                _command.Parameters.Add(SqlQueryText.PrmBoundaryLft, DbType.Int16).Value = Detail3Ddata(i).Boundary.Lft
                _command.Parameters.Add(SqlQueryText.PrmBoundaryRgt, DbType.Int16).Value = Detail3Ddata(i).Boundary.Rgt
                _command.Parameters.Add(SqlQueryText.PrmHoopStpN, DbType.Int16).Value = Detail3Ddata(i).HoopStpN
                _command.Parameters.Add(SqlQueryText.PrmShukinN, DbType.Int16).Value = Detail3Ddata(i).ShukinN
                _command.Parameters.Add(SqlQueryText.PrmPanelN, DbType.Int16).Value = Detail3Ddata(i).PanelN
                _command.CommandText = cmdtext

                ' A positive row count is mapped to 0 so that the child writes start from a
                ' success value.
                retc = _command.ExecuteNonQuery

                If retc > 0 Then
                    retc = 0
                End If
                '帯筋配置２レコード書き込み
                If Detail3Ddata(i).HoopStps IsNot Nothing Then
                    ' SaveHoopStructures is used both for hoops here and for panels below, with a
                    ' different kind constant for each.
                    retc = SaveHoopStructures(Detail3Ddata(i).BzType, i, SqlQueryText.KindHoopStp, Detail3Ddata(i).HoopStps)
                    ' The first failing child write stops all remaining elements. This method
                    ' opens no transaction, so rows already inserted stay in place.
                    If retc <> 0 Then Exit For
                End If
                '主鉄筋レコード書き込み
                If Detail3Ddata(i).Shukins IsNot Nothing Then
                    retc = SaveShukinStructures(Detail3Ddata(i).BzType, i, Detail3Ddata(i).Shukins)
                    If retc <> 0 Then Exit For
                End If
                '副帯筋レコード書き込み
                If Detail3Ddata(i).SubHoopStp IsNot Nothing Then
                    retc = SaveSubHoopStructures(Detail3Ddata(i).BzType, i, Detail3Ddata(i).SubHoopStp)
                    If retc <> 0 Then Exit For
                End If
                '補強プレート配置レコード書き込み
                If Detail3Ddata(i).Panels IsNot Nothing Then
                    retc = SaveHoopStructures(Detail3Ddata(i).BzType, i, SqlQueryText.KindPanel, Detail3Ddata(i).Panels)
                    If retc <> 0 Then Exit For
                End If
                '端子レコード書き込み
                If Detail3Ddata(i).Teks IsNot Nothing Then
                    ' Unlike the other child writers, SaveKisoKuiSubs receives only the index and
                    ' no BzType.
                    retc = SaveKisoKuiSubs(i, Detail3Ddata(i).Teks)
                    If retc <> 0 Then Exit For
                End If

            Next

        Catch ex As SQLiteException

            retc = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            retc = 10000

        End Try

        ' _succeeded is only ever cleared here, never set back to True.
        If retc <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before UpdateJobInfo runs.
        If AutoAccess Then
            Close()
        End If

        If retc = 0 Then
            ' The job information is updated only after a fully successful write of a non-empty
            ' array.
            UpdateJobInfo()
        End If

        WriteDetail3DArray = retc

    End Function

#End Region

End Class
