' Writes tag settings for one SCAD record into SQLite through the shared _command object of the
' partial DB class. Each method picks one of two target tables with pNewDataFlg, builds an SQL
' statement from fragments held in Queries.SqlQueryText, binds values by name and runs it. Both
' return 0 on success or when there is nothing to write, the SQLite error code on a database
' failure, and 10000 with the message kept in _lastErrorMessage on any other exception. Because
' _command is reused and its parameters are cleared on each call, calls must not overlap on one DB
' instance.
Imports System.Data.SQLite

Imports GarroLor.FileFormat

Partial Public Class DB

    'インスタンス変数

    Private Function SaveScadTagStx(ByVal pGGid As Integer, ByVal pSyuBun As Integer,
                                    ByVal pSCADid As Integer, ByVal pDataIn As ScadTagStxStructure,
                                    ByVal pNewDataFlg As Boolean) As Integer
        ' rState stays 0 unless the statement fails, so 0 doubles as the success result returned
        ' to the caller.
        Dim rState As Integer = 0
        Dim sSql As String = ""
        Dim sTable As String = ""

        ' A missing structure is not an error: nothing is written and 0 is returned, the same as a
        ' successful save.
        If pDataIn Is Nothing Then
            Return rState
        End If

        ' The flag only switches the table name placed into the statement; the column list and
        ' bindings are identical for both tables.
        If pNewDataFlg = True Then
            sTable = Queries.SqlQueryText.ecd()
        Else
            sTable = Queries.SqlQueryText.ece()
        End If

        ' The text is assembled in a fixed order, and the parameter names bound below come from
        ' the same query class, so any fragment added or removed here must keep its named
        ' placeholder matching a binding.
        sSql = Queries.SqlQueryText.cta() & sTable & Queries.SqlQueryText.ctb()
        sSql = sSql & Queries.SqlQueryText.ctc()
        sSql = sSql & Queries.SqlQueryText.cuw()
        sSql = sSql & Queries.SqlQueryText.ecf()
        sSql = sSql & Queries.SqlQueryText.ecg()
        sSql = sSql & Queries.SqlQueryText.ech()
        sSql = sSql & Queries.SqlQueryText.eci()
        sSql = sSql & Queries.SqlQueryText.ecj()
        sSql = sSql & Queries.SqlQueryText.eck()
        sSql = sSql & Queries.SqlQueryText.ecl()
        sSql = sSql & Queries.SqlQueryText.ecm()
        sSql = sSql & Queries.SqlQueryText.ecn()
        sSql = sSql & Queries.SqlQueryText.eco()
        sSql = sSql & Queries.SqlQueryText.ecp()
        sSql = sSql & Queries.SqlQueryText.ecq()
        sSql = sSql & Queries.SqlQueryText.ecr()
        sSql = sSql & Queries.SqlQueryText.ecs()
        sSql = sSql & Queries.SqlQueryText.ect()
        sSql = sSql & Queries.SqlQueryText.ecu()
        sSql = sSql & Queries.SqlQueryText.ecv()
        sSql = sSql & Queries.SqlQueryText.ecw()
        sSql = sSql & Queries.SqlQueryText.ecx()
        sSql = sSql & Queries.SqlQueryText.ecy()
        sSql = sSql & Queries.SqlQueryText.ecz()
        sSql = sSql & Queries.SqlQueryText.eda()
        sSql = sSql & Queries.SqlQueryText.edb()
        sSql = sSql & Queries.SqlQueryText.edc()
        sSql = sSql & Queries.SqlQueryText.edd()
        sSql = sSql & Queries.SqlQueryText.ede()
        sSql = sSql & Queries.SqlQueryText.cti()
        sSql = sSql & Queries.SqlQueryText.ctj()

        sSql = sSql & Queries.SqlQueryText.cvb()

        sSql = sSql & Queries.SqlQueryText.edf()
        sSql = sSql & Queries.SqlQueryText.edg()
        sSql = sSql & Queries.SqlQueryText.edh()
        sSql = sSql & Queries.SqlQueryText.edi()
        sSql = sSql & Queries.SqlQueryText.edj()
        sSql = sSql & Queries.SqlQueryText.edk()
        sSql = sSql & Queries.SqlQueryText.edl()
        sSql = sSql & Queries.SqlQueryText.edm()
        sSql = sSql & Queries.SqlQueryText.edn()
        sSql = sSql & Queries.SqlQueryText.edo()
        sSql = sSql & Queries.SqlQueryText.edp()
        sSql = sSql & Queries.SqlQueryText.edq()
        sSql = sSql & Queries.SqlQueryText.edr()
        sSql = sSql & Queries.SqlQueryText.eds()
        sSql = sSql & Queries.SqlQueryText.edt()
        sSql = sSql & Queries.SqlQueryText.edu()
        sSql = sSql & Queries.SqlQueryText.edv()
        sSql = sSql & Queries.SqlQueryText.edw()
        sSql = sSql & Queries.SqlQueryText.edx()
        sSql = sSql & Queries.SqlQueryText.edy()
        sSql = sSql & Queries.SqlQueryText.edz()
        sSql = sSql & Queries.SqlQueryText.eea()
        sSql = sSql & Queries.SqlQueryText.eeb()
        sSql = sSql & Queries.SqlQueryText.eec()
        sSql = sSql & Queries.SqlQueryText.eed()
        sSql = sSql & Queries.SqlQueryText.eee()

        Try
            ' _command is shared with the rest of DB, so old parameters must be cleared before
            ' binding or stale values from an earlier statement would remain.
            With _command
                .Parameters.Clear()
                ' Three key values come first, followed by twenty-five fields of the structure,
                ' twenty-eight bindings in all; the DbType chosen for each must match how the
                ' column is read back.
                .Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int32).Value = pGGid
                .Parameters.Add(Queries.SqlQueryText.cvg(), DbType.Int32).Value = pSyuBun
                .Parameters.Add(Queries.SqlQueryText.eef(), DbType.Int32).Value = pSCADid
                .Parameters.Add(Queries.SqlQueryText.eeg(), DbType.Double).Value = pDataIn.MojiSizeB
                .Parameters.Add(Queries.SqlQueryText.eeh(), DbType.Double).Value = pDataIn.MojiSizeBspace
                .Parameters.Add(Queries.SqlQueryText.eei(), DbType.Double).Value = pDataIn.MojiSizeBratio
                .Parameters.Add(Queries.SqlQueryText.eej(), DbType.Double).Value = pDataIn.MojiSizeS
                .Parameters.Add(Queries.SqlQueryText.eek(), DbType.Double).Value = pDataIn.MojiSizeSspace
                .Parameters.Add(Queries.SqlQueryText.eel(), DbType.Double).Value = pDataIn.MojiSizeSratio
                .Parameters.Add(Queries.SqlQueryText.eem(), DbType.Double).Value = pDataIn.MojiSizeN
                .Parameters.Add(Queries.SqlQueryText.een(), DbType.Double).Value = pDataIn.MojiSizeNspace
                .Parameters.Add(Queries.SqlQueryText.eeo(), DbType.Double).Value = pDataIn.MojiSizeNratio
                .Parameters.Add(Queries.SqlQueryText.eep(), DbType.Int32).Value = pDataIn.TagStyle1
                .Parameters.Add(Queries.SqlQueryText.eeq(), DbType.Int32).Value = pDataIn.TagStyle2
                .Parameters.Add(Queries.SqlQueryText.eer(), DbType.Double).Value = pDataIn.TagStyleSunpo
                .Parameters.Add(Queries.SqlQueryText.ees(), DbType.Int32).Value = pDataIn.ItemType1
                .Parameters.Add(Queries.SqlQueryText.eet(), DbType.Int32).Value = pDataIn.ItemType2
                .Parameters.Add(Queries.SqlQueryText.eeu(), DbType.Int32).Value = pDataIn.ItemOnOff1
                .Parameters.Add(Queries.SqlQueryText.eev(), DbType.Int32).Value = pDataIn.TextLength1
                .Parameters.Add(Queries.SqlQueryText.eew(), DbType.Int32).Value = pDataIn.TextLength2
                .Parameters.Add(Queries.SqlQueryText.eex(), DbType.Double).Value = pDataIn.LineHeight1
                .Parameters.Add(Queries.SqlQueryText.eey(), DbType.Double).Value = pDataIn.LineHeight2
                .Parameters.Add(Queries.SqlQueryText.eez(), DbType.Double).Value = pDataIn.LineHeight3
                .Parameters.Add(Queries.SqlQueryText.efa(), DbType.Double).Value = pDataIn.LineHeight4
                .Parameters.Add(Queries.SqlQueryText.efb(), DbType.Double).Value = pDataIn.ItemIndex1
                .Parameters.Add(Queries.SqlQueryText.efc(), DbType.Double).Value = pDataIn.ItemIndex2
                .Parameters.Add(Queries.SqlQueryText.efd(), DbType.Int32).Value = pDataIn.Pos1
                .Parameters.Add(Queries.SqlQueryText.efe(), DbType.Int32).Value = pDataIn.Pos2
                .CommandText = sSql
                ' ExecuteNonQuery returns the affected row count; a positive count such as 1 is
                ' folded to 0 so callers see a single success value.
                rState = .ExecuteNonQuery()
                If rState > 0 Then
                    rState = 0
                End If

            End With

        Catch ex1 As SQLiteException
            ' The SQLite error code is returned directly, so callers must treat any nonzero result
            ' as failure without assuming a particular range.
            rState = ex1.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures all share the code 10000; the detail is only available from
            ' _lastErrorMessage.
            _lastErrorMessage = ex.Message
            rState = 10000
        End Try

        Return rState
    End Function

    ''' <summary>
    ''' Writes each ParamCsv entry as its own row keyed by pSCADid and the entry's index, using the
    ''' same return-code rules as SaveScadTagStx.
    ''' </summary>
    Private Function SaveScadTagDefx(ByVal pSCADid As Integer, ByVal pParamDataIn As ScadTagDefxStructure,
                                     ByVal pNewDataFlg As Boolean) As Integer
        Dim rState As Integer = 0
        Dim sSql As String = ""
        Dim sTable As String = ""
        Dim ii As Integer

        ' A missing structure again yields 0 with no write.
        If pParamDataIn Is Nothing Then
            Return rState
        End If

        If pNewDataFlg = True Then
            sTable = Queries.SqlQueryText.eby()
        Else
            sTable = Queries.SqlQueryText.ebz()
        End If

        ' The statement is built once and reused for every row, only the bound values change per
        ' iteration.
        sSql = Queries.SqlQueryText.cta() & sTable & Queries.SqlQueryText.ctb()
        sSql = sSql & Queries.SqlQueryText.ctc()
        sSql = sSql & Queries.SqlQueryText.ctd()
        sSql = sSql & Queries.SqlQueryText.eca()
        sSql = sSql & Queries.SqlQueryText.cti()
        sSql = sSql & Queries.SqlQueryText.ctj()
        sSql = sSql & Queries.SqlQueryText.ctk()
        sSql = sSql & Queries.SqlQueryText.ecb()


        ' The whole loop sits inside one Try, so a failure on any row stops the loop; rows already
        ' executed are not undone here.
        Try
            ' Iteration starts at 1, so element 0 of ParamCsv is never written; with UBound 3 the
            ' statement runs three times with index values 1, 2 and 3, and with UBound 0 it never
            ' runs and 0 is returned. A Nothing array makes UBound throw, which ends in code
            ' 10000.
            For ii = 1 To UBound(pParamDataIn.ParamCsv)
                With _command
                    .Parameters.Clear()
                    .Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int32).Value = pSCADid
                    ' The loop counter is stored as the row's index, tying each row to its
                    ' position in ParamCsv.
                    .Parameters.Add(Queries.SqlQueryText.ctq(), DbType.Int32).Value = ii
                    .Parameters.Add(Queries.SqlQueryText.ecc(), DbType.String).Value = pParamDataIn.ParamCsv(ii)
                    .CommandText = sSql
                    ' rState is overwritten every pass, so after a clean loop only the last row's
                    ' result is returned.
                    rState = .ExecuteNonQuery()
                    If rState > 0 Then
                        rState = 0
                    End If

                End With

            Next

        Catch ex1 As SQLiteException
            ' On a database error the loop has stopped at the failing index and this code is
            ' returned.
            rState = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rState = 10000
        End Try


        ' Returns 0, an SQLite error code, or 10000 as described for the first method.
        Return rState


    End Function

End Class
