' Reads every row of the BPLSTA table into a 1-based structure array, and writes a 1-based array
' of CBPSTA structures into the database one parameterised insert at a time. Both public methods
' share the same pattern: open the connection when AutoAccess is set, reuse the class-level
' _command, and map SQLite errors to their ErrorCode and other errors to 10000. On failure they
' set _succeeded to False, and they close again when AutoAccess is set. A successful write then
' triggers UpdateJobInfo and WritePolygonAndDetailArrays, so those run only after the connection
' has been closed. With Option Strict Off, the Object values that come from the reader are
' converted implicitly into the typed structure fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCADALib
Imports SCADALib.SCADAtype

Partial Public Class DB

#Region "骨格スケルトン"
    ''' <summary>Select</summary>
    ''' <remarks>
    ''' </remarks>
    Public Function ReadBPLSTA(ByRef rdata() As FileFormat.BPLSTAxStructure) As Integer
        ' Returns 0 on success, 10000 when no row was read or a non-SQLite error occurred, or the
        ' SQLite error code.
        Dim ret As Integer = 0
        Dim sql As String
        Dim Rnum As Integer
        Dim i As Integer

        ' On an empty table the caller gets back an array holding only the unused slot 0, so
        ' UBound(rdata) = 0 means there were no records.
        ReDim rdata(0)

        If AutoAccess = True Then Open()

        'レコード数の取得
        Rnum = GetRecordNumber(DbCtrl.DataMngData.BPLSTA.TableName, "")
        If Rnum < 1 Then
            If AutoAccess = True Then Close()
            ReadBPLSTA = 0
            Exit Function
        End If

        ' Slot 0 is left empty and records occupy 1 to Rnum. For example, 4 rows give ReDim
        ' rdata(4) with data in rdata(1) to rdata(4).
        ReDim rdata(Rnum)
        For i = 1 To Rnum
            rdata(i) = New FileFormat.BPLSTAxStructure()
        Next

        sql = DBCommand.SelBPLSTA()
        Dim dr As SQLiteDataReader = Nothing

        Try
            _command.CommandText() = sql
            dr = _command.ExecuteReader()

            ' retc is the 1-based slot for the current row, so it starts at 1 and ends one past
            ' the last filled slot.
            Dim retc As Integer
            retc = 1
            Do
                dr.Read()

                If dr.HasRows = False Then Exit Do

                Dim j As Integer
                For j = 0 To dr.FieldCount - 1
                    ' NULL columns are skipped, which leaves the field at the value set by the
                    ' structure's constructor.
                    If dr.IsDBNull(j) = False Then
                        Dim colmname As String = dr.GetName(j)

                        ' Columns are matched by name rather than position, so the select's column
                        ' order does not matter and any unmatched column is ignored.
                        Select Case colmname
                            Case DbCtrl.DataMngData.BPLSTA.Kai.ColumnName
                                rdata(retc).Kai = dr(DbCtrl.DataMngData.BPLSTA.Kai.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.Fugo.ColumnName
                                rdata(retc).Fugo = dr(DbCtrl.DataMngData.BPLSTA.Fugo.ColumnName)

                            Case DbCtrl.DataMngData.BPLSTA.Pat.ColumnName
                                rdata(retc).Pat = dr(DbCtrl.DataMngData.BPLSTA.Pat.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.Type.ColumnName
                                rdata(retc).Type = dr(DbCtrl.DataMngData.BPLSTA.Type.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.TT.ColumnName
                                rdata(retc).TT = dr(DbCtrl.DataMngData.BPLSTA.TT.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.MM.ColumnName
                                rdata(retc).MM = dr(DbCtrl.DataMngData.BPLSTA.MM.ColumnName)

                            Case DbCtrl.DataMngData.BPLSTA.LV.ColumnName
                                rdata(retc).LV = dr(DbCtrl.DataMngData.BPLSTA.LV.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKDD.ColumnName
                                rdata(retc).ANKDD = dr(DbCtrl.DataMngData.BPLSTA.ANKDD.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKMM.ColumnName
                                rdata(retc).ANKMM = dr(DbCtrl.DataMngData.BPLSTA.ANKMM.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKLL.ColumnName
                                rdata(retc).ANKLL = dr(DbCtrl.DataMngData.BPLSTA.ANKLL.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKE1.ColumnName
                                rdata(retc).ANKE1 = dr(DbCtrl.DataMngData.BPLSTA.ANKE1.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKE2.ColumnName
                                rdata(retc).ANKE2 = dr(DbCtrl.DataMngData.BPLSTA.ANKE2.ColumnName)

                            Case DbCtrl.DataMngData.BPLSTA.ANKN1.ColumnName
                                rdata(retc).ANKN1 = dr(DbCtrl.DataMngData.BPLSTA.ANKN1.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKN2.ColumnName
                                rdata(retc).ANKN2 = dr(DbCtrl.DataMngData.BPLSTA.ANKN2.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKL1.ColumnName
                                rdata(retc).ANKL1 = dr(DbCtrl.DataMngData.BPLSTA.ANKL1.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKL2.ColumnName
                                rdata(retc).ANKL2 = dr(DbCtrl.DataMngData.BPLSTA.ANKL2.ColumnName)
                            Case DbCtrl.DataMngData.BPLSTA.ANKSB.ColumnName
                                rdata(retc).ANKSB = dr(DbCtrl.DataMngData.BPLSTA.ANKSB.ColumnName)

                            Case DbCtrl.DataMngData.BPLSTA.ActiveFlag.ColumnName
                                rdata(retc).ActiveFlag = dr(DbCtrl.DataMngData.BPLSTA.ActiveFlag.ColumnName)
                        End Select
                    End If
                Next

                retc = retc + 1

            Loop

            '正常終了でなかったらNGフラグを立てる
            If retc < 2 Then
                ret = 10000
            End If

            'Readerを閉じる
            dr.Close()

        Catch ex As SQLiteException
            ret = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' This closes the reader when an exception skipped the normal Close call above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '正常終了でない場合
        If ret <> 0 Then _succeeded = False

        If AutoAccess = True Then Close()

        Return ret
    End Function
    ''' <summary>Insert</summary>
    ''' <remarks>
    ''' </remarks>
    Private Function CreateTable() As Boolean
        ' Builds one insert statement by appending value fragments to the CBPSTA insert command,
        ' then runs it on the shared _command. If the affected count is negative, the BPLSTA table
        ' is emptied through DeleteFrom. Any exception turns the result into False, but the other
        ' outcomes return True.
        Dim ret As Boolean = True

        Dim sql As String

        sql = DBCommand.InsertCBPSTA()
        sql += DBCommand.ValueKaiNo()
        sql += DBCommand.ValueFugo()
        sql += DBCommand.ValueProductName()
        sql += DBCommand.ValueModelName()
        sql += DBCommand.ValueLV()
        sql += DBCommand.ValuePat()
        sql += DBCommand.ValueBPLType()
        sql += DBCommand.ValueBPLBx()
        sql += DBCommand.ValueBPLBy()
        sql += DBCommand.ValueBPLTT()
        sql += DBCommand.ValueBPLdx()
        sql += DBCommand.ValueBPLdy()
        sql += DBCommand.ValueBPLex()
        sql += DBCommand.ValueBPLey()
        sql += DBCommand.ValueBPLMM()
        sql += DBCommand.ValueANKde()
        sql += DBCommand.ValueANKee()
        sql += DBCommand.ValueANKf()
        sql += DBCommand.ValueANKf1()
        sql += DBCommand.ValueANKf2()
        sql += DBCommand.ValueANKAB()
        sql += DBCommand.ValueANKLL()
        sql += DBCommand.ValueANKLT()
        sql += DBCommand.Valuemm()
        sql += DBCommand.ValueKantNo()
        sql += DBCommand.ValueActiveFlag()

        Try
            _command.CommandText() = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(DbCtrl.DataMngData.BPLSTA.TableName)
            End If

        Catch ex As Exception
            ret = False

        End Try

        Return ret
    End Function
    ''' <summary>Insert</summary>
    ''' <remarks>
    ''' </remarks>
    Public Function WriteCBPSTA(wdata() As FileFormat.CBPSTAxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer
        ' Returns 0 when every row was inserted or the array had no records, 10000 when an insert
        ' affected no rows or a non-SQLite error occurred, and otherwise the SQLite error code or
        ' a negative affected count.
        Dim ret As Integer = 0
        Dim sql As String
        Dim i As Integer

        If AutoAccess = True Then Open()

        ' This runs before the empty-array check, so it happens even when nothing is written.
        Call CreateTables8()


        '配列数が0の場合
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Close()
            WriteCBPSTA = 0
            Exit Function
        End If

        sql = DBCommand.InsertCBPSTA()

        Try
            ' Rows are written one insert at a time. If one fails partway, the earlier inserts
            ' stay in the table, because no transaction is shown here.
            For i = 1 To UBound(wdata)

                ' _command is reused for every row, so the previous row's parameters must be
                ' cleared before the new set is added.
                _command.Parameters.Clear()
                'DB部門
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.BPLNO.ColumnName, DbType.Int16).Value = i
                '場所分類
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Kai.ColumnName, DbType.Int16).Value = wdata(i).Kai
                '符号
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Fugo.ColumnName, DbType.String).Value = wdata(i).Fugo
                '製造者名
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.ProductName.ColumnName, DbType.String).Value = wdata(i).ProductName
                '機種名
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.ModelName.ColumnName, DbType.String).Value = wdata(i).ModelName
                '定格電圧
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.LV.ColumnName, DbType.Double).Value = wdata(i).LV
                'パターンNo.
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Pat.ColumnName, DbType.String).Value = wdata(i).Pat
                '盤情報
                'AAA
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Type.ColumnName, DbType.String).Value = wdata(i).Plate.Type
                'Bx
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Bx.ColumnName, DbType.Double).Value = wdata(i).Plate.Bx
                'By
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.By.ColumnName, DbType.Double).Value = wdata(i).Plate.By
                'TT
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.TT.ColumnName, DbType.Double).Value = wdata(i).Plate.TT
                'dx
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.dx.ColumnName, DbType.Double).Value = wdata(i).Plate.dx
                'dy
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.dy.ColumnName, DbType.Double).Value = wdata(i).Plate.dy
                'ex
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.ex.ColumnName, DbType.Double).Value = wdata(i).Plate.ex
                'ey
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.ey.ColumnName, DbType.Double).Value = wdata(i).Plate.ey
                'MM
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Pmm.ColumnName, DbType.String).Value = wdata(i).Plate.MM
                'e
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.e.ColumnName, DbType.Double).Value = wdata(i).Bolt.ex1
                'e1
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.e1.ColumnName, DbType.Double).Value = wdata(i).Bolt.ex2
                'e2
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.e2.ColumnName, DbType.Double).Value = wdata(i).Bolt.ex3
                'f
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.f.ColumnName, DbType.Double).Value = wdata(i).Bolt.ey1
                'f1
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.f1.ColumnName, DbType.Double).Value = wdata(i).Bolt.ey2
                'f2
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.f2.ColumnName, DbType.Double).Value = wdata(i).Bolt.ey3
                'A
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.A.ColumnName, DbType.String).Value = wdata(i).Bolt.AB
                'ボルト長
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.LL.ColumnName, DbType.Double).Value = wdata(i).Bolt.LL
                '伸び率
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.LT.ColumnName, DbType.Double).Value = wdata(i).Bolt.LT
                'mm
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.Mm.ColumnName, DbType.String).Value = wdata(i).Bolt.MM
                'データ有効フラグ
                _command.Parameters.Add(DbCtrl.DataMngData.CBPSTA.ActiveFlag.ColumnName, DbType.Int16).Value = wdata(i).ActiveFlag

                _command.CommandText() = sql
                ' ExecuteNonQuery returns the number of rows affected, and the lines below
                ' normalise it into this method's result code.
                ret = _command.ExecuteNonQuery()

                ' One affected row maps to 0 and zero rows map to 10000. A negative count is left
                ' as it is, so it is also non-zero and stops the loop. For example, with three
                ' records where the second insert affects 0 rows, ret becomes 10000 and the third
                ' record is never attempted.
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                If ret <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            ret = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try

        '正常終了でない場合
        If ret <> 0 Then _succeeded = False

        If AutoAccess = True Then Close()

        ' These follow-up updates run only after a fully successful write, and only after the
        ' AutoAccess close above.
        If ret = 0 Then
            Call UpdateJobInfo()
            ' The argument passed is the inverse of DevelopmentFlag.StaChangePolyCalc1: True in
            ' the flag passes False, and False passes True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                Call WritePolygonAndDetailArrays(False)
            Else
                Call WritePolygonAndDetailArrays(True)
            End If
        End If

        Return ret
    End Function
#End Region


End Class
