' Reads rows of the SQLite KOBTHAI table into a 1-based array of FileFormat.KOBTHAIxStructure, and
' builds that table from column definition fragments held in BDC. ReadKOBTHAI sizes the array with
' GetRecordNumber and runs the caller's SQL on the shared _command. It copies each non-null column
' onto a member chosen by the column's name, then trims the array and returns a status code.
' CreateKobthaiTable joins the CREATE statement and runs it on the same _command. When that run
' reports a negative count, it calls UpdateFieldWhere for four column groups and then DeleteFrom.
' Both methods overwrite _command.CommandText.
#Region "Imports"

Imports System.Data.SQLite

#End Region

Partial Public Class DB

    ''' <summary>
    ''' 条件を指定して該当レコードをKOBTHAIxStructureの配列で読み出す
    ''' </summary>
    ''' <param name="rdatas">格納するKOBTHAIxStructureの配列</param>
    ''' <param name="whereinfo">抽出条件(SQL文)</param>
    Public Function ReadKOBTHAI(ByRef rdatas() As FileFormat.KOBTHAIxStructure, Optional whereinfo As String = "Select * FROM KOBTHAI") As Integer
        ' retc is the return code. It stays 0 on success, becomes 10000 when the query yields no
        ' rows or a non-SQLite exception occurs, and takes the SQLite error code on a
        ' SQLiteException.
        Dim retc As Integer = 0

        ' Resetting first means that even the early return below hands back a one-slot array
        ' instead of the caller's previous contents.
        ReDim rdatas(0)

        ' With AutoAccess the method opens and closes the connection itself. Both the early return
        ' and the normal end call Close under the same flag, so the calls stay paired.
        If AutoAccess Then
            Open()
        End If

        ' 該当データのレコード数を取得/設定
        Dim siyoukensuu As Integer = GetRecordNumber(BDC.KOBTHAI, "")

        ' The count covers the whole table with an empty condition. An empty table therefore
        ' returns 0 here without running whereinfo at all, whereas a query that matches no rows
        ' further down returns 10000.
        If siyoukensuu < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return 0
        End If

        ' The array is sized from the row count of the whole KOBTHAI table, not of whereinfo's
        ' result, and is 1-based with slot 0 left empty. A query returning more rows than the
        ' table holds would run past the end; after reading, the array is trimmed to the rows
        ' actually read.
        ReDim rdatas(siyoukensuu)
        Dim cnt1 As Integer
        ' Every slot from 1 up gets a new instance, so a column that is NULL or absent from the
        ' query leaves that member at whatever the constructor gave it.
        For cnt1 = 1 To siyoukensuu
            rdatas(cnt1) = New FileFormat.KOBTHAIxStructure()
        Next

        Dim sqlstr As String

        ' whereinfo is executed verbatim, so callers pass a whole SELECT statement, as the default
        ' does, and not only a WHERE clause.
        sqlstr = whereinfo

        'DBからデータを読む
        Dim selectreader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstr
            selectreader = _command.ExecuteReader()

            '1件目から最後までを読み込む
            siyoukensuu = 1
' From here on, siyoukensuu is reused as the 1-based slot for the next row rather than as a count;
' after n rows it holds n + 1.
RDRLOOP:
            selectreader.Read()
            ' Apart from an exception, the loop's only exit is HasRows reporting False after a
            ' Read. The GoTo at the bottom jumps back to the label for each further row.
            If selectreader.HasRows = False Then GoTo RDR_CLOSE
            Dim i As Integer
            For i = 0 To selectreader.FieldCount - 1
                ' NULL columns are skipped, so they neither fail conversion nor overwrite the
                ' member's current value.
                If selectreader.IsDBNull(i) = False Then
                    ' Columns are matched by the name the query returns. Aliased columns and any
                    ' column not listed here are ignored, and the query's column order does not
                    ' matter. Each value is read again by name and converted implicitly to the
                    ' member's type.
                    Select Case selectreader.GetName(i)
                        Case BDC.GID
                            rdatas(siyoukensuu).GID = selectreader(BDC.GID)
                        Case BDC.SNodeID
                            rdatas(siyoukensuu).SNodeID = selectreader(BDC.SNodeID)
                        Case BDC.ENodeID
                            rdatas(siyoukensuu).ENodeID = selectreader(BDC.ENodeID)

                        Case BDC.Fugo
                            rdatas(siyoukensuu).Fugo = selectreader(BDC.Fugo)

                        Case BDC.OffsetSX
                            rdatas(siyoukensuu).OffsetRC.SX = selectreader(BDC.OffsetSX)
                        Case BDC.OffsetSY
                            rdatas(siyoukensuu).OffsetRC.SY = selectreader(BDC.OffsetSY)
                        Case BDC.OffsetSZ
                            rdatas(siyoukensuu).OffsetRC.SZ = selectreader(BDC.OffsetSZ)
                        Case BDC.OffsetEX
                            rdatas(siyoukensuu).OffsetRC.EX = selectreader(BDC.OffsetEX)
                        Case BDC.OffsetEY
                            rdatas(siyoukensuu).OffsetRC.EY = selectreader(BDC.OffsetEY)
                        Case BDC.OffsetEZ
                            rdatas(siyoukensuu).OffsetRC.EZ = selectreader(BDC.OffsetEZ)

                        Case BDC.FKSLW
                            rdatas(siyoukensuu).Fks.LW = selectreader(BDC.FKSLW)
                        Case BDC.FKSDW
                            rdatas(siyoukensuu).Fks.DW = selectreader(BDC.FKSDW)
                        Case BDC.FKSRW
                            rdatas(siyoukensuu).Fks.RW = selectreader(BDC.FKSRW)
                        Case BDC.FKSUW
                            rdatas(siyoukensuu).Fks.UW = selectreader(BDC.FKSUW)

                        Case BDC.IGS
                            rdatas(siyoukensuu).Sigu.S = selectreader(BDC.IGS)
                        Case BDC.IGE
                            rdatas(siyoukensuu).Sigu.E = selectreader(BDC.IGE)

                        Case BDC.Angle
                            rdatas(siyoukensuu).Angle = selectreader(BDC.Angle)
                        Case BDC.OsaeS
                            rdatas(siyoukensuu).Hold = selectreader(BDC.OsaeS)

                        Case BDC.FuseU
                            rdatas(siyoukensuu).FugoPos.FuseU.Flag = selectreader(BDC.FuseU)
                        Case BDC.FuseUX
                            rdatas(siyoukensuu).FugoPos.FuseU.Xpos = selectreader(BDC.FuseUX)
                        Case BDC.FuseUY
                            rdatas(siyoukensuu).FugoPos.FuseU.Ypos = selectreader(BDC.FuseUY)
                        Case BDC.FuseD
                            rdatas(siyoukensuu).FugoPos.FuseD.Flag = selectreader(BDC.FuseD)
                        Case BDC.FuseDX
                            rdatas(siyoukensuu).FugoPos.FuseD.Xpos = selectreader(BDC.FuseDX)
                        Case BDC.FuseDY
                            rdatas(siyoukensuu).FugoPos.FuseD.Ypos = selectreader(BDC.FuseDY)

                        Case BDC.GUID
                            rdatas(siyoukensuu).GUID = selectreader(BDC.GUID)
                        Case BDC.AutoFlagS
                            rdatas(siyoukensuu).AutoFlagS = selectreader(BDC.AutoFlagS)
                        Case BDC.AutoFlagE
                            rdatas(siyoukensuu).AutoFlagE = selectreader(BDC.AutoFlagE)

                        Case BDC.KBRL
                            rdatas(siyoukensuu).Kbr.L = selectreader(BDC.KBRL)
                        Case BDC.KBRD
                            rdatas(siyoukensuu).Kbr.D = selectreader(BDC.KBRD)
                        Case BDC.KBRR
                            rdatas(siyoukensuu).Kbr.R = selectreader(BDC.KBRR)
                        Case BDC.KBRU
                            rdatas(siyoukensuu).Kbr.U = selectreader(BDC.KBRU)

                        Case BDC.NigeS.U1
                            rdatas(siyoukensuu).Rebar.NigeS.U1 = selectreader(BDC.NigeS.U1)
                        Case BDC.NigeS.U2
                            rdatas(siyoukensuu).Rebar.NigeS.U2 = selectreader(BDC.NigeS.U2)
                        Case BDC.NigeS.U3
                            rdatas(siyoukensuu).Rebar.NigeS.U3 = selectreader(BDC.NigeS.U3)
                        Case BDC.NigeS.D1
                            rdatas(siyoukensuu).Rebar.NigeS.D1 = selectreader(BDC.NigeS.D1)
                        Case BDC.NigeS.D2
                            rdatas(siyoukensuu).Rebar.NigeS.D2 = selectreader(BDC.NigeS.D2)
                        Case BDC.NigeS.D3
                            rdatas(siyoukensuu).Rebar.NigeS.D3 = selectreader(BDC.NigeS.D3)

                        Case BDC.NigeE.U1
                            rdatas(siyoukensuu).Rebar.NigeE.U1 = selectreader(BDC.NigeE.U1)
                        Case BDC.NigeE.U2
                            rdatas(siyoukensuu).Rebar.NigeE.U2 = selectreader(BDC.NigeE.U2)
                        Case BDC.NigeE.U3
                            rdatas(siyoukensuu).Rebar.NigeE.U3 = selectreader(BDC.NigeE.U3)
                        Case BDC.NigeE.D1
                            rdatas(siyoukensuu).Rebar.NigeE.D1 = selectreader(BDC.NigeE.D1)
                        Case BDC.NigeE.D2
                            rdatas(siyoukensuu).Rebar.NigeE.D2 = selectreader(BDC.NigeE.D2)
                        Case BDC.NigeE.D3
                            rdatas(siyoukensuu).Rebar.NigeE.D3 = selectreader(BDC.NigeE.D3)

                        Case BDC.TopYochoTanbu
                            rdatas(siyoukensuu).Rebar.TopYocho.Tanbu = selectreader(BDC.TopYochoTanbu)
                        Case BDC.TopYochoChuou
                            rdatas(siyoukensuu).Rebar.TopYocho.Chuou = selectreader(BDC.TopYochoChuou)

                        Case BDC.AnchorMinLength
                            rdatas(siyoukensuu).Rebar.AnchorMinLength = selectreader(BDC.AnchorMinLength)

                        Case BDC.HaraYocho
                            rdatas(siyoukensuu).Rebar.Hara.Yocho = selectreader(BDC.HaraYocho)
                        Case BDC.HaraMinKEI
                            rdatas(siyoukensuu).Rebar.Hara.MinKEI = selectreader(BDC.HaraMinKEI)
                        Case BDC.HaraTeichaku
                            rdatas(siyoukensuu).Rebar.Hara.Teichaku = selectreader(BDC.HaraTeichaku)
                    End Select
                End If
            Next
            ' The cursor advances only after all columns are copied, so it always points at the
            ' slot the next Read fills.
            siyoukensuu = siyoukensuu + 1

            GoTo RDRLOOP
RDR_CLOSE:
            ' A value of 1 here means no row was read, which is reported as 10000 even though the
            ' query itself ran.
            If siyoukensuu < 2 Then
                retc = 10000 'レコードが存在しない
            End If
            ' Example: three rows read leave siyoukensuu at 4, so the array becomes indices 0 to 3
            ' with data in 1 to 3. With no rows it shrinks back to the single empty slot 0.
            ' Callers should read from 1 to UBound.
            ReDim Preserve rdatas(siyoukensuu - 1)
            selectreader.Close()

        Catch ex2 As SQLiteException
            ' This branch stores only the code; in this method _lastErrorMessage is set only for
            ' other exceptions. An exception inside the loop skips the trim, so the array keeps
            ' its pre-sized length, with untouched slots after the last row read.
            retc = ex2.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures land here with the fixed code 10000. These include an index past
            ' the end of the pre-sized array.
            _lastErrorMessage = ex.Message
            retc = 10000
        Finally
            If selectreader IsNot Nothing AndAlso Not selectreader.IsClosed Then
                selectreader.Close()
            End If
        End Try

        ' This method only clears _succeeded and never sets it, so a later success does not undo
        ' an earlier failure flag.
        If retc <> 0 Then
            _succeeded = False 'エラーが発生
        End If

        If AutoAccess Then
            Close()
        End If

        ' 10000 covers both an empty result and a general exception, so the return value alone
        ' cannot tell those two apart.
        Return retc
    End Function

#Region "KOBTHAI"

    ''' <summary>
    ''' KOBTHAIテーブルの作成
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateKobthaiTable() As Boolean
        ' result becomes False only when setting or running the CREATE statement throws, or when
        ' the later DeleteFrom call throws.
        Dim result As Boolean = True

        ' 作成SQL文を作成するための文字列作成処理
        Dim sqlstr As String
        ' The statement is the CreateKOBTHAI prefix followed by one fragment per column, and the
        ' table's column order follows this concatenation. Nothing is inserted between or after
        ' the fragments, so they must carry their own separators and the statement's closing text.
        sqlstr = BDC.CreateKOBTHAI
        sqlstr = sqlstr & BDC.GIDDef
        sqlstr = sqlstr & BDC.SNodeIDDef
        sqlstr = sqlstr & BDC.ENodeIDDef
        sqlstr = sqlstr & BDC.FugoDef
        sqlstr = sqlstr & BDC.OffsetSXDef
        sqlstr = sqlstr & BDC.OffsetSYDef
        sqlstr = sqlstr & BDC.OffsetSZDef
        sqlstr = sqlstr & BDC.OffsetEXDef
        sqlstr = sqlstr & BDC.OffsetEYDef
        sqlstr = sqlstr & BDC.OffsetEZDef
        sqlstr = sqlstr & BDC.FKSLWDef
        sqlstr = sqlstr & BDC.FKSDWDef
        sqlstr = sqlstr & BDC.FKSRWDef
        sqlstr = sqlstr & BDC.FKSUWDef
        sqlstr = sqlstr & BDC.IGSDef
        sqlstr = sqlstr & BDC.IGEDef
        sqlstr = sqlstr & BDC.AngleDef
        sqlstr = sqlstr & BDC.OsaeSDef
        sqlstr = sqlstr & BDC.FuseUDef
        sqlstr = sqlstr & BDC.FuseUXDef
        sqlstr = sqlstr & BDC.FuseUYDef
        sqlstr = sqlstr & BDC.FuseDDef
        sqlstr = sqlstr & BDC.FuseDXDef
        sqlstr = sqlstr & BDC.FuseDYDef
        sqlstr = sqlstr & BDC.GUIDDef
        sqlstr = sqlstr & BDC.AutoFlagSDef
        sqlstr = sqlstr & BDC.AutoFlagEDef
        sqlstr = sqlstr & BDC.KBRLDef
        sqlstr = sqlstr & BDC.KBRDDef
        sqlstr = sqlstr & BDC.KBRRDef
        sqlstr = sqlstr & BDC.KBRUDef
        sqlstr = sqlstr & BDC.NigeSU1Def
        sqlstr = sqlstr & BDC.NigeSU2Def
        sqlstr = sqlstr & BDC.NigeSU3Def
        sqlstr = sqlstr & BDC.NigeSD1Def
        sqlstr = sqlstr & BDC.NigeSD2Def
        sqlstr = sqlstr & BDC.NigeSD3Def
        sqlstr = sqlstr & BDC.NigeEU1Def
        sqlstr = sqlstr & BDC.NigeEU2Def
        sqlstr = sqlstr & BDC.NigeEU3Def
        sqlstr = sqlstr & BDC.NigeED1Def
        sqlstr = sqlstr & BDC.NigeED2Def
        sqlstr = sqlstr & BDC.NigeED3Def
        sqlstr = sqlstr & BDC.TopYochoTanbuDef
        sqlstr = sqlstr & BDC.TopYochoChuouDef
        sqlstr = sqlstr & BDC.AnchorMinLengthDef
        sqlstr = sqlstr & BDC.HaraYochoDef
        sqlstr = sqlstr & BDC.HaraMinKEIDef
        sqlstr = sqlstr & BDC.HaraTeichakuDef

        Try
            ' Unlike ReadKOBTHAI under AutoAccess, this method neither opens nor closes the
            ' connection. It runs on whatever state _command is in when called.
            _command.CommandText = sqlstr
            ' Only a negative count leads into the column additions and DeleteFrom. A zero or
            ' positive count returns True with nothing else done.
            If _command.ExecuteNonQuery() < 0 Then
                ' テーブルに必要なカラムを追加
                Dim tbl As String = BDC.KOBTHAI
                ' Each group has its own Try, so a failure skips the rest of that group but not
                ' the later groups. These failures never change result.
                Try
                    ' かぶり
                    Call UpdateFieldWhere(tbl, BDC.KBRL, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.KBRD, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.KBRR, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.KBRU, BDC.DoubleType)
                Catch ex As Exception
                End Try
                Try
                    ' 鉄筋：逃げ
                    Call UpdateFieldWhere(tbl, BDC.NigeS.U1, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeS.U2, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeS.U3, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeS.D1, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeS.D2, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeS.D3, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.U1, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.U2, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.U3, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.D1, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.D2, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.NigeE.D3, BDC.DoubleType)
                Catch ex As Exception
                End Try
                Try
                    ' 上端鉄筋余長
                    Call UpdateFieldWhere(tbl, BDC.TopYochoTanbu, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.TopYochoChuou, BDC.DoubleType)
                    Call UpdateFieldWhere(tbl, BDC.AnchorMinLength, BDC.DoubleType)
                Catch ex As Exception
                End Try
                Try
                    ' 腹鉄筋
                    Call UpdateFieldWhere(tbl, BDC.HaraYocho, BDC.DoubleType)
                    ' HaraMinKEI is the only added column declared with IntegerType; every other
                    ' column in these groups uses DoubleType.
                    Call UpdateFieldWhere(tbl, BDC.HaraMinKEI, BDC.IntegerType)
                    Call UpdateFieldWhere(tbl, BDC.HaraTeichaku, BDC.DoubleType)
                Catch ex As Exception
                End Try
                ' DeleteFrom runs after all four groups whatever their outcome. Unlike a failure
                ' inside the groups, an exception from it reaches the outer Catch and makes the
                ' method return False.
                Call DeleteFrom(tbl)
            End If
        Catch ex As Exception
            ' The exception is discarded and nothing is stored in _lastErrorMessage, so callers
            ' learn only that creation failed.
            result = False
        End Try

        Return result
    End Function
#End Region

End Class
