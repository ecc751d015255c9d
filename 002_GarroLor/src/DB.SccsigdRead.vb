' Reads every row of the SCCSIGD table through the shared _command into a 1-based array of
' FileFormat.SCCSIGDxStructure, and creates that table from a statement built from fixed
' fragments. ReadSCCSIGD sizes the array from GetRecordNumber first, then fills one element per
' reader row by matching each column name to a field. When AutoAccess is set, the read opens and
' closes the connection around its work; CreateTable2 does neither. Failures come back as nonzero
' codes or False, and a failed read also clears _succeeded and may set _lastErrorMessage.
Option Explicit On
Imports System.Data.SQLite

Partial Public Class DB


    ''' <summary>
    ''' SCCSIGD読込
    ''' </summary>
    ''' <param name="SCCSIGDdata">読み込んだ値を返すSCCSIGDdata</param>
    Public Function ReadSCCSIGD(ByRef SCCSIGDdata() As FileFormat.SCCSIGDxStructure) As Integer

        Dim msg As String
        Dim dr As SQLiteDataReader = Nothing
        ' Zero means success; otherwise the result is 10000 for an empty read or a general error,
        ' or the SQLite error code.
        ReadSCCSIGD = 0
        ' Resetting to a single element means the caller never keeps a previous array, even when
        ' the table turns out empty.
        ReDim SCCSIGDdata(0)
        'オープン
        If AutoAccess Then Open()

        'データ読込用配列定義
        Dim datalen As Integer
        Dim cc As Integer
        ' The row count fixes the array size before any row is read, so the data query has to
        ' return no more rows than this count.
        datalen = GetRecordNumber(dbcTBLName_Sccsigd, "")
        ' A count below 1 returns 0 with only the unused element 0 in place, so an empty table
        ' looks like success by return code; an upper bound of 0 is what shows there is no data.
        If datalen < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If
        ' Element 0 is never filled; rows go to 1..datalen. With a count of 3 the array spans 0 to
        ' 3, and indices 1, 2 and 3 get fresh instances.
        ReDim SCCSIGDdata(datalen)
        For cc = 1 To datalen
            SCCSIGDdata(cc) = New FileFormat.SCCSIGDxStructure()
        Next
        msg = dbQueryString_Read_Sccsigd

        '読込実行
        Try
            ' The reader's column names have to equal the dbcItemName_Sccsigd_ constants for their
            ' values to be stored.
            _command.CommandText = msg
            dr = _command.ExecuteReader()
            ' From here datalen is reused as the 1-based index of the element being filled.
            datalen = 1
            Do
                dr.Read()
                ' Leaving the loop here ends the row scan; an empty result set exits before any
                ' element is touched.
                If dr.HasRows = False Then Exit Do
                For cc = 0 To dr.FieldCount - 1
                    ' A NULL column is skipped, so the matching field keeps whatever value the new
                    ' instance started with.
                    If dr.IsDBNull(cc) Then Continue For
                    ' Columns are matched by name rather than position, so column order in the
                    ' query does not matter and a column with no matching case is ignored.
                    Select Case dr.GetName(cc)
                        Case dbcItemName_Sccsigd_X
                            ' Each value goes through CInt, CDbl or CStr to suit the field; a
                            ' value that cannot convert throws into the general Catch and ends the
                            ' whole read with 10000.
                            SCCSIGDdata(datalen).X = CInt(dr(dbcItemName_Sccsigd_X))
                        Case dbcItemName_Sccsigd_Y
                            SCCSIGDdata(datalen).Y = CInt(dr(dbcItemName_Sccsigd_Y))
                        Case dbcItemName_Sccsigd_Z
                            SCCSIGDdata(datalen).Z = CInt(dr(dbcItemName_Sccsigd_Z))
                        Case dbcItemName_Sccsigd_Pat
                            SCCSIGDdata(datalen).Pat = CStr(dr(dbcItemName_Sccsigd_Pat))
                        Case dbcItemName_Sccsigd_TOSI
                            SCCSIGDdata(datalen).TOSI = CInt(dr(dbcItemName_Sccsigd_TOSI))
                        Case dbcItemName_Sccsigd_Ghou
                            SCCSIGDdata(datalen).Ghou = CInt(dr(dbcItemName_Sccsigd_Ghou))
                        Case dbcItemName_Sccsigd_SJIN
                            SCCSIGDdata(datalen).SJIN = CInt(dr(dbcItemName_Sccsigd_SJIN))
                        Case dbcItemName_Sccsigd_TPTp
                            SCCSIGDdata(datalen).TPTp = CInt(dr(dbcItemName_Sccsigd_TPTp))
                        Case dbcItemName_Sccsigd_TpTT
                            SCCSIGDdata(datalen).TpTT = CDbl(dr(dbcItemName_Sccsigd_TpTT))
                        Case dbcItemName_Sccsigd_TPMM
                            SCCSIGDdata(datalen).TPMM = CInt(dr(dbcItemName_Sccsigd_TPMM))
                        Case dbcItemName_Sccsigd_HU
                            SCCSIGDdata(datalen).HU = CDbl(dr(dbcItemName_Sccsigd_HU))
                        Case dbcItemName_Sccsigd_HL
                            SCCSIGDdata(datalen).HL = CDbl(dr(dbcItemName_Sccsigd_HL))
                        Case dbcItemName_Sccsigd_P1F
                            SCCSIGDdata(datalen).P1F = CStr(dr(dbcItemName_Sccsigd_P1F))
                        Case dbcItemName_Sccsigd_P1TT
                            SCCSIGDdata(datalen).P1TT = CDbl(dr(dbcItemName_Sccsigd_P1TT))
                        Case dbcItemName_Sccsigd_P1MM
                            SCCSIGDdata(datalen).P1MM = CInt(dr(dbcItemName_Sccsigd_P1MM))
                        Case dbcItemName_Sccsigd_P1PU
                            SCCSIGDdata(datalen).P1PU = CDbl(dr(dbcItemName_Sccsigd_P1PU))
                        Case dbcItemName_Sccsigd_P1PL
                            SCCSIGDdata(datalen).P1PL = CDbl(dr(dbcItemName_Sccsigd_P1PL))
                        Case dbcItemName_Sccsigd_P2XTT
                            SCCSIGDdata(datalen).P2XTT = CDbl(dr(dbcItemName_Sccsigd_P2XTT))
                        Case dbcItemName_Sccsigd_P2XMM
                            SCCSIGDdata(datalen).P2XMM = CInt(dr(dbcItemName_Sccsigd_P2XMM))
                        Case dbcItemName_Sccsigd_P2YTT
                            SCCSIGDdata(datalen).P2YTT = CDbl(dr(dbcItemName_Sccsigd_P2YTT))
                        Case dbcItemName_Sccsigd_P2YMM
                            SCCSIGDdata(datalen).P2YMM = CInt(dr(dbcItemName_Sccsigd_P2YMM))
                        Case dbcItemName_Sccsigd_SFTp
                            SCCSIGDdata(datalen).SFTp = CInt(dr(dbcItemName_Sccsigd_SFTp))
                        Case dbcItemName_Sccsigd_SFMM
                            SCCSIGDdata(datalen).SFMM = CInt(dr(dbcItemName_Sccsigd_SFMM))
                        Case dbcItemName_Sccsigd_SFXW
                            SCCSIGDdata(datalen).SFXW = CDbl(dr(dbcItemName_Sccsigd_SFXW))
                        Case dbcItemName_Sccsigd_SFYW
                            SCCSIGDdata(datalen).SFYW = CDbl(dr(dbcItemName_Sccsigd_SFYW))
                        Case dbcItemName_Sccsigd_SFR
                            SCCSIGDdata(datalen).SFR = CDbl(dr(dbcItemName_Sccsigd_SFR))
                        Case dbcItemName_Sccsigd_SFE
                            SCCSIGDdata(datalen).SFE = CDbl(dr(dbcItemName_Sccsigd_SFE))
                        Case dbcItemName_Sccsigd_SDa
                            ' The SDa to SDh columns fill the DimensionA to DimensionH fields
                            ' rather than fields of the same name.
                            SCCSIGDdata(datalen).DimensionA = CDbl(dr(dbcItemName_Sccsigd_SDa))
                        Case dbcItemName_Sccsigd_SDb
                            SCCSIGDdata(datalen).DimensionB = CDbl(dr(dbcItemName_Sccsigd_SDb))
                        Case dbcItemName_Sccsigd_SDc
                            SCCSIGDdata(datalen).DimensionC = CDbl(dr(dbcItemName_Sccsigd_SDc))
                        Case dbcItemName_Sccsigd_SDd
                            SCCSIGDdata(datalen).DimensionD = CDbl(dr(dbcItemName_Sccsigd_SDd))
                        Case dbcItemName_Sccsigd_SDe
                            SCCSIGDdata(datalen).DimensionE = CDbl(dr(dbcItemName_Sccsigd_SDe))
                        Case dbcItemName_Sccsigd_SDf
                            SCCSIGDdata(datalen).DimensionF = CDbl(dr(dbcItemName_Sccsigd_SDf))
                        Case dbcItemName_Sccsigd_SDg
                            SCCSIGDdata(datalen).DimensionG = CDbl(dr(dbcItemName_Sccsigd_SDg))
                        Case dbcItemName_Sccsigd_SDh
                            SCCSIGDdata(datalen).DimensionH = CDbl(dr(dbcItemName_Sccsigd_SDh))
                        Case dbcItemName_Sccsigd_SDMM
                            SCCSIGDdata(datalen).SDMM = CInt(dr(dbcItemName_Sccsigd_SDMM))
                        Case dbcItemName_Sccsigd_SFXTT
                            SCCSIGDdata(datalen).SFXTT = CDbl(dr(dbcItemName_Sccsigd_SFXTT))
                        Case dbcItemName_Sccsigd_SFXMM
                            SCCSIGDdata(datalen).SFXMM = CInt(dr(dbcItemName_Sccsigd_SFXMM))
                        Case dbcItemName_Sccsigd_SFYTT
                            SCCSIGDdata(datalen).SFYTT = CDbl(dr(dbcItemName_Sccsigd_SFYTT))
                        Case dbcItemName_Sccsigd_SFYMM
                            SCCSIGDdata(datalen).SFYMM = CInt(dr(dbcItemName_Sccsigd_SFYMM))
                        Case dbcItemName_Sccsigd_GUID
                            SCCSIGDdata(datalen).GUID = CStr(dr(dbcItemName_Sccsigd_GUID))
                    End Select
                Next
                ' One increment per row read, so after n rows datalen is n + 1; with 3 rows it
                ' ends at 4. A row past the counted length would index beyond the array and fall
                ' into the general Catch.
                datalen = datalen + 1
            Loop
            ' datalen still at 1 means no row was stored, which is reported as 10000 even though
            ' the count said rows existed.
            If datalen < 2 Then ReadSCCSIGD = 10000
            dr.Close()
        Catch ex As SQLiteException
            ' SQLite failures pass their error code straight back as the result, without setting
            ' _lastErrorMessage.
            ReadSCCSIGD = ex.ErrorCode
        Catch ex As Exception
            ' Only exceptions other than SQLiteException record their message here.
            _lastErrorMessage = ex.Message
            ReadSCCSIGD = 10000
        Finally
            ' Closes the reader on the error paths too, where the dr.Close inside the Try was
            ' skipped.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' Only failures touch _succeeded; a successful read leaves it as it was.
        If ReadSCCSIGD <> 0 Then _succeeded = False

        'クローズ
        If AutoAccess Then Close()

    End Function

    ''' <summary>
    ''' SCCSIGDテーブル作成
    ''' </summary>
    Private Function CreateTable2() As Boolean

        Dim msg As String
        ' Stays True unless executing the assembled statement throws.
        CreateTable2 = True
        ' The 43 fragments are joined in order with nothing added between them, so any spacing or
        ' commas between columns must already be inside the fragments.
        msg = dbQueryString_Create_Sccsigd_01
        msg &= dbQueryString_Create_Sccsigd_02
        msg &= dbQueryString_Create_Sccsigd_03
        msg &= dbQueryString_Create_Sccsigd_04
        msg &= dbQueryString_Create_Sccsigd_05
        msg &= dbQueryString_Create_Sccsigd_06
        msg &= dbQueryString_Create_Sccsigd_07
        msg &= dbQueryString_Create_Sccsigd_08
        msg &= dbQueryString_Create_Sccsigd_09
        msg &= dbQueryString_Create_Sccsigd_10
        msg &= dbQueryString_Create_Sccsigd_11
        msg &= dbQueryString_Create_Sccsigd_12
        msg &= dbQueryString_Create_Sccsigd_13
        msg &= dbQueryString_Create_Sccsigd_14
        msg &= dbQueryString_Create_Sccsigd_15
        msg &= dbQueryString_Create_Sccsigd_16
        msg &= dbQueryString_Create_Sccsigd_17
        msg &= dbQueryString_Create_Sccsigd_18
        msg &= dbQueryString_Create_Sccsigd_19
        msg &= dbQueryString_Create_Sccsigd_20
        msg &= dbQueryString_Create_Sccsigd_21
        msg &= dbQueryString_Create_Sccsigd_22
        msg &= dbQueryString_Create_Sccsigd_23
        msg &= dbQueryString_Create_Sccsigd_24
        msg &= dbQueryString_Create_Sccsigd_25
        msg &= dbQueryString_Create_Sccsigd_26
        msg &= dbQueryString_Create_Sccsigd_27
        msg &= dbQueryString_Create_Sccsigd_28
        msg &= dbQueryString_Create_Sccsigd_29
        msg &= dbQueryString_Create_Sccsigd_30
        msg &= dbQueryString_Create_Sccsigd_31
        msg &= dbQueryString_Create_Sccsigd_32
        msg &= dbQueryString_Create_Sccsigd_33
        msg &= dbQueryString_Create_Sccsigd_34
        msg &= dbQueryString_Create_Sccsigd_35
        msg &= dbQueryString_Create_Sccsigd_36
        msg &= dbQueryString_Create_Sccsigd_37
        msg &= dbQueryString_Create_Sccsigd_38
        msg &= dbQueryString_Create_Sccsigd_39
        msg &= dbQueryString_Create_Sccsigd_40
        msg &= dbQueryString_Create_Sccsigd_41
        msg &= dbQueryString_Create_Sccsigd_42
        msg &= dbQueryString_Create_Sccsigd_43
        Try
            ' No Open or Close happens in this method, so _command has to be usable already when
            ' it is called.
            _command.CommandText = msg
            ' A negative result from ExecuteNonQuery triggers DeleteFrom on the SCCSIGD table; any
            ' other result leaves the table as created.
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(dbcTBLName_Sccsigd)
        Catch ex As Exception
            ' Any exception, from the create or from DeleteFrom, is caught and reported only as
            ' False, with no message or error code kept.
            CreateTable2 = False
        End Try
    End Function


End Class
