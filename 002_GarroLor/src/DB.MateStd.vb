' Saves and loads sets of per-category values, each a text FcShu and a number Fc, in SQLite
' tables, with one row per category number from 1 to 20. WriteMATESTD and ReadMATESTD handle one
' set, WriteMATEZS and ReadMATEZS handle an array of sets keyed by array position plus an optional
' base set stored under index -1, and WriteMATETKSTD hands each record to ExecuteCommandSet. The
' writers clear the table, insert through the shared _command, close it when AutoAccess is set,
' and call UpdateJobInfo only on success. The readers start from a clone of the MateFc entry whose
' UseFlag is on, then overwrite categories row by row through FillMatestdRow. Every public method
' returns 0 on success, a SQLite error code, or 10000, and any nonzero result clears _succeeded.
Imports GarroLor.FileFormat
Imports System.Data.SQLite

Partial Public Class DB

    '処理結果 0:正常 ELSE エラー
    Public Function WriteMATESTD(ByVal wdata As FileFormat.MATESTDxStructure) As Integer
        ' Writes one set as up to 20 rows, one per category that is not Nothing, and returns 0,
        ' the ErrorCode of a SQLiteException, or 10000 for any other failure or an insert that
        ' changed no row.
        Dim DbCtrlErrCode As Integer = 0
        ' Each return path below calls Close under the same AutoAccess test, so Open and Close
        ' stay paired.
        If AutoAccess Then Open()

        ' The table is cleared before the Nothing check, so passing Nothing empties it and still
        ' returns 0. A failed clear returns 10000 before any insert.
        If Not ClearMatestdTables() Then
            ' _succeeded is only ever cleared in this file, never set back to True.
            Me._succeeded = False
            If AutoAccess Then Close()
            Return 10000
        End If

        Dim wSQL As String
        ' This early return also skips UpdateJobInfo, unlike the success path at the end.
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return DbCtrlErrCode
        End If

        ' The statement text is built once and reused for every row; only the three parameters set
        ' in InsertMatestdRow change between rows.
        wSQL = Queries.SqlQueryText.MatestdInsertSql()
        wSQL += Queries.SqlQueryText.InsertSqlPart1()
        wSQL += Queries.SqlQueryText.InsertSqlPart2()
        wSQL += Queries.SqlQueryText.InsertSqlPart3()
        wSQL += Queries.SqlQueryText.InsertSqlPart4()
        wSQL += Queries.SqlQueryText.InsertSqlPart5()
        wSQL += Queries.SqlQueryText.InsertSqlPart6()
        wSQL += Queries.SqlQueryText.InsertSqlPart7()

        Try

            ' Category numbers 1 to 19 map to FFF to SSF, and 20 maps to
            ' VOID. FillMatestdRow uses the same mapping, so both must change together.
            If wdata.FFF IsNot Nothing Then
                ' This first call needs no guard because the code is still 0. Every later call is
                ' guarded, so the first nonzero result skips all remaining categories and becomes
                ' the return value.
                DbCtrlErrCode = InsertMatestdRow(wSQL, 1, wdata.FFF.FcShu, wdata.FFF.Fc)
            End If
            If wdata.KUI IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 2, wdata.KUI.FcShu, wdata.KUI.Fc)
            End If
            If wdata.NNN IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 3, wdata.NNN.FcShu, wdata.NNN.Fc)
            End If
            If wdata.CCC IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 4, wdata.CCC.FcShu, wdata.CCC.Fc)
            End If
            If wdata.CFT IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 5, wdata.CFT.FcShu, wdata.CFT.Fc)
            End If
            If wdata.FCC IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 6, wdata.FCC.FcShu, wdata.FCC.Fc)
            End If
            If wdata.PPP IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 7, wdata.PPP.FcShu, wdata.PPP.Fc)
            End If
            If wdata.FGG IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 8, wdata.FGG.FcShu, wdata.FGG.Fc)
            End If
            If wdata.CFG IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 9, wdata.CFG.FcShu, wdata.CFG.Fc)
            End If
            If wdata.GGG IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 10, wdata.GGG.FcShu, wdata.GGG.Fc)
            End If
            If wdata.CGG IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 11, wdata.CGG.FcShu, wdata.CGG.Fc)
            End If
            If wdata.FBB IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 12, wdata.FBB.FcShu, wdata.FBB.Fc)
            End If
            If wdata.CFB IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 13, wdata.CFB.FcShu, wdata.CFB.Fc)
            End If
            If wdata.BBB IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 14, wdata.BBB.FcShu, wdata.BBB.Fc)
            End If
            If wdata.CBB IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 15, wdata.CBB.FcShu, wdata.CBB.Fc)
            End If
            If wdata.WWW IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 16, wdata.WWW.FcShu, wdata.WWW.Fc)
            End If
            If wdata.BWW IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 17, wdata.BWW.FcShu, wdata.BWW.Fc)
            End If
            If wdata.SSS IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 18, wdata.SSS.FcShu, wdata.SSS.Fc)
            End If
            If wdata.SSF IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 19, wdata.SSF.FcShu, wdata.SSF.Fc)
            End If
            If wdata.VOID IsNot Nothing Then
                If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMatestdRow(wSQL, 20, wdata.VOID.FcShu, wdata.VOID.Fc)
            End If
        Catch ex As SQLiteException

            ' Only this path leaves _lastErrorMessage untouched; the SQLite code itself is
            ' returned.
            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            ' Other exceptions, such as a null reference inside a category object, are flattened
            ' to 10000 with their message kept.
            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        If DbCtrlErrCode = 0 Then
            ' Runs after Close and only when every insert returned 0.
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Loads one set, first from the active MateFc entry, then overlays the stored rows. An empty
    ''' table still returns 0 with the defaults in rdata.
    ''' </summary>
    Public Function ReadMATESTD(ByRef rdata As FileFormat.MATESTDxStructure) As Integer
        Dim DbCtrlErrCode As Integer = 0

        ' The ByRef argument is replaced outright, so nothing the caller passed in survives.
        rdata = New MATESTDxStructure

        ' The loop below starts at 1, so element 0 of the array filled by ReadMateFcAll is never
        ' examined.
        Dim wMateFcCtrlStr(0) As MateFcCtrlxStructure
        If ReadMateFcAll(wMateFcCtrlStr) = 0 Then
            For ii As Integer = 1 To UBound(wMateFcCtrlStr)
                ' The first entry whose UseFlag equals UseFlagOn supplies the starting values. If
                ' none matches or ReadMateFcAll returns nonzero, rdata stays the fresh structure.
                If wMateFcCtrlStr(ii).UseFlag = Queries.SqlQueryText.UseFlagOn() Then
                    rdata = wMateFcCtrlStr(ii).MateFC.Clone
                    Exit For
                End If
            Next
        End If

        If AutoAccess Then Open()

        ' With no rows the defaults are returned as a success.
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

        ' Declared outside the Try so the Finally block can still close it.
        Dim cSR As SQLiteDataReader = Nothing
        Try
            _command.CommandText = wSQL
            cSR = _command.ExecuteReader()

            ' iRw is incremented once per processed row, so a value still at 1 after the loop
            ' means no row was handled and the read is reported as 10000.
            Dim iRw As Integer = 1
            Do
                cSR.Read()
                If cSR.HasRows = False Then Exit Do

                For ns = 0 To cSR.FieldCount - 1
                    ' A null column is skipped, so the variable keeps the value from the previous
                    ' row, or 0 or an empty string on the first row.
                    If cSR.IsDBNull(ns) Then
                        'DBNullの時（自身でNullはさせない）
                    Else


                        ' Columns are matched by name, not position, so the column order of the
                        ' select text does not matter, and unknown columns are ignored.
                        Select Case cSR.GetName(ns)
                            Case Queries.SqlQueryText.InNoColumn()
                                ' The column value is converted implicitly to the variable's type;
                                ' a value that cannot convert throws and ends as 10000.
                                wHinmokuInNo = cSR(Queries.SqlQueryText.InNoColumn())
                            Case Queries.SqlQueryText.HinmokuColumn()
                                wHinmoku = cSR(Queries.SqlQueryText.HinmokuColumn())
                            Case Queries.SqlQueryText.NumDataColumn()
                                wHinmokuData = cSR(Queries.SqlQueryText.NumDataColumn())

                        End Select
                    End If
                Next

                ' FillMatestdRow always returns 0, so this assignment resets the code for each
                ' row.
                DbCtrlErrCode = FillMatestdRow(rdata, wHinmokuInNo, wHinmoku, wHinmokuData)
                iRw += 1
            Loop

            If iRw < 2 Then
                DbCtrlErrCode = 10000
            End If

            cSR.Close()
        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        Finally
            ' Covers the exception paths; on the normal path the reader is already closed and the
            ' IsClosed test prevents a second Close.
            If cSR IsNot Nothing AndAlso Not cSR.IsClosed Then cSR.Close()
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Empties the single-set table. A negative count from the delete statement triggers DeleteFrom
    ''' on the table name as a second attempt. Any exception returns False without recording a
    ''' message.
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
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(Queries.SqlQueryText.MatestdTableName())
            End If
        Catch ex As Exception
            ClearMatestdTables = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one category row. Example: 1 affected row returns 0, 0 rows returns 10000, and a
    ''' negative count is passed through unchanged, which callers treat as an error because it is
    ''' nonzero.
    ''' </summary>
    Private Function InsertMatestdRow(ByVal wSQL As String, ByVal iInNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        ' _command is shared by every method here, so without clearing, parameters would
        ' accumulate across calls.
        _command.Parameters.Clear()

        ' Bound as Int16; category numbers 1 to 20 fit easily.
        _command.Parameters.Add(Queries.SqlQueryText.IndexNumParameter(), DbType.Int16).Value = iInNum
        _command.Parameters.Add(Queries.SqlQueryText.TypeParameter(), DbType.String).Value = wFact
        _command.Parameters.Add(Queries.SqlQueryText.ConcParameter(), DbType.Double).Value = wFcy

        _command.CommandText = wSQL
        Dim dbrtn = _command.ExecuteNonQuery

        If dbrtn > 0 Then
            dbrtn = 0
        ElseIf dbrtn = 0 Then
            '0はエラー
            dbrtn = 10000
        End If

        Return dbrtn
    End Function

    ''' <summary>
    ''' Copies one row into the category object picked by its number. The object must already exist
    ''' on rtn, because a Nothing category raises a null reference that the caller turns into 10000.
    ''' </summary>
    Private Function FillMatestdRow(ByRef rtn As MATESTDxStructure, ByVal iiNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        FillMatestdRow = 0

        Select Case iiNum
            Case 1
                rtn.FFF.FcShu = wFact
                rtn.FFF.Fc = wFcy
            Case 2
                rtn.KUI.FcShu = wFact
                rtn.KUI.Fc = wFcy
            Case 3
                rtn.NNN.FcShu = wFact
                rtn.NNN.Fc = wFcy
            Case 4
                rtn.CCC.FcShu = wFact
                rtn.CCC.Fc = wFcy
            Case 5
                rtn.CFT.FcShu = wFact
                rtn.CFT.Fc = wFcy
            Case 6
                rtn.FCC.FcShu = wFact
                rtn.FCC.Fc = wFcy
            Case 7
                rtn.PPP.FcShu = wFact
                rtn.PPP.Fc = wFcy
            Case 8
                rtn.FGG.FcShu = wFact
                rtn.FGG.Fc = wFcy
            Case 9
                rtn.CFG.FcShu = wFact
                rtn.CFG.Fc = wFcy
            Case 10
                rtn.GGG.FcShu = wFact
                rtn.GGG.Fc = wFcy
            Case 11
                rtn.CGG.FcShu = wFact
                rtn.CGG.Fc = wFcy
            Case 12
                rtn.FBB.FcShu = wFact
                rtn.FBB.Fc = wFcy
            Case 13
                rtn.CFB.FcShu = wFact
                rtn.CFB.Fc = wFcy
            Case 14
                rtn.BBB.FcShu = wFact
                rtn.BBB.Fc = wFcy
            Case 15
                rtn.CBB.FcShu = wFact
                rtn.CBB.Fc = wFcy
            Case 16
                rtn.WWW.FcShu = wFact
                rtn.WWW.Fc = wFcy
            Case 17
                rtn.BWW.FcShu = wFact
                rtn.BWW.Fc = wFcy
            Case 18
                rtn.SSS.FcShu = wFact
                rtn.SSS.Fc = wFcy
            Case 19
                rtn.SSF.FcShu = wFact
                rtn.SSF.Fc = wFcy
            Case 20
                rtn.VOID.FcShu = wFact
                rtn.VOID.Fc = wFcy
            ' Numbers outside 1 to 20, such as 0 or 21, leave rtn unchanged and still return 0.
            Case Else
        End Select

        Return FillMatestdRow
    End Function

    ''' <summary>
    ''' Writes every element of wdata under its array position, then Basedata under index -1.
    ''' Returns codes the same way as WriteMATESTD.
    ''' </summary>
    Public Function WriteMATEZS(ByVal wdata() As MATESTDxStructure, Optional ByVal Basedata As MATESTDxStructure = Nothing) As Integer
        Dim DbCtrlErrCode As Integer = 0

        Dim wMAteErr As String = String.Empty
        If AutoAccess Then Open()

        ' The table is emptied even when nothing will be written, so an empty call clears stored
        ' data.
        If Not ClearMateZsTables() Then
            Me._succeeded = False
            If AutoAccess Then Close()
            Return 10000
        End If

        Dim wSQL As String
        ' Example: a one-element wdata with no Basedata writes nothing. The same array with a
        ' Basedata writes element 0 too, because the loop below starts at 0. Both sides of And are
        ' evaluated, and both are safe to evaluate.
        If (wdata Is Nothing OrElse UBound(wdata) < 1) And Basedata Is Nothing Then
            If AutoAccess Then Close()
            Return DbCtrlErrCode
        End If

        ' This text adds MateZs-specific fragments to the shared insert parts, to carry the extra
        ' index parameter bound in InsertMateZsRow.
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

            If wdata IsNot Nothing Then
                ' Every element must be non-Nothing; a Nothing element raises a null reference
                ' when its first category is read, and the call returns 10000.
                For ll As Integer = 0 To UBound(wdata)

                    If wdata(ll).FFF IsNot Nothing Then
                        ' Unlike WriteMATESTD, even the first call is guarded, since an earlier
                        ' element may already have failed.
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 1, wdata(ll).FFF.FcShu, wdata(ll).FFF.Fc)
                    End If
                    If wdata(ll).KUI IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 2, wdata(ll).KUI.FcShu, wdata(ll).KUI.Fc)
                    End If
                    If wdata(ll).NNN IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 3, wdata(ll).NNN.FcShu, wdata(ll).NNN.Fc)
                    End If
                    If wdata(ll).CCC IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 4, wdata(ll).CCC.FcShu, wdata(ll).CCC.Fc)
                    End If
                    If wdata(ll).CFT IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 5, wdata(ll).CFT.FcShu, wdata(ll).CFT.Fc)
                    End If
                    If wdata(ll).FCC IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 6, wdata(ll).FCC.FcShu, wdata(ll).FCC.Fc)
                    End If
                    If wdata(ll).PPP IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 7, wdata(ll).PPP.FcShu, wdata(ll).PPP.Fc)
                    End If
                    If wdata(ll).FGG IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 8, wdata(ll).FGG.FcShu, wdata(ll).FGG.Fc)
                    End If
                    If wdata(ll).CFG IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 9, wdata(ll).CFG.FcShu, wdata(ll).CFG.Fc)
                    End If
                    If wdata(ll).GGG IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 10, wdata(ll).GGG.FcShu, wdata(ll).GGG.Fc)
                    End If
                    If wdata(ll).CGG IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 11, wdata(ll).CGG.FcShu, wdata(ll).CGG.Fc)
                    End If
                    If wdata(ll).FBB IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 12, wdata(ll).FBB.FcShu, wdata(ll).FBB.Fc)
                    End If
                    If wdata(ll).CFB IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 13, wdata(ll).CFB.FcShu, wdata(ll).CFB.Fc)
                    End If
                    If wdata(ll).BBB IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 14, wdata(ll).BBB.FcShu, wdata(ll).BBB.Fc)
                    End If
                    If wdata(ll).CBB IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 15, wdata(ll).CBB.FcShu, wdata(ll).CBB.Fc)
                    End If
                    If wdata(ll).WWW IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 16, wdata(ll).WWW.FcShu, wdata(ll).WWW.Fc)
                    End If
                    If wdata(ll).BWW IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 17, wdata(ll).BWW.FcShu, wdata(ll).BWW.Fc)
                    End If
                    If wdata(ll).SSS IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 18, wdata(ll).SSS.FcShu, wdata(ll).SSS.Fc)
                    End If
                    If wdata(ll).SSF IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 19, wdata(ll).SSF.FcShu, wdata(ll).SSF.Fc)
                    End If
                    If wdata(ll).VOID IsNot Nothing Then
                        If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 20, wdata(ll).VOID.FcShu, wdata(ll).VOID.Fc)
                    End If
                Next
            End If

            If Basedata IsNot Nothing Then
                ' -1 is the marker ReadMATEZS routes back into its Basedata argument.
                Dim ll As Integer = -1

                If Basedata.FFF IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 1, Basedata.FFF.FcShu, Basedata.FFF.Fc)
                End If
                If Basedata.KUI IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 2, Basedata.KUI.FcShu, Basedata.KUI.Fc)
                End If
                If Basedata.NNN IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 3, Basedata.NNN.FcShu, Basedata.NNN.Fc)
                End If
                If Basedata.CCC IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 4, Basedata.CCC.FcShu, Basedata.CCC.Fc)
                End If
                If Basedata.CFT IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 5, Basedata.CFT.FcShu, Basedata.CFT.Fc)
                End If
                If Basedata.FCC IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 6, Basedata.FCC.FcShu, Basedata.FCC.Fc)
                End If
                If Basedata.PPP IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 7, Basedata.PPP.FcShu, Basedata.PPP.Fc)
                End If
                If Basedata.FGG IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 8, Basedata.FGG.FcShu, Basedata.FGG.Fc)
                End If
                If Basedata.CFG IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 9, Basedata.CFG.FcShu, Basedata.CFG.Fc)
                End If
                If Basedata.GGG IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 10, Basedata.GGG.FcShu, Basedata.GGG.Fc)
                End If
                If Basedata.CGG IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 11, Basedata.CGG.FcShu, Basedata.CGG.Fc)
                End If
                If Basedata.FBB IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 12, Basedata.FBB.FcShu, Basedata.FBB.Fc)
                End If
                If Basedata.CFB IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 13, Basedata.CFB.FcShu, Basedata.CFB.Fc)
                End If
                If Basedata.BBB IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 14, Basedata.BBB.FcShu, Basedata.BBB.Fc)
                End If
                If Basedata.CBB IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 15, Basedata.CBB.FcShu, Basedata.CBB.Fc)
                End If
                If Basedata.WWW IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 16, Basedata.WWW.FcShu, Basedata.WWW.Fc)
                End If
                If Basedata.BWW IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 17, Basedata.BWW.FcShu, Basedata.BWW.Fc)
                End If
                If Basedata.SSS IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 18, Basedata.SSS.FcShu, Basedata.SSS.Fc)
                End If
                If Basedata.SSF IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 19, Basedata.SSF.FcShu, Basedata.SSF.Fc)
                End If
                If Basedata.VOID IsNot Nothing Then
                    If DbCtrlErrCode = 0 Then DbCtrlErrCode = InsertMateZsRow(wSQL, ll, 20, Basedata.VOID.FcShu, Basedata.VOID.Fc)
                End If
            End If

        Catch ex As SQLiteException

            ' As in WriteMATESTD, _lastErrorMessage is set only for non-SQLite exceptions.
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
            ' Runs only after every guarded insert returned 0, and after Close.
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Rebuilds the array of sets and the base set from the table. Stored index -1 fills Basedata,
    ''' and any other index fills the matching array element.
    ''' </summary>
    Public Function ReadMATEZS(ByRef rdata() As MATESTDxStructure, Optional ByRef Basedata As MATESTDxStructure = Nothing) As Integer
        Dim DbCtrlErrCode As Integer = 0

        Dim ii As Integer

        ' Both outputs are reset first, so a failed read never returns the caller's old data.
        ReDim rdata(0)
        Basedata = New MATESTDxStructure

        Dim wMateFcCtrlStr(0) As MateFcCtrlxStructure

        ' ii serves as a found flag here and is reused later as a loop counter.
        If ReadMateFcAll(wMateFcCtrlStr) = 0 Then
            ii = 0
            For DD As Integer = 1 To UBound(wMateFcCtrlStr)
                If wMateFcCtrlStr(DD).UseFlag = Queries.SqlQueryText.UseFlagOn() Then
                    Basedata = wMateFcCtrlStr(DD).MateFC.Clone
                    ii = 1
                    Exit For
                End If
            Next

            If ii = 1 Then
                Dim wKEI001 As New KEI001xStructure
                If ReadKEI001(wKEI001) = 0 Then
                    ' Example: Zkai1 2, Zkai2 3 and Zkai3 1 give ReDim rdata(8), nine entries from
                    ' 0 to 8, each a clone of Basedata.
                    ReDim rdata(wKEI001.Zkai1 + wKEI001.Zkai2 + wKEI001.Zkai3 + 1 + 1)

                    For ll As Integer = 0 To UBound(rdata)
                        rdata(ll) = Basedata.Clone
                    Next
                End If
            End If

        End If


        If AutoAccess Then Open()

        ' First guess at the floor count, taking 20 rows per set and one base set under index -1.
        ' Example: 100 rows gives 100/20 - 1 = 4 floors, indices 0 to 3. Without a base set or
        ' with categories missing the guess is too low, and the read below grows rdata to the
        ' highest stored floor index. CInt rounds halves to even, so 10 rows gives -0.5, which
        ' becomes 0, and 9 rows gives -0.55, which becomes -1.
        Dim reccount = CInt((GetRecordNumber(Queries.SqlQueryText.MateZsTableName(), "") / 20) - 1)

        ' This is the only path that keeps the array sized from KEI001 and filled with clones;
        ' every other path replaces it below.
        If reccount < 0 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ' Example: 100 rows give reccount 4, so rdata becomes indices 0 to 3. reccount 0 gives
        ' ReDim rdata(-1), a zero-length array, and the growth step then starts at index 0.
        ReDim rdata(reccount - 1)

        For ii = 0 To reccount - 1
            ' These are fresh structures, not clones of Basedata, so categories with no stored row
            ' keep the structure's own defaults.
            rdata(ii) = New MATESTDxStructure
        Next

        Dim wSQL As String

        wSQL = Queries.SqlQueryText.MateZsSelectSql()

        Dim ns As Integer
        Dim wIndexNo As Integer
        Dim wHinmokuInNo As Integer
        Dim wHinmoku As String = String.Empty
        Dim wHinmokuData As Double

        Dim cSR As SQLiteDataReader = Nothing
        Try
            _command.CommandText = wSQL
            cSR = _command.ExecuteReader()

            ' As in ReadMATESTD, iRw still at 1 after the loop means no row was processed, and the
            ' code becomes 10000.
            Dim iRw As Integer = 1
            Do
                cSR.Read()
                If cSR.HasRows = False Then Exit Do

                ' A null column keeps the previous row's value, including the index, so such a row
                ' is filed under the previous row's index.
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
                ' past the end of rdata grows the array with fresh entries.
                If wIndexNo = -1 Then
                    DbCtrlErrCode = FillMatestdRow(Basedata, wHinmokuInNo, wHinmoku, wHinmokuData)

                Else
                    ' Example: with UBound 3 and a stored index 6, wFrom is 4, the array grows to
                    ' 6, and entries 4 to 6 become new structures. An index with no rows stays an
                    ' empty entry.
                    If wIndexNo > UBound(rdata) Then
                        Dim wFrom As Integer = UBound(rdata) + 1
                        ReDim Preserve rdata(wIndexNo)
                        For ii = wFrom To wIndexNo
                            rdata(ii) = New MATESTDxStructure
                        Next
                    End If
                    ' Indices below -1 fail this check and raise an out-of-range error, which ends
                    ' as 10000.
                    DbCtrlErrCode = FillMatestdRow(rdata(wIndexNo), wHinmokuInNo, wHinmoku, wHinmokuData)
                End If


                iRw += 1
            Loop

            If iRw < 2 Then
                DbCtrlErrCode = 10000
            End If

            cSR.Close()
        Catch ex As SQLiteException

            DbCtrlErrCode = ex.ErrorCode
        Catch ex As Exception

            Me._lastErrorMessage = ex.Message
            DbCtrlErrCode = 10000
        Finally
            ' Closes the reader on exception paths; the IsClosed check skips it after the normal
            ' Close.
            If cSR IsNot Nothing AndAlso Not cSR.IsClosed Then cSR.Close()
        End Try

        If DbCtrlErrCode <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess Then Close()

        Return DbCtrlErrCode
    End Function

    ''' <summary>
    ''' Same pattern as ClearMatestdTables on the indexed table: a negative count falls back to
    ''' DeleteFrom, and any exception returns False.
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
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(Queries.SqlQueryText.MateZsTableName())
            End If
        Catch ex As Exception
            ClearMateZsTables = False
        End Try
    End Function

    ''' <summary>
    ''' Same as InsertMatestdRow plus the set index, bound as Int16, with -1 used for the base set.
    ''' </summary>
    Private Function InsertMateZsRow(ByVal wSQL As String, ByVal iiNum As Integer, ByVal iInNum As Integer, ByVal wFact As String, ByVal wFcy As Double) As Integer
        _command.Parameters.Clear()

        _command.Parameters.Add(Queries.SqlQueryText.ZsIndexParameter(), DbType.Int16).Value = iiNum
        _command.Parameters.Add(Queries.SqlQueryText.IndexNumParameter(), DbType.Int16).Value = iInNum
        _command.Parameters.Add(Queries.SqlQueryText.TypeParameter(), DbType.String).Value = wFact
        _command.Parameters.Add(Queries.SqlQueryText.ConcParameter(), DbType.Double).Value = wFcy

        _command.CommandText = wSQL
        Dim dbrtn = _command.ExecuteNonQuery

        If dbrtn > 0 Then
            dbrtn = 0
        ElseIf dbrtn = 0 Then
            '0はエラー
            dbrtn = 10000
        End If

        Return dbrtn
    End Function

    ''' <summary>
    ''' Passes each record from index 1 onward to ExecuteCommandSet once for each category it
    ''' contains.
    ''' </summary>
    Public Function WriteMATETKSTD(ByVal wdata() As FileFormat.MATETKSTDxStructure) As Integer
        Dim DbCtrlErrCode As Integer = 0

        If AutoAccess Then Open()


        ' ExecuteUpdate runs here instead of a table clear, and any result it gives is not
        ' checked.
        ExecuteUpdate()

        Dim wSQL As String
        ' Because the loop starts at 1, element 0 is never written, so a one-element array writes
        ' nothing and returns 0.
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

                ' Category -1 is TKSTD, 1 to 17 are FFF to BWW, 18
                ' is SSS, 19 is SSF and 20 is VOID. Each call passes the whole
                ' record and the same -100.
                If wdata(ll).TKSTD IsNot Nothing Then
                    ' These calls have no DbCtrlErrCode = 0 guard, so every category is attempted
                    ' and each assignment replaces the previous code; the value returned is the
                    ' one from the last call made, unless an exception is caught.
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, -1, wdata(ll), -100)
                End If

                If wdata(ll).FFF IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 1, wdata(ll), -100)
                End If
                If wdata(ll).KUI IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 2, wdata(ll), -100)
                End If
                If wdata(ll).NNN IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 3, wdata(ll), -100)
                End If
                If wdata(ll).CCC IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 4, wdata(ll), -100)
                End If
                If wdata(ll).CFT IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 5, wdata(ll), -100)
                End If
                If wdata(ll).FCC IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 6, wdata(ll), -100)
                End If
                If wdata(ll).PPP IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 7, wdata(ll), -100)
                End If
                If wdata(ll).FGG IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 8, wdata(ll), -100)
                End If
                If wdata(ll).CFG IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 9, wdata(ll), -100)
                End If
                If wdata(ll).GGG IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 10, wdata(ll), -100)
                End If
                If wdata(ll).CGG IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 11, wdata(ll), -100)
                End If
                If wdata(ll).FBB IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 12, wdata(ll), -100)
                End If
                If wdata(ll).CFB IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 13, wdata(ll), -100)
                End If
                If wdata(ll).BBB IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 14, wdata(ll), -100)
                End If
                If wdata(ll).CBB IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 15, wdata(ll), -100)
                End If
                If wdata(ll).WWW IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 16, wdata(ll), -100)
                End If
                If wdata(ll).BWW IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 17, wdata(ll), -100)
                End If
                If wdata(ll).SSS IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 18, wdata(ll), -100)
                End If
                If wdata(ll).SSF IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 19, wdata(ll), -100)
                End If
                If wdata(ll).VOID IsNot Nothing Then
                    DbCtrlErrCode = ExecuteCommandSet(wSQL, 20, wdata(ll), -100)
                End If

            Next

        Catch ex As SQLiteException

            ' An exception ends the loop for all remaining records and categories.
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
            ' The success test uses only the final code, so UpdateJobInfo runs whenever the last
            ' call returned 0.
            UpdateJobInfo()
        End If
        Return DbCtrlErrCode
    End Function


End Class
