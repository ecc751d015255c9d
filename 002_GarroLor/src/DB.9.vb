Imports GarroLor.FileFormat
Imports System.Data.SQLite

Partial Public Class DB

    '処理結果 0:正常 ELSE エラー
    Public Function WriteMATESTD(ByVal wdata As FileFormat.MATESTDxStructure) As Integer
        ' Replaces the stored default table with one row per non-Nothing category. Returns 0, a
        ' provider error code, or 10000.
        Dim DbCtrlErrCode As Integer = 0
        If AutoAccess Then Open()

        ' The table is cleared before the Nothing check, so passing Nothing empties it and still
        ' returns 0.
        ClearMatestdTables()

        Dim wSQL As String
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return DbCtrlErrCode
        End If

        ' The statement is built once and reused for every row; only the bound parameters change
        ' per call.
        wSQL = Queries.SqlQueryText.MatestdInsertSql()
        wSQL += Queries.SqlQueryText.InsertSqlPart1()
        wSQL += Queries.SqlQueryText.InsertSqlPart2()
        wSQL += Queries.SqlQueryText.InsertSqlPart3()
        wSQL += Queries.SqlQueryText.InsertSqlPart4()
        wSQL += Queries.SqlQueryText.InsertSqlPart5()
        wSQL += Queries.SqlQueryText.InsertSqlPart6()
        wSQL += Queries.SqlQueryText.InsertSqlPart7()

        Try

            ' Category numbers 1 to 19 map to ConcreteClass01 to ConcreteClass19, and 20 maps to
            ' VOID. FillMatestdRow uses the same mapping, so both must change together.
            If wdata.ConcreteClass01 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 1, wdata.ConcreteClass01.FcShu, wdata.ConcreteClass01.Fc)
            End If
            If wdata.ConcreteClass02 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 2, wdata.ConcreteClass02.FcShu, wdata.ConcreteClass02.Fc)
            End If
            If wdata.ConcreteClass03 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 3, wdata.ConcreteClass03.FcShu, wdata.ConcreteClass03.Fc)
            End If
            If wdata.ConcreteClass04 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 4, wdata.ConcreteClass04.FcShu, wdata.ConcreteClass04.Fc)
            End If
            If wdata.ConcreteClass05 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 5, wdata.ConcreteClass05.FcShu, wdata.ConcreteClass05.Fc)
            End If
            If wdata.ConcreteClass06 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 6, wdata.ConcreteClass06.FcShu, wdata.ConcreteClass06.Fc)
            End If
            If wdata.ConcreteClass07 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 7, wdata.ConcreteClass07.FcShu, wdata.ConcreteClass07.Fc)
            End If
            If wdata.ConcreteClass08 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 8, wdata.ConcreteClass08.FcShu, wdata.ConcreteClass08.Fc)
            End If
            If wdata.ConcreteClass09 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 9, wdata.ConcreteClass09.FcShu, wdata.ConcreteClass09.Fc)
            End If
            If wdata.ConcreteClass10 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 10, wdata.ConcreteClass10.FcShu, wdata.ConcreteClass10.Fc)
            End If
            If wdata.ConcreteClass11 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 11, wdata.ConcreteClass11.FcShu, wdata.ConcreteClass11.Fc)
            End If
            If wdata.ConcreteClass12 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 12, wdata.ConcreteClass12.FcShu, wdata.ConcreteClass12.Fc)
            End If
            If wdata.ConcreteClass13 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 13, wdata.ConcreteClass13.FcShu, wdata.ConcreteClass13.Fc)
            End If
            If wdata.ConcreteClass14 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 14, wdata.ConcreteClass14.FcShu, wdata.ConcreteClass14.Fc)
            End If
            If wdata.ConcreteClass15 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 15, wdata.ConcreteClass15.FcShu, wdata.ConcreteClass15.Fc)
            End If
            If wdata.ConcreteClass16 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 16, wdata.ConcreteClass16.FcShu, wdata.ConcreteClass16.Fc)
            End If
            If wdata.ConcreteClass17 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 17, wdata.ConcreteClass17.FcShu, wdata.ConcreteClass17.Fc)
            End If
            If wdata.ConcreteClass18 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 18, wdata.ConcreteClass18.FcShu, wdata.ConcreteClass18.Fc)
            End If
            If wdata.ConcreteClass19 IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 19, wdata.ConcreteClass19.FcShu, wdata.ConcreteClass19.Fc)
            End If
            If wdata.VOID IsNot Nothing Then
                DbCtrlErrCode = InsertMatestdRow(wSQL, 20, wdata.VOID.FcShu, wdata.VOID.Fc)
            End If
        Catch ex As SQLiteException

            ' SQLite errors pass their provider code through. _lastErrorMessage is set only for
            ' other exceptions, which all become 10000.
            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        ' This method only clears _succeeded; it never sets it back.
        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        ' Job info is updated only after a write without error, and after the connection is closed
        ' when AutoAccess is set.
        If DbCtrlErrCode = 0 Then
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Returns the default settings. It starts from a copy of the first active control entry, and
    ''' stored rows, when present, overwrite it one category at a time. An empty table returns 0.
    ''' </summary>
    Public Function ReadMATESTD(ByRef rdata As FileFormat.MATESTDxStructure) As Integer
        Dim DbCtrlErrCode As Integer = 0

        ' rdata is always replaced, so the caller's own value never comes back, even on failure.
        rdata = New MATESTDxStructure

        Dim wMateFcCtrlStr(0) As MateFcCtrlxStructure
        If ReadMateFcAll(wMateFcCtrlStr) = 0 Then
            For ii As Integer = 1 To UBound(wMateFcCtrlStr)
                If wMateFcCtrlStr(ii).UseFlag = Queries.SqlQueryText.UseFlagOn() Then
                    rdata = wMateFcCtrlStr(ii).MateFC.Clone
                    Exit For
                End If
            Next
        End If

        If AutoAccess Then Open()

        Dim reccount = GetRecordNumber(Queries.SqlQueryText.MatestdTableName(), "")
        If reccount < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        Dim wSQL As String

        wSQL = Queries.SqlQueryText.MatestdSelectSql()

        Dim ns As Integer
        Dim wHinmokuInNo As Integer
        Dim wHinmoku As String = String.Empty
        Dim wHinmokuData As Double

        Try
            _command.CommandText = wSQL
            Dim cSR As SQLiteDataReader = _command.ExecuteReader()

            Dim iRw As Integer = 1
            Do
                cSR.Read()
                ' The result of Read is not checked, so the loop ends only through HasRows.
                If cSR.HasRows = False Then Exit Do

                ' The work variables are not reset between rows, so a DBNull column leaves the
                ' previous row's value in place for this row.
                For ns = 0 To cSR.FieldCount - 1
                    If cSR.IsDBNull(ns) Then
                        'DBNullの時（自身でNullはさせない）
                    Else


                        Select Case cSR.GetName(ns)
                            Case Queries.SqlQueryText.InNoColumn()
                                wHinmokuInNo = cSR(Queries.SqlQueryText.InNoColumn())
                            Case Queries.SqlQueryText.HinmokuColumn()
                                wHinmoku = cSR(Queries.SqlQueryText.HinmokuColumn())
                            Case Queries.SqlQueryText.NumDataColumn()
                                wHinmokuData = cSR(Queries.SqlQueryText.NumDataColumn())

                        End Select
                    End If
                Next

                ' Each row overwrites one category of the control default; rows with categories
                ' outside 1 to 20 change nothing.
                DbCtrlErrCode = FillMatestdRow(rdata, wHinmokuInNo, wHinmoku, wHinmokuData)
                iRw += 1
            Loop

            ' Reaching here without reading any row, even though the count above was at least 1,
            ' is reported as 10000.
            If iRw < 2 Then
                DbCtrlErrCode = 10000
            End If

            cSR.Close()
        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Empties the default table ahead of a write. Returns True unless the delete throws.
    ''' </summary>
    Private Function ClearMatestdTables() As Boolean
        Dim wSQL As String

        ClearMatestdTables = True

        wSQL = Queries.SqlQueryText.MatestdDeleteSql()
        wSQL += Queries.SqlQueryText.MatestdDeleteSql2()
        wSQL += Queries.SqlQueryText.DeleteSqlPart()
        wSQL += Queries.SqlQueryText.MatestdDeleteSql3()

        Try
            _command.CommandText = wSQL
            ' A negative result falls back to deleting the whole table through DeleteFrom.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(Queries.SqlQueryText.MatestdTableName())
            End If
        Catch ex As Exception
            ClearMatestdTables = False
        End Try
    End Function

    Private Function InsertMatestdRow(ByVal wSQL As String, ByVal iInNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        ' _command is shared by every method, so parameters are cleared each call to keep the
        ' previous row's values from binding to this one.
        _command.Parameters.Clear()

        ' Int16 limits the category number to -32768..32767.
        _command.Parameters.Add(Queries.SqlQueryText.IndexNumParameter(), DbType.Int16).Value = iInNum
        _command.Parameters.Add(Queries.SqlQueryText.TypeParameter(), DbType.String).Value = wFact
        _command.Parameters.Add(Queries.SqlQueryText.ConcParameter(), DbType.Double).Value = wFcy

        _command.CommandText = wSQL
        Dim dbrtn = _command.ExecuteNonQuery

        ' An affected count above 0 becomes 0, exactly 0 becomes 10000, and a negative count is
        ' returned unchanged.
        If dbrtn > 0 Then
            dbrtn = 0
        ElseIf dbrtn = 0 Then
            '0はエラー
            dbrtn = 10000
        End If

        Return dbrtn
    End Function

    ''' <summary>
    ''' Sets one category on rtn from a stored row. Always returns 0 and ignores category numbers
    ''' outside 1 to 20.
    ''' </summary>
    Private Function FillMatestdRow(ByRef rtn As MATESTDxStructure, ByVal iiNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        FillMatestdRow = 0

        Select Case iiNum
            Case 1
                rtn.ConcreteClass01.FcShu = wFact
                rtn.ConcreteClass01.Fc = wFcy
            Case 2
                rtn.ConcreteClass02.FcShu = wFact
                rtn.ConcreteClass02.Fc = wFcy
            Case 3
                rtn.ConcreteClass03.FcShu = wFact
                rtn.ConcreteClass03.Fc = wFcy
            Case 4
                rtn.ConcreteClass04.FcShu = wFact
                rtn.ConcreteClass04.Fc = wFcy
            Case 5
                rtn.ConcreteClass05.FcShu = wFact
                rtn.ConcreteClass05.Fc = wFcy
            Case 6
                rtn.ConcreteClass06.FcShu = wFact
                rtn.ConcreteClass06.Fc = wFcy
            Case 7
                rtn.ConcreteClass07.FcShu = wFact
                rtn.ConcreteClass07.Fc = wFcy
            Case 8
                rtn.ConcreteClass08.FcShu = wFact
                rtn.ConcreteClass08.Fc = wFcy
            Case 9
                rtn.ConcreteClass09.FcShu = wFact
                rtn.ConcreteClass09.Fc = wFcy
            Case 10
                rtn.ConcreteClass10.FcShu = wFact
                rtn.ConcreteClass10.Fc = wFcy
            Case 11
                rtn.ConcreteClass11.FcShu = wFact
                rtn.ConcreteClass11.Fc = wFcy
            Case 12
                rtn.ConcreteClass12.FcShu = wFact
                rtn.ConcreteClass12.Fc = wFcy
            Case 13
                rtn.ConcreteClass13.FcShu = wFact
                rtn.ConcreteClass13.Fc = wFcy
            Case 14
                rtn.ConcreteClass14.FcShu = wFact
                rtn.ConcreteClass14.Fc = wFcy
            Case 15
                rtn.ConcreteClass15.FcShu = wFact
                rtn.ConcreteClass15.Fc = wFcy
            Case 16
                rtn.ConcreteClass16.FcShu = wFact
                rtn.ConcreteClass16.Fc = wFcy
            Case 17
                rtn.ConcreteClass17.FcShu = wFact
                rtn.ConcreteClass17.Fc = wFcy
            Case 18
                rtn.ConcreteClass18.FcShu = wFact
                rtn.ConcreteClass18.Fc = wFcy
            Case 19
                rtn.ConcreteClass19.FcShu = wFact
                rtn.ConcreteClass19.Fc = wFcy
            Case 20
                rtn.VOID.FcShu = wFact
                rtn.VOID.Fc = wFcy
            Case Else
        End Select

        Return FillMatestdRow
    End Function

    ''' <summary>
    ''' Replaces the per-floor table with one row per non-Nothing category per floor, plus the base
    ''' set under index -1. Return codes are the same as in WriteMATESTD.
    ''' </summary>
    Public Function WriteMATEZS(ByVal wdata() As MATESTDxStructure, Optional ByVal Basedata As MATESTDxStructure = Nothing) As Integer
        Dim DbCtrlErrCode As Integer = 0

        Dim wMAteErr As String = String.Empty
        If AutoAccess Then Open()

        ClearMateZsTables()

        Dim wSQL As String
        ' Returns early only when there is no base and the floor list is Nothing or has a single
        ' element. When a base is given, a one-element list still gets element 0 written.
        If (wdata Is Nothing OrElse UBound(wdata) < 1) And Basedata Is Nothing Then
            If AutoAccess Then Close()
            Return DbCtrlErrCode
        End If

        wSQL = Queries.SqlQueryText.MateZsInsertSql()
        wSQL += Queries.SqlQueryText.MateZsInsertSql2()
        wSQL += Queries.SqlQueryText.InsertSqlPart1()
        wSQL += Queries.SqlQueryText.InsertSqlPart2()
        wSQL += Queries.SqlQueryText.InsertSqlPart3()
        wSQL += Queries.SqlQueryText.InsertSqlPart4()
        wSQL += Queries.SqlQueryText.MateZsInsertSql3()
        wSQL += Queries.SqlQueryText.InsertSqlPart5()
        wSQL += Queries.SqlQueryText.InsertSqlPart6()
        wSQL += Queries.SqlQueryText.InsertSqlPart7()

        Try

            ' Floors are stored under their zero-based array index.
            If wdata IsNot Nothing Then
                For ll As Integer = 0 To UBound(wdata)

                    If wdata(ll).ConcreteClass01 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 1, wdata(ll).ConcreteClass01.FcShu, wdata(ll).ConcreteClass01.Fc)
                    End If
                    If wdata(ll).ConcreteClass02 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 2, wdata(ll).ConcreteClass02.FcShu, wdata(ll).ConcreteClass02.Fc)
                    End If
                    If wdata(ll).ConcreteClass03 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 3, wdata(ll).ConcreteClass03.FcShu, wdata(ll).ConcreteClass03.Fc)
                    End If
                    If wdata(ll).ConcreteClass04 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 4, wdata(ll).ConcreteClass04.FcShu, wdata(ll).ConcreteClass04.Fc)
                    End If
                    If wdata(ll).ConcreteClass05 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 5, wdata(ll).ConcreteClass05.FcShu, wdata(ll).ConcreteClass05.Fc)
                    End If
                    If wdata(ll).ConcreteClass06 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 6, wdata(ll).ConcreteClass06.FcShu, wdata(ll).ConcreteClass06.Fc)
                    End If
                    If wdata(ll).ConcreteClass07 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 7, wdata(ll).ConcreteClass07.FcShu, wdata(ll).ConcreteClass07.Fc)
                    End If
                    If wdata(ll).ConcreteClass08 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 8, wdata(ll).ConcreteClass08.FcShu, wdata(ll).ConcreteClass08.Fc)
                    End If
                    If wdata(ll).ConcreteClass09 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 9, wdata(ll).ConcreteClass09.FcShu, wdata(ll).ConcreteClass09.Fc)
                    End If
                    If wdata(ll).ConcreteClass10 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 10, wdata(ll).ConcreteClass10.FcShu, wdata(ll).ConcreteClass10.Fc)
                    End If
                    If wdata(ll).ConcreteClass11 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 11, wdata(ll).ConcreteClass11.FcShu, wdata(ll).ConcreteClass11.Fc)
                    End If
                    If wdata(ll).ConcreteClass12 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 12, wdata(ll).ConcreteClass12.FcShu, wdata(ll).ConcreteClass12.Fc)
                    End If
                    If wdata(ll).ConcreteClass13 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 13, wdata(ll).ConcreteClass13.FcShu, wdata(ll).ConcreteClass13.Fc)
                    End If
                    If wdata(ll).ConcreteClass14 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 14, wdata(ll).ConcreteClass14.FcShu, wdata(ll).ConcreteClass14.Fc)
                    End If
                    If wdata(ll).ConcreteClass15 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 15, wdata(ll).ConcreteClass15.FcShu, wdata(ll).ConcreteClass15.Fc)
                    End If
                    If wdata(ll).ConcreteClass16 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 16, wdata(ll).ConcreteClass16.FcShu, wdata(ll).ConcreteClass16.Fc)
                    End If
                    If wdata(ll).ConcreteClass17 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 17, wdata(ll).ConcreteClass17.FcShu, wdata(ll).ConcreteClass17.Fc)
                    End If
                    If wdata(ll).ConcreteClass18 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 18, wdata(ll).ConcreteClass18.FcShu, wdata(ll).ConcreteClass18.Fc)
                    End If
                    If wdata(ll).ConcreteClass19 IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 19, wdata(ll).ConcreteClass19.FcShu, wdata(ll).ConcreteClass19.Fc)
                    End If
                    If wdata(ll).VOID IsNot Nothing Then
                        DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 20, wdata(ll).VOID.FcShu, wdata(ll).VOID.Fc)
                    End If
                Next
            End If

            If Basedata IsNot Nothing Then
                ' The base setting is stored under floor index -1, which ReadMATEZS routes back
                ' into Basedata.
                Dim ll As Integer = -1

                If Basedata.ConcreteClass01 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 1, Basedata.ConcreteClass01.FcShu, Basedata.ConcreteClass01.Fc)
                End If
                If Basedata.ConcreteClass02 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 2, Basedata.ConcreteClass02.FcShu, Basedata.ConcreteClass02.Fc)
                End If
                If Basedata.ConcreteClass03 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 3, Basedata.ConcreteClass03.FcShu, Basedata.ConcreteClass03.Fc)
                End If
                If Basedata.ConcreteClass04 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 4, Basedata.ConcreteClass04.FcShu, Basedata.ConcreteClass04.Fc)
                End If
                If Basedata.ConcreteClass05 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 5, Basedata.ConcreteClass05.FcShu, Basedata.ConcreteClass05.Fc)
                End If
                If Basedata.ConcreteClass06 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 6, Basedata.ConcreteClass06.FcShu, Basedata.ConcreteClass06.Fc)
                End If
                If Basedata.ConcreteClass07 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 7, Basedata.ConcreteClass07.FcShu, Basedata.ConcreteClass07.Fc)
                End If
                If Basedata.ConcreteClass08 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 8, Basedata.ConcreteClass08.FcShu, Basedata.ConcreteClass08.Fc)
                End If
                If Basedata.ConcreteClass09 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 9, Basedata.ConcreteClass09.FcShu, Basedata.ConcreteClass09.Fc)
                End If
                If Basedata.ConcreteClass10 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 10, Basedata.ConcreteClass10.FcShu, Basedata.ConcreteClass10.Fc)
                End If
                If Basedata.ConcreteClass11 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 11, Basedata.ConcreteClass11.FcShu, Basedata.ConcreteClass11.Fc)
                End If
                If Basedata.ConcreteClass12 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 12, Basedata.ConcreteClass12.FcShu, Basedata.ConcreteClass12.Fc)
                End If
                If Basedata.ConcreteClass13 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 13, Basedata.ConcreteClass13.FcShu, Basedata.ConcreteClass13.Fc)
                End If
                If Basedata.ConcreteClass14 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 14, Basedata.ConcreteClass14.FcShu, Basedata.ConcreteClass14.Fc)
                End If
                If Basedata.ConcreteClass15 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 15, Basedata.ConcreteClass15.FcShu, Basedata.ConcreteClass15.Fc)
                End If
                If Basedata.ConcreteClass16 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 16, Basedata.ConcreteClass16.FcShu, Basedata.ConcreteClass16.Fc)
                End If
                If Basedata.ConcreteClass17 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 17, Basedata.ConcreteClass17.FcShu, Basedata.ConcreteClass17.Fc)
                End If
                If Basedata.ConcreteClass18 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 18, Basedata.ConcreteClass18.FcShu, Basedata.ConcreteClass18.Fc)
                End If
                If Basedata.ConcreteClass19 IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 19, Basedata.ConcreteClass19.FcShu, Basedata.ConcreteClass19.Fc)
                End If
                If Basedata.VOID IsNot Nothing Then
                    DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 20, Basedata.VOID.FcShu, Basedata.VOID.Fc)
                End If
            End If

        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        If DbCtrlErrCode = 0 Then
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Returns the per-floor settings and the shared base. Defaults come from the first active
    ''' control entry, sized from the KEI001 floor counts; stored rows, when present, replace them.
    ''' </summary>
    Public Function ReadMATEZS(ByRef rdata() As MATESTDxStructure, Optional ByRef Basedata As MATESTDxStructure = Nothing) As Integer
        Dim DbCtrlErrCode As Integer = 0

        Dim ii As Integer

        ' Both outputs are always replaced, so the caller's values never come back.
        ReDim rdata(0)
        Basedata = New MATESTDxStructure

        Dim wMateFcCtrlStr(0) As MateFcCtrlxStructure

        If ReadMateFcAll(wMateFcCtrlStr) = 0 Then
            ii = 0
            ' Element 0 of the control array is skipped, and the first entry with the use flag on
            ' wins.
            For DD As Integer = 1 To UBound(wMateFcCtrlStr)
                If wMateFcCtrlStr(DD).UseFlag = Queries.SqlQueryText.UseFlagOn() Then
                    Basedata = wMateFcCtrlStr(DD).MateFC.Clone
                    ii = 1
                    Exit For
                End If
            Next

            ' ii serves only as a found flag here; it is reused as a loop counter further down.
            If ii = 1 Then
                Dim wKEI001 As New KEI001xStructure
                If ReadKEI001(wKEI001) = 0 Then
                    ' Upper bound is Zkai1 + Zkai2 + Zkai3 + 2. For example, 5, 1 and 2 give
                    ' rdata(0..10), eleven floors, each a copy of the base. This array is only
                    ' returned when the table read below returns early.
                    ReDim rdata(wKEI001.Zkai1 + wKEI001.Zkai2 + wKEI001.Zkai3 + 1 + 1)

                    For ll As Integer = 0 To UBound(rdata)
                        rdata(ll) = Basedata.Clone
                    Next
                End If
            End If

        End If


        If AutoAccess Then Open()

        ' Assumes every stored set holds 20 rows, one per category, and that one set is the base
        ' written with index -1. The rest are floors. Example: 100 rows gives 100/20 - 1 = 4
        ' floors, indices 0 to 3. CInt rounds halves to even, so 10 rows gives -0.5, which becomes
        ' 0, and 9 rows gives -0.55, which becomes -1.
        Dim reccount = CInt((GetRecordNumber(Queries.SqlQueryText.MateZsTableName(), "") / 20) - 1)

        ' Below 10 rows the table counts as empty, so rdata and Basedata keep the defaults built
        ' from the control entries above.
        If reccount < 0 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ' Discards the control-derived copies made above. With reccount 0, when only the base set
        ' is stored, rdata ends up with no elements.
        ReDim rdata(reccount - 1)

        For ii = 0 To reccount - 1
            rdata(ii) = New MATESTDxStructure
        Next

        Dim wSQL As String

        wSQL = Queries.SqlQueryText.MateZsSelectSql()

        Dim ns As Integer
        Dim wIndexNo As Integer
        Dim wHinmokuInNo As Integer
        Dim wHinmoku As String = String.Empty
        Dim wHinmokuData As Double

        Try
            _command.CommandText = wSQL
            Dim cSR As SQLiteDataReader = _command.ExecuteReader()

            Dim iRw As Integer = 1
            Do
                cSR.Read()
                If cSR.HasRows = False Then Exit Do

                ' The work variables are not reset between rows, so a DBNull column leaves the
                ' previous row's value in place for this row.
                For ns = 0 To cSR.FieldCount - 1
                    If cSR.IsDBNull(ns) Then
                        'DBNullの時（自身でNullはさせない）
                    Else


                        Select Case cSR.GetName(ns)
                            Case Queries.SqlQueryText.ZsIndexColumn()
                                wIndexNo = cSR(Queries.SqlQueryText.ZsIndexColumn())
                            Case Queries.SqlQueryText.InNoColumn()
                                wHinmokuInNo = cSR(Queries.SqlQueryText.InNoColumn())
                            Case Queries.SqlQueryText.HinmokuColumn()
                                wHinmoku = cSR(Queries.SqlQueryText.HinmokuColumn())
                            Case Queries.SqlQueryText.NumDataColumn()
                                wHinmokuData = cSR(Queries.SqlQueryText.NumDataColumn())

                        End Select
                    End If
                Next


                ' Index -1 marks the shared base setting written by WriteMATEZS. Any other index
                ' must lie below reccount, or the array access throws and is reported as 10000.
                If wIndexNo = -1 Then
                    DbCtrlErrCode = FillMatestdRow(Basedata, wHinmokuInNo, wHinmoku, wHinmokuData)

                Else
                    DbCtrlErrCode = FillMatestdRow(rdata(wIndexNo), wHinmokuInNo, wHinmoku, wHinmokuData)
                End If


                iRw += 1
            Loop

            ' Reaching here without reading any row is reported as 10000.
            If iRw < 2 Then
                DbCtrlErrCode = 10000
            End If

            cSR.Close()
        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Empties the per-floor table ahead of a write. Returns True unless the delete throws.
    ''' </summary>
    Private Function ClearMateZsTables() As Boolean
        Dim wSQL As String

        ClearMateZsTables = True

        wSQL = Queries.SqlQueryText.MateZsDeleteSql()
        wSQL += Queries.SqlQueryText.MateZsDeleteSql2()
        wSQL += Queries.SqlQueryText.MateZsDeleteSql3()
        wSQL += Queries.SqlQueryText.DeleteSqlPart()
        wSQL += Queries.SqlQueryText.DeleteSqlPart2()
        wSQL += Queries.SqlQueryText.MateZsDeleteSql4()

        Try
            _command.CommandText = wSQL
            ' A negative result falls back to deleting the whole table through DeleteFrom.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(Queries.SqlQueryText.MateZsTableName())
            End If
        Catch ex As Exception
            ClearMateZsTables = False
        End Try
    End Function

    Private Function InsertMateZsRow(ByVal wSQL As String, ByVal iiNum As Integer, ByVal iInNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        _command.Parameters.Clear()

        ' Both the floor index, including -1 for the base, and the category number must fit Int16.
        _command.Parameters.Add(Queries.SqlQueryText.ZsIndexParameter(), DbType.Int16).Value = iiNum
        _command.Parameters.Add(Queries.SqlQueryText.IndexNumParameter(), DbType.Int16).Value = iInNum
        _command.Parameters.Add(Queries.SqlQueryText.TypeParameter(), DbType.String).Value = wFact
        _command.Parameters.Add(Queries.SqlQueryText.ConcParameter(), DbType.Double).Value = wFcy

        _command.CommandText = wSQL
        Dim dbrtn = _command.ExecuteNonQuery

        ' An affected count above 0 becomes 0, exactly 0 becomes 10000, and a negative count is
        ' returned unchanged.
        If dbrtn > 0 Then
            dbrtn = 0
        ElseIf dbrtn = 0 Then
            '0はエラー
            dbrtn = 10000
        End If

        Return dbrtn
    End Function

    ''' <summary>
    ''' Writes special material entries: one row per non-Nothing category for each element from
    ''' index 1.
    ''' </summary>
    Public Function WriteMATETKSTD(ByVal wdata() As FileFormat.MATETKSTDxStructure) As Integer
        Dim DbCtrlErrCode As Integer = 0

        If AutoAccess Then Open()


        ' ExecuteUpdate runs before the empty check, so it runs even when nothing is written.
        ExecuteUpdate()

        Dim wSQL As String
        ' Element 0 is never written, so an array holding only element 0 counts as empty.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return DbCtrlErrCode
        End If

        wSQL = Queries.SqlQueryText.MatetkstdInsertSql()
        wSQL += Queries.SqlQueryText.InsertSqlPart1()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql2()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql3()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql4()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql5()
        wSQL += Queries.SqlQueryText.InsertSqlPart4()
        wSQL += Queries.SqlQueryText.InsertSqlPart5()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql6()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql7()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql8()
        wSQL += Queries.SqlQueryText.MatetkstdInsertSql9()

        Try

            For ll As Integer = 1 To UBound(wdata)

                ' Category -1 is SpecialMaterial, 1 to 17 are DetailClass01 to DetailClass17, 18
                ' is SteelClass, 19 is SteelFrameClass and 20 is VOID. Each call passes the whole
                ' record and the same -100.
                If wdata(ll).SpecialMaterial IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, -1, wdata(ll), -100)
                End If

                If wdata(ll).DetailClass01 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 1, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass02 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 2, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass03 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 3, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass04 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 4, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass05 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 5, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass06 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 6, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass07 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 7, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass08 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 8, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass09 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 9, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass10 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 10, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass11 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 11, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass12 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 12, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass13 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 13, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass14 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 14, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass15 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 15, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass16 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 16, wdata(ll), -100)
                End If
                If wdata(ll).DetailClass17 IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 17, wdata(ll), -100)
                End If
                If wdata(ll).SteelClass IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 18, wdata(ll), -100)
                End If
                If wdata(ll).SteelFrameClass IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 19, wdata(ll), -100)
                End If
                If wdata(ll).VOID IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 20, wdata(ll), -100)
                End If

            Next

        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        If DbCtrlErrCode = 0 Then
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function


End Class
