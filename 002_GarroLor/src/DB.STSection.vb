' Copies an array of BSIGSTA records, each holding gusset, bolt and rib values, into an SQLite
' table and reads it back, as part of the DB class. Both functions use 1-based arrays in which
' element 0 is unused. They open and close the connection themselves only when AutoAccess is True,
' and they share the class's _command object. Each returns 0 on success, the SQLite error code on
' a database exception, or 10000 on any other exception. A nonzero result clears _succeeded.
Option Strict Off
Option Explicit On

Partial Public Class DB

    ''' <summary>
    ''' Inserts elements 1 to UBound as rows, after CreateTable_BSIGSTA, and never writes element 0.
    ''' If the array is Nothing or holds only element 0, it returns 0 without inserting and without
    ''' the job update that follows a write.
    ''' </summary>
    Public Function WriteBSIGSTA(ByVal BSIGSTAdata() As FileFormat.BSIGSTAxStructure) As Integer
        '''加工情報_形鋼_STA作成

        Dim ErrorCode As Integer = 0
        Dim SqlString As String


        'データベースオープン
        If AutoAccess = True Then
            ' When AutoAccess is False, the caller must have opened the connection and must close
            ' it later.
            Open()
        End If

        'テーブル作成
        CreateTable_BSIGSTA()

        'データ検査
        If BSIGSTAdata Is Nothing Then
            'データなし
            If AutoAccess = True Then
                Close()
            End If
            Return ErrorCode
        End If
        ' A UBound below 1 means only the unused slot 0 exists. For example, ReDim x(0) gives
        ' UBound 0, so there is nothing to insert.
        If UBound(BSIGSTAdata) < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return ErrorCode
        End If

        'SQL文作成
        SqlString = GetSqlString_BSIGSTA_Insert()


        'レコード作成
        Try
            ' The Try wraps the whole loop, so the first exception ends it, and rows executed
            ' before that point are already sent.
            For i As Integer = 1 To UBound(BSIGSTAdata)
                ' Parameters are rebuilt for every row because the shared _command may still hold
                ' the previous row's or another method's parameters.
                _command.Parameters.Clear()
                ' dataID is the array index, so element 3 is stored with dataID 3.
                _command.Parameters.Add(ColumnName.dataID, DbType.Int16).Value = i

                'ヘッダセクション
                _command.Parameters.Add(ColumnName.fugo, DbType.String).Value = BSIGSTAdata(i).Fugo
                'ガセットセクション
                _command.Parameters.Add(ColumnName.Gusset_connectiontype, DbType.Int16).Value = BSIGSTAdata(i).Gusset.connectiontype
                _command.Parameters.Add(ColumnName.Gusset_flangetype, DbType.Int16).Value = BSIGSTAdata(i).Gusset.flangetype
                _command.Parameters.Add(ColumnName.Gusset_strengthplate, DbType.Int32).Value = BSIGSTAdata(i).Gusset.strengthplate
                _command.Parameters.Add(ColumnName.Gusset_thickness, DbType.Double).Value = BSIGSTAdata(i).Gusset.thickness
                _command.Parameters.Add(ColumnName.Gusset_Bolt_name, DbType.String).Value = BSIGSTAdata(i).Gusset.Bolt.name
                _command.Parameters.Add(ColumnName.Gusset_Bolt_strength, DbType.String).Value = BSIGSTAdata(i).Gusset.Bolt.strength
                _command.Parameters.Add(ColumnName.Gusset_Bolt_m, DbType.Int16).Value = BSIGSTAdata(i).Gusset.Bolt.m
                _command.Parameters.Add(ColumnName.Gusset_Bolt_pC, DbType.Double).Value = BSIGSTAdata(i).Gusset.Bolt.pC
                _command.Parameters.Add(ColumnName.Gusset_Bolt_n, DbType.Int16).Value = BSIGSTAdata(i).Gusset.Bolt.n
                _command.Parameters.Add(ColumnName.Gusset_Bolt_pL, DbType.Double).Value = BSIGSTAdata(i).Gusset.Bolt.pL
                _command.Parameters.Add(ColumnName.Gusset_Bolt_KubiL, DbType.Double).Value = BSIGSTAdata(i).Gusset.Bolt.KubiL
                _command.Parameters.Add(ColumnName.Gusset_Clearance, DbType.Double).Value = BSIGSTAdata(i).Gusset.Clearance
                _command.Parameters.Add(ColumnName.Gusset_flangecut, DbType.Double).Value = BSIGSTAdata(i).Gusset.flangecut
                _command.Parameters.Add(ColumnName.Gusset_e1, DbType.Double).Value = BSIGSTAdata(i).Gusset.e1
                _command.Parameters.Add(ColumnName.Gusset_e2, DbType.Double).Value = BSIGSTAdata(i).Gusset.e2
                _command.Parameters.Add(ColumnName.Gusset_e3, DbType.Double).Value = BSIGSTAdata(i).Gusset.e3
                _command.Parameters.Add(ColumnName.Gusset_e4, DbType.Double).Value = BSIGSTAdata(i).Gusset.e4
                _command.Parameters.Add(ColumnName.Gusset_h1, DbType.Double).Value = BSIGSTAdata(i).Gusset.h1
                _command.Parameters.Add(ColumnName.Gusset_h2, DbType.Double).Value = BSIGSTAdata(i).Gusset.h2
                _command.Parameters.Add(ColumnName.Gusset_ey, DbType.Double).Value = BSIGSTAdata(i).Gusset.ey
                _command.Parameters.Add(ColumnName.Gusset_ez, DbType.Double).Value = BSIGSTAdata(i).Gusset.ez
                _command.Parameters.Add(ColumnName.Gusset_R, DbType.Double).Value = BSIGSTAdata(i).Gusset.R
                'リブセクション
                _command.Parameters.Add(ColumnName.Rib_strengthplate, DbType.Int32).Value = BSIGSTAdata(i).Rib.strengthplate
                _command.Parameters.Add(ColumnName.Rib_thickness, DbType.Double).Value = BSIGSTAdata(i).Rib.thickness
                'その他
                _command.Parameters.Add(ColumnName.activeFlag, DbType.Int16).Value = BSIGSTAdata(i).ActiveFlag

                'SQL文発行
                _command.CommandText = SqlString
                ' ExecuteNonQuery returns the affected row count, normally 1 for an insert. Any
                ' positive count is folded to 0 so that ErrorCode keeps meaning success.
                ErrorCode = _command.ExecuteNonQuery()
                If (ErrorCode > 0) Then
                    ErrorCode = 0
                End If
            Next i
        Catch ex As Data.SQLite.SQLiteException
            ' SQLite's own code goes back to the caller, and _lastErrorMessage is left unchanged.
            ErrorCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 marks a non-SQLite exception, and its text is kept in _lastErrorMessage.
            ErrorCode = 10000
        End Try
        If ErrorCode <> 0 Then
            _succeeded = False
        End If

        'データベースクローズ
        If AutoAccess = True Then
            ' The close happens before the follow-up calls below, so in AutoAccess mode they run
            ' after the connection is closed.
            Close()
        End If

        If ErrorCode = 0 Then
            '更新フラグ立て
            UpdateJobInfo()
            ' The argument passed to WritePolygonAndDetailArrays is the inverse of the
            ' StaChangePolyCalc1 development flag.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        Return ErrorCode
    End Function

    ''' <summary>
    ''' Replaces whatever array the caller passed. On return the array has at least element 0, and
    ''' slots from 1 up hold one row each, in the order the select returns them.
    ''' </summary>
    Public Function ReadBSIGSTA(ByRef BSIGSTAdata() As FileFormat.BSIGSTAxStructure) As Integer

        Dim ErrorCode As Integer = 0
        Dim SqlString As String
        Dim reader As Data.SQLite.SQLiteDataReader = Nothing
        Dim i, j As Integer
        Dim RecordMax As Integer

        'データ初期化
        ReDim BSIGSTAdata(0)

        'データベースオープン
        If AutoAccess = True Then
            Open()
        End If

        'BSIGSTレコード数取得
        RecordMax = GetRecordNumber(TableName.BSIGST, "")
        ' An empty table is not an error: 0 is returned with the single slot from the earlier
        ' ReDim.
        If RecordMax < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return 0
        End If

        ReDim BSIGSTAdata(RecordMax)
        For j = 1 To RecordMax
            ' Each slot gets a fresh structure, so any column that is NULL or not selected keeps
            ' that structure's default value.
            BSIGSTAdata(j) = New FileFormat.BSIGSTAxStructure
        Next j

        'SQL文作成
        SqlString = GetSqlString_BSIGSTA_Select()

        'レコード読み込み
        Try
            _command.CommandText = SqlString
            reader = _command.ExecuteReader()
            ' i is the target slot and also a counter, so after the loop i minus 1 rows have been
            ' read.
            i = 1
            Do
                reader.Read()
                ' The loop stops only when HasRows reports False after a Read.
                If reader.HasRows = False Then
                    '全レコード読み込み完了
                    Exit Do
                End If

                'フィールドループ
                For j = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped, leaving the default from the New structure in
                    ' place.
                    If reader.IsDBNull(j) = False Then
                        Dim FieldName As String = reader.GetName(j)
                        ' Matching by column name keeps the mapping independent of column order.
                        ' Columns not listed here, such as dataID, are ignored.
                        Select Case FieldName
                            'ヘッダ
                            Case ColumnName.fugo
                                ' With Option Strict Off, the Object returned by the reader is
                                ' converted implicitly to the field's type. A value that cannot
                                ' convert raises an exception, which the general Catch turns into
                                ' 10000.
                                BSIGSTAdata(i).Fugo = reader(ColumnName.fugo)
                                'ガセットセクション
                            Case ColumnName.Gusset_connectiontype
                                BSIGSTAdata(i).Gusset.connectiontype = reader(ColumnName.Gusset_connectiontype)
                            Case ColumnName.Gusset_flangetype
                                BSIGSTAdata(i).Gusset.flangetype = reader(ColumnName.Gusset_flangetype)
                            Case ColumnName.Gusset_strengthplate
                                BSIGSTAdata(i).Gusset.strengthplate = reader(ColumnName.Gusset_strengthplate)
                            Case ColumnName.Gusset_thickness
                                BSIGSTAdata(i).Gusset.thickness = reader(ColumnName.Gusset_thickness)
                            Case ColumnName.Gusset_Bolt_name
                                BSIGSTAdata(i).Gusset.Bolt.name = reader(ColumnName.Gusset_Bolt_name)
                            Case ColumnName.Gusset_Bolt_strength
                                BSIGSTAdata(i).Gusset.Bolt.strength = reader(ColumnName.Gusset_Bolt_strength)
                            Case ColumnName.Gusset_Bolt_m
                                BSIGSTAdata(i).Gusset.Bolt.m = reader(ColumnName.Gusset_Bolt_m)
                            Case ColumnName.Gusset_Bolt_pC
                                BSIGSTAdata(i).Gusset.Bolt.pC = reader(ColumnName.Gusset_Bolt_pC)
                            Case ColumnName.Gusset_Bolt_n
                                BSIGSTAdata(i).Gusset.Bolt.n = reader(ColumnName.Gusset_Bolt_n)
                            Case ColumnName.Gusset_Bolt_pL
                                BSIGSTAdata(i).Gusset.Bolt.pL = reader(ColumnName.Gusset_Bolt_pL)
                            Case ColumnName.Gusset_Bolt_KubiL
                                BSIGSTAdata(i).Gusset.Bolt.KubiL = reader(ColumnName.Gusset_Bolt_KubiL)
                            Case ColumnName.Gusset_Clearance
                                BSIGSTAdata(i).Gusset.Clearance = reader(ColumnName.Gusset_Clearance)
                            Case ColumnName.Gusset_flangecut
                                BSIGSTAdata(i).Gusset.flangecut = reader(ColumnName.Gusset_flangecut)
                            Case ColumnName.Gusset_e1
                                BSIGSTAdata(i).Gusset.e1 = reader(ColumnName.Gusset_e1)
                            Case ColumnName.Gusset_e2
                                BSIGSTAdata(i).Gusset.e2 = reader(ColumnName.Gusset_e2)
                            Case ColumnName.Gusset_e3
                                BSIGSTAdata(i).Gusset.e3 = reader(ColumnName.Gusset_e3)
                            Case ColumnName.Gusset_e4
                                BSIGSTAdata(i).Gusset.e4 = reader(ColumnName.Gusset_e4)
                            Case ColumnName.Gusset_h1
                                BSIGSTAdata(i).Gusset.h1 = reader(ColumnName.Gusset_h1)
                            Case ColumnName.Gusset_h2
                                BSIGSTAdata(i).Gusset.h2 = reader(ColumnName.Gusset_h2)
                            Case ColumnName.Gusset_ey
                                BSIGSTAdata(i).Gusset.ey = reader(ColumnName.Gusset_ey)
                            Case ColumnName.Gusset_ez
                                BSIGSTAdata(i).Gusset.ez = reader(ColumnName.Gusset_ez)
                            Case ColumnName.Gusset_R
                                BSIGSTAdata(i).Gusset.R = reader(ColumnName.Gusset_R)
                                'リブセクション
                            Case ColumnName.Rib_strengthplate
                                BSIGSTAdata(i).Rib.strengthplate = reader(ColumnName.Rib_strengthplate)
                            Case ColumnName.Rib_thickness
                                BSIGSTAdata(i).Rib.thickness = reader(ColumnName.Rib_thickness)
                                'その他
                            Case ColumnName.activeFlag
                                BSIGSTAdata(i).ActiveFlag = reader(ColumnName.activeFlag)
                        End Select
                    End If
                Next j
                i = i + 1
            Loop

            ' If i is still 1, no row was read even though the count was at least 1, and this is
            ' reported as 10000.
            If (i < 2) Then
                ErrorCode = 10000
            End If

            reader.Close()

        Catch ex As Data.SQLite.SQLiteException
            ErrorCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ErrorCode = 10000
        Finally
            ' The Finally block releases the reader even when an exception skipped the earlier
            ' Close, and the IsClosed check avoids closing it twice.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ErrorCode <> 0 Then
            ' Only failure is recorded in _succeeded, and a successful read does not set it back
            ' to True.
            _succeeded = False
        End If

        ' The reader is closed by this point, so the connection can be closed safely.
        If AutoAccess = True Then
            'データベースクローズ
            Close()
        End If

        ' If an exception stopped the loop midway, the slots filled before it keep their values
        ' while the rest stay at their defaults.
        Return ErrorCode
    End Function

End Class
