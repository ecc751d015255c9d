' Reads nested pile-block detail records from SQLite into 1-based arrays and writes view settings
' back. LoadKisoKuiBlocks, LoadSolids, LoadPlates and LoadPoints share one pattern. Each builds a
' condition from parent keys, counts matching rows with GetRecordNumber, sizes its array from that
' count, then fills slots by column name through the shared _command. The three block-level
' loaders capture a LinkID per row and, after closing their reader, call LoadPoints for each row's
' points. Errors surface as integer codes, with the message of a non-SQLite exception kept in
' _lastErrorMessage. WriteViewSet runs one parameterized command per record and, under AutoAccess,
' opens and closes the connection itself.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports SCLib4
Imports GarroLor.Queries

Partial Public Class DB

#Region "データ取得"
#Region "旧Background用"


    ''' <summary>
    ''' Loads the pile blocks under one parent line and point, then each block's points. Results sit
    ''' at indexes 1 to n and index 0 is left unused. Returns 0 when no rows match, a SQLite error
    ''' code on a database error, 10000 on any other failure, or the first LoadPoints failure.
    ''' </summary>
    Private Function LoadKisoKuiBlocks(ByVal OyaLineID As Integer, ByVal OyaPointNum As Integer, ByVal OyaPointID As Integer, ByRef KisokuList() As FileFormat.Detail3DKisoKuiSubxStructure.Detail3DKisoKuiSubxBlock) As Integer
        Dim RecordKensu As Integer
        Dim i As Integer
        Dim CommandText As String
        Dim Condition As String
        Dim SQLRdr As SQLiteDataReader = Nothing
        Dim ColumnNum As Integer
        Dim ColumnName As String
        Dim LinkID() As Integer
        Dim RtnCode As Integer
        '基礎杭の基本情報
        RtnCode = 0
        ' KisokuList is reset to a single unused slot first, so an early return with no rows hands
        ' back an array whose upper bound is 0.
        ReDim KisokuList(0)
        ' The same Condition feeds both the row count and the select, so the preallocated array
        ' matches the rows the reader returns as long as the data is unchanged between the two
        ' queries.
        Condition = SqlQueryText.ΨΙ & OyaLineID _
                & SqlQueryText.ΨΡ & OyaPointNum _
                & SqlQueryText.ΨΣ & OyaPointID
        RecordKensu = GetRecordNumber(SqlQueryText.Ψΰ, Condition)
        CommandText = SqlQueryText.Ψα & Condition
        ' No matching blocks is not an error: the function returns 0 and leaves KisokuList with
        ' upper bound 0.
        If RecordKensu < 1 Then
            LoadKisoKuiBlocks = 0
            Exit Function
        End If
        ' Arrays are sized to the count, so rows land at indexes 1 to n. For 3 matching rows,
        ' KisokuList and LinkID get upper bound 3 and slot 0 stays empty. Each slot is given a New
        ' instance before the field assignments below write into it.
        ReDim KisokuList(RecordKensu)
        ReDim LinkID(RecordKensu)
        For i = 1 To RecordKensu
            KisokuList(i) = New FileFormat.Detail3DKisoKuiSubxStructure.Detail3DKisoKuiSubxBlock
        Next
        Try
            _command.CommandText = CommandText
            SQLRdr = _command.ExecuteReader
            ' The counter is reused as the 1-based row index, so the first row read fills slot 1.
            RecordKensu = 1
            Do
                SQLRdr.Read()
                If Not SQLRdr.HasRows Then Exit Do
                ColumnNum = SQLRdr.FieldCount - 1
                ' Columns are matched by name rather than position, so column order in the result
                ' does not matter. A NULL column is skipped and leaves that field at the value New
                ' gave it.
                For i = 0 To ColumnNum
                    If Not SQLRdr.IsDBNull(i) Then
                        ColumnName = SQLRdr.GetName(i)
                        Select Case ColumnName
                            Case SqlQueryText.Ψβ
                                ' LinkID is kept apart from the block and is later passed to
                                ' LoadPoints to pick out this block's points.
                                LinkID(RecordKensu) = SQLRdr.Item(SqlQueryText.Ψβ)
                            Case SqlQueryText.Ψγ
                                KisokuList(RecordKensu).BzType = SQLRdr.Item(SqlQueryText.Ψγ)
                            Case SqlQueryText.Ψδ
                                KisokuList(RecordKensu).Bui = SQLRdr.Item(SqlQueryText.Ψδ)
                            Case SqlQueryText.Ψε
                                KisokuList(RecordKensu).Ltype = SQLRdr.Item(SqlQueryText.Ψε)
                            Case SqlQueryText.ΨΫ
                                KisokuList(RecordKensu).PointNum = SQLRdr.Item(SqlQueryText.ΨΫ)
                            Case SqlQueryText.Έζ
                                ' Coordinates pass through Val, which reads the leading numeric
                                ' part of the value's text, so "12.5" gives 12.5 and non-numeric
                                ' text gives 0.
                                KisokuList(RecordKensu).X1 = Val(SQLRdr.Item(SqlQueryText.Έζ))
                            Case SqlQueryText.Έη
                                KisokuList(RecordKensu).Y1 = Val(SQLRdr.Item(SqlQueryText.Έη))
                            Case SqlQueryText.Ψζ
                                KisokuList(RecordKensu).Z1 = Val(SQLRdr.Item(SqlQueryText.Ψζ))
                            Case SqlQueryText.Έθ
                                KisokuList(RecordKensu).X2 = Val(SQLRdr.Item(SqlQueryText.Έθ))
                            Case SqlQueryText.Έι
                                KisokuList(RecordKensu).Y2 = Val(SQLRdr.Item(SqlQueryText.Έι))
                            Case SqlQueryText.Ψη
                                KisokuList(RecordKensu).Z2 = Val(SQLRdr.Item(SqlQueryText.Ψη))
                            Case SqlQueryText.Ψθ
                                KisokuList(RecordKensu).X3 = Val(SQLRdr.Item(SqlQueryText.Ψθ))
                            Case SqlQueryText.Ψι
                                KisokuList(RecordKensu).Y3 = Val(SQLRdr.Item(SqlQueryText.Ψι))
                            Case SqlQueryText.Ψκ
                                KisokuList(RecordKensu).Z3 = Val(SQLRdr.Item(SqlQueryText.Ψκ))
                            Case SqlQueryText.aoh
                                KisokuList(RecordKensu).R = Val(SQLRdr.Item(SqlQueryText.aoh))
                            Case SqlQueryText.hwc
                                KisokuList(RecordKensu).Deg = Val(SQLRdr.Item(SqlQueryText.hwc))
                        End Select
                    End If
                Next
                ' After the loop the counter is one past the last filled slot, so 3 rows leave it
                ' at 4.
                RecordKensu = RecordKensu + 1
            Loop
            ' A counter still at 1 means the count promised rows but none were read. This returns
            ' 10000 and skips point loading, because the loop below then runs from 1 to 0.
            If RecordKensu < 2 Then
                RtnCode = 10000
            End If
            ' The reader is closed before the points are loaded because LoadPoints reuses the same
            ' _command for its own queries.
            SQLRdr.Close()
            ' The loop stops at the first block whose points fail to load, and that result is
            ' returned.
            For i = 1 To RecordKensu - 1
                ' Blocks with PointNum of 0 or less keep an empty point array. For the others,
                ' LinkID(i) ties the points to this block and Ψΰ is passed as the parent table
                ' name.
                If KisokuList(i).PointNum > 0 Then
                    RtnCode = LoadPoints(OyaLineID, SqlQueryText.Ψΰ, OyaPointNum, OyaPointID, LinkID(i), KisokuList(i).Points)
                    If RtnCode <> 0 Then Exit For
                End If
            Next i
        Catch se As SQLiteException
            ' A SQLite failure returns its ErrorCode. Any other exception, including indexing past
            ' the counted rows, stores its message and returns 10000.
            RtnCode = se.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RtnCode = 10000
        Finally
            ' Finally closes a reader left open when an exception struck mid-read; the IsClosed
            ' check avoids a second Close after the normal path.
            If SQLRdr IsNot Nothing AndAlso Not SQLRdr.IsClosed Then SQLRdr.Close()
        End Try
        LoadKisoKuiBlocks = RtnCode
    End Function
    ''' <summary>
    ''' Loads the solid records under a parent line, point, parent link and parent table, then each
    ''' solid's points, into indexes 1 to n with index 0 unused. OyaTableName goes into the
    ''' condition, so one query serves different parents. Returns 0 on no rows, a SQLite error code,
    ''' 10000 on other failures or when no row is read, or the first failing LoadPoints result.
    ''' </summary>
    Private Function LoadSolids(ByVal OyaLineID As Integer, ByVal OyaTableName As String, ByVal OyaPointNum As Integer, ByVal OyaBzLinkID As Integer, ByRef KisokuList() As FileFormat.Detail3DSolidxStructure) As Integer
        Dim RecordKensu As Integer
        Dim i As Integer
        Dim CommandText As String
        Dim Condition As String
        Dim SQLRdr As SQLiteDataReader = Nothing
        Dim ColumnNum As Integer
        Dim ColumnName As String
        Dim LinkID() As Integer
        Dim RtnCode As Integer
        '基礎杭の基本情報
        RtnCode = 0
        ReDim KisokuList(0)
        Condition = SqlQueryText.ΨΙ & OyaLineID _
                & SqlQueryText.ΨΡ & OyaPointNum _
                & SqlQueryText.ΨΣ & OyaBzLinkID _
                & SqlQueryText.ΨΤ & OyaTableName & SqlQueryText.ΐШ

        ' Counting uses Ψά while the select uses Ψέ, both with the same condition.
        RecordKensu = GetRecordNumber(SqlQueryText.Ψά, Condition)
        CommandText = SqlQueryText.Ψέ & Condition
        If RecordKensu < 1 Then
            LoadSolids = 0
            Exit Function
        End If
        ReDim KisokuList(RecordKensu)
        ReDim LinkID(RecordKensu)
        For i = 1 To RecordKensu
            KisokuList(i) = New FileFormat.Detail3DSolidxStructure
        Next
        Try
            _command.CommandText = CommandText
            SQLRdr = _command.ExecuteReader
            RecordKensu = 1
            Do
                SQLRdr.Read()
                If Not SQLRdr.HasRows Then Exit Do
                ColumnNum = SQLRdr.FieldCount - 1
                For i = 0 To ColumnNum
                    If Not SQLRdr.IsDBNull(i) Then
                        ColumnName = SQLRdr.GetName(i)
                        Select Case ColumnName
                            Case SqlQueryText.ΨΧ
                                ' Here the link column is ΨΧ, not the Ψβ used for pile blocks.
                                LinkID(RecordKensu) = SQLRdr.Item(SqlQueryText.ΨΧ)
                            Case SqlQueryText.ΨΫ
                                KisokuList(RecordKensu).PointNum = SQLRdr.Item(SqlQueryText.ΨΫ)
                            Case SqlQueryText.Ψή
                                ' PointFlag and PointNot pass through Val, so text values are read
                                ' numerically and non-numeric text becomes 0.
                                KisokuList(RecordKensu).PointFlag = Val(SQLRdr.Item(SqlQueryText.Ψή))
                            Case SqlQueryText.Ψί
                                KisokuList(RecordKensu).PointNot = Val(SQLRdr.Item(SqlQueryText.Ψί))
                        End Select
                    End If
                Next
                RecordKensu = RecordKensu + 1
            Loop
            If RecordKensu < 2 Then
                RtnCode = 10000
            End If
            SQLRdr.Close()
            For i = 1 To RecordKensu - 1
                ' Points are loaded when PointNum is positive or exactly -1, so PointNum -1 loads
                ' and -2 or 0 does not. The table name given to LoadPoints is the parent name with
                ' Ψά appended.
                If KisokuList(i).PointNum > 0 OrElse KisokuList(i).PointNum = -1 Then
                    RtnCode = LoadPoints(OyaLineID, OyaTableName & SqlQueryText.Ψά, OyaPointNum, OyaBzLinkID, LinkID(i), KisokuList(i).Points)
                    If RtnCode <> 0 Then Exit For
                End If
            Next i
        Catch se As SQLiteException
            RtnCode = se.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RtnCode = 10000
        Finally
            If SQLRdr IsNot Nothing AndAlso Not SQLRdr.IsClosed Then SQLRdr.Close()
        End Try
        LoadSolids = RtnCode
    End Function
    ''' <summary>
    ''' Loads the plate records under a parent line, point, parent link and parent table, then each
    ''' plate's points. It follows the same count, preallocate and fill steps as LoadSolids, with ΨΥ
    ''' counting and ΨΦ selecting, and returns codes the same way.
    ''' </summary>
    Private Function LoadPlates(ByVal OyaLineID As Integer, ByVal OyaTableName As String, ByVal OyaPointNum As Integer, ByVal OyaBzLinkID As Integer, ByRef KisokuList() As FileFormat.Detail3DPlatexStructrue) As Integer
        Dim RecordKensu As Integer
        Dim i As Integer
        Dim CommandText As String
        Dim Condition As String
        Dim SQLRdr As SQLiteDataReader = Nothing
        Dim ColumnNum As Integer
        Dim ColumnName As String
        Dim LinkID() As Integer
        Dim RtnCode As Integer
        '基礎の基本情報
        RtnCode = 0
        ReDim KisokuList(0)
        Condition = SqlQueryText.ΨΙ & OyaLineID _
                & SqlQueryText.ΨΡ & OyaPointNum _
                & SqlQueryText.ΨΣ & OyaBzLinkID _
                & SqlQueryText.ΨΤ & OyaTableName & SqlQueryText.ΐШ

        RecordKensu = GetRecordNumber(SqlQueryText.ΨΥ, Condition)
        CommandText = SqlQueryText.ΨΦ & Condition
        If RecordKensu < 1 Then
            LoadPlates = 0
            Exit Function
        End If
        ReDim KisokuList(RecordKensu)
        ReDim LinkID(RecordKensu)
        For i = 1 To RecordKensu
            KisokuList(i) = New FileFormat.Detail3DPlatexStructrue
        Next
        Try
            _command.CommandText = CommandText
            SQLRdr = _command.ExecuteReader
            RecordKensu = 1
            Do
                SQLRdr.Read()
                If Not SQLRdr.HasRows Then Exit Do
                ColumnNum = SQLRdr.FieldCount - 1
                For i = 0 To ColumnNum
                    If Not SQLRdr.IsDBNull(i) Then
                        ColumnName = SQLRdr.GetName(i)
                        Select Case ColumnName
                            Case SqlQueryText.ΨΧ
                                LinkID(RecordKensu) = SQLRdr.Item(SqlQueryText.ΨΧ)
                            Case SqlQueryText.ΨΨ
                                ' Plate fields are assigned straight from the reader without Val,
                                ' so each value is converted implicitly to the field's type under
                                ' Option Strict Off.
                                KisokuList(RecordKensu).PosFlag = SQLRdr.Item(SqlQueryText.ΨΨ)
                            Case SqlQueryText.ΠΟ
                                KisokuList(RecordKensu).Kei = SQLRdr.Item(SqlQueryText.ΠΟ)
                            Case SqlQueryText.ΨΩ
                                KisokuList(RecordKensu).PlateSize = SQLRdr.Item(SqlQueryText.ΨΩ)
                            Case SqlQueryText.ΨΪ
                                KisokuList(RecordKensu).PlateType = SQLRdr.Item(SqlQueryText.ΨΪ)
                            Case SqlQueryText.ΨΫ
                                KisokuList(RecordKensu).PointNum = SQLRdr.Item(SqlQueryText.ΨΫ)
                        End Select
                    End If
                Next
                RecordKensu = RecordKensu + 1
            Loop
            If RecordKensu < 2 Then
                RtnCode = 10000
            End If
            SQLRdr.Close()
            For i = 1 To RecordKensu - 1
                ' Unlike solids and pile blocks, points are requested for every plate regardless
                ' of PointNum, under the parent name with ΨΥ appended.
                RtnCode = LoadPoints(OyaLineID, OyaTableName & SqlQueryText.ΨΥ, OyaPointNum, OyaBzLinkID, LinkID(i), KisokuList(i).Points)
                If RtnCode <> 0 Then Exit For
            Next i
        Catch se As SQLiteException
            RtnCode = se.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RtnCode = 10000
        Finally
            If SQLRdr IsNot Nothing AndAlso Not SQLRdr.IsClosed Then SQLRdr.Close()
        End Try
        LoadPlates = RtnCode
    End Function
    ''' <summary>
    ''' Loads the x, y and z points of one record, identified by line, parent point number, parent
    ''' link, the record's own link and a composed table name. The result is 1-based with index 0
    ''' unused, and no rows gives 0 with an array of upper bound 0. It has no child records, so it
    ''' closes its reader and returns.
    ''' </summary>
    Private Function LoadPoints(ByVal LineID As Integer, ByVal OyaTableName As String, ByVal OyaPointNum As Integer, ByVal OyaBzLinkID As Integer, _
                                ByVal OyaLinkID As Integer, ByRef PointList() As FileFormat.Detail3DPointxStructure) As Integer
        Dim RecordKensu As Integer
        Dim i As Integer
        Dim CommandText As String
        Dim Condition As String
        Dim SQLRdr As SQLiteDataReader = Nothing
        Dim ColumnNum As Integer
        Dim ColumnName As String
        Dim RtnCode As Integer
        '基礎杭の基本情報
        RtnCode = 0
        ReDim PointList(0)
        ' The connectors ΨΚ, ΨΛ, ΨΜ and ΨΞ differ from those in the block-level conditions. The
        ' table name is followed by ΐШ, as in LoadSolids and LoadPlates.
        Condition = SqlQueryText.ΨΙ & LineID _
                & SqlQueryText.ΨΚ & OyaPointNum _
                & SqlQueryText.ΨΛ & OyaBzLinkID _
                & SqlQueryText.ΨΜ & OyaLinkID _
                & SqlQueryText.ΨΞ & OyaTableName & SqlQueryText.ΐШ
        RecordKensu = GetRecordNumber(SqlQueryText.ΨΟ, Condition)
        CommandText = SqlQueryText.ΨΠ & Condition
        If RecordKensu < 1 Then
            LoadPoints = 0
            Exit Function
        End If
        ReDim PointList(RecordKensu)
        For i = 1 To RecordKensu
            PointList(i) = New FileFormat.Detail3DPointxStructure
        Next
        Try
            _command.CommandText = CommandText
            SQLRdr = _command.ExecuteReader
            RecordKensu = 1
            Do
                SQLRdr.Read()
                If Not SQLRdr.HasRows Then Exit Do
                ColumnNum = SQLRdr.FieldCount - 1
                For i = 0 To ColumnNum
                    If Not SQLRdr.IsDBNull(i) Then
                        ColumnName = SQLRdr.GetName(i)
                        Select Case ColumnName
                            Case SqlQueryText.Њ
                                ' Each coordinate goes through Val; a NULL coordinate is skipped
                                ' by the IsDBNull check and keeps its initial value.
                                PointList(RecordKensu).x = Val(SQLRdr.Item(SqlQueryText.Њ))
                            Case SqlQueryText.Ћ
                                PointList(RecordKensu).y = Val(SQLRdr.Item(SqlQueryText.Ћ))
                            Case SqlQueryText.ans
                                PointList(RecordKensu).z = Val(SQLRdr.Item(SqlQueryText.ans))
                        End Select
                    End If
                Next
                RecordKensu = RecordKensu + 1
            Loop
            ' As in the other loaders, a positive count with no row read returns 10000.
            If RecordKensu < 2 Then
                RtnCode = 10000
            End If
            SQLRdr.Close()
        Catch se As SQLiteException
            RtnCode = se.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RtnCode = 10000
        Finally
            If SQLRdr IsNot Nothing AndAlso Not SQLRdr.IsClosed Then SQLRdr.Close()
        End Try
        LoadPoints = RtnCode
    End Function
#End Region


#End Region

#Region "データ書込"
    ''' <summary>
    ''' Writes the view-set records for one Category and returns 0 on success, a SQLite error code,
    ''' or 10000 on other failures. Records are taken from index 1 up, matching the 1-based arrays
    ''' used elsewhere here, so index 0 is never written.
    ''' </summary>
    Public Function WriteViewSet(ByVal Category As Integer, ByVal ViewSetdata() As FileFormat.ViewSetxStructure) As Integer
        Dim Rec As Integer
        Dim CommandText As String
        Dim RtnCode As Integer
        RtnCode = 0
        ' Under AutoAccess the method opens the connection itself, and both exit paths below close
        ' it again.
        If AutoAccess Then Call Open()
        ' ExecuteStatements(Category) runs before the empty-data check, so it still runs when
        ' there is nothing to write.
        Call ExecuteStatements(Category)
        ' A Nothing array, or one holding only index 0, counts as nothing to write. It returns 0
        ' without touching _succeeded or calling UpdateJobInfo.
        If (ViewSetdata Is Nothing OrElse UBound(ViewSetdata) < 1) Then
            If AutoAccess Then Call Close()
            WriteViewSet = RtnCode
            Exit Function
        End If
        ' The command text is built once from fixed pieces and reused for every record; only the
        ' parameter values change.
        CommandText = SqlQueryText.ΨΘ
        CommandText = CommandText & SqlQueryText.Ξΰ
        CommandText = CommandText & SqlQueryText.ΦҺ
        CommandText = CommandText & SqlQueryText.Φһ
        CommandText = CommandText & SqlQueryText.ΦӘ
        CommandText = CommandText & SqlQueryText.Φә
        CommandText = CommandText & SqlQueryText.ΑΧ
        CommandText = CommandText & SqlQueryText.ΦӨ
        CommandText = CommandText & SqlQueryText.ΞИ
        CommandText = CommandText & SqlQueryText.Φө
        CommandText = CommandText & SqlQueryText.cti
        CommandText = CommandText & SqlQueryText.Ξε
        CommandText = CommandText & SqlQueryText.ink
        CommandText = CommandText & SqlQueryText.inl
        CommandText = CommandText & SqlQueryText.inm
        CommandText = CommandText & SqlQueryText.inn
        CommandText = CommandText & SqlQueryText.Αδ
        CommandText = CommandText & SqlQueryText.ino
        CommandText = CommandText & SqlQueryText.ΞТ
        CommandText = CommandText & SqlQueryText.inp
        Try
            For Rec = 1 To UBound(ViewSetdata)
                ' Parameters are cleared per record, so the nine values added below are the only
                ' ones bound to each run.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.Ξκ, DbType.Int16).Value = ViewSetdata(Rec).LineID
                _command.Parameters.Add(SqlQueryText.inq, DbType.Int16).Value = Category
                _command.Parameters.Add(SqlQueryText.inr, DbType.Int16).Value = ViewSetdata(Rec).OnOff
                _command.Parameters.Add(SqlQueryText.ins, DbType.Int32).Value = ViewSetdata(Rec).Color
                _command.Parameters.Add(SqlQueryText.Χª, DbType.Int16).Value = ViewSetdata(Rec).LineKind
                _command.Parameters.Add(SqlQueryText.Αρ, DbType.Double).Value = ViewSetdata(Rec).LineWidth
                _command.Parameters.Add(SqlQueryText.inu, DbType.Int16).Value = ViewSetdata(Rec).FillType
                _command.Parameters.Add(SqlQueryText.µф, DbType.String).Value = ViewSetdata(Rec).FontName
                _command.Parameters.Add(SqlQueryText.inv, DbType.Double).Value = ViewSetdata(Rec).FontSize
                _command.CommandText = CommandText
                ' ExecuteNonQuery returns the affected row count, which becomes 0 when positive.
                ' Each record overwrites RtnCode, so the value after the loop comes from the last
                ' record unless an exception ends the loop early.
                RtnCode = _command.ExecuteNonQuery()
                If RtnCode > 0 Then RtnCode = 0
            Next
        Catch se As SQLiteException
            RtnCode = se.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RtnCode = 10000
        End Try
        ' Any nonzero result clears _succeeded; the flag is never set back to True here.
        If RtnCode <> 0 Then _succeeded = False
        ' The connection is closed before UpdateJobInfo, which runs only when the write ended with
        ' 0.
        If AutoAccess Then Call Close()
        If RtnCode = 0 Then Call UpdateJobInfo()
        WriteViewSet = RtnCode
    End Function
#End Region

End Class
