' Loads estimate concrete records from SQLite into a 1-based array of structures and fills each
' record's openings and duplicate structures. ReadEstmConc runs the caller's query, copies columns
' into each slot by column name, then trims the array. Only after its reader is closed does it
' call ReadEstmConcOpen and LoadConcDupStructures once per record, and both reuse the shared
' _command. ReadEstmConcOpen does not open the connection itself, so it relies on the caller
' having done so. The result is 0 on success, the SQLite error code, or 10000 for other failures
' and empty results.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 on success, otherwise an error code. rdatas is always reallocated, and its slot 0
    ''' is never filled with data.
    ''' </summary>
    Public Function ReadEstmConc(ByRef rdatas() As FileFormat.EstmConcxStructure, Optional ByVal whereinfo As String = "SELECT * FROM EstmConc") As Integer
        Dim Temp As Integer = 0
        Dim SQLCmd As String
        Dim iSQLrec As Integer
        Dim i As Integer, RecordNumber As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String = SBIMapList.EstmConc

        ' Gives the caller a one-slot array even when the function returns early below.
        ReDim rdatas(0)

        ' When AutoAccess is on, the connection is opened here and closed on every exit path, at
        ' the early return and at the end.
        If AutoAccess = True Then Me.Open()
        ' The count covers the whole table, not just the rows whereinfo selects, so the array can
        ' hold more slots than rows read. It is trimmed to the rows actually read once reading ends.
        RecordNumber = GetRecordNumber(tableName, "")

        ' An empty table counts as success (0) and leaves only slot 0.
        If RecordNumber < 1 Then
            If AutoAccess = True Then Me.Close()
            ReadEstmConc = 0 : Exit Function
        End If

        ' Each of slots 1..RecordNumber gets a fresh structure, so a field whose column is NULL or
        ' absent keeps that structure's default value.
        ReDim rdatas(RecordNumber)
        For i = 1 To RecordNumber
            rdatas(i) = New FileFormat.EstmConcxStructure
        Next i

        SQLCmd = whereinfo

        Try
            ' whereinfo is run as the complete SQL text, not as a WHERE clause; the default reads
            ' every row of EstmConc.
            _command.CommandText = SQLCmd
            reader = _command.ExecuteReader
            ' iSQLrec is the next slot to fill, starting at 1 to match the 1-based layout.
            iSQLrec = 1

            Do
                reader.Read()
                If reader.HasRows = True Then
                    For i = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(i) = False Then
                            ' Columns are matched by name, so their order in the SELECT does not
                            ' matter, and columns not listed are ignored. With Option Strict Off
                            ' each value is converted implicitly to the field's type.
                            Select Case reader.GetName(i)
                                Case SBIMapList.ID : rdatas(iSQLrec).ID = reader(SBIMapList.ID)
                                Case SBIMapList.BuzaiType : rdatas(iSQLrec).BuzaiType = reader(SBIMapList.BuzaiType)
                                Case SBIMapList.Fugo : rdatas(iSQLrec).Fugo = reader(SBIMapList.Fugo)
                                ' Some field names differ from their column constants: Kai goes to
                                ' Floor, EstmConcBB to Width5 and EstmConcFc to ConcreteStrength.
                                Case SBIMapList.Kai : rdatas(iSQLrec).Floor = reader(SBIMapList.Kai)
                                Case SBIMapList.EstmConcX1 : rdatas(iSQLrec).X1 = reader(SBIMapList.EstmConcX1)
                                Case SBIMapList.EstmConcY1 : rdatas(iSQLrec).Y1 = reader(SBIMapList.EstmConcY1)
                                Case SBIMapList.EstmConcX2 : rdatas(iSQLrec).X2 = reader(SBIMapList.EstmConcX2)
                                Case SBIMapList.EstmConcY2 : rdatas(iSQLrec).Y2 = reader(SBIMapList.EstmConcY2)
                                Case SBIMapList.EstmConcOffsetX1 : rdatas(iSQLrec).Offset.X1 = reader(SBIMapList.EstmConcOffsetX1)
                                Case SBIMapList.EstmConcOffsetY1 : rdatas(iSQLrec).Offset.Y1 = reader(SBIMapList.EstmConcOffsetY1)
                                Case SBIMapList.EstmConcOffsetX2 : rdatas(iSQLrec).Offset.X2 = reader(SBIMapList.EstmConcOffsetX2)
                                Case SBIMapList.EstmConcOffsetY2 : rdatas(iSQLrec).Offset.Y2 = reader(SBIMapList.EstmConcOffsetY2)

                                Case SBIMapList.EstmConcBB : rdatas(iSQLrec).Width5 = reader(SBIMapList.EstmConcBB)
                                Case SBIMapList.EstmConcDD : rdatas(iSQLrec).Depth = reader(SBIMapList.EstmConcDD)
                                Case SBIMapList.EstmConcHH1 : rdatas(iSQLrec).Height1 = reader(SBIMapList.EstmConcHH1)
                                Case SBIMapList.EstmConcHH2 : rdatas(iSQLrec).Height2 = reader(SBIMapList.EstmConcHH2)
                                Case SBIMapList.EstmConcLeng : rdatas(iSQLrec).Leng = reader(SBIMapList.EstmConcLeng)
                                Case SBIMapList.EstmConcLengHan : rdatas(iSQLrec).LengHan = reader(SBIMapList.EstmConcLengHan)
                                Case SBIMapList.EstmConcLengDeltGGG : rdatas(iSQLrec).LengDeltGGG = reader(SBIMapList.EstmConcLengDeltGGG)
                                Case SBIMapList.EstmConcAREA : rdatas(iSQLrec).AREA = reader(SBIMapList.EstmConcAREA)
                                Case SBIMapList.EstmConcVol_Fks : rdatas(iSQLrec).Volume_.Fks = reader(SBIMapList.EstmConcVol_Fks)
                                Case SBIMapList.EstmConcVol_Han : rdatas(iSQLrec).Volume_.Han = reader(SBIMapList.EstmConcVol_Han)
                                Case SBIMapList.EstmConcVol_DeltCFT : rdatas(iSQLrec).Volume_.DeltCFT = reader(SBIMapList.EstmConcVol_DeltCFT)
                                Case SBIMapList.EstmConcVol_DupFFFNum : rdatas(iSQLrec).Volume_.DupFFFNum = reader(SBIMapList.EstmConcVol_DupFFFNum)
                                Case SBIMapList.EstmConcVol_DeltFGG : rdatas(iSQLrec).Volume_.DeltFGG = reader(SBIMapList.EstmConcVol_DeltFGG)

                                Case SBIMapList.EstmConcOpenArea : rdatas(iSQLrec).OpenArea = reader(SBIMapList.EstmConcOpenArea)
                                Case SBIMapList.EstmConcOpenNum : rdatas(iSQLrec).OpenNum = reader(SBIMapList.EstmConcOpenNum)

                                Case SBIMapList.EstmConcVolume : rdatas(iSQLrec).Volume = reader(SBIMapList.EstmConcVolume)

                                Case SBIMapList.EstmConcKatawaku_L : rdatas(iSQLrec).Katawaku.L = reader(SBIMapList.EstmConcKatawaku_L)
                                Case SBIMapList.EstmConcKatawaku_H : rdatas(iSQLrec).Katawaku.H = reader(SBIMapList.EstmConcKatawaku_H)
                                Case SBIMapList.EstmConcKatawaku_DeltFFFG : rdatas(iSQLrec).Katawaku.DeltFFFG = reader(SBIMapList.EstmConcKatawaku_DeltFFFG)
                                Case SBIMapList.EstmConcKatawaku_DeltCCC : rdatas(iSQLrec).Katawaku.DeltCCC = reader(SBIMapList.EstmConcKatawaku_DeltCCC)
                                Case SBIMapList.EstmConcKatawaku_GGGt1 : rdatas(iSQLrec).Katawaku.GGGt1 = reader(SBIMapList.EstmConcKatawaku_GGGt1)
                                Case SBIMapList.EstmConcKatawaku_GGGt2 : rdatas(iSQLrec).Katawaku.GGGt2 = reader(SBIMapList.EstmConcKatawaku_GGGt2)
                                Case SBIMapList.EstmConcKatawaku_DeltGGG : rdatas(iSQLrec).Katawaku.DeltGGG = reader(SBIMapList.EstmConcKatawaku_DeltGGG)
                                Case SBIMapList.EstmConcKatawaku_GGGLD : rdatas(iSQLrec).Katawaku.GGGLD = reader(SBIMapList.EstmConcKatawaku_GGGLD)
                                Case SBIMapList.EstmConcKatawaku_GGGLB : rdatas(iSQLrec).Katawaku.GGGLB = reader(SBIMapList.EstmConcKatawaku_GGGLB)
                                Case SBIMapList.EstmConcKatawaku_Han : rdatas(iSQLrec).Katawaku.Han = reader(SBIMapList.EstmConcKatawaku_Han)

                                Case SBIMapList.EstmConcKatawakuArea : rdatas(iSQLrec).KatawakuArea = reader(SBIMapList.EstmConcKatawakuArea)
                                Case SBIMapList.EstmConcFc : rdatas(iSQLrec).ConcreteStrength = reader(SBIMapList.EstmConcFc)

                            End Select
                        End If
                    Next
                    ' Advances only after a whole row has been copied, so iSQLrec - 1 is the count
                    ' of rows read.
                    iSQLrec += 1
                Else
                    Exit Do
                End If
            Loop

            ' This drops the unused slots sized from the whole-table count. For example, if the
            ' table has 5 rows and the query returns 3, the array 0..5 becomes 0..3, because
            ' iSQLrec ends at 4.
            ReDim Preserve rdatas(iSQLrec - 1)

            reader.Close()

            ' iSQLrec still at 1 means no row was read. A non-empty table with an empty selection
            ' therefore returns 10000, while an empty table returned 0 earlier.
            If iSQLrec < 2 Then
                Temp = 10000
            Else
                ' Child reads run only after reader.Close(), because they set CommandText on the
                ' same _command and open their own readers.
                For i = 1 To iSQLrec - 1
                    ' The child query is the prefix text with the record's ID appended directly.
                    ' For example, ID 7 gives the prefix followed by "7".
                    Dim tt As String = SBIMapList.EstmConcOpenWhere & rdatas(i).ID
                    ' The return code is not checked here. A record without openings keeps the
                    ' one-slot array that ReadEstmConcOpen leaves.
                    ReadEstmConcOpen(rdatas(i).Open, tt)
                Next i
                For i = 1 To iSQLrec - 1
                    Dim tt As String = SBIMapList.EstmConcVol_DupFFF & rdatas(i).ID
                    ' Duplicate structures are loaded the same way: the prefix plus the ID, one
                    ' record at a time.
                    LoadConcDupStructures(rdatas(i).Volume_.DupFFF, tt)
                Next i
            End If

        Catch ex As SQLiteException
            ' The array keeps whatever rows were copied before the exception.
            Temp = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message()
            Temp = 10000
        Finally
            ' Closes the reader if an exception left it open; on the normal path it is already
            ' closed.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' _succeeded is only ever cleared here, never set back to True.
        If Temp <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then Me.Close()

        ReadEstmConc = Temp
    End Function

    ''' <summary>
    ''' Reads opening rows into a 1-based array. It follows the same pattern as ReadEstmConc but
    ''' opens no connection, so it must run while one is open.
    ''' </summary>
    Private Function ReadEstmConcOpen(ByRef rdatas() As FileFormat.EstmConcOpenxStructure, Optional ByVal whereinfo As String = "Select * FROM EstmConcOpen") As Integer
        Dim Temp As Integer = 0
        Dim SQLCmd As String
        Dim iSQLrec As Integer
        Dim i As Integer, RecordNumber As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String = SBIMapList.EstmConcOpen

        ReDim rdatas(0)
        ' The count is taken over the whole EstmConcOpen table, so for one parent's query the
        ' array is first sized far larger than the rows returned.
        RecordNumber = GetRecordNumber(tableName, "")

        ' An empty table returns 0 and leaves only slot 0.
        If RecordNumber < 1 Then
            ReadEstmConcOpen = 0 : Exit Function
        End If

        ReDim rdatas(RecordNumber)
        For i = 1 To RecordNumber
            rdatas(i) = New FileFormat.EstmConcOpenxStructure
        Next i

        SQLCmd = whereinfo

        Try
            _command.CommandText = SQLCmd
            reader = _command.ExecuteReader
            iSQLrec = 1

            Do
                reader.Read()
                If reader.HasRows = True Then
                    For i = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(i) = False Then
                            Select Case reader.GetName(i)
                                ' ConcID and ID are separate columns. The caller's query selects
                                ' rows by the parent record's ID.
                                Case SBIMapList.ConcID : rdatas(iSQLrec).ConcID = reader(SBIMapList.ConcID)
                                Case SBIMapList.ID : rdatas(iSQLrec).ID = reader(SBIMapList.ID)
                                Case SBIMapList.Fugo : rdatas(iSQLrec).Fugo = reader(SBIMapList.Fugo)
                                Case SBIMapList.L : rdatas(iSQLrec).L = reader(SBIMapList.L)
                                Case SBIMapList.H : rdatas(iSQLrec).H = reader(SBIMapList.H)
                                Case SBIMapList.DelAreaFlag : rdatas(iSQLrec).DelAreaFlag = reader(SBIMapList.DelAreaFlag)
                                Case SBIMapList.DelVolFlag : rdatas(iSQLrec).DelVolFlag = reader(SBIMapList.DelVolFlag)
                            End Select
                        End If
                    Next
                    iSQLrec += 1
                Else
                    Exit Do
                End If
            Loop

            ' Trims the array to the rows read, leaving slot 0 plus one slot per row.
            ReDim Preserve rdatas(iSQLrec - 1)

            reader.Close()

            ' A query that matches no rows returns 10000 even though nothing failed.
            If iSQLrec < 2 Then
                Temp = 10000
            End If

        Catch ex As SQLiteException
            Temp = ex.ErrorCode
            ' Unlike ReadEstmConc, an error here discards any partial rows and leaves a single
            ' empty slot.
            ReDim rdatas(0)
        Catch ex As Exception
            _lastErrorMessage = ex.Message()
            Temp = 10000
            ReDim rdatas(0)
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Returns 0, an SQLite error code, or 10000.
        ReadEstmConcOpen = Temp
    End Function

End Class
