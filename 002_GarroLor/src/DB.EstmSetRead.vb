' Reads the rows of the table named by tbl.EstmSet and copies their columns, matched by name, into
' the nested concrete, rebar and steel fields of a FileFormat.EstmSetxStructure passed by
' reference. It relies on state held elsewhere in the partial DB class: DBname picks the database
' file, AutoAccess decides whether this method opens and closes the connection itself, and
' _command, _succeeded and _lastErrorMessage carry the query and the error state. The database
' name must be settled before Open, and the row count is taken before the SELECT runs. The caller
' gets 0 on success, or when the table is empty, and a nonzero code on failure.
Option Strict Off
Option Explicit On

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 on success or on an empty table, 10000 for a general failure, or the SQLite error
    ''' code. rdata always receives a new structure, so any values the caller passed in are
    ''' discarded.
    ''' </summary>
    Public Function ReadEstmSet(ByRef rdata As FileFormat.EstmSetxStructure, Optional SystemFlag As Boolean = False) As Integer
        ' The status code starts as success and is overwritten only by the error paths below.
        Dim rtn As Integer = 0

        Dim SQL1 As String
        Dim r As SQLite.SQLiteDataReader = Nothing
        Dim j, RecordNumber As Integer
        Dim TableName As String
        ' This stays a default-constructed structure and becomes the result whenever rtn is
        ' nonzero, so a failed read never hands back a half-filled rdata.
        Dim KeyWrodDat As New FileFormat.EstmSetxStructure

        If SystemFlag Then
            TableName = tbl.EstmSet
        Else
            TableName = tbl.EstmSet
        End If

        ' Only system reads redirect the connection target: an empty DBname, or one not containing
        ' tbl.SystemInfoDB, is replaced by BasicTool.TableFile. This has to happen before Open so
        ' the connection uses the new name.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(tbl.SystemInfoDB)) Then
            DBname = BasicTool.TableFile
        End If

        ' When AutoAccess is on, this method owns the connection for the call, and every exit path
        ' below closes it again.
        If AutoAccess Then Open()

        ' rdata is reset before any reading, so fields whose columns are missing or NULL keep the
        ' structure's default values.
        rdata = New FileFormat.EstmSetxStructure

        '全レコード数の取得

        RecordNumber = GetRecordNumber(TableName, "")
        '概算DBが無ければ、終了
        If RecordNumber < 1 Then
            ' An empty table is not treated as an error: the connection is closed and the freshly
            ' constructed rdata is returned with code 0.
            If AutoAccess Then Close()
            Return 0
        End If

        ' Selects every column and row of the table, which is why each column is dispatched by its
        ' name below rather than by its position.
        SQL1 = sqlr.Select & TableName

        Try
            'SQL文の設定
            _command.CommandText = SQL1

            'SQLiteコマンドオブジェクトＳQLを実行して、データリーダオブジェクトrへ
            r = _command.ExecuteReader()
            ' RecordNumber is reused here to count the rows actually processed, replacing the
            ' count returned by GetRecordNumber.
            RecordNumber = 0
            Do
                'rからレコードを取得
                r.Read()

                If Not r.HasRows Then
                    Exit Do
                End If

                'rからレコードのデータ項目を取得
                For j = 0 To r.FieldCount - 1

                    ' A NULL column is skipped rather than converted, so the matching field keeps
                    ' the value set by an earlier row or its default.
                    If r.IsDBNull(j) Then
                        'System.DBNull:データベースでnullを表す場合に使用

                        'Null値は読込なし

                    Else
                        ' Columns whose names match no Case are ignored, so extra columns in the
                        ' table do not cause a failure.
                        Dim FieldName As String = r.GetName(j)
                        ' Every row is written into the same rdata, so when several rows are
                        ' present, the values from the last row read win for each non-NULL column.
                        Select Case FieldName

                            Case ENM.Conc.Hasi.HariDuplicateFlag.Name
                                ' CInt rounds half to even, so a stored 2.5 becomes 2 and 3.5
                                ' becomes 4. A value that cannot be converted raises an exception,
                                ' which the general Catch turns into code 10000.
                                rdata.Conc.Hasi.HariDuplicateFlag = CInt(r(ENM.Conc.Hasi.HariDuplicateFlag.Name))
                            Case ENM.Conc.Hasi.HariDuplicateArea.Name
                                rdata.Conc.Hasi.HariDuplicateArea = CDbl(r(ENM.Conc.Hasi.HariDuplicateArea.Name))
                            Case ENM.Conc.Hasi.KabeDuplicateFlag.Name
                                rdata.Conc.Hasi.KabeDuplicateFlag = CInt(r(ENM.Conc.Hasi.KabeDuplicateFlag.Name))
                            Case ENM.Conc.Hasi.KabeDuplicateArea.Name
                                rdata.Conc.Hasi.KabeDuplicateArea = CDbl(r(ENM.Conc.Hasi.KabeDuplicateArea.Name))
                            Case ENM.Conc.Hari.KabeDuplicateFlag.Name
                                rdata.Conc.Hari.KabeDuplicateFlag = CInt(r(ENM.Conc.Hari.KabeDuplicateFlag.Name))
                            Case ENM.Conc.Hari.KabeDuplicateArea.Name
                                rdata.Conc.Hari.KabeDuplicateArea = CDbl(r(ENM.Conc.Hari.KabeDuplicateArea.Name))
                            Case ENM.Conc.Hari.SlabDuplicateFlag.Name
                                rdata.Conc.Hari.SlabDuplicateFlag = CInt(r(ENM.Conc.Hari.SlabDuplicateFlag.Name))
                            Case ENM.Conc.Hari.SlabDuplicateArea.Name
                                rdata.Conc.Hari.SlabDuplicateArea = CDbl(r(ENM.Conc.Hari.SlabDuplicateArea.Name))

                            Case ENM.Conc.KabeFormwork.OpenFlag.Name
                                rdata.Conc.KabeFormwork.OpenFlag = CInt(r(ENM.Conc.KabeFormwork.OpenFlag.Name))
                            Case ENM.Conc.KabeFormwork.OpenArea.Name
                                rdata.Conc.KabeFormwork.OpenArea = CDbl(r(ENM.Conc.KabeFormwork.OpenArea.Name))
                            Case ENM.Conc.KabeVolume.OpenFlag.Name
                                rdata.Conc.KabeVolume.OpenFlag = CInt(r(ENM.Conc.KabeVolume.OpenFlag.Name))
                            Case ENM.Conc.KabeVolume.OpenVolume.Name
                                rdata.Conc.KabeVolume.OpenVolume = CDbl(r(ENM.Conc.KabeVolume.OpenVolume.Name))

                            Case ENM.Rebar.Teishaku.KEI.Name
                                ' The KEI fields are assigned without CInt or CDbl. With Option
                                ' Strict Off, the conversion to the field's type is left to the
                                ' runtime.
                                rdata.Rebar.Teishaku.KEI = r(ENM.Rebar.Teishaku.KEI.Name)
                            Case ENM.Rebar.Teishaku.Length1.Name
                                rdata.Rebar.Teishaku.Length1 = CDbl(r(ENM.Rebar.Teishaku.Length1.Name))
                            Case ENM.Rebar.Teishaku.Length2.Name
                                rdata.Rebar.Teishaku.Length2 = CDbl(r(ENM.Rebar.Teishaku.Length2.Name))

                            Case ENM.Rebar.HoopStpType.Name
                                rdata.Rebar.HoopStpType = CInt(r(ENM.Rebar.HoopStpType.Name))

                            Case ENM.Rebar.Tugite.Default_.OneNum.Name
                                rdata.Rebar.Tugite.Default_.OneNum = CDbl(r(ENM.Rebar.Tugite.Default_.OneNum.Name))
                            Case ENM.Rebar.Tugite.Default_.LengLength.Name
                                rdata.Rebar.Tugite.Default_.LengLength = CDbl(r(ENM.Rebar.Tugite.Default_.LengLength.Name))
                            Case ENM.Rebar.Tugite.Default_.LengNum.Name
                                rdata.Rebar.Tugite.Default_.LengNum = CDbl(r(ENM.Rebar.Tugite.Default_.LengNum.Name))
                            Case ENM.Rebar.Tugite.Default_.FutoKEI.Name
                                rdata.Rebar.Tugite.Default_.FutoKEI = r(ENM.Rebar.Tugite.Default_.FutoKEI.Name)
                            Case ENM.Rebar.Tugite.Default_.FutoLength.Name
                                rdata.Rebar.Tugite.Default_.FutoLength = CDbl(r(ENM.Rebar.Tugite.Default_.FutoLength.Name))
                            Case ENM.Rebar.Tugite.Default_.FutoNum.Name
                                rdata.Rebar.Tugite.Default_.FutoNum = CDbl(r(ENM.Rebar.Tugite.Default_.FutoNum.Name))
                            Case ENM.Rebar.Tugite.Default_.HosoLength.Name
                                rdata.Rebar.Tugite.Default_.HosoLength = CDbl(r(ENM.Rebar.Tugite.Default_.HosoLength.Name))
                            Case ENM.Rebar.Tugite.Default_.HosoNum.Name
                                rdata.Rebar.Tugite.Default_.HosoNum = CDbl(r(ENM.Rebar.Tugite.Default_.HosoNum.Name))

                            Case ENM.Rebar.Tugite.GGG.OneNum.Name
                                rdata.Rebar.Tugite.GGG.OneNum = CDbl(r(ENM.Rebar.Tugite.GGG.OneNum.Name))
                            Case ENM.Rebar.Tugite.GGG.LengLength.Name
                                rdata.Rebar.Tugite.GGG.LengLength = CDbl(r(ENM.Rebar.Tugite.GGG.LengLength.Name))
                            Case ENM.Rebar.Tugite.GGG.LengNum.Name
                                rdata.Rebar.Tugite.GGG.LengNum = CDbl(r(ENM.Rebar.Tugite.GGG.LengNum.Name))
                            Case ENM.Rebar.Tugite.GGG.FutoKEI.Name
                                rdata.Rebar.Tugite.GGG.FutoKEI = r(ENM.Rebar.Tugite.GGG.FutoKEI.Name)
                            Case ENM.Rebar.Tugite.GGG.FutoLength.Name
                                rdata.Rebar.Tugite.GGG.FutoLength = CDbl(r(ENM.Rebar.Tugite.GGG.FutoLength.Name))
                            Case ENM.Rebar.Tugite.GGG.FutoNum.Name
                                rdata.Rebar.Tugite.GGG.FutoNum = CDbl(r(ENM.Rebar.Tugite.GGG.FutoNum.Name))
                            Case ENM.Rebar.Tugite.GGG.HosoLength.Name
                                rdata.Rebar.Tugite.GGG.HosoLength = CDbl(r(ENM.Rebar.Tugite.GGG.HosoLength.Name))
                            Case ENM.Rebar.Tugite.GGG.HosoNum.Name
                                rdata.Rebar.Tugite.GGG.HosoNum = CDbl(r(ENM.Rebar.Tugite.GGG.HosoNum.Name))

                            Case ENM.Rebar.Tugite.FGG.OneNum.Name
                                rdata.Rebar.Tugite.FGG.OneNum = CDbl(r(ENM.Rebar.Tugite.FGG.OneNum.Name))
                            Case ENM.Rebar.Tugite.FGG.LengLength.Name
                                rdata.Rebar.Tugite.FGG.LengLength = CDbl(r(ENM.Rebar.Tugite.FGG.LengLength.Name))
                            Case ENM.Rebar.Tugite.FGG.LengNum.Name
                                rdata.Rebar.Tugite.FGG.LengNum = CDbl(r(ENM.Rebar.Tugite.FGG.LengNum.Name))
                            Case ENM.Rebar.Tugite.FGG.FutoKEI.Name
                                rdata.Rebar.Tugite.FGG.FutoKEI = r(ENM.Rebar.Tugite.FGG.FutoKEI.Name)
                            Case ENM.Rebar.Tugite.FGG.FutoLength.Name
                                rdata.Rebar.Tugite.FGG.FutoLength = CDbl(r(ENM.Rebar.Tugite.FGG.FutoLength.Name))
                            Case ENM.Rebar.Tugite.FGG.FutoNum.Name
                                rdata.Rebar.Tugite.FGG.FutoNum = CDbl(r(ENM.Rebar.Tugite.FGG.FutoNum.Name))
                            Case ENM.Rebar.Tugite.FGG.HosoLength.Name
                                rdata.Rebar.Tugite.FGG.HosoLength = CDbl(r(ENM.Rebar.Tugite.FGG.HosoLength.Name))
                            Case ENM.Rebar.Tugite.FGG.HosoNum.Name
                                rdata.Rebar.Tugite.FGG.HosoNum = CDbl(r(ENM.Rebar.Tugite.FGG.HosoNum.Name))

                            Case ENM.Rebar.Tugite.BBB.FutoKEI.Name
                                rdata.Rebar.Tugite.BBB.FutoKEI = r(ENM.Rebar.Tugite.BBB.FutoKEI.Name)
                            Case ENM.Rebar.Tugite.BBB.FutoLength.Name
                                rdata.Rebar.Tugite.BBB.FutoLength = CDbl(r(ENM.Rebar.Tugite.BBB.FutoLength.Name))
                            Case ENM.Rebar.Tugite.BBB.FutoNum.Name
                                rdata.Rebar.Tugite.BBB.FutoNum = CDbl(r(ENM.Rebar.Tugite.BBB.FutoNum.Name))
                            Case ENM.Rebar.Tugite.BBB.HosoLength.Name
                                rdata.Rebar.Tugite.BBB.HosoLength = CDbl(r(ENM.Rebar.Tugite.BBB.HosoLength.Name))
                            Case ENM.Rebar.Tugite.BBB.HosoNum.Name
                                rdata.Rebar.Tugite.BBB.HosoNum = CDbl(r(ENM.Rebar.Tugite.BBB.HosoNum.Name))

                            Case ENM.Rebar.Tugite.FBB.FutoKEI.Name
                                rdata.Rebar.Tugite.FBB.FutoKEI = r(ENM.Rebar.Tugite.FBB.FutoKEI.Name)
                            Case ENM.Rebar.Tugite.FBB.FutoLength.Name
                                rdata.Rebar.Tugite.FBB.FutoLength = CDbl(r(ENM.Rebar.Tugite.FBB.FutoLength.Name))
                            Case ENM.Rebar.Tugite.FBB.FutoNum.Name
                                rdata.Rebar.Tugite.FBB.FutoNum = CDbl(r(ENM.Rebar.Tugite.FBB.FutoNum.Name))
                            Case ENM.Rebar.Tugite.FBB.HosoLength.Name
                                rdata.Rebar.Tugite.FBB.HosoLength = CDbl(r(ENM.Rebar.Tugite.FBB.HosoLength.Name))
                            Case ENM.Rebar.Tugite.FBB.HosoNum.Name
                                rdata.Rebar.Tugite.FBB.HosoNum = CDbl(r(ENM.Rebar.Tugite.FBB.HosoNum.Name))

                            Case ENM.Steel.HariOsae.Name
                                rdata.Steel.HariOsae = CInt(r(ENM.Steel.HariOsae.Name))
                            Case ENM.Steel.KobariOsae.Name
                                rdata.Steel.KobariOsae = CInt(r(ENM.Steel.KobariOsae.Name))

                            Case ENM.Rebar.CapUseType.Name
                                rdata.Rebar.CapUseType = CInt(r(ENM.Rebar.CapUseType.Name))

                        End Select
                    End If
                Next
                ' Counts each pass that went through the column loop, and the check after the loop
                ' uses this count.
                RecordNumber = RecordNumber + 1
            Loop

            ' The earlier count said the table had rows, but none were processed here, so this
            ' case is reported as the general failure code.
            If RecordNumber < 1 Then
                rtn = 10000
            End If

            'データリーダオブジェクトrを閉じる
            r.Close()

        Catch ex As SQLite.SQLiteException
            ' A database error returns SQLite's own error code instead of 10000, so callers can
            ' tell database errors apart from other failures.
            rtn = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            ' Only non-SQLite exceptions record their message in _lastErrorMessage. Both Catch
            ' branches clear _succeeded.
            _lastErrorMessage = ex.Message
            rtn = 10000
            _succeeded = False
        Finally
            ' Closes the reader if an exception skipped the r.Close inside the Try. The IsClosed
            ' check avoids closing it a second time.
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try

        '後処理
        If AutoAccess Then Close()

        ' Any nonzero code replaces rdata with the untouched default structure, discarding fields
        ' filled before the failure.
        If rtn <> 0 Then
            rdata = KeyWrodDat
        End If
        Return rtn
    End Function
End Class
