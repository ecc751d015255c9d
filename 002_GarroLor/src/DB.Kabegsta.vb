Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Partial Public Class DB

    ''' <summary>
    ''' Joins the ab.SqlQueryText pieces, in the order they are listed, into one command text and
    ''' runs them with a single ExecuteNonQuery call. The result is set to True at the start, and
    ''' only the Catch turns it to False.
    ''' </summary>
    Private Function CreateMainSchema() As Boolean
        Dim sql As String
        CreateMainSchema = True

        sql = ab.SqlQueryText.jkc()

        sql += ab.SqlQueryText.ΊΘ()
        sql += ab.SqlQueryText.ΈΥ()
        sql += ab.SqlQueryText.jkd()
        sql += ab.SqlQueryText.ΦΒ()
        sql += ab.SqlQueryText.ξµ()
        sql += ab.SqlQueryText.jke()
        sql += ab.SqlQueryText.jkf()
        sql += ab.SqlQueryText.jkg()
        sql += ab.SqlQueryText.jkh()
        sql += ab.SqlQueryText.ξº()
        sql += ab.SqlQueryText.jki()
        sql += ab.SqlQueryText.jkj()
        sql += ab.SqlQueryText.jkk()
        sql += ab.SqlQueryText.jkl()
        sql += ab.SqlQueryText.jkm()
        sql += ab.SqlQueryText.ξΈ()
        sql += ab.SqlQueryText.ξΉ()
        sql += ab.SqlQueryText.ξΊ()
        sql += ab.SqlQueryText.ξΌ()
        sql += ab.SqlQueryText.ξΎ()
        sql += ab.SqlQueryText.ξΏ()
        sql += ab.SqlQueryText.ξΐ()
        sql += ab.SqlQueryText.ξΑ()
        sql += ab.SqlQueryText.ξΒ()
        sql += ab.SqlQueryText.ξΓ()
        sql += ab.SqlQueryText.ξΔ()
        sql += ab.SqlQueryText.ξΕ()
        sql += ab.SqlQueryText.ξΖ()
        sql += ab.SqlQueryText.ξΗ()
        sql += ab.SqlQueryText.ξΘ()
        sql += ab.SqlQueryText.ξΙ()
        sql += ab.SqlQueryText.ξΚ()
        sql += ab.SqlQueryText.ξΛ()
        sql += ab.SqlQueryText.ξΜ()
        sql += ab.SqlQueryText.ξΞ()
        sql += ab.SqlQueryText.ξΟ()
        sql += ab.SqlQueryText.ξΠ()
        sql += ab.SqlQueryText.ξΡ()
        sql += ab.SqlQueryText.ξΣ()
        sql += ab.SqlQueryText.ξΤ()
        sql += ab.SqlQueryText.ξΥ()
        sql += ab.SqlQueryText.ξΦ()
        sql += ab.SqlQueryText.ξΧ()
        sql += ab.SqlQueryText.ξΨ()
        sql += ab.SqlQueryText.ξΩ()
        sql += ab.SqlQueryText.ξΪ()
        sql += ab.SqlQueryText.ξΫ()
        sql += ab.SqlQueryText.ξά()
        sql += ab.SqlQueryText.ξέ()
        sql += ab.SqlQueryText.ξή()
        sql += ab.SqlQueryText.ξί()
        sql += ab.SqlQueryText.ξΰ()
        sql += ab.SqlQueryText.ξα()
        sql += ab.SqlQueryText.ξβ()
        sql += ab.SqlQueryText.ξγ()
        sql += ab.SqlQueryText.ξδ()
        sql += ab.SqlQueryText.ξε()
        sql += ab.SqlQueryText.ξζ()
        sql += ab.SqlQueryText.ξη()
        sql += ab.SqlQueryText.ξθ()
        sql += ab.SqlQueryText.ξι()
        sql += ab.SqlQueryText.ξκ()
        sql += ab.SqlQueryText.ξλ()
        sql += ab.SqlQueryText.ξμ()
        sql += ab.SqlQueryText.ξν()
        sql += ab.SqlQueryText.ξξ()
        sql += ab.SqlQueryText.ξο()
        sql += ab.SqlQueryText.ξπ()
        sql += ab.SqlQueryText.ξρ()
        sql += ab.SqlQueryText.ξς()
        sql += ab.SqlQueryText.ξσ()
        sql += ab.SqlQueryText.ξτ()
        sql += ab.SqlQueryText.ξυ()
        sql += ab.SqlQueryText.ive()

        Try
            ' ExecuteNonQuery reports a row count. When that count is negative, DeleteFrom is
            ' called with the aoe() text. DeleteFrom runs inside the Try, so an exception from it
            ' also makes the function return False.
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(ab.SqlQueryText.aoe())
            End If
        Catch ex As Exception
            ' The exception is swallowed here. Callers see only False, and unlike the write and
            ' read methods, nothing goes to _lastErrorMessage.
            CreateMainSchema = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as CreateMainSchema but with six pieces. A negative count calls
    ''' DeleteFrom with the νы() text. ReadKABEGSTA passes that same text to GetRecordNumber to
    ''' count the header rows.
    ''' </summary>
    Private Function CreateAuxSchema() As Boolean
        Dim sql As String
        CreateAuxSchema = True

        sql = ab.SqlQueryText.ξª()
        sql += ab.SqlQueryText.jjx()
        sql += ab.SqlQueryText.jjy()
        sql += ab.SqlQueryText.jjz()
        sql += ab.SqlQueryText.jka()
        sql += ab.SqlQueryText.jkb()


        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(ab.SqlQueryText.νы())
            End If
        Catch ex As Exception
            CreateAuxSchema = False
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Works the same way with twenty-three pieces. Its DeleteFrom text, νр(), is also the text
    ''' ReadParts passes to GetRecordNumber when it counts the parts of one mark and kind.
    ''' </summary>
    Private Function CreateDetailSchema() As Boolean
        Dim sql As String
        CreateDetailSchema = True

        sql = ab.SqlQueryText.νә()
        sql += ab.SqlQueryText.Ϋі()
        sql += ab.SqlQueryText.νӨ()
        sql += ab.SqlQueryText.θЉ()
        sql += ab.SqlQueryText.νө()
        sql += ab.SqlQueryText.ιү()
        sql += ab.SqlQueryText.ιҳ()
        sql += ab.SqlQueryText.jjo()
        sql += ab.SqlQueryText.ιұ()
        sql += ab.SqlQueryText.ιҸ()
        sql += ab.SqlQueryText.jjp()
        sql += ab.SqlQueryText.jjq()
        sql += ab.SqlQueryText.jjr()
        sql += ab.SqlQueryText.jfr()
        sql += ab.SqlQueryText.ιΈ()
        sql += ab.SqlQueryText.jjs()
        sql += ab.SqlQueryText.jjt()
        sql += ab.SqlQueryText.jfo()
        sql += ab.SqlQueryText.ιһ()
        sql += ab.SqlQueryText.ιӘ()
        sql += ab.SqlQueryText.jju()
        sql += ab.SqlQueryText.jjv()
        sql += ab.SqlQueryText.jjw()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(ab.SqlQueryText.νр())
            End If
        Catch ex As Exception
            CreateDetailSchema = False
            Exit Function
        End Try
    End Function

    '-----------------------------------------------------------------------------
    '　機能：ﾌｧｲﾙ構造体→データベース書込み（KABEGSTA）
    '　引数：structure
    '　戻値：0:正常、0以上:SQLite3.dllのエラーNo.、10000:その他（vbの例外)
    '-----------------------------------------------------------------------------
    Public Function WriteKABEGSTA(ByVal wdata() As FileFormat.KABEGSTAxStructure) As Integer
        ' データベースオープン
        Dim rc As Integer 'ReturnCode
        Dim sql As String 'SQL Statement
        rc = 0

        ' With AutoAccess set, the method opens and closes the connection itself. Otherwise it
        ' uses _command on whatever connection the caller has already opened.
        If AutoAccess Then
            Open()
        End If

        ' Both helpers run before the empty check, so even a call with no data runs their batches.
        ' Their Boolean results are not looked at, so a False from either leaves rc at 0.
        CreateAuxSchema()
        CreateDetailSchema()

        ' The data arrays are 1-based and slot 0 is unused. An array that is Nothing or
        ' dimensioned (0) returns 0 at once, closing first when AutoAccess is set, and
        ' UpdateJobInfo is not called. An array dimensioned (3) writes elements 1 to 3.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then
                Close()
            End If
            WriteKABEGSTA = rc
            Exit Function
        End If

        ' The header command text is built once and reused for every element. The values go in
        ' through the five named parameters bound in the loop, not into the text.
        sql = ab.SqlQueryText.νҢ()
        sql += ab.SqlQueryText.Έτ()
        sql += ab.SqlQueryText.νң()
        sql += ab.SqlQueryText.νҮ()
        sql += ab.SqlQueryText.νү()
        sql += ab.SqlQueryText.νҰ()
        sql += ab.SqlQueryText.cti()
        sql += ab.SqlQueryText.ΈІ()
        sql += ab.SqlQueryText.νұ()
        sql += ab.SqlQueryText.νҲ()
        sql += ab.SqlQueryText.νҳ()
        sql += ab.SqlQueryText.νҸ()

        Try
            ' Each element writes one header row and then its main, beam and brace part lists. Any
            ' nonzero rc ends the whole loop, so the elements after the failing one are not
            ' written.
            For i As Integer = 1 To UBound(wdata)
                ' Clearing is needed on every pass because WriteParts leaves its own 21 parameters
                ' on the shared _command. Without the clear, those would still be bound to the
                ' next header insert.
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ΈЖ(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(ab.SqlQueryText.νҟ(), DbType.Int16).Value = wdata(i).OrgPos
                _command.Parameters.Add(ab.SqlQueryText.νҎ(), DbType.Int16).Value = wdata(i).MainPartCount
                _command.Parameters.Add(ab.SqlQueryText.νһ(), DbType.Int16).Value = wdata(i).BeamPartCount
                _command.Parameters.Add(ab.SqlQueryText.νӘ(), DbType.Int16).Value = wdata(i).NBRA

                ' CommandText is set again inside the loop because the previous element's
                ' WriteParts calls replaced it with the parts text.
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()     ' SQL実行
                ' A positive row count counts as success and becomes 0. A count of zero or below
                ' becomes 10000 and stops the loop before that element's parts are written.
                If rc > 0 Then
                    rc = 0
                Else
                    rc = 10000
                    Exit For
                End If

                ' The count field only decides whether a list is written. WriteParts writes every
                ' element from 1 to the array's UBound, whatever the count says. The kind text
                ' (νё, νђ or ΞΜ) is stored with each row so that ReadParts can select the same
                ' group by mark and kind.
                If 0 < wdata(i).MainPartCount Then
                    rc = WriteParts(ab.SqlQueryText.νё(), wdata(i).Fugo, wdata(i).MABAH)
                    If rc <> 0 Then Exit For
                End If
                If 0 < wdata(i).BeamPartCount Then
                    rc = WriteParts(ab.SqlQueryText.νђ(), wdata(i).Fugo, wdata(i).BeamParts)
                    If rc <> 0 Then Exit For
                End If
                If 0 < wdata(i).NBRA Then
                    rc = WriteParts(ab.SqlQueryText.ΞΜ(), wdata(i).Fugo, wdata(i).BraceParts)
                    If rc <> 0 Then Exit For
                End If
            Next
        Catch ex2 As SQLiteException
            ' An SQLite error returns its ErrorCode. Any other exception stores its message in
            ' _lastErrorMessage and returns 10000. Each GoTo only jumps to the label that directly
            ' follows the Try.
            rc = ex2.ErrorCode
            GoTo gt
        Catch ex3 As Exception
            _lastErrorMessage = ex3.Message
            rc = 10000
            GoTo gt
        End Try
gt:
        ' A nonzero rc clears _succeeded. A zero rc leaves _succeeded as it was.
        If rc <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then
            Close()
        End If

        ' UpdateJobInfo runs only when every header and part row was written, and it runs after
        ' the AutoAccess close.
        If rc = 0 Then UpdateJobInfo()

        WriteKABEGSTA = rc
    End Function

    ''' <summary>
    ''' Inserts one row per part for the given mark and kind through the shared _command. It neither
    ''' opens nor closes the connection, so it runs inside the one WriteKABEGSTA has open.
    ''' </summary>
    Private Function WriteParts(ByVal partKind As String, ByVal fugo As String, ByVal parts() As FileFormat.KABEGSTAxStructure.KABEGSTAxParts) As Integer
        Dim rc As Integer
        Dim sql As String
        rc = 0

        ' Nothing, or an array holding only slot 0, writes no rows and returns 0. WriteKABEGSTA
        ' treats that as success even when the header's count was positive.
        If parts Is Nothing OrElse UBound(parts) < 1 Then
            WriteParts = 0
            Exit Function
        End If

        sql = ab.SqlQueryText.νѓ()
        sql += ab.SqlQueryText.Έτ()
        sql += ab.SqlQueryText.νє()
        sql += ab.SqlQueryText.θп()
        sql += ab.SqlQueryText.νѕ()
        sql += ab.SqlQueryText.κΈ()
        sql += ab.SqlQueryText.κΎ()
        sql += ab.SqlQueryText.νі()
        sql += ab.SqlQueryText.κΊ()
        sql += ab.SqlQueryText.κΏ()
        sql += ab.SqlQueryText.νї()
        sql += ab.SqlQueryText.νј()
        sql += ab.SqlQueryText.νљ()
        sql += ab.SqlQueryText.ιЇ()
        sql += ab.SqlQueryText.ιЈ()
        sql += ab.SqlQueryText.ΉΚ()
        sql += ab.SqlQueryText.ΉΛ()
        sql += ab.SqlQueryText.ιЅ()
        sql += ab.SqlQueryText.κΒ()
        sql += ab.SqlQueryText.κΓ()
        sql += ab.SqlQueryText.κΚ()
        sql += ab.SqlQueryText.νњ()
        sql += ab.SqlQueryText.cti()
        sql += ab.SqlQueryText.ΈІ()
        sql += ab.SqlQueryText.νћ()
        sql += ab.SqlQueryText.θц()
        sql += ab.SqlQueryText.νќ()
        sql += ab.SqlQueryText.κΜ()
        sql += ab.SqlQueryText.κΡ()
        sql += ab.SqlQueryText.νў()
        sql += ab.SqlQueryText.κΟ()
        sql += ab.SqlQueryText.κΣ()
        sql += ab.SqlQueryText.νџ()
        sql += ab.SqlQueryText.νҐ()
        sql += ab.SqlQueryText.νґ()
        sql += ab.SqlQueryText.ιЬ()
        sql += ab.SqlQueryText.ιЭ()
        sql += ab.SqlQueryText.ΉЉ()
        sql += ab.SqlQueryText.ΉЊ()
        sql += ab.SqlQueryText.ιЪ()
        sql += ab.SqlQueryText.κΦ()
        sql += ab.SqlQueryText.κΧ()
        sql += ab.SqlQueryText.κή()
        sql += ab.SqlQueryText.νҒ()
        Try
            For i As Integer = 1 To UBound(parts)
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ΈЖ(), DbType.String).Value = fugo
                _command.Parameters.Add(ab.SqlQueryText.νғ(), DbType.String).Value = partKind

                ' The array position i is bound as the row's number, so element 3 is written with
                ' 3. The numbering restarts at 1 for every mark and kind.
                _command.Parameters.Add(ab.SqlQueryText.θэ(), DbType.Int16).Value = i
                _command.Parameters.Add(ab.SqlQueryText.νҖ(), DbType.String).Value = parts(i).ParentMark

                _command.Parameters.Add(ab.SqlQueryText.κΰ(), DbType.Double).Value = parts(i).Offset_SX
                _command.Parameters.Add(ab.SqlQueryText.κδ(), DbType.Double).Value = parts(i).Offset_SZ
                _command.Parameters.Add(ab.SqlQueryText.νҗ(), DbType.Double).Value = parts(i).Offset_Sd
                _command.Parameters.Add(ab.SqlQueryText.κβ(), DbType.Double).Value = parts(i).Offset_EX
                _command.Parameters.Add(ab.SqlQueryText.κε(), DbType.Double).Value = parts(i).Offset_EZ
                _command.Parameters.Add(ab.SqlQueryText.νҚ(), DbType.Double).Value = parts(i).Offset_Ed

                _command.Parameters.Add(ab.SqlQueryText.νқ(), DbType.Int16).Value = parts(i).BlockIndex
                _command.Parameters.Add(ab.SqlQueryText.νҜ(), DbType.Int16).Value = parts(i).TypeIndex
                _command.Parameters.Add(ab.SqlQueryText.ιѓ(), DbType.Int16).Value = parts(i).AutoFlagS
                _command.Parameters.Add(ab.SqlQueryText.ιє(), DbType.Int16).Value = parts(i).AutoFlagE
                ' Sigu and Stretch are each split into their S and E members, bound as two
                ' separate parameters.
                _command.Parameters.Add(ab.SqlQueryText.ιю(), DbType.Int16).Value = parts(i).Sigu.S
                _command.Parameters.Add(ab.SqlQueryText.ιя(), DbType.Int16).Value = parts(i).Sigu.E
                _command.Parameters.Add(ab.SqlQueryText.ιё(), DbType.Double).Value = parts(i).Angle
                _command.Parameters.Add(ab.SqlQueryText.κθ(), DbType.Double).Value = parts(i).Stretch.S
                _command.Parameters.Add(ab.SqlQueryText.κι(), DbType.Double).Value = parts(i).Stretch.E
                _command.Parameters.Add(ab.SqlQueryText.κπ(), DbType.Int16).Value = parts(i).Form
                _command.Parameters.Add(ab.SqlQueryText.νҝ(), DbType.Int32).Value = parts(i).GroupId

                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()     ' SQL実行
                ' A positive row count becomes 0. The loop does not stop on any count, so the
                ' value returned is the last row's count mapped this way, unless an exception ends
                ' the loop first.
                If rc > 0 Then
                    rc = 0
                End If

            Next
        Catch ex2 As SQLiteException
            rc = ex2.ErrorCode
            GoTo gt
        Catch ex3 As Exception
            _lastErrorMessage = ex3.Message
            rc = 10000
            GoTo gt
        End Try
gt:
        WriteParts = rc
    End Function
    '-----------------------------------------------------------------------------
    '　機能：データベース読込み→ﾌｧｲﾙ構造体（KABEGSTA）
    '　引数：structure、SQL文
    '　戻値：0:正常、0以上:SQLite3.dllのエラーNo.、10000:その他（vbの例外）
    '-----------------------------------------------------------------------------
    Public Function ReadKABEGSTA(ByRef rdatas() As FileFormat.KABEGSTAxStructure, Optional ByVal whereinfo As String = "Select * FROM KABEGSTA") As Integer
        Dim rc As Integer 'ReturnCode
        Dim rs As SQLiteDataReader 'SQILite4VB
        Dim sql As String 'SQL Statement
        Dim i As Integer 'Forcon
        rc = 0

        ' rdatas is reset to only the unused slot 0 before anything else. The empty-table return
        ' therefore hands back an array with no filled slots.
        ReDim rdatas(0)
        ' データベースオープン
        If AutoAccess Then
            Open()
        End If

        ' The row count of the νы() table sizes the array. The rows themselves come from
        ' whereinfo, which by default selects the whole KABEGSTA table.
        Dim rcount As Integer = GetRecordNumber(ab.SqlQueryText.νы(), "")

        ' An empty table is not an error here. It returns 0 with rdatas holding only slot 0.
        If rcount < 1 Then
            If AutoAccess Then
                Close()
            End If
            ReadKABEGSTA = 0
            Exit Function
        End If

        ReDim rdatas(rcount)
        ' Each slot gets a fresh structure, so any field whose column is NULL or not selected
        ' keeps the structure's default value.
        For i = 1 To rcount
            rdatas(i) = New FileFormat.KABEGSTAxStructure
        Next
        sql = whereinfo
        Dim j As Integer 'ForCon

        Try
            _command.CommandText = sql
            rs = _command.ExecuteReader() ' SQL実行
            ' rcount is reused as the next slot to fill, starting at 1. After the loop, rcount - 1
            ' is the number of rows read: three rows leave rcount at 4.
            rcount = 1
            While 1
                rs.Read()
                If rs.HasRows = False Then Exit While

                With rdatas(rcount)
                    ' Columns are matched by name, so their order in the select does not matter.
                    ' NULL columns are skipped and columns with unmatched names are ignored.
                    For j = 0 To rs.FieldCount - 1
                        If rs.IsDBNull(j) = False Then
                            Dim cname As String = rs.GetName(j)

                            Select Case cname
                                Case ab.SqlQueryText.Έδ
                                    .Fugo = rs.Item(ab.SqlQueryText.Έδ)
                                Case ab.SqlQueryText.νь
                                    .OrgPos = rs.Item(ab.SqlQueryText.νь)
                                Case ab.SqlQueryText.νэ
                                    .MainPartCount = rs.Item(ab.SqlQueryText.νэ)
                                Case ab.SqlQueryText.νю
                                    .BeamPartCount = rs.Item(ab.SqlQueryText.νю)
                                Case ab.SqlQueryText.νя
                                    .NBRA = rs.Item(ab.SqlQueryText.νя)
                            End Select
                        End If

                    Next


                End With
                rcount = rcount + 1
            End While

            rs.Close()

            ' Reading no rows, even though the count was positive, returns 10000 and loads no
            ' parts.
            If rcount < 2 Then
                rc = 10000
            Else
                ' ReadParts runs its own reader on the same _command, so the parts are loaded only
                ' after rs.Close, one header at a time. A part list is loaded only when its count
                ' is positive; for example, MainPartCount 2 with BeamPartCount 0 reads only the
                ' main parts.
                For i = 1 To rcount - 1
                    If 0 < rdatas(i).MainPartCount Then
                        rc = ReadParts(ab.SqlQueryText.νё(), rdatas(i).Fugo, rdatas(i).MABAH)
                        ' Any ReadParts failure, including an SQLite code, becomes 10000 and stops
                        ' loading the parts of the remaining headers. Headers that were already
                        ' filled keep their data.
                        If rc <> 0 Then
                            rc = 10000
                            Exit For
                        End If
                    End If

                    If 0 < rdatas(i).BeamPartCount Then
                        rc = ReadParts(ab.SqlQueryText.νђ(), rdatas(i).Fugo, rdatas(i).BeamParts)
                        If rc <> 0 Then
                            rc = 10000
                            Exit For
                        End If
                    End If

                    If 0 < rdatas(i).NBRA Then
                        rc = ReadParts(ab.SqlQueryText.ΞΜ(), rdatas(i).Fugo, rdatas(i).BraceParts)
                        If rc <> 0 Then
                            rc = 10000
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex1 As SQLiteException
            rc = ex1.ErrorCode
            GoTo gt
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            rc = 10000
            GoTo gt
        Finally
            ' The Finally closes the reader on the exception paths, where the rs.Close above was
            ' skipped.
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try
gt:
        If rc <> 0 Then
            _succeeded = False
        End If
        ' データベースクローズ
        If AutoAccess Then
            Close()
        End If

        ReadKABEGSTA = rc
    End Function
    ''' <summary>
    ''' Loads the parts of one mark and kind into parts, filling from slot 1. It runs on the
    ''' connection ReadKABEGSTA holds and neither opens nor closes it.
    ''' </summary>
    Private Function ReadParts(ByVal partKind As String, ByVal fugo As String, ByRef parts() As FileFormat.KABEGSTAxStructure.KABEGSTAxParts) As Integer
        Dim rc As Integer 'Return Code
        Dim sql As String 'SQL
        Dim rs As SQLiteDataReader 'SQILite4VB
        rc = 0

        ReDim parts(0)

        ' The count here and the select below both place fugo and partKind between the same νт and
        ' ΐШ pieces.
        Dim rcount As Integer = GetRecordNumber(ab.SqlQueryText.νр(), ab.SqlQueryText.νс() & fugo & ab.SqlQueryText.νт() & partKind & ab.SqlQueryText.ΐШ())

        ' No rows is an error here, unlike an empty table in ReadKABEGSTA. ReadParts is only
        ' called when the header's count is positive, so zero part rows means the header and its
        ' parts disagree. parts is left with only slot 0.
        If rcount < 1 Then
            ReadParts = 10000
            Exit Function
        End If

        ReDim parts(rcount)
        For i As Integer = 1 To rcount
            parts(i) = New FileFormat.KABEGSTAxStructure.KABEGSTAxParts
        Next
        sql = ab.SqlQueryText.νу() & fugo & ab.SqlQueryText.νт() & partKind & ab.SqlQueryText.ΐШ()

        Try
            _command.CommandText = sql
            rs = _command.ExecuteReader() ' SQL実行
            rcount = 1
            Do
                rs.Read()
                If rs.HasRows = False Then Exit Do

                ' Uses the same matching by column name as ReadKABEGSTA. Sigu and Stretch are
                ' filled one member at a time.
                With parts(rcount)
                    For j As Integer = 0 To rs.FieldCount - 1
                        If rs.IsDBNull(j) = False Then
                            Dim rname As String = rs.GetName(j)

                            Select Case rname
                                Case ab.SqlQueryText.Έδ
                                    .Fugo = rs.Item(ab.SqlQueryText.Έδ)
                                Case ab.SqlQueryText.νф
                                    .BzKind = rs.Item(ab.SqlQueryText.νф)
                                Case ab.SqlQueryText.νч
                                    .ParentMark = rs.Item(ab.SqlQueryText.νч)
                                Case ab.SqlQueryText.jgd
                                    .Offset_SX = rs.Item(ab.SqlQueryText.jgd)
                                Case ab.SqlQueryText.jgh
                                    .Offset_SZ = rs.Item(ab.SqlQueryText.jgh)
                                Case ab.SqlQueryText.νц
                                    .Offset_Sd = rs.Item(ab.SqlQueryText.νц)
                                Case ab.SqlQueryText.jgf
                                    .Offset_EX = rs.Item(ab.SqlQueryText.jgf)
                                Case ab.SqlQueryText.κµ
                                    .Offset_EZ = rs.Item(ab.SqlQueryText.κµ)
                                Case ab.SqlQueryText.kep
                                    .Offset_Ed = rs.Item(ab.SqlQueryText.kep)
                                Case ab.SqlQueryText.νш
                                    .BlockIndex = rs.Item(ab.SqlQueryText.νш)
                                Case ab.SqlQueryText.νщ
                                    .TypeIndex = rs.Item(ab.SqlQueryText.νщ)
                                Case ab.SqlQueryText.ιφ
                                    .AutoFlagS = rs.Item(ab.SqlQueryText.ιφ)
                                Case ab.SqlQueryText.ιχ
                                    .AutoFlagE = rs.Item(ab.SqlQueryText.ιχ)
                                Case ab.SqlQueryText.Έң
                                    .Sigu.S = rs.Item(ab.SqlQueryText.Έң)
                                Case ab.SqlQueryText.ΈҮ
                                    .Sigu.E = rs.Item(ab.SqlQueryText.ΈҮ)
                                Case ab.SqlQueryText.ιτ
                                    .Angle = rs.Item(ab.SqlQueryText.ιτ)
                                Case ab.SqlQueryText.jgk
                                    .Stretch.S = rs.Item(ab.SqlQueryText.jgk)
                                Case ab.SqlQueryText.jgl
                                    .Stretch.E = rs.Item(ab.SqlQueryText.jgl)
                                Case ab.SqlQueryText.κª
                                    .Form = rs.Item(ab.SqlQueryText.κª)
                                Case ab.SqlQueryText.νъ
                                    .GroupId = rs.Item(ab.SqlQueryText.νъ)
                            End Select
                        End If

                    Next


                End With
                rcount = rcount + 1
            Loop
            ' Reading no rows after a positive count also returns 10000.
            If rcount < 2 Then
                rc = 10000
            End If
            rs.Close()
        Catch ex2 As SQLiteException
            rc = ex2.ErrorCode
            GoTo gt
        Catch ex3 As Exception
            _lastErrorMessage = ex3.Message
            rc = 10000
            GoTo gt
        Finally
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try
gt:
        ReadParts = rc
    End Function
End Class
