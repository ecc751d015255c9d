' Reads one row of processing parameters for a drawing id from SQLite into a structure the caller
' passes by reference. The isGroup flag chooses between the group table and the length table. The
' query runs on the class's shared command object, and each non-null column is copied into the
' structure member that matches its column name. The function returns 0 on success, 10000 when no
' row matches or a non-SQLite exception occurs, or the SQLite error code when the database itself
' fails. With Option Strict Off, the Object values from reader.Item are converted implicitly when
' they are assigned to the typed members.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' The caller owns kakoPar and should initialise it first. Only members whose columns are
    ''' present and non-null are overwritten, so every other member keeps whatever value it had
    ''' before the call.
    ''' </summary>
    Private Function ReadScadKakoParxStructure(
        ByVal zumenId As Integer,
        ByRef kakoPar As FileFormat.ScadKakoParxStructure,
        Optional ByVal isGroup As Boolean = False) As Integer
        '解析の加工データテーブル読込み
        ReadScadKakoParxStructure = 0
        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""
        Dim reader As SQLiteDataReader = Nothing
        Dim found As Boolean = False
        ' The group table is read when isGroup is True. Otherwise, including when the optional
        ' argument is omitted, the length table is read.
        If isGroup Then
            tableName = FW.TBL_KAKO_PARX_GRP
        Else
            tableName = FW.TBL_KAKO_PARX_LNG
        End If
        ' The id's decimal text is appended straight after the field constant, so for zumenId 42
        ' the clause ends in the characters 42. No parameter binding is used.
        whereClause = FW.FLD_ZUMEN_ID & zumenId
        sql = FW.SQL_SELECT_ALL_FROM & tableName & whereClause
        Try
            ' This reuses the class-wide _command, replacing any earlier CommandText. Calls that
            ' share it must not run concurrently with this one.
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            ' The return value of Read is ignored and HasRows is tested instead. Only the first
            ' row is consumed, so if several rows share the id, the rest are silently dropped.
            reader.Read()
            If (reader.HasRows) Then
                '項目数分ループ
                For index As Integer = 0 To reader.FieldCount - 1
                    ' A NULL column is skipped rather than assigned, which avoids converting
                    ' DBNull into a typed member and leaves that member's previous value
                    ' unchanged.
                    If reader.IsDBNull(index) = False Then
                        Dim fieldName As String = reader.GetName(index)
                        ' Columns are matched by their names as returned by the query, so column
                        ' order does not matter. Any column not listed below is ignored, and a
                        ' listed member whose column is absent keeps its old value.
                        Select Case (fieldName)
                            Case FW.FLD_KAKO_PARX_TBL_ID
                                kakoPar.TblID = reader.Item(FW.FLD_KAKO_PARX_TBL_ID)
                            Case FW.FLD_PARX_TKIN1
                                kakoPar.Tkin1 = reader.Item(FW.FLD_PARX_TKIN1)
                            Case FW.FLD_PARX_TKIN2
                                kakoPar.Tkin2 = reader.Item(FW.FLD_PARX_TKIN2)
                            Case FW.FLD_PARX_HOOPPIT
                                kakoPar.HoopPit = reader.Item(FW.FLD_PARX_HOOPPIT)
                            Case FW.FLD_PARX_HANTTEI
                                kakoPar.HantTei = reader.Item(FW.FLD_PARX_HANTTEI)
                            Case FW.FLD_PARX_HASI1
                                kakoPar.Hasi1 = reader.Item(FW.FLD_PARX_HASI1)
                            Case FW.FLD_PARX_HASI2
                                kakoPar.Hasi2 = reader.Item(FW.FLD_PARX_HASI2)
                            Case FW.FLD_PARX_HASI3
                                kakoPar.Hasi3 = reader.Item(FW.FLD_PARX_HASI3)
                            Case FW.FLD_PARX_HASI4
                                kakoPar.Hasi4 = reader.Item(FW.FLD_PARX_HASI4)
                            Case FW.FLD_PARX_HARI1
                                kakoPar.Hari1 = reader.Item(FW.FLD_PARX_HARI1)
                            Case FW.FLD_PARX_HARI2
                                kakoPar.Hari2 = reader.Item(FW.FLD_PARX_HARI2)
                            Case FW.FLD_PARX_HARI3
                                kakoPar.Hari3 = reader.Item(FW.FLD_PARX_HARI3)
                            Case FW.FLD_PARX_HARI4
                                kakoPar.Hari4 = reader.Item(FW.FLD_PARX_HARI4)
                            Case FW.FLD_PARX_DSUN1
                                kakoPar.DSUN1 = reader.Item(FW.FLD_PARX_DSUN1)
                            Case FW.FLD_PARX_DSUN2
                                kakoPar.DSUN2 = reader.Item(FW.FLD_PARX_DSUN2)
                            Case FW.FLD_PARX_DSUN3
                                kakoPar.DSUN3 = reader.Item(FW.FLD_PARX_DSUN3)
                            Case FW.FLD_PARX_DSUN4
                                kakoPar.DSUN4 = reader.Item(FW.FLD_PARX_DSUN4)
                            Case FW.FLD_PARX_MOJIW
                                kakoPar.MojiW = reader.Item(FW.FLD_PARX_MOJIW)
                            Case FW.FLD_PARX_KEIBAI
                                kakoPar.Keibai = reader.Item(FW.FLD_PARX_KEIBAI)
                            Case FW.FLD_PARX_HARIW
                                kakoPar.HariW = reader.Item(FW.FLD_PARX_HARIW)
                            Case FW.FLD_PARX_LINC1
                                kakoPar.LinC1 = reader.Item(FW.FLD_PARX_LINC1)
                            Case FW.FLD_PARX_LINC2
                                kakoPar.LinC2 = reader.Item(FW.FLD_PARX_LINC2)
                            Case FW.FLD_PARX_LINC3
                                kakoPar.LinC3 = reader.Item(FW.FLD_PARX_LINC3)
                            Case FW.FLD_PARX_LINC4
                                kakoPar.LinC4 = reader.Item(FW.FLD_PARX_LINC4)
                            Case FW.FLD_PARX_LINC5
                                kakoPar.LinC5 = reader.Item(FW.FLD_PARX_LINC5)
                            Case FW.FLD_PARX_LING1
                                kakoPar.LinG1 = reader.Item(FW.FLD_PARX_LING1)
                            Case FW.FLD_PARX_LING2
                                kakoPar.LinG2 = reader.Item(FW.FLD_PARX_LING2)
                            Case FW.FLD_PARX_LING3
                                kakoPar.LinG3 = reader.Item(FW.FLD_PARX_LING3)
                            Case FW.FLD_PARX_LINY
                                kakoPar.LinY = reader.Item(FW.FLD_PARX_LINY)
                            Case FW.FLD_PARX_HARIMAGEAGE
                                kakoPar.HariMageAge = reader.Item(FW.FLD_PARX_HARIMAGEAGE)
                            Case FW.FLD_PARX_HASHIRAHOOK
                                kakoPar.HashiraHook = reader.Item(FW.FLD_PARX_HASHIRAHOOK)
                            Case FW.FLD_PARX_DTLHIKC1
                                kakoPar.DtlHikC1 = reader.Item(FW.FLD_PARX_DTLHIKC1)
                            Case FW.FLD_PARX_DTLHIKC2
                                kakoPar.DtlHikC2 = reader.Item(FW.FLD_PARX_DTLHIKC2)
                            Case FW.FLD_PARX_DTLHIKG1
                                kakoPar.DtlHikG1 = reader.Item(FW.FLD_PARX_DTLHIKG1)
                            Case FW.FLD_PARX_DTLHIKG2
                                kakoPar.DtlHikG2 = reader.Item(FW.FLD_PARX_DTLHIKG2)
                            Case FW.FLD_PARX_DTLHIKG3
                                kakoPar.DtlHikG3 = reader.Item(FW.FLD_PARX_DTLHIKG3)
                            Case FW.FLD_PARX_HIKITEMC1
                                kakoPar.HikItiC1 = reader.Item(FW.FLD_PARX_HIKITEMC1)
                            Case FW.FLD_PARX_HIKITEMC2
                                kakoPar.HikItiC2 = reader.Item(FW.FLD_PARX_HIKITEMC2)
                            Case FW.FLD_PARX_HIKITEMC3
                                kakoPar.HikItiC3 = reader.Item(FW.FLD_PARX_HIKITEMC3)
                            Case FW.FLD_PARX_HIKITEMC4
                                kakoPar.HikItiC4 = reader.Item(FW.FLD_PARX_HIKITEMC4)
                            Case FW.FLD_PARX_HIKITEMG1
                                kakoPar.HikItiG1 = reader.Item(FW.FLD_PARX_HIKITEMG1)
                            Case FW.FLD_PARX_HIKITEMG2
                                kakoPar.HikItiG2 = reader.Item(FW.FLD_PARX_HIKITEMG2)
                            Case FW.FLD_PARX_HIKITEMG3
                                kakoPar.HikItiG3 = reader.Item(FW.FLD_PARX_HIKITEMG3)
                            Case FW.FLD_PARX_HIKITEMG4
                                kakoPar.HikItiG4 = reader.Item(FW.FLD_PARX_HIKITEMG4)
                            Case FW.FLD_PARX_HIKITEMG5
                                kakoPar.HikItiG5 = reader.Item(FW.FLD_PARX_HIKITEMG5)
                            Case FW.FLD_PARX_HIKITEMG6
                                kakoPar.HikItiG6 = reader.Item(FW.FLD_PARX_HIKITEMG6)
                            Case FW.FLD_PARX_HIKLNGC
                                kakoPar.HikLngC = reader.Item(FW.FLD_PARX_HIKLNGC)
                            Case FW.FLD_PARX_HIKLNGG
                                kakoPar.HikLngG = reader.Item(FW.FLD_PARX_HIKLNGG)
                            Case FW.FLD_PARX_MOJIOFFSET
                                kakoPar.MojiOffset = reader.Item(FW.FLD_PARX_MOJIOFFSET)
                            Case FW.FLD_PARX_CUTOFFSET
                                kakoPar.CutOffset = reader.Item(FW.FLD_PARX_CUTOFFSET)
                        End Select
                    End If
                Next
                ' A row only needs to exist for this flag to be set. A row whose columns are all
                ' NULL still counts as found and returns 0, even though nothing in the structure
                ' changes.
                found = True
            End If
            ' The reader is closed on the normal path before the status is decided, so the Finally
            ' block finds it already closed and does nothing more.
            reader.Close()
            If found = False Then
                ' "Not found" uses the same code, 10000, as the general exception branch. A caller
                ' therefore cannot tell an absent row from a conversion or other runtime failure
                ' by the return value alone.
                ReadScadKakoParxStructure = 10000
                Return ReadScadKakoParxStructure
            End If
        Catch sqlEx As SQLiteException
            ' SQLite failures return the provider's error code and leave _lastErrorMessage
            ' untouched, unlike the general branch below.
            ReadScadKakoParxStructure = sqlEx.ErrorCode
            Return ReadScadKakoParxStructure
        Catch ex As Exception
            ' Any other exception lands here. For example, a column value that cannot be converted
            ' to its member's type under implicit conversion is recorded here with its message.
            _lastErrorMessage = ex.Message
            ReadScadKakoParxStructure = 10000
            Return ReadScadKakoParxStructure
        Finally
            ' This runs when an exception was thrown between ExecuteReader and the explicit Close.
            ' It releases the reader so the shared command can run another query afterwards.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try
    End Function

End Class
