' Reads one T-corner record and its layer control records from SQLite into FileFormat structures,
' using either the base tables or the relative tables depending on a flag. LoadTcorner builds a
' query from a table-ID filter, reads the first row and copies each non-null column into the
' matching structure member by column name. LoadLayerCtrls counts the matching rows, sizes a
' 1-based array, fills it from a second query, and then calls LoadLayers for each entry with the
' same relative flag. Both methods share the class's _command object and _lastErrorMessage. Each
' returns 0 on success, 10000 for not-found or non-SQLite errors, and the SQLite error code when
' an SQLiteException is caught.
Imports System.Data.SQLite

Partial Public Class DB


#Region "  Class Level Methods "

#Region "    Read Data from Table"

    ' Ｔ型コーナーデータのレコードを１件読み込む
    Private Function LoadTcorner(tblId As Integer, ByRef data As FileFormat.ScadTcornerxStructure, _
                        Optional relative As Boolean = False) As Integer

        ' Starts at 0 (success) and changes only when no row is found or an exception is caught.
        Dim result As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim reader As SQLiteDataReader = Nothing
        Dim found As Boolean = False

        ' The relative flag only switches the table name; the filter and the column mapping stay
        ' the same.
        If relative = True Then
            tableName = CommonConst.Tbl_CadExt_TCornerRelative
        Else
            tableName = CommonConst.Tbl_CadExt_TCorner
        End If

        ' The filter is built by appending tblId as text, so tblId 7 gives Sql_WhereTblID followed
        ' by "7". The query text is then CommonConst.Fd_ScadName, the table name and this filter
        ' concatenated in that order.
        whereClause = CommonConst.Sql_WhereTblID & CStr(tblId)
        sql = CommonConst.Fd_ScadName & tableName & whereClause
        Try
            ' _command is shared by the class, so its CommandText is overwritten here and earlier
            ' text is not kept.
            _command.CommandText = sql
            reader = _command.ExecuteReader
            ' Only the first row is read; any further rows with the same table ID are ignored.
            reader.Read()
            If reader.HasRows() = True Then

                ' Columns are matched by name rather than position, so column order in the table
                ' does not matter. Columns not listed are skipped, and NULL columns leave the
                ' caller's member value unchanged.
                For ifld As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(ifld) = False Then
                        Dim fieldName As String = reader.GetName(ifld)
                        Select Case fieldName
                            Case CommonConst.Fd_CustomerID
                                ' The CustomerID column is stored in TblID.
                                data.TblID = reader.Item(CommonConst.Fd_CustomerID)
                            Case CommonConst.Fd_Mark01
                                data.Mark01 = reader.Item(CommonConst.Fd_Mark01)
                            Case CommonConst.Fd_Mark02
                                data.Mark02 = reader.Item(CommonConst.Fd_Mark02)
                            Case CommonConst.Fd_Mark03
                                data.Mark03 = reader.Item(CommonConst.Fd_Mark03)
                            Case CommonConst.Fd_Mark04
                                data.Mark04 = reader.Item(CommonConst.Fd_Mark04)
                            Case CommonConst.Fd_Mark05
                                data.Mark05 = reader.Item(CommonConst.Fd_Mark05)
                            Case CommonConst.Fd_Mark06
                                data.Mark06 = reader.Item(CommonConst.Fd_Mark06)
                            Case CommonConst.Fd_Mark07
                                data.Mark07 = reader.Item(CommonConst.Fd_Mark07)
                            Case CommonConst.Fd_Mark08
                                data.Mark08 = reader.Item(CommonConst.Fd_Mark08)
                            Case CommonConst.Fd_Mark09
                                data.Mark09 = reader.Item(CommonConst.Fd_Mark09)
                            Case CommonConst.Fd_Mark10
                                data.Mark10 = reader.Item(CommonConst.Fd_Mark10)
                            Case CommonConst.Fd_Mark11
                                data.Mark11 = reader.Item(CommonConst.Fd_Mark11)
                            Case CommonConst.Fd_Mark12
                                data.Mark12 = reader.Item(CommonConst.Fd_Mark12)
                            Case CommonConst.Fd_Mark13
                                data.Mark13 = reader.Item(CommonConst.Fd_Mark13)
                            Case CommonConst.Fd_Mark14
                                data.Mark14 = reader.Item(CommonConst.Fd_Mark14)
                            Case CommonConst.Fd_Mark15
                                data.Mark15 = reader.Item(CommonConst.Fd_Mark15)
                            Case CommonConst.Fd_Mark16
                                data.Mark16 = reader.Item(CommonConst.Fd_Mark16)
                            Case CommonConst.Fd_Mark17
                                data.Mark17 = reader.Item(CommonConst.Fd_Mark17)
                            Case CommonConst.Fd_Mark18
                                data.Mark18 = reader.Item(CommonConst.Fd_Mark18)
                            Case CommonConst.Fd_Mark19
                                data.Mark19 = reader.Item(CommonConst.Fd_Mark19)
                            Case CommonConst.Fd_Mark20
                                data.Mark20 = reader.Item(CommonConst.Fd_Mark20)
                            Case CommonConst.Fd_Mark21
                                data.Mark21 = reader.Item(CommonConst.Fd_Mark21)
                            Case CommonConst.Fd_Mark22
                                data.Mark22 = reader.Item(CommonConst.Fd_Mark22)
                            Case CommonConst.Fd_Mark23
                                data.Mark23 = reader.Item(CommonConst.Fd_Mark23)
                            Case CommonConst.Fd_Mark24
                                data.Mark24 = reader.Item(CommonConst.Fd_Mark24)
                            Case CommonConst.Fd_Mark25
                                data.Mark25 = reader.Item(CommonConst.Fd_Mark25)
                            Case CommonConst.Fd_Mark26
                                data.Mark26 = reader.Item(CommonConst.Fd_Mark26)
                            Case CommonConst.Fd_Mark27
                                data.Mark27 = reader.Item(CommonConst.Fd_Mark27)
                            Case CommonConst.Fd_Mark28
                                data.Mark28 = reader.Item(CommonConst.Fd_Mark28)
                            Case CommonConst.Fd_Mark29
                                data.Mark29 = reader.Item(CommonConst.Fd_Mark29)
                            Case CommonConst.Fd_Mark30
                                data.Mark30 = reader.Item(CommonConst.Fd_Mark30)
                            Case CommonConst.Fd_Mark31
                                data.Mark31 = reader.Item(CommonConst.Fd_Mark31)
                            Case CommonConst.Fd_Mark32
                                data.Mark32 = reader.Item(CommonConst.Fd_Mark32)
                            Case CommonConst.Fd_Mark33
                                data.Mark33 = reader.Item(CommonConst.Fd_Mark33)
                            Case CommonConst.Fd_Mark34
                                data.Mark34 = reader.Item(CommonConst.Fd_Mark34)
                            Case CommonConst.Fd_Mark35
                                data.Mark35 = reader.Item(CommonConst.Fd_Mark35)
                            Case CommonConst.Fd_Mark36
                                data.Mark36 = reader.Item(CommonConst.Fd_Mark36)
                            Case CommonConst.Fd_Mark37
                                data.Mark37 = reader.Item(CommonConst.Fd_Mark37)
                            Case CommonConst.Fd_Mark38
                                data.Mark38 = reader.Item(CommonConst.Fd_Mark38)
                            Case CommonConst.Fd_Mark39
                                data.Mark39 = reader.Item(CommonConst.Fd_Mark39)
                            Case CommonConst.Fd_Mark40
                                data.Mark40 = reader.Item(CommonConst.Fd_Mark40)
                            Case CommonConst.Fd_Mark41
                                data.Mark41 = reader.Item(CommonConst.Fd_Mark41)
                            Case CommonConst.Fd_Mark42
                                data.Mark42 = reader.Item(CommonConst.Fd_Mark42)
                            Case CommonConst.Fd_Mark43
                                data.Mark43 = reader.Item(CommonConst.Fd_Mark43)
                            Case CommonConst.Fd_Mark44
                                data.Mark44 = reader.Item(CommonConst.Fd_Mark44)
                            Case CommonConst.Fd_Mark45
                                data.Mark45 = reader.Item(CommonConst.Fd_Mark45)
                            Case CommonConst.Fd_Mark46
                                data.Mark46 = reader.Item(CommonConst.Fd_Mark46)
                            Case CommonConst.Fd_Mark47
                                data.Mark47 = reader.Item(CommonConst.Fd_Mark47)
                        End Select
                    End If
                Next
                ' Set once a row exists, even if every column in it was NULL.
                found = True
            End If
            ' The reader is closed on the normal path. The Finally block closes it if an exception
            ' left it open.
            reader.Close()
            If found = False Then
                ' The same code 10000 is also used for non-SQLite exceptions below, so the caller
                ' sees both cases alike.
                result = 10000
            End If
        Catch sqlEx As SQLiteException
            ' Only the SQLite error code is returned here; _lastErrorMessage is not updated in
            ' this branch.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            ' Covers other failures, such as a column value that cannot be assigned to its
            ' structure member.
            _lastErrorMessage = ex.Message()
            result = 10000
        Finally
            ' Guards against closing twice when the normal path already closed the reader.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return result
    End Function

    '   レイヤ制御　Ｔ型コーナーデータ読み込み用　
    Private Function LoadLayerCtrls(tblId As Integer, ByRef data() As FileFormat.ScadLayerCtrlxStructure, _
                        Optional relative As Boolean = False) As Integer
        ' Assigned in both branches below: 0 when there are no records, otherwise the final
        ' status.
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim count As Integer

        If relative = True Then
            tableName = CommonConst.Tbl_CadExt_TCornerRelativeLayer
        Else
            tableName = CommonConst.Tbl_CadExt_TCornerLayer
        End If

        whereClause = CommonConst.Sql_WhereTblID & CStr(tblId)
        sql = CommonConst.Fd_ScadName & tableName & whereClause
        ' The row count uses the same table and filter as the query, and it decides the array
        ' size.
        count = GetRecordNumber(tableName, whereClause)

        If count < 1 Then
            ' With no records, the array has a single unused slot at index 0. This returns 0,
            ' unlike LoadTcorner, which treats a missing row as 10000.
            ReDim data(0)
            result = 0   ' レコードなし
        Else
            ' Entries are 1-based, so a count of 3 gives data(0) to data(3) with index 0 unused.
            ReDim data(count)
            For i As Integer = 1 To count
                ' Each used slot gets a fresh structure, so fields that come back NULL keep the
                ' new structure's values.
                data(i) = New FileFormat.ScadLayerCtrlxStructure
            Next

            Dim reader As SQLiteDataReader = Nothing
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                ' count is reused as the row index. Rows are stored from index 1, so this query
                ' must not return more rows than GetRecordNumber reported.
                count = 0
                Do While True
                    reader.Read()
                    If reader.HasRows() = False Then Exit Do
                    count += 1

                    For ifld As Integer = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(ifld) = False Then
                            Dim fieldName As String = reader.GetName(ifld)
                            Select Case fieldName
                                Case CommonConst.Fd_CustomerID
                                    ' Same mapping as above: CustomerID goes to TblID, GraphicNo
                                    ' to TableNo and GraphicName to TableName.
                                    data(count).TblID = reader.Item(CommonConst.Fd_CustomerID)
                                Case CommonConst.Fd_GraphicNo
                                    data(count).TableNo = reader.Item(CommonConst.Fd_GraphicNo)
                                Case CommonConst.Fd_GraphicName
                                    data(count).TableName = reader.Item(CommonConst.Fd_GraphicName)
                                Case CommonConst.Fd_UseFlg
                                    data(count).UseFlag = reader.Item(CommonConst.Fd_UseFlg)
                                Case CommonConst.Fd_CadType
                                    data(count).CadType = reader.Item(CommonConst.Fd_CadType)
                            End Select
                        End If
                    Next
                Loop
                reader.Close()

                ' If the earlier count was positive but this query produced no rows, the result is
                ' 10000 rather than 0.
                If count = 0 Then
                    status = 10000
                Else
                    ' The first non-zero LoadLayers status is kept and returned.
                    For icnt As Integer = 1 To count
                        ' LoadLayers fills each entry's Layer array, looked up by that entry's
                        ' TblID and TableNo, from the base or relative layer table. Every entry is
                        ' loaded even after a failure, so statuses 0, 5, 7 return 5.
                        Dim layerStatus As Integer = LoadLayers(data(icnt).TblID, data(icnt).TableNo, data(icnt).Layer, relative)
                        If status = 0 Then status = layerStatus
                    Next icnt
                End If

            Catch sqlEx As SQLiteException
                ' A SQLite failure here, including one raised inside LoadLayers, replaces any
                ' status gathered so far.
                status = sqlEx.ErrorCode
            Catch ex As Exception
                ' Other exceptions record their message and return the generic 10000 code.
                _lastErrorMessage = ex.Message()
                status = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            ' Reached after the Try block, so the caller gets the query result, the first
            ' LoadLayers failure or the exception code.
            result = status
        End If
        Return result
    End Function

#End Region

#End Region

End Class
