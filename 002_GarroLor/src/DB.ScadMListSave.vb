' Saves one property's weight-input data into SQLite tables by building parameterized INSERT
' statements and running them on the shared _command. The _nowData flag picks the current or the
' past table for each write. SaveMListWx writes a single wide row from one structure. SaveZuDimx
' and SaveTagStCtrlx write one row per array element from index 1 upward, and SaveTagStCtrlx also
' hands six tag groups of each element to SaveScadTagStx. Every method uses the same status rule:
' 0 on success, a SQLite error code, or 10000 with the message kept in _lastErrorMessage.
Partial Public Class DB

    ''' <summary>
    ''' 重量入力ファイルのデータを書き込む
    ''' </summary>
    ''' <param name="mCodeNo">物件コード連番</param>
    ''' <param name="mLty">物件コード連番データ</param>
    ''' <param name="_nowData">
    ''' [ True]:現在データ
    ''' [False]:過去データ
    ''' </param>
    ''' <returns>
    ''' [0以上]:正常
    ''' [0未満]:異常
    ''' </returns>
    Private Function SaveMListWx(ByVal mCodeNo As Integer _
                                , ByVal mLty As FileFormat.ScadMListWxStructure _
                                , ByVal _nowData As Boolean) As Integer

        ' Status returned to the caller. It stays 0 on the skip path and on success, and is
        ' replaced only by an error code from the Catch blocks.
        Dim _stat As Integer = 0

        Dim _tName As String = ""

        Dim _txt As String = ""

        ' A Nothing structure writes no row and returns 0, so callers cannot tell a skipped save
        ' from a completed one by the status alone.
        If mLty Is Nothing Then
            'Listが空ならスキップ
            Return _stat
        End If

        ' The same column layout goes to either table; only the table name taken from dbSql
        ' changes with _nowData.
        If _nowData Then
            _tName = sdb.dbSql.GetTbl_GyousyuLtyNow
        Else
            _tName = sdb.dbSql.GetTbl_GyousyuLtyPast
        End If

        ' The statement is assembled as TxtInsertInto, table, TxtInsertIntoValues, the column
        ' list, TxtInsertIntoValuesEnd, the placeholder list and ")". The column list, the
        ' placeholder list and the Parameters.Add block further down must keep the same names in
        ' the same order. That is 89 columns: the property code, six single values, and then
        ' numbered groups of 18, 9, 8, 10, 8, 10, 7, 6 and 6.
        _txt = sdb.dbSql.TxtInsertInto & _tName & sdb.dbSql.TxtInsertIntoValues
        _txt &= sdb.dbSql.PcodeNoName & ","
        _txt &= sdb.dbSql.SCCName & ","
        _txt &= sdb.dbSql.SPPName & ","
        _txt &= sdb.dbSql.SGGName & ","
        _txt &= sdb.dbSql.SCGName & ","
        _txt &= sdb.dbSql.SBBName & ","
        _txt &= sdb.dbSql.SCBName & ","
        ' Numbered columns are formed by appending the index to the base name. For example,
        ' SCJName followed by "1" gives the first of the 18 SCJ columns, and the matching
        ' parameter below reuses the same concatenation.
        _txt &= sdb.dbSql.SCJName & "1" & ","
        _txt &= sdb.dbSql.SCJName & "2" & ","
        _txt &= sdb.dbSql.SCJName & "3" & ","
        _txt &= sdb.dbSql.SCJName & "4" & ","
        _txt &= sdb.dbSql.SCJName & "5" & ","
        _txt &= sdb.dbSql.SCJName & "6" & ","
        _txt &= sdb.dbSql.SCJName & "7" & ","
        _txt &= sdb.dbSql.SCJName & "8" & ","
        _txt &= sdb.dbSql.SCJName & "9" & ","
        _txt &= sdb.dbSql.SCJName & "10" & ","
        _txt &= sdb.dbSql.SCJName & "11" & ","
        _txt &= sdb.dbSql.SCJName & "12" & ","
        _txt &= sdb.dbSql.SCJName & "13" & ","
        _txt &= sdb.dbSql.SCJName & "14" & ","
        _txt &= sdb.dbSql.SCJName & "15" & ","
        _txt &= sdb.dbSql.SCJName & "16" & ","
        _txt &= sdb.dbSql.SCJName & "17" & ","
        _txt &= sdb.dbSql.SCJName & "18" & ","
        _txt &= sdb.dbSql.SGJName & "1" & ","
        _txt &= sdb.dbSql.SGJName & "2" & ","
        _txt &= sdb.dbSql.SGJName & "3" & ","
        _txt &= sdb.dbSql.SGJName & "4" & ","
        _txt &= sdb.dbSql.SGJName & "5" & ","
        _txt &= sdb.dbSql.SGJName & "6" & ","
        _txt &= sdb.dbSql.SGJName & "7" & ","
        _txt &= sdb.dbSql.SGJName & "8" & ","
        _txt &= sdb.dbSql.SGJName & "9" & ","
        _txt &= sdb.dbSql.SLABName & "1" & ","
        _txt &= sdb.dbSql.SLABName & "2" & ","
        _txt &= sdb.dbSql.SLABName & "3" & ","
        _txt &= sdb.dbSql.SLABName & "4" & ","
        _txt &= sdb.dbSql.SLABName & "5" & ","
        _txt &= sdb.dbSql.SLABName & "6" & ","
        _txt &= sdb.dbSql.SLABName & "7" & ","
        _txt &= sdb.dbSql.SLABName & "8" & ","
        _txt &= sdb.dbSql.WALLName & "1" & ","
        _txt &= sdb.dbSql.WALLName & "2" & ","
        _txt &= sdb.dbSql.WALLName & "3" & ","
        _txt &= sdb.dbSql.WALLName & "4" & ","
        _txt &= sdb.dbSql.WALLName & "5" & ","
        _txt &= sdb.dbSql.WALLName & "6" & ","
        _txt &= sdb.dbSql.WALLName & "7" & ","
        _txt &= sdb.dbSql.WALLName & "8" & ","
        _txt &= sdb.dbSql.WALLName & "9" & ","
        _txt &= sdb.dbSql.WALLName & "10" & ","
        _txt &= sdb.dbSql.KUIName & "1" & ","
        _txt &= sdb.dbSql.KUIName & "2" & ","
        _txt &= sdb.dbSql.KUIName & "3" & ","
        _txt &= sdb.dbSql.KUIName & "4" & ","
        _txt &= sdb.dbSql.KUIName & "5" & ","
        _txt &= sdb.dbSql.KUIName & "6" & ","
        _txt &= sdb.dbSql.KUIName & "7" & ","
        _txt &= sdb.dbSql.KUIName & "8" & ","
        _txt &= sdb.dbSql.BWWName & "1" & ","
        _txt &= sdb.dbSql.BWWName & "2" & ","
        _txt &= sdb.dbSql.BWWName & "3" & ","
        _txt &= sdb.dbSql.BWWName & "4" & ","
        _txt &= sdb.dbSql.BWWName & "5" & ","
        _txt &= sdb.dbSql.BWWName & "6" & ","
        _txt &= sdb.dbSql.BWWName & "7" & ","
        _txt &= sdb.dbSql.BWWName & "8" & ","
        _txt &= sdb.dbSql.BWWName & "9" & ","
        _txt &= sdb.dbSql.BWWName & "10" & ","
        _txt &= sdb.dbSql.KUISName & "1" & ","
        _txt &= sdb.dbSql.KUISName & "2" & ","
        _txt &= sdb.dbSql.KUISName & "3" & ","
        _txt &= sdb.dbSql.KUISName & "4" & ","
        _txt &= sdb.dbSql.KUISName & "5" & ","
        _txt &= sdb.dbSql.KUISName & "6" & ","
        _txt &= sdb.dbSql.KUISName & "7" & ","
        _txt &= sdb.dbSql.SBBSGName & "1" & ","
        _txt &= sdb.dbSql.SBBSGName & "2" & ","
        _txt &= sdb.dbSql.SBBSGName & "3" & ","
        _txt &= sdb.dbSql.SBBSGName & "4" & ","
        _txt &= sdb.dbSql.SBBSGName & "5" & ","
        _txt &= sdb.dbSql.SBBSGName & "6" & ","
        _txt &= sdb.dbSql.SCBSGName & "1" & ","
        _txt &= sdb.dbSql.SCBSGName & "2" & ","
        _txt &= sdb.dbSql.SCBSGName & "3" & ","
        _txt &= sdb.dbSql.SCBSGName & "4" & ","
        _txt &= sdb.dbSql.SCBSGName & "5" & ","
        ' The last column has no trailing comma because TxtInsertIntoValuesEnd comes right after
        ' it and separates the column list from the placeholder list.
        _txt &= sdb.dbSql.SCBSGName & "6"
        _txt &= sdb.dbSql.TxtInsertIntoValuesEnd
        ' Each placeholder is "@" plus the column name, in the same order as the columns above.
        ' Adding a column means adding it in all three places.
        _txt &= "@" & sdb.dbSql.PcodeNoName & ","
        _txt &= "@" & sdb.dbSql.SCCName & ","
        _txt &= "@" & sdb.dbSql.SPPName & ","
        _txt &= "@" & sdb.dbSql.SGGName & ","
        _txt &= "@" & sdb.dbSql.SCGName & ","
        _txt &= "@" & sdb.dbSql.SBBName & ","
        _txt &= "@" & sdb.dbSql.SCBName & ","
        _txt &= "@" & sdb.dbSql.SCJName & "1" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "2" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "3" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "4" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "5" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "6" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "7" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "8" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "9" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "10" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "11" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "12" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "13" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "14" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "15" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "16" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "17" & ","
        _txt &= "@" & sdb.dbSql.SCJName & "18" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "1" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "2" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "3" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "4" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "5" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "6" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "7" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "8" & ","
        _txt &= "@" & sdb.dbSql.SGJName & "9" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "1" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "2" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "3" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "4" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "5" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "6" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "7" & ","
        _txt &= "@" & sdb.dbSql.SLABName & "8" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "1" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "2" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "3" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "4" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "5" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "6" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "7" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "8" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "9" & ","
        _txt &= "@" & sdb.dbSql.WALLName & "10" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "1" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "2" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "3" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "4" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "5" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "6" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "7" & ","
        _txt &= "@" & sdb.dbSql.KUIName & "8" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "1" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "2" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "3" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "4" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "5" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "6" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "7" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "8" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "9" & ","
        _txt &= "@" & sdb.dbSql.BWWName & "10" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "1" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "2" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "3" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "4" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "5" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "6" & ","
        _txt &= "@" & sdb.dbSql.KUISName & "7" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "1" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "2" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "3" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "4" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "5" & ","
        _txt &= "@" & sdb.dbSql.SBBSGName & "6" & ","
        _txt &= "@" & sdb.dbSql.SCBSGName & "1" & ","
        _txt &= "@" & sdb.dbSql.SCBSGName & "2" & ","
        _txt &= "@" & sdb.dbSql.SCBSGName & "3" & ","
        _txt &= "@" & sdb.dbSql.SCBSGName & "4" & ","
        _txt &= "@" & sdb.dbSql.SCBSGName & "5" & ","
        ' The last placeholder closes the VALUES list with ")" instead of a comma.
        _txt &= "@" & sdb.dbSql.SCBSGName & "6" & ")"

        Try
            ' _command is a member shared by every save method here, so parameters left from an
            ' earlier statement are cleared before this statement's set is added.
            _command.Parameters.Clear()
            ' Parameters are added under the bare column names, without the "@" used in the SQL
            ' text. The property code is the only Int32 value; every weight value below is bound
            ' as Double.
            _command.Parameters.Add(sdb.dbSql.PcodeNoName, DbType.Int32).Value = mCodeNo
            ' The six single-value groups bind only their Wsun1 field; any other fields those
            ' members may have are not written by this method.
            _command.Parameters.Add(sdb.dbSql.SCCName, DbType.Double).Value = mLty.SCC.Wsun1
            _command.Parameters.Add(sdb.dbSql.SPPName, DbType.Double).Value = mLty.SPP.Wsun1
            _command.Parameters.Add(sdb.dbSql.SGGName, DbType.Double).Value = mLty.SGG.Wsun1
            _command.Parameters.Add(sdb.dbSql.SCGName, DbType.Double).Value = mLty.SCG.Wsun1
            _command.Parameters.Add(sdb.dbSql.SBBName, DbType.Double).Value = mLty.SBB.Wsun1
            _command.Parameters.Add(sdb.dbSql.SCBName, DbType.Double).Value = mLty.SCB.Wsun1
            ' SCJ binds Wsun1 through Wsun18 to the suffixes 1 through 18. The other groups follow
            ' the same pattern up to their own counts, for example WALL up to 10 and KUIS up to 7.
            _command.Parameters.Add(sdb.dbSql.SCJName & "1", DbType.Double).Value = mLty.SCJ.Wsun1
            _command.Parameters.Add(sdb.dbSql.SCJName & "2", DbType.Double).Value = mLty.SCJ.Wsun2
            _command.Parameters.Add(sdb.dbSql.SCJName & "3", DbType.Double).Value = mLty.SCJ.Wsun3
            _command.Parameters.Add(sdb.dbSql.SCJName & "4", DbType.Double).Value = mLty.SCJ.Wsun4
            _command.Parameters.Add(sdb.dbSql.SCJName & "5", DbType.Double).Value = mLty.SCJ.Wsun5
            _command.Parameters.Add(sdb.dbSql.SCJName & "6", DbType.Double).Value = mLty.SCJ.Wsun6
            _command.Parameters.Add(sdb.dbSql.SCJName & "7", DbType.Double).Value = mLty.SCJ.Wsun7
            _command.Parameters.Add(sdb.dbSql.SCJName & "8", DbType.Double).Value = mLty.SCJ.Wsun8
            _command.Parameters.Add(sdb.dbSql.SCJName & "9", DbType.Double).Value = mLty.SCJ.Wsun9
            _command.Parameters.Add(sdb.dbSql.SCJName & "10", DbType.Double).Value = mLty.SCJ.Wsun10
            _command.Parameters.Add(sdb.dbSql.SCJName & "11", DbType.Double).Value = mLty.SCJ.Wsun11
            _command.Parameters.Add(sdb.dbSql.SCJName & "12", DbType.Double).Value = mLty.SCJ.Wsun12
            _command.Parameters.Add(sdb.dbSql.SCJName & "13", DbType.Double).Value = mLty.SCJ.Wsun13
            _command.Parameters.Add(sdb.dbSql.SCJName & "14", DbType.Double).Value = mLty.SCJ.Wsun14
            _command.Parameters.Add(sdb.dbSql.SCJName & "15", DbType.Double).Value = mLty.SCJ.Wsun15
            _command.Parameters.Add(sdb.dbSql.SCJName & "16", DbType.Double).Value = mLty.SCJ.Wsun16
            _command.Parameters.Add(sdb.dbSql.SCJName & "17", DbType.Double).Value = mLty.SCJ.Wsun17
            _command.Parameters.Add(sdb.dbSql.SCJName & "18", DbType.Double).Value = mLty.SCJ.Wsun18
            _command.Parameters.Add(sdb.dbSql.SGJName & "1", DbType.Double).Value = mLty.SGJ.Wsun1
            _command.Parameters.Add(sdb.dbSql.SGJName & "2", DbType.Double).Value = mLty.SGJ.Wsun2
            _command.Parameters.Add(sdb.dbSql.SGJName & "3", DbType.Double).Value = mLty.SGJ.Wsun3
            _command.Parameters.Add(sdb.dbSql.SGJName & "4", DbType.Double).Value = mLty.SGJ.Wsun4
            _command.Parameters.Add(sdb.dbSql.SGJName & "5", DbType.Double).Value = mLty.SGJ.Wsun5
            _command.Parameters.Add(sdb.dbSql.SGJName & "6", DbType.Double).Value = mLty.SGJ.Wsun6
            _command.Parameters.Add(sdb.dbSql.SGJName & "7", DbType.Double).Value = mLty.SGJ.Wsun7
            _command.Parameters.Add(sdb.dbSql.SGJName & "8", DbType.Double).Value = mLty.SGJ.Wsun8
            _command.Parameters.Add(sdb.dbSql.SGJName & "9", DbType.Double).Value = mLty.SGJ.Wsun9
            _command.Parameters.Add(sdb.dbSql.SLABName & "1", DbType.Double).Value = mLty.SLAB.Wsun1
            _command.Parameters.Add(sdb.dbSql.SLABName & "2", DbType.Double).Value = mLty.SLAB.Wsun2
            _command.Parameters.Add(sdb.dbSql.SLABName & "3", DbType.Double).Value = mLty.SLAB.Wsun3
            _command.Parameters.Add(sdb.dbSql.SLABName & "4", DbType.Double).Value = mLty.SLAB.Wsun4
            _command.Parameters.Add(sdb.dbSql.SLABName & "5", DbType.Double).Value = mLty.SLAB.Wsun5
            _command.Parameters.Add(sdb.dbSql.SLABName & "6", DbType.Double).Value = mLty.SLAB.Wsun6
            _command.Parameters.Add(sdb.dbSql.SLABName & "7", DbType.Double).Value = mLty.SLAB.Wsun7
            _command.Parameters.Add(sdb.dbSql.SLABName & "8", DbType.Double).Value = mLty.SLAB.Wsun8
            _command.Parameters.Add(sdb.dbSql.WALLName & "1", DbType.Double).Value = mLty.WALL.Wsun1
            _command.Parameters.Add(sdb.dbSql.WALLName & "2", DbType.Double).Value = mLty.WALL.Wsun2
            _command.Parameters.Add(sdb.dbSql.WALLName & "3", DbType.Double).Value = mLty.WALL.Wsun3
            _command.Parameters.Add(sdb.dbSql.WALLName & "4", DbType.Double).Value = mLty.WALL.Wsun4
            _command.Parameters.Add(sdb.dbSql.WALLName & "5", DbType.Double).Value = mLty.WALL.Wsun5
            _command.Parameters.Add(sdb.dbSql.WALLName & "6", DbType.Double).Value = mLty.WALL.Wsun6
            _command.Parameters.Add(sdb.dbSql.WALLName & "7", DbType.Double).Value = mLty.WALL.Wsun7
            _command.Parameters.Add(sdb.dbSql.WALLName & "8", DbType.Double).Value = mLty.WALL.Wsun8
            _command.Parameters.Add(sdb.dbSql.WALLName & "9", DbType.Double).Value = mLty.WALL.Wsun9
            _command.Parameters.Add(sdb.dbSql.WALLName & "10", DbType.Double).Value = mLty.WALL.Wsun10
            _command.Parameters.Add(sdb.dbSql.KUIName & "1", DbType.Double).Value = mLty.KUI.Wsun1
            _command.Parameters.Add(sdb.dbSql.KUIName & "2", DbType.Double).Value = mLty.KUI.Wsun2
            _command.Parameters.Add(sdb.dbSql.KUIName & "3", DbType.Double).Value = mLty.KUI.Wsun3
            _command.Parameters.Add(sdb.dbSql.KUIName & "4", DbType.Double).Value = mLty.KUI.Wsun4
            _command.Parameters.Add(sdb.dbSql.KUIName & "5", DbType.Double).Value = mLty.KUI.Wsun5
            _command.Parameters.Add(sdb.dbSql.KUIName & "6", DbType.Double).Value = mLty.KUI.Wsun6
            _command.Parameters.Add(sdb.dbSql.KUIName & "7", DbType.Double).Value = mLty.KUI.Wsun7
            _command.Parameters.Add(sdb.dbSql.KUIName & "8", DbType.Double).Value = mLty.KUI.Wsun8
            _command.Parameters.Add(sdb.dbSql.BWWName & "1", DbType.Double).Value = mLty.BWW.Wsun1
            _command.Parameters.Add(sdb.dbSql.BWWName & "2", DbType.Double).Value = mLty.BWW.Wsun2
            _command.Parameters.Add(sdb.dbSql.BWWName & "3", DbType.Double).Value = mLty.BWW.Wsun3
            _command.Parameters.Add(sdb.dbSql.BWWName & "4", DbType.Double).Value = mLty.BWW.Wsun4
            _command.Parameters.Add(sdb.dbSql.BWWName & "5", DbType.Double).Value = mLty.BWW.Wsun5
            _command.Parameters.Add(sdb.dbSql.BWWName & "6", DbType.Double).Value = mLty.BWW.Wsun6
            _command.Parameters.Add(sdb.dbSql.BWWName & "7", DbType.Double).Value = mLty.BWW.Wsun7
            _command.Parameters.Add(sdb.dbSql.BWWName & "8", DbType.Double).Value = mLty.BWW.Wsun8
            _command.Parameters.Add(sdb.dbSql.BWWName & "9", DbType.Double).Value = mLty.BWW.Wsun9
            _command.Parameters.Add(sdb.dbSql.BWWName & "10", DbType.Double).Value = mLty.BWW.Wsun10
            _command.Parameters.Add(sdb.dbSql.KUISName & "1", DbType.Double).Value = mLty.KUIS.Wsun1
            _command.Parameters.Add(sdb.dbSql.KUISName & "2", DbType.Double).Value = mLty.KUIS.Wsun2
            _command.Parameters.Add(sdb.dbSql.KUISName & "3", DbType.Double).Value = mLty.KUIS.Wsun3
            _command.Parameters.Add(sdb.dbSql.KUISName & "4", DbType.Double).Value = mLty.KUIS.Wsun4
            _command.Parameters.Add(sdb.dbSql.KUISName & "5", DbType.Double).Value = mLty.KUIS.Wsun5
            _command.Parameters.Add(sdb.dbSql.KUISName & "6", DbType.Double).Value = mLty.KUIS.Wsun6
            _command.Parameters.Add(sdb.dbSql.KUISName & "7", DbType.Double).Value = mLty.KUIS.Wsun7
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "1", DbType.Double).Value = mLty.SBBSG.Wsun1
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "2", DbType.Double).Value = mLty.SBBSG.Wsun2
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "3", DbType.Double).Value = mLty.SBBSG.Wsun3
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "4", DbType.Double).Value = mLty.SBBSG.Wsun4
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "5", DbType.Double).Value = mLty.SBBSG.Wsun5
            _command.Parameters.Add(sdb.dbSql.SBBSGName & "6", DbType.Double).Value = mLty.SBBSG.Wsun6
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "1", DbType.Double).Value = mLty.SCBSG.Wsun1
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "2", DbType.Double).Value = mLty.SCBSG.Wsun2
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "3", DbType.Double).Value = mLty.SCBSG.Wsun3
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "4", DbType.Double).Value = mLty.SCBSG.Wsun4
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "5", DbType.Double).Value = mLty.SCBSG.Wsun5
            _command.Parameters.Add(sdb.dbSql.SCBSGName & "6", DbType.Double).Value = mLty.SCBSG.Wsun6
            ' CommandText is assigned after the parameters and before execution; the statement
            ' text built above is used as-is.
            _command.CommandText = _txt

            ' ExecuteNonQuery returns the affected-row count. A successful single-row insert
            ' returns 1, which is folded to 0 so that success always reads as 0.
            _stat = _command.ExecuteNonQuery
            If 0 < _stat Then
                _stat = 0 'ゼロにしておく
            End If
        Catch ex As SQLite.SQLiteException
            ' A database failure returns the SQLite error code and leaves _lastErrorMessage
            ' untouched.
            _stat = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception keeps its message for the caller and returns the fixed value
            ' 10000, which separates it from the SQLite codes above.
            _lastErrorMessage = ex.Message
            _stat = 10000
        End Try

        Return _stat
    End Function

    ''' <summary>
    ''' 重量入力ファイルの軸組データを書き込む
    ''' </summary>
    ''' <param name="mCodeNo">物件コード連番</param>
    ''' <param name="mDimx">物件コードに対する軸組データ</param>
    ''' <param name="_nowData">
    ''' [ True]:現在データ
    ''' [False]:過去データ
    ''' </param>
    ''' <returns>
    ''' [0以上]:正常
    ''' [0未満]:異常
    ''' </returns>
    Private Function SaveZuDimx(ByVal mCodeNo As Integer _
                                  , ByVal mDimx As FileFormat.ScadZuDimxStructure() _
                                  , ByVal _nowData As Boolean) As Integer

        ' Holds the status of the last row written, or an error code if an exception ends the
        ' loop.
        Dim _stat As Integer = 0

        Dim _tName As String = ""

        Dim _txt As String = ""

        ' A Nothing array writes nothing and returns 0.
        If mDimx Is Nothing Then
            'Listが空ならスキップ
            Return _stat
        End If

        ' Element 0 is never written because the loop starts at 1. An array whose only element is
        ' index 0 has no rows to save. A zero-length array gives UBound -1, passes this check, but
        ' the loop then runs no passes and 0 is returned.
        If UBound(mDimx) = 0 Then
            '件数0ならスキップ
            Return _stat
        End If

        ' Selects the current or past table for these rows; the column layout is the same for
        ' both.
        If _nowData Then
            _tName = sdb.dbSql.GetTbl_GyousyuDimxNow
        Else
            _tName = sdb.dbSql.GetTbl_GyousyuDimxPast
        End If

        ' Builds the INSERT for 25 columns: the property code, ZumenKind, and Param001 through
        ' Param023. The placeholder list below and the Parameters.Add block inside the loop must
        ' follow this order.
        _txt = sdb.dbSql.TxtInsertInto & _tName & sdb.dbSql.TxtInsertIntoValues
        _txt &= sdb.dbSql.PcodeNoName & ","
        _txt &= sdb.dbSql.ZumenKindName & ","
        _txt &= sdb.dbSql.DimxParam001Name & ","
        _txt &= sdb.dbSql.DimxParam002Name & ","
        _txt &= sdb.dbSql.DimxParam003Name & ","
        _txt &= sdb.dbSql.DimxParam004Name & ","
        _txt &= sdb.dbSql.DimxParam005Name & ","
        _txt &= sdb.dbSql.DimxParam006Name & ","
        _txt &= sdb.dbSql.DimxParam007Name & ","
        _txt &= sdb.dbSql.DimxParam008Name & ","
        _txt &= sdb.dbSql.DimxParam009Name & ","
        _txt &= sdb.dbSql.DimxParam010Name & ","
        _txt &= sdb.dbSql.DimxParam011Name & ","
        _txt &= sdb.dbSql.DimxParam012Name & ","
        _txt &= sdb.dbSql.DimxParam013Name & ","
        _txt &= sdb.dbSql.DimxParam014Name & ","
        _txt &= sdb.dbSql.DimxParam015Name & ","
        _txt &= sdb.dbSql.DimxParam016Name & ","
        _txt &= sdb.dbSql.DimxParam017Name & ","
        _txt &= sdb.dbSql.DimxParam018Name & ","
        _txt &= sdb.dbSql.DimxParam019Name & ","
        _txt &= sdb.dbSql.DimxParam020Name & ","
        _txt &= sdb.dbSql.DimxParam021Name & ","
        _txt &= sdb.dbSql.DimxParam022Name & ","
        ' Param023 is the last column, so it has no trailing comma before TxtInsertIntoValuesEnd.
        _txt &= sdb.dbSql.DimxParam023Name
        _txt &= sdb.dbSql.TxtInsertIntoValuesEnd
        ' Placeholders mirror the column list with an "@" prefix, in the same order, and are
        ' closed with ")" after Param023.
        _txt &= "@" & sdb.dbSql.PcodeNoName & ","
        _txt &= "@" & sdb.dbSql.ZumenKindName & ","
        _txt &= "@" & sdb.dbSql.DimxParam001Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam002Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam003Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam004Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam005Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam006Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam007Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam008Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam009Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam010Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam011Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam012Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam013Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam014Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam015Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam016Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam017Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam018Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam019Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam020Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam021Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam022Name & ","
        _txt &= "@" & sdb.dbSql.DimxParam023Name & ")"

        Try
            ' One INSERT runs per element from index 1 to UBound. For example, an array with
            ' UBound 3 writes elements 1, 2 and 3 as three rows with the same mCodeNo and ignores
            ' element 0.
            For _ii As Integer = 1 To UBound(mDimx)
                ' Parameters are cleared on each pass so each row binds only its own 25 values,
                ' not those of the previous row.
                _command.Parameters.Clear()
                _command.Parameters.Add(sdb.dbSql.PcodeNoName, DbType.Int32).Value = mCodeNo
                ' ZumenKind and all 23 Param fields are bound as strings; only the property code
                ' is Int32.
                _command.Parameters.Add(sdb.dbSql.ZumenKindName, DbType.String).Value = mDimx(_ii).ZumenKind
                _command.Parameters.Add(sdb.dbSql.DimxParam001Name, DbType.String).Value = mDimx(_ii).Param001
                _command.Parameters.Add(sdb.dbSql.DimxParam002Name, DbType.String).Value = mDimx(_ii).Param002
                _command.Parameters.Add(sdb.dbSql.DimxParam003Name, DbType.String).Value = mDimx(_ii).Param003
                _command.Parameters.Add(sdb.dbSql.DimxParam004Name, DbType.String).Value = mDimx(_ii).Param004
                _command.Parameters.Add(sdb.dbSql.DimxParam005Name, DbType.String).Value = mDimx(_ii).Param005
                _command.Parameters.Add(sdb.dbSql.DimxParam006Name, DbType.String).Value = mDimx(_ii).Param006
                _command.Parameters.Add(sdb.dbSql.DimxParam007Name, DbType.String).Value = mDimx(_ii).Param007
                _command.Parameters.Add(sdb.dbSql.DimxParam008Name, DbType.String).Value = mDimx(_ii).Param008
                _command.Parameters.Add(sdb.dbSql.DimxParam009Name, DbType.String).Value = mDimx(_ii).Param009
                _command.Parameters.Add(sdb.dbSql.DimxParam010Name, DbType.String).Value = mDimx(_ii).Param010
                _command.Parameters.Add(sdb.dbSql.DimxParam011Name, DbType.String).Value = mDimx(_ii).Param011
                _command.Parameters.Add(sdb.dbSql.DimxParam012Name, DbType.String).Value = mDimx(_ii).Param012
                _command.Parameters.Add(sdb.dbSql.DimxParam013Name, DbType.String).Value = mDimx(_ii).Param013
                _command.Parameters.Add(sdb.dbSql.DimxParam014Name, DbType.String).Value = mDimx(_ii).Param014
                _command.Parameters.Add(sdb.dbSql.DimxParam015Name, DbType.String).Value = mDimx(_ii).Param015
                _command.Parameters.Add(sdb.dbSql.DimxParam016Name, DbType.String).Value = mDimx(_ii).Param016
                _command.Parameters.Add(sdb.dbSql.DimxParam017Name, DbType.String).Value = mDimx(_ii).Param017
                _command.Parameters.Add(sdb.dbSql.DimxParam018Name, DbType.String).Value = mDimx(_ii).Param018
                _command.Parameters.Add(sdb.dbSql.DimxParam019Name, DbType.String).Value = mDimx(_ii).Param019
                _command.Parameters.Add(sdb.dbSql.DimxParam020Name, DbType.String).Value = mDimx(_ii).Param020
                _command.Parameters.Add(sdb.dbSql.DimxParam021Name, DbType.String).Value = mDimx(_ii).Param021
                _command.Parameters.Add(sdb.dbSql.DimxParam022Name, DbType.String).Value = mDimx(_ii).Param022
                _command.Parameters.Add(sdb.dbSql.DimxParam023Name, DbType.String).Value = mDimx(_ii).Param023
                ' The statement text is the same for every row; only the parameter values change
                ' between passes.
                _command.CommandText = _txt
                ' Each row's count is folded to 0 like in SaveMListWx. The loop does not stop on
                ' the returned value, so only an exception ends it early.
                _stat = _command.ExecuteNonQuery
                If 0 < _stat Then
                    _stat = 0 'ゼロにしておく
                End If
            Next
        Catch ex As SQLite.SQLiteException
            ' An exception leaves the loop at the failing row. Rows written on earlier passes are
            ' not removed by this method.
            _stat = ex.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures are reported the same way as in SaveMListWx: the message is kept
            ' and 10000 is returned.
            _lastErrorMessage = ex.Message
            _stat = 10000
        End Try

        Return _stat
    End Function

    ''' <summary>
    ''' 重量入力ファイルのタグデータを書き込む
    ''' </summary>
    ''' <param name="mCodeNo">物件コード連番</param>
    ''' <param name="mDimx">物件コードに対するタグ管理データ</param>
    ''' <param name="_nowData">
    ''' [ True]:現在データ
    ''' [False]:過去データ
    ''' </param>
    ''' <returns>
    ''' [0以上]:正常
    ''' [0未満]:異常
    ''' </returns>
    Private Function SaveTagStCtrlx(ByVal mCodeNo As Integer _
                                , ByVal mDimx As FileFormat.ScadTagStCtrlxStructure() _
                                , ByVal _nowData As Boolean) As Integer

        ' Status of the most recent write. Any nonzero value from a control row or a tag group is
        ' returned at once.
        Dim _stat As Integer = 0

        Dim _tName As String = ""

        Dim _txt As String = ""

        ' A Nothing array writes no control rows and no tag data, and returns 0.
        If mDimx Is Nothing Then
            'Listが空ならスキップ
            Return _stat
        End If

        ' As in SaveZuDimx, index 0 is never used, so an array holding only element 0 is treated
        ' as having no records.
        If UBound(mDimx) = 0 Then
            '件数0ならスキップ
            Return _stat
        End If

        ' The table is picked by _nowData, and the same flag is passed on to every SaveScadTagStx
        ' call in the loop.
        If _nowData Then
            _tName = sdb.dbSql.GetTbl_GyousyuJyxST
        Else
            _tName = sdb.dbSql.GetTbl_GyousyuJyxST0
        End If

        ' Builds a four-column INSERT: the property code, table number, table name and use flag.
        _txt = sdb.dbSql.TxtInsertInto & _tName & sdb.dbSql.TxtInsertIntoValues
        _txt &= sdb.dbSql.PcodeNoName & ","
        _txt &= sdb.dbSql.TableNoName & ","
        _txt &= sdb.dbSql.TableNameName & ","
        ' UseFlag is used directly as the column name, the placeholder name and the parameter
        ' name, unlike the other three, which use members ending in "Name".
        _txt &= sdb.dbSql.UseFlag
        _txt &= sdb.dbSql.TxtInsertIntoValuesEnd
        _txt &= "@" & sdb.dbSql.PcodeNoName & ","
        _txt &= "@" & sdb.dbSql.TableNoName & ","
        _txt &= "@" & sdb.dbSql.TableNameName & ","
        ' The placeholder list mirrors the four columns and closes the statement.
        _txt &= "@" & sdb.dbSql.UseFlag & ")"

        Try
            ' For each element from index 1, the control row is inserted first, and then the
            ' element's six tag groups are saved under the same property code and element index.
            For _ii As Integer = 1 To UBound(mDimx)
                ' Parameters and CommandText are set again on every pass, so this insert does not
                ' rely on what _command held after the previous pass.
                _command.Parameters.Clear()
                _command.Parameters.Add(sdb.dbSql.PcodeNoName, DbType.Int32).Value = mCodeNo
                ' TableNo is the only element value bound as Int32; TableName and UseFlag are
                ' bound as strings.
                _command.Parameters.Add(sdb.dbSql.TableNoName, DbType.Int32).Value = mDimx(_ii).TableNo
                _command.Parameters.Add(sdb.dbSql.TableNameName, DbType.String).Value = mDimx(_ii).TableName
                _command.Parameters.Add(sdb.dbSql.UseFlag, DbType.String).Value = mDimx(_ii).UseFlag
                _command.CommandText = _txt
                ' A successful insert's row count is folded to 0 before the check below.
                _stat = _command.ExecuteNonQuery
                If 0 < _stat Then
                    _stat = 0 'ゼロにしておく
                End If
                ' A nonzero status from the control row ends the whole save, so no tag groups are
                ' written for this element or any later one.
                If _stat <> 0 Then Return _stat
                'タグ情報
                _stat = SaveScadTagStx(mCodeNo, _ii, 1, mDimx(_ii).TagKiso, _nowData)
                ' Each call's status is checked at once, so a nonzero result from the control row
                ' or any tag group is returned before a later call can replace it.
                If _stat <> 0 Then Return _stat
                ' Tag groups are passed with fixed group numbers: 1 for TagKiso, 2 for TagRChari,
                ' 3 for TagShari, 4 for TagSlab, 5 for TagTeiban and 6 for TagKaiko, each with the
                ' current element index _ii.
                _stat = SaveScadTagStx(mCodeNo, _ii, 2, mDimx(_ii).TagRChari, _nowData)
                If _stat <> 0 Then Return _stat
                _stat = SaveScadTagStx(mCodeNo, _ii, 3, mDimx(_ii).TagShari, _nowData)
                If _stat <> 0 Then Return _stat
                _stat = SaveScadTagStx(mCodeNo, _ii, 4, mDimx(_ii).TagSlab, _nowData)
                If _stat <> 0 Then Return _stat
                _stat = SaveScadTagStx(mCodeNo, _ii, 5, mDimx(_ii).TagTeiban, _nowData)
                If _stat <> 0 Then Return _stat
                _stat = SaveScadTagStx(mCodeNo, _ii, 6, mDimx(_ii).TagKaiko, _nowData)
                ' After the sixth group succeeds, the loop moves on to the next element. When
                ' every element succeeds, the final status is 0 from the last call.
                If _stat <> 0 Then Return _stat
            Next
        Catch ex As SQLite.SQLiteException
            ' A SQLite exception from the control-row insert, or one that escapes a SaveScadTagStx
            ' call, ends the loop and returns its error code.
            _stat = ex.ErrorCode
        Catch ex As Exception
            ' Other exceptions keep their message and return 10000, the same code used by the
            ' other two methods.
            _lastErrorMessage = ex.Message
            _stat = 10000
        End Try

        ' Returns 0 when every element and every tag group was written. Otherwise it returns the
        ' first nonzero status or the code set by a Catch block.
        Return _stat
    End Function

End Class
