Imports GarroLor.Queries

Partial Public Class DB

#Region "KOBOLTST・SiguHoop・SCCSIGP データベース関数"
    '-------------------------------------------------------------------------------
    '　機能：KOBOLTSTデータベース書き込み関数
    '　引数：KOBOLTSTdata    [I] KOBOLTSTデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function WriteKOBOLTST(ByVal KOBOLTSTdata() As FileFormat.KOBOLTSTxStructure) As Integer
        ' stb holds the full insert text. It is built once and reused for every row, and only the
        ' bound parameter values change from row to row.
        Dim stb As String
        ' rn is both the affected count of each insert and the final return code. It starts at 0,
        ' so an empty input reports success.
        Dim rn As Integer = 0

        ' With AutoAccess off, the caller must already have opened the connection and must close
        ' it.
        If AutoAccess = True Then Call Open()
        ' The result is discarded, so the inserts below go ahead whatever the clear returned.
        Call ClearKobolTstTable()  '削除

        'NULLの可能性が有るのは0にする
        If ((KOBOLTSTdata Is Nothing) OrElse (UBound(KOBOLTSTdata) < 1)) Then
            ' The clear above has already run, so a Nothing array, or one whose upper bound is 0
            ' (only the unused element 0), leaves the table emptied and returns 0.
            If AutoAccess = True Then Call Close()
            Return rn
        End If

        ' Each parameter name bound in the loop must match a placeholder in this assembled text. A
        ' mismatch raises a SQLiteException, whose ErrorCode is then returned.
        stb = SqlQueryText.ήѕ
        stb += SqlQueryText.Ος
        stb += SqlQueryText.Οσ
        stb += SqlQueryText.Οτ
        stb += SqlQueryText.Ου
        stb += SqlQueryText.Ξβ
        stb += SqlQueryText.Οφ
        stb += SqlQueryText.cti
        stb += SqlQueryText.Οχ
        stb += SqlQueryText.Οψ
        stb += SqlQueryText.Οω
        stb += SqlQueryText.Οϊ
        stb += SqlQueryText.Ξη
        stb += SqlQueryText.Οϋ

        Try

            ' Each row is a separate insert and no transaction is shown, so rows written before an
            ' exception stay in the table.
            For i As Integer = 1 To UBound(KOBOLTSTdata)
                ' The command object is shared by every method in this class. Parameters from the
                ' previous row or call must be removed before binding.
                _command.Parameters.Clear()
                ' Number is bound as Double, which matches the Double conversion ReadKOBOLTST uses
                ' when reading the same field back.
                _command.Parameters.Add(SqlQueryText.Οό, DbType.String).Value = KOBOLTSTdata(i).BoltMaterial
                _command.Parameters.Add(SqlQueryText.Ού, DbType.Double).Value = KOBOLTSTdata(i).AllowableTension
                _command.Parameters.Add(SqlQueryText.Οώ, DbType.Double).Value = KOBOLTSTdata(i).AllowableShear
                _command.Parameters.Add(SqlQueryText.ΟЁ, DbType.Double).Value = KOBOLTSTdata(i).Number
                _command.Parameters.Add(SqlQueryText.Ξμ, DbType.Double).Value = KOBOLTSTdata(i).YieldStrength
                _command.Parameters.Add(SqlQueryText.ΐќ, DbType.String).Value = KOBOLTSTdata(i).Comment
                _command.CommandText = stb
                ' An affected count of 0 is left as 0. It neither marks failure nor ends the loop,
                ' so unlike the node and KEI401 writes it passes as success.
                rn = _command.ExecuteNonQuery

                ' ExecuteNonQuery returns the affected row count. A positive count is turned into
                ' 0 so that 0 alone means success.
                If 0 < rn Then
                    rn = 0
                End If

            Next

        Catch ex As System.Data.SQLite.SQLiteException
            ' A SQLiteException returns its ErrorCode. Any other exception returns 10000 and keeps
            ' its message in _lastErrorMessage.
            rn = ex.ErrorCode
        Catch ex As Exception
            ' Only non-SQLite exceptions overwrite _lastErrorMessage. After a SQLite error, the
            ' message from an earlier failure stays in place.
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        ' Any non-zero rn counts as failure here, whether it came from a SQLite ErrorCode or from
        ' 10000.
        If 0 <> rn Then
            ' These methods only ever clear _succeeded, never set it. Once any call fails it stays
            ' False until reset elsewhere.
            Me._succeeded = False
        End If

        ' The connection is closed only once rn is final. When AutoAccess is on, this happens on
        ' every path that reaches it, error or not.
        If AutoAccess = True Then Call Close()

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：KOBOLTSTデータベース読み込み関数
    '　引数：KOBOLTSTdata    [O] KOBOLTSTデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function ReadKOBOLTST(ByRef KOBOLTSTdata() As FileFormat.KOBOLTSTxStructure) As Integer
        Dim stb As String
        Dim i As Integer
        Dim maxno As Integer
        Dim rn As Integer = 0
        Dim bfst(6) As FileFormat.KOBOLTSTxStructure

        ' The caller's array is reset to one element before anything else runs, so earlier
        ' contents never survive a call.
        ReDim KOBOLTSTdata(0)

        If AutoAccess = True Then Call Open()

        ' The default set is fetched before counting, so it is ready for the empty-table return
        ' below.
        bfst = DefaultDataSet.jxt()

        ' The row count sizes the array before reading, so index i runs 1..maxno.
        maxno = Me.GetRecordNumber(SqlQueryText.ήѓ, "")

        ' An empty table is not an error. The caller receives the array returned by jxt instead of
        ' an empty one, and the result is 0.
        If maxno < 1 Then
            If AutoAccess = True Then Call Close()
            ReDim KOBOLTSTdata(6)
            KOBOLTSTdata = bfst
            Return (0)
        End If

        '初期設定
        ReDim KOBOLTSTdata(maxno)
        ' Every slot gets a fresh structure. Columns that come back NULL are skipped and leave
        ' these initial values in place.
        For i = 1 To maxno
            ' Example: maxno = 3 gives indexes 0..3. Slots 1..3 get new structures and element 0
            ' is never filled, matching WriteKOBOLTST, which skips element 0.
            KOBOLTSTdata(i) = New FileFormat.KOBOLTSTxStructure
        Next

        stb = SqlQueryText.ήє
        Try
            'ﾃﾞｰﾀ読み込み
            Dim reader As System.Data.SQLite.SQLiteDataReader
            _command.CommandText = stb

            reader = _command.ExecuteReader
            ' Using disposes the reader when the block ends, including when a conversion below
            ' throws and control jumps to the Catch.
            Using reader

            ' Rows are stored from index 1, matching the 1-based layout that WriteKOBOLTST
            ' expects.
            i = 1
            Do
                ' Read is called before each HasRows check, so the loop relies on HasRows turning
                ' False once Read has gone past the final row.
                reader.Read()

                If (reader.HasRows = False) Then
                    Exit Do
                End If

                '読込構造体にデータ格納
                For stidx As Integer = 0 To (reader.FieldCount - 1)

                    Dim keyStr As String

                    ' The NULL test uses the column ordinal and runs before the name lookup, so a
                    ' NULL column never reaches the Select Case.
                    If (reader.IsDBNull(stidx) = True) Then
                        Continue For
                    End If

                    keyStr = reader.GetName(stidx)

                    ' Columns are matched by name, so their order in the result does not matter,
                    ' and columns with no matching case are ignored.
                    Select Case keyStr
                        Case SqlQueryText.Οξ
                            ' CType throws InvalidCastException when a stored value cannot be
                            ' converted, and the general Catch turns that into 10000.
                            KOBOLTSTdata(i).BoltMaterial = CType(reader.Item(SqlQueryText.Οξ), String)
                        Case SqlQueryText.Οο
                            KOBOLTSTdata(i).AllowableTension = CType(reader.Item(SqlQueryText.Οο), Double)
                        Case SqlQueryText.Οπ
                            KOBOLTSTdata(i).AllowableShear = CType(reader.Item(SqlQueryText.Οπ), Double)
                        Case SqlQueryText.alh
                            KOBOLTSTdata(i).Number = CType(reader.Item(SqlQueryText.alh), Double)
                        Case SqlQueryText.Ξύ
                            KOBOLTSTdata(i).YieldStrength = CType(reader.Item(SqlQueryText.Ξύ), Double)
                        Case SqlQueryText.ΐҝ
                            KOBOLTSTdata(i).Comment = CType(reader.Item(SqlQueryText.ΐҝ), String)
                    End Select
                Next
                ' If the query returns more rows than GetRecordNumber counted, index maxno + 1 is
                ' out of range and the general Catch returns 10000.
                i += 1
            Loop

            ' i still at 1 means no row was stored, which is reported as 10000.
            If 2 > i Then
                ' Example: maxno = 3 with three rows read leaves i = 4 and rn = 0. A count of 3
                ' with no row read leaves i = 1 and rn = 10000.
                rn = 10000
            End If

            reader.Close()
            End Using

        Catch ex As System.Data.SQLite.SQLiteException
            rn = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        If 0 <> rn Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then Call Close()

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：データベース　KOBOLTSTテーブル内容削除関数
    '　戻値：True：成功、False：失敗
    '-------------------------------------------------------------------------------
    Private Function ClearKobolTstTable() As Boolean
        ' The clearing statement is built only from fixed fragments. No caller data is appended to
        ' it.
        Dim txt As String
        Dim rn As Boolean
        rn = True
        txt = SqlQueryText.ήђ
        txt += SqlQueryText.Οη
        txt += SqlQueryText.Οθ
        txt += SqlQueryText.Οι
        txt += SqlQueryText.Οκ
        txt += SqlQueryText.ΞЏ
        txt += SqlQueryText.Ολ

        Try
            _command.CommandText = txt
            ' DeleteFrom runs only when ExecuteNonQuery reports a negative count. A zero or
            ' positive count leaves the existing rows where they are.
            If _command.ExecuteNonQuery < 0 Then
                ' The result of DeleteFrom is not checked, so rn stays True unless an exception is
                ' thrown.
                DeleteFrom(SqlQueryText.ήѓ)
            End If
        Catch ex As Exception
            rn = False
        End Try

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：SiguHoopデータベース書き込み関数
    '　引数：SiguHoopdata    [I] SiguHoopデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function WriteSiguHoop(ByVal SiguHoopdata As FileFormat.SiguHoopSetxStructure) As Integer
        ' WriteSiguHoop stores one structure rather than an array, so there is a single insert and
        ' no loop.
        Dim stb As String
        Dim rn As Integer = 0

        If AutoAccess = True Then Call Open()
        ' The table is cleared before the Nothing test, so passing Nothing leaves the table empty.
        Call ClearSiguHoopTable()  '削除

        'NULLの可能性が有るのは0にする
        If (SiguHoopdata Is Nothing) Then
            ' Only Nothing counts as empty here, since there is no array bound to test.
            If AutoAccess = True Then Call Close()
            Return rn
        End If

        stb = SqlQueryText.ήи
        stb += SqlQueryText.ήй
        stb += SqlQueryText.ήк
        stb += SqlQueryText.ήл
        stb += SqlQueryText.ήм
        stb += SqlQueryText.ΠΧ
        stb += SqlQueryText.ήн
        stb += SqlQueryText.ήо
        stb += SqlQueryText.ήп
        stb += SqlQueryText.ήр
        stb += SqlQueryText.cti
        stb += SqlQueryText.ήс
        stb += SqlQueryText.ήт
        stb += SqlQueryText.ήу
        stb += SqlQueryText.ήф
        stb += SqlQueryText.Πΰ
        stb += SqlQueryText.ήч
        stb += SqlQueryText.ήц
        stb += SqlQueryText.kdl
        stb += SqlQueryText.ήш

        Try
            ' The shared command may still hold parameters from another method, so they are
            ' removed before this single row is bound.
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ήщ, DbType.Double).Value = SiguHoopdata.Rate
            _command.Parameters.Add(SqlQueryText.ήъ, DbType.Double).Value = SiguHoopdata.Multiplier
            ' Rate, Multiplier, Pitch9 and ThreePit go in as Double. ReadSiguHoop converts them
            ' back with CType to Double.
            _command.Parameters.Add(SqlQueryText.ήы, DbType.Double).Value = SiguHoopdata.Pitch9
            ' KeiFlag, NumX, NumY and ThreeFlag are bound as Int16, so their values must stay
            ' within -32768..32767.
            _command.Parameters.Add(SqlQueryText.ήь, DbType.Int16).Value = SiguHoopdata.KeiFlag
            _command.Parameters.Add(SqlQueryText.Πι, DbType.String).Value = SiguHoopdata.Grade
            _command.Parameters.Add(SqlQueryText.ήэ, DbType.Int16).Value = SiguHoopdata.NumX
            _command.Parameters.Add(SqlQueryText.ήю, DbType.Int16).Value = SiguHoopdata.NumY
            _command.Parameters.Add(SqlQueryText.ήя, DbType.Int16).Value = SiguHoopdata.ThreeFlag
            _command.Parameters.Add(SqlQueryText.ήё, DbType.Double).Value = SiguHoopdata.ThreePit
            _command.CommandText = stb
            ' rn is the affected count of the one insert. A count of 0 passes through unchanged
            ' and is returned as success.
            rn = _command.ExecuteNonQuery

            If 0 < rn Then
                rn = 0
            End If

        Catch ex As System.Data.SQLite.SQLiteException
            rn = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        ' _succeeded is cleared for any non-zero rn, including a positive SQLite ErrorCode.
        If 0 <> rn Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then Call Close()

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：SiguHoopデータベース読み込み関数
    '　引数：SiguHoopdata    [O] SiguHoopデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function ReadSiguHoop(ByRef SiguHoopdata As FileFormat.SiguHoopSetxStructure) As Integer
        Dim stb As String
        Dim i As Integer
        Dim maxno As Integer
        Dim rn As Integer = 0

        ' A new structure is assigned first, so an empty table gives the caller default field
        ' values rather than whatever it passed in.
        SiguHoopdata = New FileFormat.SiguHoopSetxStructure

        If AutoAccess = True Then Call Open()

        ' The count is used only to decide the early return. Unlike the array reads, nothing is
        ' sized from it.
        maxno = Me.GetRecordNumber(SqlQueryText.ήЮ, "")

        If maxno < 1 Then
            If AutoAccess = True Then Call Close()
            Return (0)
        End If

        stb = SqlQueryText.ήЯ
        Try
            'ﾃﾞｰﾀ読み込み
            Dim reader As System.Data.SQLite.SQLiteDataReader
            _command.CommandText = stb

            reader = _command.ExecuteReader
            Using reader

            ' i counts rows read. It starts at 0 because no array index is involved.
            i = 0
            Do
                reader.Read()

                If (reader.HasRows = False) Then
                    Exit Do
                End If

                ' i is increased before the fields are read, so it equals the number of rows seen.
                ' For example, one row gives i = 1 and rn = 0.
                i += 1

                '読込構造体にデータ格納
                For stidx As Integer = 0 To (reader.FieldCount - 1)

                    Dim keyStr As String

                    If (reader.IsDBNull(stidx) = True) Then
                        Continue For
                    End If

                    keyStr = reader.GetName(stidx)

                    ' There is only one target structure. If the table ever held several rows,
                    ' later non-NULL columns would overwrite earlier ones.
                    Select Case keyStr
                        Case SqlQueryText.ήа
                            SiguHoopdata.Rate = CType(reader.Item(SqlQueryText.ήа), Double)
                        Case SqlQueryText.ήб
                            SiguHoopdata.Multiplier = CType(reader.Item(SqlQueryText.ήб), Double)
                        Case SqlQueryText.ήв
                            SiguHoopdata.Pitch9 = CType(reader.Item(SqlQueryText.ήв), Double)
                        Case SqlQueryText.ήг
                            ' KeiFlag, NumX, NumY and ThreeFlag are read back as Integer, which
                            ' holds every Int16 value WriteSiguHoop can bind.
                            SiguHoopdata.KeiFlag = CType(reader.Item(SqlQueryText.ήг), Integer)
                        Case SqlQueryText.ΠΟ
                            SiguHoopdata.Grade = CType(reader.Item(SqlQueryText.ΠΟ), String)
                        Case SqlQueryText.ήд
                            SiguHoopdata.NumX = CType(reader.Item(SqlQueryText.ήд), Integer)
                        Case SqlQueryText.ήе
                            SiguHoopdata.NumY = CType(reader.Item(SqlQueryText.ήе), Integer)
                        Case SqlQueryText.ήж
                            SiguHoopdata.ThreeFlag = CType(reader.Item(SqlQueryText.ήж), Integer)
                        Case SqlQueryText.ήз
                            SiguHoopdata.ThreePit = CType(reader.Item(SqlQueryText.ήз), Double)
                    End Select
                Next
            Loop

            ' The reader is closed before rn is set, and the enclosing Using then disposes it.
            reader.Close()

            ' Zero rows read after a positive count is reported as 10000.
            If 0 = i Then
                rn = 10000
            Else
                rn = 0
            End If
            End Using

        Catch ex As System.Data.SQLite.SQLiteException
            rn = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        If 0 <> rn Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then Call Close()

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：データベース　SiguHoopテーブル内容削除関数
    '　戻値：True：成功、False：失敗
    '-------------------------------------------------------------------------------
    Private Function ClearSiguHoopTable() As Boolean
        Dim txt As String
        Dim rn As Boolean
        rn = True
        ' The clearing statement is built from fixed fragments. The same negative-count test as in
        ' the other clear methods decides whether DeleteFrom runs.
        txt = SqlQueryText.ήФ
        txt += SqlQueryText.ήЧ
        txt += SqlQueryText.ήЦ
        txt += SqlQueryText.kdk
        txt += SqlQueryText.ήШ
        txt += SqlQueryText.ήЩ
        txt += SqlQueryText.ήЪ
        txt += SqlQueryText.ήЫ
        txt += SqlQueryText.ήЬ
        txt += SqlQueryText.ήЭ

        Try
            _command.CommandText = txt
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(SqlQueryText.ήЮ)
            End If
        Catch ex As Exception
            rn = False
        End Try

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：SCCSIGPデータベース書き込み関数
    '　引数：SCCSIGPdata    [I] SCCSIGPデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function WriteSCCSIGP(ByVal SCCSIGPdata() As FileFormat.SCCSIGPxStructure) As Integer
        ' WriteSCCSIGP keeps the same clear-then-insert order as WriteKOBOLTST, but after a
        ' successful write it also refreshes the job info and the polygon and detail arrays.
        Dim stb As String
        Dim rn As Integer = 0

        If AutoAccess = True Then Call Open()
        ' Clearing comes before the empty check, so an empty or Nothing array still empties the
        ' SCCSIGP table.
        Call ClearSccsigpTable()  '削除

        'NULLの可能性が有るのは0にする
        If ((SCCSIGPdata Is Nothing) OrElse (UBound(SCCSIGPdata) < 1)) Then
            If AutoAccess = True Then Call Close()
            Return rn
        End If

        ' Each parameter name bound in the loop must match a placeholder in this text, as in the
        ' KOBOLTST insert.
        stb = SqlQueryText.ήУ
        stb += SqlQueryText.ΉҜ
        stb += SqlQueryText.ΟΤ
        stb += SqlQueryText.ΟΥ
        stb += SqlQueryText.ΟΦ
        stb += SqlQueryText.ΟΧ
        stb += SqlQueryText.ΟΨ
        stb += SqlQueryText.ΟΩ
        stb += SqlQueryText.cti
        stb += SqlQueryText.hpk
        stb += SqlQueryText.ΟΪ
        stb += SqlQueryText.ΟΫ
        stb += SqlQueryText.Οά
        stb += SqlQueryText.Οέ
        stb += SqlQueryText.Οή
        stb += SqlQueryText.Οί

        Try

            ' Each row needs its own parameter set, so they are cleared and rebound per insert.
            For i As Integer = 1 To UBound(SCCSIGPdata)
                _command.Parameters.Clear()
                ' Pat is bound as String, and ReadSCCSIGP converts it back with CType to String.
                _command.Parameters.Add(SqlQueryText.hqd, DbType.String).Value = SCCSIGPdata(i).Pat
                ' All six flags are bound as Int16; values outside -32768..32767 cannot be stored
                ' in this form.
                _command.Parameters.Add(SqlQueryText.Οΰ, DbType.Int16).Value = SCCSIGPdata(i).TOSI
                _command.Parameters.Add(SqlQueryText.Οα, DbType.Int16).Value = SCCSIGPdata(i).Ghou
                _command.Parameters.Add(SqlQueryText.Οβ, DbType.Int16).Value = SCCSIGPdata(i).SJIN
                _command.Parameters.Add(SqlQueryText.Ογ, DbType.Int16).Value = SCCSIGPdata(i).SFE
                _command.Parameters.Add(SqlQueryText.Οδ, DbType.Int16).Value = SCCSIGPdata(i).SFTp
                _command.Parameters.Add(SqlQueryText.Οε, DbType.Int16).Value = SCCSIGPdata(i).TPTp
                _command.CommandText = stb
                ' As in WriteKOBOLTST, a zero affected count neither ends the loop nor marks
                ' failure. Only exceptions do.
                rn = _command.ExecuteNonQuery

                If 0 < rn Then
                    rn = 0
                End If

            Next

        Catch ex As System.Data.SQLite.SQLiteException
            rn = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        If 0 <> rn Then
            Me._succeeded = False
        End If

        ' The connection is closed before the follow-up calls below, so those calls start with it
        ' closed when AutoAccess is on.
        If AutoAccess = True Then Call Close()

        ' Runs only after a successful write and after Close. UpdateJobInfo and
        ' WritePolygonAndDetailArrays must therefore handle their own connection. An empty input
        ' returns early and skips both.
        If (rn = 0) Then
            Call UpdateJobInfo()

            ' The development flag inverts the Boolean passed to WritePolygonAndDetailArrays.
            If (BasicTool.DevelopmentFlag.StaChangePolyCalc1) Then
                Call WritePolygonAndDetailArrays(False)
            Else
                Call WritePolygonAndDetailArrays(True)
            End If
        End If

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：SCCSIGPデータベース読み込み関数
    '　引数：SCCSIGPdata    [O] SCCSIGPデータ
    '　戻値：0:正常終了, 0以外:エラー
    '-------------------------------------------------------------------------------
    Public Function ReadSCCSIGP(ByRef SCCSIGPdata() As FileFormat.SCCSIGPxStructure) As Integer
        Dim stb As String
        Dim i As Integer
        Dim maxno As Integer
        Dim rn As Integer = 0
        Dim bfst(8) As FileFormat.SCCSIGPxStructure

        ReDim SCCSIGPdata(0)

        If AutoAccess = True Then Call Open()

        ' The default set from jxu is fetched up front, so it can be returned when the table is
        ' empty.
        bfst = DefaultDataSet.jxu()

        maxno = Me.GetRecordNumber(SqlQueryText.ήС, "")

        If maxno < 1 Then
            If AutoAccess = True Then Call Close()
            ' An empty table yields the jxu defaults with result 0, so callers never get an empty
            ' SCCSIGP array from this path.
            ReDim SCCSIGPdata(8)
            SCCSIGPdata = bfst
            Return (0)
        End If

        '初期設定
        ReDim SCCSIGPdata(maxno)
        ' Example: maxno = 8 gives indexes 0..8. Slots 1..8 receive new structures before any row
        ' is read.
        For i = 1 To maxno
            SCCSIGPdata(i) = New FileFormat.SCCSIGPxStructure
        Next

        stb = SqlQueryText.ήТ
        Try
            'ﾃﾞｰﾀ読み込み
            Dim reader As System.Data.SQLite.SQLiteDataReader
            _command.CommandText = stb

            reader = _command.ExecuteReader
            Using reader

            ' Starting at 1 keeps element 0 unused, as WriteSCCSIGP skips it.
            i = 1
            Do
                reader.Read()

                If (reader.HasRows = False) Then
                    Exit Do
                End If

                '読込構造体にデータ格納
                For stidx As Integer = 0 To (reader.FieldCount - 1)

                    Dim keyStr As String

                    If (reader.IsDBNull(stidx) = True) Then
                        Continue For
                    End If

                    keyStr = reader.GetName(stidx)

                    ' Stored as Int16 but read into Integer fields, so every stored value converts
                    ' without loss.
                    Select Case keyStr
                        Case SqlQueryText.Ήє
                            ' Pat is read back through CType to String. A non-NULL value that
                            ' cannot be converted throws and returns 10000.
                            SCCSIGPdata(i).Pat = CType(reader.Item(SqlQueryText.Ήє), String)
                        Case SqlQueryText.ΟΛ
                            SCCSIGPdata(i).TOSI = CType(reader.Item(SqlQueryText.ΟΛ), Integer)
                        Case SqlQueryText.ΟΜ
                            SCCSIGPdata(i).Ghou = CType(reader.Item(SqlQueryText.ΟΜ), Integer)
                        Case SqlQueryText.ΟΞ
                            SCCSIGPdata(i).SJIN = CType(reader.Item(SqlQueryText.ΟΞ), Integer)
                        Case SqlQueryText.ΟΟ
                            SCCSIGPdata(i).SFE = CType(reader.Item(SqlQueryText.ΟΟ), Integer)
                        Case SqlQueryText.ΟΠ
                            SCCSIGPdata(i).SFTp = CType(reader.Item(SqlQueryText.ΟΠ), Integer)
                        Case SqlQueryText.ΟΡ
                            SCCSIGPdata(i).TPTp = CType(reader.Item(SqlQueryText.ΟΡ), Integer)
                    End Select
                Next
                ' A row beyond maxno makes index i out of range, and the general Catch reports it
                ' as 10000.
                i += 1
            Loop

            ' i still at 1 means no row reached the array.
            If 2 > i Then
                rn = 10000
            End If

            reader.Close()
            End Using

        Catch ex As System.Data.SQLite.SQLiteException
            rn = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            rn = 10000
        End Try

        If 0 <> rn Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then Call Close()

        Return rn

    End Function

    '-------------------------------------------------------------------------------
    '　機能：データベース　SCCSIGPテーブル内容削除関数
    '　戻値：True：成功、False：失敗
    '-------------------------------------------------------------------------------
    Private Function ClearSccsigpTable() As Boolean
        Dim txt As String
        Dim rn As Boolean
        rn = True
        ' This clear follows the same pattern as the other clear methods: fixed fragments,
        ' DeleteFrom only on a negative count, and False on any exception. WriteSCCSIGP ignores
        ' the Boolean.
        txt = SqlQueryText.ήП
        txt += SqlQueryText.ήР
        txt += SqlQueryText.ΟΓ
        txt += SqlQueryText.ΟΔ
        txt += SqlQueryText.ΟΕ
        txt += SqlQueryText.ΟΖ
        txt += SqlQueryText.ΟΗ
        txt += SqlQueryText.ΟΘ

        Try
            _command.CommandText = txt
            If _command.ExecuteNonQuery < 0 Then
                ' The result of DeleteFrom is not checked, so only an exception can make this
                ' method return False.
                DeleteFrom(SqlQueryText.ήС)
            End If
        Catch ex As Exception
            rn = False
        End Try

        Return rn

    End Function
#End Region

End Class
