' Part of the DB class that moves BRATHAI table rows between SQLite and BRATHAIxStructure arrays,
' and builds that table's schema. ReadBRATHAI counts the table's records and sizes a 1-based array
' from that count. It then runs a caller-given SELECT through the shared _command and copies each
' non-null column into the matching field by column name. EnsureSchema joins thirty-six statement
' pieces into one command and runs it on the same _command; on a negative result it runs follow-up
' column updates and a DeleteFrom on the table. Both methods report failure through return values,
' and ReadBRATHAI also clears _succeeded and may set _lastErrorMessage.
Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

#Region "レコードの読込"
    '標柱平面情報の読込み
    '   rdatas:読込んだデータの入る配列
    '   whereinfo:指定する場合は、Where文を指定する（省略可）
    Public Function ReadBRATHAI(ByRef rdatas() As BRATHAIxStructure,
                                Optional whereinfo As String = "Select * FROM BRATHAI") As Integer
        '変数宣言
        Dim cntR As Integer = 0
        Dim cntC As Integer = 0
        Dim sc As Integer = 0
        ' rdatas is reset to a single unused element first, so on an empty table the caller gets
        ' an array with UBound 0 and a return value of 0.
        ReDim rdatas(0)
        'データベースOpen（AutoAccessがTrueの時）
        If AutoAccess Then Open()
        'レコード数取得
        Dim lCnt As Integer = GetRecordNumber(Queries.SqlQueryText.Tbl_BRATHAI, "")
        'レコード数が0の時終了
        If lCnt < 1 Then
            'データベースClose（AutoAccessがTrueの時）
            If AutoAccess Then Close()
            Return 0
        End If
        'データ配列数設定
        ReDim rdatas(lCnt)
        ' Index 0 stays unused and rows go in 1..lCnt. lCnt counts the whole table with no
        ' condition, so when whereinfo filters rows the array starts larger than the result and is
        ' trimmed after the loop.
        For cntR = 1 To lCnt
            rdatas(cntR) = New BRATHAIxStructure
        Next
        'レコード取得コマンドの発行
        Dim sqlw As String = whereinfo
        Try
            ' whereinfo becomes the entire command text, so the caller passes a complete SELECT
            ' statement rather than only a WHERE clause; the default reads every column of every
            ' row.
            _command.CommandText = sqlw
            ' Using disposes the reader even when an exception jumps to the Catch blocks, and the
            ' AutoAccess Close below still runs because neither Catch rethrows.
            Using dr As SQLiteDataReader = _command.ExecuteReader
            ' cntR is reused here as the write index, starting at 1 to match the array layout
            ' above.
            cntR = 1
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                ' A DBNull value leaves the field at whatever New BRATHAIxStructure gave it, so
                ' nulls never overwrite defaults.
                For cntC = 0 To dr.FieldCount - 1
                    '項目分ループ
                    If dr.IsDBNull(cntC) Then
                        '値がDBNullの時何もしない
                    Else
                        ' Columns are matched by name, not position, so the SELECT may list them
                        ' in any order; a column whose name matches no Case below is silently
                        ' skipped.
                        Dim sName As String = dr.GetName(cntC)
                        Select Case sName
                            Case Queries.SqlQueryText.GID_
                                ' GID fills GID, while GroupID_ fills GroupID. These are two
                                ' separate fields.
                                rdatas(cntR).GID = dr(Queries.SqlQueryText.GID_)
                            Case Queries.SqlQueryText.SNodeID_
                                rdatas(cntR).SNodeID = dr(Queries.SqlQueryText.SNodeID_)
                            Case Queries.SqlQueryText.ENodeID_
                                rdatas(cntR).ENodeID = dr(Queries.SqlQueryText.ENodeID_)
                            Case Queries.SqlQueryText.Offset_そう_SX
                                ' Offset holds start (S) and end (E) values in X, Y and Z; SZ and
                                ' EZ are also copied into Level once the row's column loop ends.
                                rdatas(cntR).Offset.SX = dr(Queries.SqlQueryText.Offset_そう_SX)
                            Case Queries.SqlQueryText.Offset_そう_SY
                                rdatas(cntR).Offset.SY = dr(Queries.SqlQueryText.Offset_そう_SY)
                            Case Queries.SqlQueryText.Offset_そう_EX
                                rdatas(cntR).Offset.EX = dr(Queries.SqlQueryText.Offset_そう_EX)
                            Case Queries.SqlQueryText.Offset_そう_EY
                                rdatas(cntR).Offset.EY = dr(Queries.SqlQueryText.Offset_そう_EY)
                            Case Queries.SqlQueryText.Offset_そう_SZ
                                rdatas(cntR).Offset.SZ = dr(Queries.SqlQueryText.Offset_そう_SZ)
                            Case Queries.SqlQueryText.Offset_そう_EZ
                                rdatas(cntR).Offset.EZ = dr(Queries.SqlQueryText.Offset_そう_EZ)
                            Case Queries.SqlQueryText.Fugo_
                                rdatas(cntR).Fugo = dr(Queries.SqlQueryText.Fugo_)
                            Case Queries.SqlQueryText.ATT_Flag
                                rdatas(cntR).ATT.Flag = dr(Queries.SqlQueryText.ATT_Flag)
                            Case Queries.SqlQueryText.ATT_HVID
                                rdatas(cntR).ATT.HVID = dr(Queries.SqlQueryText.ATT_HVID)
                            Case Queries.SqlQueryText.Sigu_S
                                rdatas(cntR).Sigu.S = dr(Queries.SqlQueryText.Sigu_S)
                            Case Queries.SqlQueryText.Sigu_E
                                rdatas(cntR).Sigu.E = dr(Queries.SqlQueryText.Sigu_E)
                            Case Queries.SqlQueryText.Angle_
                                rdatas(cntR).Angle = dr(Queries.SqlQueryText.Angle_)
                            Case Queries.SqlQueryText.Stretch_S
                                rdatas(cntR).Stretch.S = dr(Queries.SqlQueryText.Stretch_S)
                            Case Queries.SqlQueryText.Stretch_E
                                rdatas(cntR).Stretch.E = dr(Queries.SqlQueryText.Stretch_E)
                            ' FugoPos holds four placement entries (FuseU, FuseD, JikuX, JikuY),
                            ' each filled from its own Flag, Xpos and Ypos columns.
                            Case Queries.SqlQueryText.FugoPos_Fuse_上_Flag
                                rdatas(cntR).FugoPos.FuseU.Flag = dr(Queries.SqlQueryText.FugoPos_Fuse_上_Flag)
                            Case Queries.SqlQueryText.FugoPos_Fuse_上_Xpos
                                rdatas(cntR).FugoPos.FuseU.Xpos = dr(Queries.SqlQueryText.FugoPos_Fuse_上_Xpos)
                            Case Queries.SqlQueryText.FugoPos_Fuse_上_Ypos
                                rdatas(cntR).FugoPos.FuseU.Ypos = dr(Queries.SqlQueryText.FugoPos_Fuse_上_Ypos)
                            Case Queries.SqlQueryText.FugoPos_Fuse_下_Flag
                                rdatas(cntR).FugoPos.FuseD.Flag = dr(Queries.SqlQueryText.FugoPos_Fuse_下_Flag)
                            Case Queries.SqlQueryText.FugoPos_Fuse_下_Xpos
                                rdatas(cntR).FugoPos.FuseD.Xpos = dr(Queries.SqlQueryText.FugoPos_Fuse_下_Xpos)
                            Case Queries.SqlQueryText.FugoPos_Fuse_下_Ypos
                                rdatas(cntR).FugoPos.FuseD.Ypos = dr(Queries.SqlQueryText.FugoPos_Fuse_下_Ypos)
                            Case Queries.SqlQueryText.FugoPos_Jiku_X_Flag
                                rdatas(cntR).FugoPos.JikuX.Flag = dr(Queries.SqlQueryText.FugoPos_Jiku_X_Flag)
                            Case Queries.SqlQueryText.FugoPos_Jiku_X_Xpos
                                rdatas(cntR).FugoPos.JikuX.Xpos = dr(Queries.SqlQueryText.FugoPos_Jiku_X_Xpos)
                            Case Queries.SqlQueryText.FugoPos_Jiku_X_Ypos
                                rdatas(cntR).FugoPos.JikuX.Ypos = dr(Queries.SqlQueryText.FugoPos_Jiku_X_Ypos)
                            Case Queries.SqlQueryText.FugoPos_Jiku_Y_Flag
                                rdatas(cntR).FugoPos.JikuY.Flag = dr(Queries.SqlQueryText.FugoPos_Jiku_Y_Flag)
                            Case Queries.SqlQueryText.FugoPos_Jiku_Y_Xpos
                                rdatas(cntR).FugoPos.JikuY.Xpos = dr(Queries.SqlQueryText.FugoPos_Jiku_Y_Xpos)
                            Case Queries.SqlQueryText.FugoPos_Jiku_Y_Ypos
                                rdatas(cntR).FugoPos.JikuY.Ypos = dr(Queries.SqlQueryText.FugoPos_Jiku_Y_Ypos)
                            Case Queries.SqlQueryText.GUID_
                                rdatas(cntR).GUID = dr(Queries.SqlQueryText.GUID_)
                            Case Queries.SqlQueryText.AutoFlagS_
                                rdatas(cntR).AutoFlagS = dr(Queries.SqlQueryText.AutoFlagS_)
                            Case Queries.SqlQueryText.AutoFlagE_
                                rdatas(cntR).AutoFlagE = dr(Queries.SqlQueryText.AutoFlagE_)
                            Case Queries.SqlQueryText.Kind_
                                rdatas(cntR).Kind = dr(Queries.SqlQueryText.Kind_)
                            Case Queries.SqlQueryText.Keijyo_
                                ' The KEIJYO column is stored in KEIJYO.
                                rdatas(cntR).KEIJYO = dr(Queries.SqlQueryText.Keijyo_)
                            Case Queries.SqlQueryText.GroupID_
                                rdatas(cntR).GroupID = dr(Queries.SqlQueryText.GroupID_)
                        End Select
                    End If
                Next
                ' These run after every column of the row has been read, so Level.S and Level.E
                ' take the Z offsets just loaded, or the structure's default if SZ or EZ was null
                ' or absent. Osae is always set to the fixed constant, whatever the table holds.
                rdatas(cntR).Level.Osae = Queries.SqlQueryText.固定する_レベルM
                rdatas(cntR).Level.S = rdatas(cntR).Offset.SZ  'Ver1.10
                rdatas(cntR).Level.E = rdatas(cntR).Offset.EZ  'Ver1.10
                cntR += 1
            Loop
            ' Trims the array to the rows actually read. Example: a table of 5 records and a query
            ' returning 3 rows leaves cntR at 4, so rdatas becomes 0..3 and UBound gives the row
            ' count.
            ReDim Preserve rdatas(cntR - 1)
            ' cntR still at 1 means the query returned no rows although the table is not empty,
            ' which is reported as code 10000 rather than 0.
            If cntR < 2 Then sc = 10000
            dr.Close()
            End Using
        Catch ex As SQLiteException
            ' SQLite errors return the library's error code; no message is stored for them, unlike
            ' the general Exception branch.
            sc = ex.ErrorCode
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            sc = 10000
        End Try
        ' This only clears _succeeded; nothing in this method sets it back to True. The return
        ' value is 0 on success, including the empty-table case.
        If sc <> 0 Then _succeeded = False
        'データベースClose（AutoAccessがTrueの時）
        If AutoAccess Then Close()
        Return sc
    End Function
#End Region

#Region "レコードの書込"
    '標柱平面図情報の追加
    Private Function EnsureSchema() As Boolean
        ' Unlike ReadBRATHAI, this does not call Open or Close, so it runs on whatever connection
        ' state _command currently has.
        Dim sqlw As String
        Dim result As Boolean = True
        ' The thirty-six pieces are concatenated in this order into one command text and sent in a
        ' single ExecuteNonQuery, so their order matters.
        sqlw = Queries.SqlQueryText.CreateBrathai01
        sqlw += Queries.SqlQueryText.CreateBrathai02
        sqlw += Queries.SqlQueryText.CreateBrathai03
        sqlw += Queries.SqlQueryText.CreateBrathai04
        sqlw += Queries.SqlQueryText.CreateBrathai05
        sqlw += Queries.SqlQueryText.CreateBrathai06
        sqlw += Queries.SqlQueryText.CreateBrathai07
        sqlw += Queries.SqlQueryText.CreateBrathai08
        sqlw += Queries.SqlQueryText.CreateBrathai09
        sqlw += Queries.SqlQueryText.CreateBrathai10
        sqlw += Queries.SqlQueryText.CreateBrathai11
        sqlw += Queries.SqlQueryText.CreateBrathai12
        sqlw += Queries.SqlQueryText.CreateBrathai13
        sqlw += Queries.SqlQueryText.CreateBrathai14
        sqlw += Queries.SqlQueryText.CreateBrathai15
        sqlw += Queries.SqlQueryText.CreateBrathai16
        sqlw += Queries.SqlQueryText.CreateBrathai17
        sqlw += Queries.SqlQueryText.CreateBrathai18
        sqlw += Queries.SqlQueryText.CreateBrathai19
        sqlw += Queries.SqlQueryText.CreateBrathai20
        sqlw += Queries.SqlQueryText.CreateBrathai21
        sqlw += Queries.SqlQueryText.CreateBrathai22
        sqlw += Queries.SqlQueryText.CreateBrathai23
        sqlw += Queries.SqlQueryText.CreateBrathai24
        sqlw += Queries.SqlQueryText.CreateBrathai25
        sqlw += Queries.SqlQueryText.CreateBrathai26
        sqlw += Queries.SqlQueryText.CreateBrathai27
        sqlw += Queries.SqlQueryText.CreateBrathai28
        sqlw += Queries.SqlQueryText.CreateBrathai29
        sqlw += Queries.SqlQueryText.CreateBrathai30
        sqlw += Queries.SqlQueryText.CreateBrathai31
        sqlw += Queries.SqlQueryText.CreateBrathai32
        sqlw += Queries.SqlQueryText.CreateBrathai33
        sqlw += Queries.SqlQueryText.CreateBrathai34
        sqlw += Queries.SqlQueryText.CreateBrathai35
        sqlw += Queries.SqlQueryText.CreateBrathai36
        Try
            _command.CommandText = sqlw
            ' Only a negative return from ExecuteNonQuery triggers the follow-up steps; any other
            ' count skips straight to returning True.
            If _command.ExecuteNonQuery() < 0 Then
                Dim tblName As String
                tblName = Queries.SqlQueryText.Tbl_BRATHAI
                'ALTER時：KIND	KEIJYO
                Try
                    ' Each update sits in its own Try with an empty Catch, so a failure on Kind
                    ' does not stop Keijyo or GroupID from being attempted, and none of these
                    ' failures changes the result.
                    Call UpdateFieldWhere(tblName, Queries.SqlQueryText.Kind_, Queries.SqlQueryText.Defalt_数値)
                Catch ex As Exception
                End Try
                Try
                    Call UpdateFieldWhere(tblName, Queries.SqlQueryText.Keijyo_, Queries.SqlQueryText.Defalt_数値)
                Catch ex As Exception
                End Try
                'ALTER時：GROUPID
                Try
                    ' GroupID is filled from Convert_GroupID_ rather than the numeric default used
                    ' for Kind and Keijyo.
                    Call UpdateFieldWhere(tblName, Queries.SqlQueryText.GroupID_, Queries.SqlQueryText.Convert_GroupID_)
                Catch ex As Exception
                End Try
                ' DeleteFrom is outside the inner Try blocks, so an exception from it reaches the
                ' outer Catch and makes the method return False.
                Call DeleteFrom(tblName)
            End If
        Catch ex As Exception
            ' False means the schema command or DeleteFrom threw; no error code or message is
            ' kept.
            result = False
        End Try
        Return result
    End Function
#End Region

End Class
