' Moves data between SQLite tables and in-memory structure arrays for the DB class, and sends
' every statement through the shared _command object. LoadConcDupStructures first counts the rows
' with GetRecordNumber. It then sizes a 1-based array of EstmConcDupFxStructure to that count and
' fills it from a reader. WriteEstmRebar runs one parameterized statement per EstmRebarxStructure
' element. Each Create function joins Queries.SqlQueryText fragments into one statement and runs
' it once. Integer results use 0 for success, 10000 for a general failure and the SQLiteException
' ErrorCode for SQLite failures.
Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Fills rdata from index 1 upward, leaving index 0 unused, and returns 0 on success. The row
    ''' count comes from the table named by ΊΖ while the rows come from query, so a caller passing
    ''' its own query must not return more rows than that count. When the count is below 1, rdata
    ''' stays a one-slot array and the result is 0. An empty reader after a positive count gives
    ''' 10000 instead.
    ''' </summary>
    Private Function LoadConcDupStructures(ByRef rdata() As EstmConcDupFxStructure, Optional ByVal query As String = "Select * FROM EstmConcDupF") As Integer
        Dim rtn As Integer = 0
        Dim i As Integer
        Dim sql As String
        Dim rec As Integer

        Dim dr As SQLiteDataReader = Nothing
        Dim TN As String = Queries.SqlQueryText.ΊΖ
        'データ読み込み用配列初期化
        ReDim rdata(0)

        ' The count fixes the array size before any row is read, so slots 1 to rec all exist as
        ' new objects when the reader starts filling them.
        rec = GetRecordNumber(TN, "")

        If rec < 1 Then
            rtn = 0
        Else
            ReDim rdata(rec)

            ' Slots are created up front so the field assignments below write into existing
            ' objects. A column that is NULL or not listed leaves the field as the new structure
            ' holds it.
            For i = 1 To rec
                rdata(i) = New EstmConcDupFxStructure
            Next

            sql = query
            Try
                _command.CommandText = sql
                dr = _command.ExecuteReader()

                ' rec is reused as the next slot to fill, starting at 1 to match the 1-based
                ' layout.
                rec = 1
                Do
                    dr.Read()
                    If dr.HasRows = False Then
                        Exit Do
                    End If

                    ' Columns are matched by name rather than position, so the column order of
                    ' query does not matter, and names outside the listed cases are ignored.
                    For i = 0 To dr.FieldCount - 1
                        If dr.IsDBNull(i) = False Then
                            Select Case dr.GetName(i)
                                Case Queries.SqlQueryText.Ίρ
                                    rdata(rec).ConcID = dr.Item(Queries.SqlQueryText.Ίρ)
                                Case Queries.SqlQueryText.fsh
                                    rdata(rec).ID = dr.Item(Queries.SqlQueryText.fsh)
                                Case Queries.SqlQueryText.Ίς
                                    rdata(rec).DupFFFFugo = dr.Item(Queries.SqlQueryText.Ίς)
                                Case Queries.SqlQueryText.Ίσ
                                    rdata(rec).DupFFFB1 = dr.Item(Queries.SqlQueryText.Ίσ)
                                Case Queries.SqlQueryText.Ίτ
                                    rdata(rec).DupFFFB2 = dr.Item(Queries.SqlQueryText.Ίτ)
                                Case Queries.SqlQueryText.Ίυ
                                    rdata(rec).DupFFFD = dr.Item(Queries.SqlQueryText.Ίυ)
                                Case Queries.SqlQueryText.Ίφ
                                    rdata(rec).DupFFFLeng = dr.Item(Queries.SqlQueryText.Ίφ)
                            End Select
                        End If
                    Next
                    rec = rec + 1
                Loop
                ' Here rec is one past the last filled slot, so rec - 1 is the highest index kept.
                ' For example, rec = 4 means slots 1 to 3 were filled and the bounds become 0..3,
                ' while rec = 1 shrinks the array back to slot 0 alone.
                ReDim Preserve rdata(rec - 1)
                dr.Close()

                ' rec below 2 means no slot was filled even though the count was positive, and
                ' this is reported with the general failure code.
                If rec < 2 Then
                    rtn = 10000
                End If

            Catch ex As SQLiteException
                ' Both failure branches reset the array to its single unused slot, so a failed
                ' read hands back no partly filled data. Only the general branch records a message
                ' in _lastErrorMessage.
                rtn = ex.ErrorCode
                ReDim rdata(0)

            Catch ex As Exception
                _lastErrorMessage = ex.Message
                rtn = 10000
                ReDim rdata(0)
            Finally
                ' Closes the reader when an exception skipped the Close call inside the Try.
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            End Try
        End If

        Return rtn

    End Function

    'テーブル作成
    Private Function CreateConcDupTable() As Boolean
        ' Returns True unless running the statement throws. The exception detail is dropped rather
        ' than stored in _lastErrorMessage, so False is the only sign of failure.
        Dim rtn = True
        Dim sql As String
        Dim tn = Queries.SqlQueryText.ΊΥ

        'テーブル定義
        sql = Queries.SqlQueryText.ΈΡ & tn & Queries.SqlQueryText.gmf
        ' The fragments are appended in this exact order to form one statement, so adding,
        ' removing or moving one changes the text SQLite receives.
        sql = sql & Queries.SqlQueryText.ΈΣ
        sql = sql & Queries.SqlQueryText.ΈΤ
        sql = sql & Queries.SqlQueryText.ΈΥ
        sql = sql & Queries.SqlQueryText.ΈΦ
        sql = sql & Queries.SqlQueryText.ΈΧ
        sql = sql & Queries.SqlQueryText.ΈΨ
        sql = sql & Queries.SqlQueryText.ΈΩ
        sql = sql & Queries.SqlQueryText.ΈΪ
        sql = sql & Queries.SqlQueryText.ΈΫ
        sql = sql & Queries.SqlQueryText.Έά
        sql = sql & Queries.SqlQueryText.Έέ
        sql = sql & Queries.SqlQueryText.Έή

        sql = sql & Queries.SqlQueryText.ΊΦ
        sql = sql & Queries.SqlQueryText.ΊΧ
        sql = sql & Queries.SqlQueryText.ΊΨ
        sql = sql & Queries.SqlQueryText.ΊΩ
        sql = sql & Queries.SqlQueryText.ΈЩ
        sql = sql & Queries.SqlQueryText.ΊΪ
        sql = sql & Queries.SqlQueryText.ΊΫ
        sql = sql & Queries.SqlQueryText.Ίά
        sql = sql & Queries.SqlQueryText.Ίέ
        sql = sql & Queries.SqlQueryText.Ίή
        sql = sql & Queries.SqlQueryText.Ίί
        sql = sql & Queries.SqlQueryText.Ίΰ
        sql = sql & Queries.SqlQueryText.Ία
        sql = sql & Queries.SqlQueryText.Ίβ
        sql = sql & Queries.SqlQueryText.Ίγ
        sql = sql & Queries.SqlQueryText.Ίδ
        sql = sql & Queries.SqlQueryText.Ίε
        sql = sql & Queries.SqlQueryText.Ίζ
        sql = sql & Queries.SqlQueryText.Ίη
        sql = sql & Queries.SqlQueryText.Ίθ
        sql = sql & Queries.SqlQueryText.Ίι
        sql = sql & Queries.SqlQueryText.Ίκ
        sql = sql & Queries.SqlQueryText.Ίλ
        sql = sql & Queries.SqlQueryText.Ίμ
        sql = sql & Queries.SqlQueryText.Ίν
        sql = sql & Queries.SqlQueryText.Ίξ
        sql = sql & Queries.SqlQueryText.Ίο
        sql = sql & Queries.SqlQueryText.Ίπ

        Try
            _command.CommandText = sql
            ' A negative count from ExecuteNonQuery makes it call DeleteFrom with the same table
            ' name, while zero or more leaves the table alone. The method returns True in both
            ' cases.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tn)
            End If


        Catch ex As Exception
            rtn = False

        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Follows the same pattern as CreateConcDupTable, but with the gme prefix and the table named
    ''' by ΊΟ. It shares the ΊΗ and ΊΘ fragments with CreateConcDupSchema and the ΈΥ fragment with
    ''' CreateConcDupTable.
    ''' </summary>
    Private Function CreateEstmRebarTable() As Boolean
        Dim rtn = True
        Dim sql As String
        Dim tn = Queries.SqlQueryText.ΊΟ

        'テーブル定義
        sql = Queries.SqlQueryText.gme & tn & Queries.SqlQueryText.gmf
        sql = sql & Queries.SqlQueryText.ΊΗ
        sql = sql & Queries.SqlQueryText.ΊΘ
        sql = sql & Queries.SqlQueryText.ΈΥ
        sql = sql & Queries.SqlQueryText.ΊΠ
        sql = sql & Queries.SqlQueryText.ΊΡ

        sql = sql & Queries.SqlQueryText.ΊΣ
        sql = sql & Queries.SqlQueryText.ΊΤ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tn)
            End If


        Catch ex As Exception
            rtn = False

        End Try
        Return rtn
    End Function
    'テーブル作成
    Private Function CreateConcDupSchema() As Boolean
        ' Builds its statement for the table named by ΊΖ, the same name LoadConcDupStructures
        ' passes to GetRecordNumber when sizing its array.
        Dim rtn = True
        Dim sql As String
        Dim tn = Queries.SqlQueryText.ΊΖ

        'テーブル定義
        sql = Queries.SqlQueryText.gme & tn & Queries.SqlQueryText.gmf
        sql = sql & Queries.SqlQueryText.ΊΗ
        sql = sql & Queries.SqlQueryText.ΊΘ
        sql = sql & Queries.SqlQueryText.ΊΙ
        sql = sql & Queries.SqlQueryText.ΊΚ
        sql = sql & Queries.SqlQueryText.ΊΛ
        sql = sql & Queries.SqlQueryText.ΊΜ
        sql = sql & Queries.SqlQueryText.ΊΞ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tn)
            End If


        Catch ex As Exception
            rtn = False

        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Writes wdata elements 1 through UBound and skips index 0. It returns 0 when every statement
    ''' affects at least one row. The loop stops at the first element whose statement affects no row
    ''' or throws, so later elements are not attempted.
    ''' </summary>
    Public Function WriteEstmRebar(ByVal wdata() As FileFormat.EstmRebarxStructure) As Integer
        Dim rtn As Integer = 0
        Dim xsql As String
        Dim tn As String = Queries.SqlQueryText.Ήм
        ' With AutoAccess set, the method opens the connection itself and closes it on both return
        ' paths, including the early one for empty input.
        If AutoAccess = True Then Open()
        ' ExecuteBatchCommand runs before the input check, so it is called even when there is
        ' nothing to write.
        Call ExecuteBatchCommand()

        ' An array whose upper bound is 0 holds only the unused slot and counts as empty. It
        ' returns 0 without touching _succeeded or calling UpdateJobInfo.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            '配列が空の時

            If AutoAccess = True Then Close()
            Return rtn
        End If

        ' The statement text is the same for every element, so it is built once here and only the
        ' parameter values change inside the loop. Each parameter name added below has to appear
        ' in this text for its value to be bound.
        xsql = Queries.SqlQueryText.cta & tn & Queries.SqlQueryText.ctb
        xsql = xsql & Queries.SqlQueryText.Ές
        xsql = xsql & Queries.SqlQueryText.Έσ
        xsql = xsql & Queries.SqlQueryText.ΉҚ
        xsql = xsql & Queries.SqlQueryText.Έυ
        xsql = xsql & Queries.SqlQueryText.Έφ
        xsql = xsql & Queries.SqlQueryText.Έχ
        xsql = xsql & Queries.SqlQueryText.Έψ
        xsql = xsql & Queries.SqlQueryText.Έω
        xsql = xsql & Queries.SqlQueryText.Έϊ
        xsql = xsql & Queries.SqlQueryText.Έϋ
        xsql = xsql & Queries.SqlQueryText.Έό
        xsql = xsql & Queries.SqlQueryText.Έύ
        xsql = xsql & Queries.SqlQueryText.Έώ
        xsql = xsql & Queries.SqlQueryText.Ήқ
        xsql = xsql & Queries.SqlQueryText.ΈЂ

        xsql = xsql & Queries.SqlQueryText.ΉΗ
        xsql = xsql & Queries.SqlQueryText.ΉΘ
        xsql = xsql & Queries.SqlQueryText.ΉΙ
        xsql = xsql & Queries.SqlQueryText.ΉҜ
        xsql = xsql & Queries.SqlQueryText.Ήҝ
        xsql = xsql & Queries.SqlQueryText.ΉҢ
        xsql = xsql & Queries.SqlQueryText.Ήң
        xsql = xsql & Queries.SqlQueryText.ΉҮ
        xsql = xsql & Queries.SqlQueryText.Ήү
        xsql = xsql & Queries.SqlQueryText.ΉҰ
        xsql = xsql & Queries.SqlQueryText.Ήұ
        xsql = xsql & Queries.SqlQueryText.ΉҲ
        xsql = xsql & Queries.SqlQueryText.Ήҳ
        xsql = xsql & Queries.SqlQueryText.ΉҸ
        xsql = xsql & Queries.SqlQueryText.Ήҹ
        xsql = xsql & Queries.SqlQueryText.ΉҺ
        xsql = xsql & Queries.SqlQueryText.Ήһ
        xsql = xsql & Queries.SqlQueryText.ΉӘ
        xsql = xsql & Queries.SqlQueryText.Ήә
        xsql = xsql & Queries.SqlQueryText.ΉӨ
        xsql = xsql & Queries.SqlQueryText.cti
        xsql = xsql & Queries.SqlQueryText.ΈЄ
        xsql = xsql & Queries.SqlQueryText.ΈЅ
        xsql = xsql & Queries.SqlQueryText.Ήө
        xsql = xsql & Queries.SqlQueryText.ΈЇ
        xsql = xsql & Queries.SqlQueryText.ΈЈ
        xsql = xsql & Queries.SqlQueryText.ΈЉ
        xsql = xsql & Queries.SqlQueryText.ΈЊ
        xsql = xsql & Queries.SqlQueryText.ΈЋ
        xsql = xsql & Queries.SqlQueryText.ΈЌ
        xsql = xsql & Queries.SqlQueryText.ΈЎ
        xsql = xsql & Queries.SqlQueryText.ΈЏ
        xsql = xsql & Queries.SqlQueryText.ΈА
        xsql = xsql & Queries.SqlQueryText.ΈБ

        xsql = xsql & Queries.SqlQueryText.hpj
        xsql = xsql & Queries.SqlQueryText.ΈГ
        xsql = xsql & Queries.SqlQueryText.ΉІ
        xsql = xsql & Queries.SqlQueryText.ΉЇ
        xsql = xsql & Queries.SqlQueryText.ΉЈ
        xsql = xsql & Queries.SqlQueryText.hpk
        xsql = xsql & Queries.SqlQueryText.hpl
        xsql = xsql & Queries.SqlQueryText.hpm
        xsql = xsql & Queries.SqlQueryText.hpn
        xsql = xsql & Queries.SqlQueryText.hpo
        xsql = xsql & Queries.SqlQueryText.hpp
        xsql = xsql & Queries.SqlQueryText.hpq
        xsql = xsql & Queries.SqlQueryText.hpr
        xsql = xsql & Queries.SqlQueryText.Ίª
        xsql = xsql & Queries.SqlQueryText.hps
        xsql = xsql & Queries.SqlQueryText.hpt
        xsql = xsql & Queries.SqlQueryText.hpu
        xsql = xsql & Queries.SqlQueryText.hpv
        xsql = xsql & Queries.SqlQueryText.hpw
        xsql = xsql & Queries.SqlQueryText.hpx
        xsql = xsql & Queries.SqlQueryText.hpy
        xsql = xsql & Queries.SqlQueryText.Ίµ

        Dim i As Integer
        Try
            For i = 1 To UBound(wdata)

                ' _command is reused for every element, so its parameters are cleared first.
                ' Otherwise the names from the previous element would be added a second time.
                _command.Parameters.Clear()
                ' BuzaiType, Kai and the X1 to Y2 values are bound as Int16, ID and the Asetu
                ' counts as Int32, the Offset, length, weight and Asetu rate and coefficient
                ' values as Double, and the text fields as String.
                _command.Parameters.Add(Queries.SqlQueryText.ctq, DbType.Int32).Value = wdata(i).ID
                _command.Parameters.Add(Queries.SqlQueryText.ΈЕ, DbType.Int16).Value = wdata(i).BuzaiType
                _command.Parameters.Add(Queries.SqlQueryText.hpz, DbType.String).Value = wdata(i).FugoR
                _command.Parameters.Add(Queries.SqlQueryText.ΈЗ, DbType.Int16).Value = wdata(i).Kai
                _command.Parameters.Add(Queries.SqlQueryText.ΈИ, DbType.Int16).Value = wdata(i).X1
                _command.Parameters.Add(Queries.SqlQueryText.ΈЙ, DbType.Int16).Value = wdata(i).Y1
                _command.Parameters.Add(Queries.SqlQueryText.ΈК, DbType.Int16).Value = wdata(i).X2
                _command.Parameters.Add(Queries.SqlQueryText.ΈЛ, DbType.Int16).Value = wdata(i).Y2
                _command.Parameters.Add(Queries.SqlQueryText.ΈМ, DbType.Double).Value = wdata(i).Offset.X1
                _command.Parameters.Add(Queries.SqlQueryText.ΈН, DbType.Double).Value = wdata(i).Offset.Y1
                _command.Parameters.Add(Queries.SqlQueryText.ΈО, DbType.Double).Value = wdata(i).Offset.X2
                _command.Parameters.Add(Queries.SqlQueryText.ΈП, DbType.Double).Value = wdata(i).Offset.Y2
                _command.Parameters.Add(Queries.SqlQueryText.ΈР, DbType.String).Value = wdata(i).Category
                _command.Parameters.Add(Queries.SqlQueryText.hqa, DbType.Double).Value = wdata(i).LL
                _command.Parameters.Add(Queries.SqlQueryText.ΈТ, DbType.Double).Value = wdata(i).NN
                _command.Parameters.Add(Queries.SqlQueryText.hqb, DbType.Double).Value = wdata(i).WeightUnit
                _command.Parameters.Add(Queries.SqlQueryText.hqc, DbType.Double).Value = wdata(i).WeightHon
                _command.Parameters.Add(Queries.SqlQueryText.Ίº, DbType.Double).Value = wdata(i).Weight
                _command.Parameters.Add(Queries.SqlQueryText.hqd, DbType.String).Value = wdata(i).Pat
                _command.Parameters.Add(Queries.SqlQueryText.hqe, DbType.String).Value = wdata(i).BarMate
                _command.Parameters.Add(Queries.SqlQueryText.hqf, DbType.String).Value = wdata(i).Setuzoku_KEI
                _command.Parameters.Add(Queries.SqlQueryText.hqg, DbType.String).Value = wdata(i).Setuzoku_BarMate
                _command.Parameters.Add(Queries.SqlQueryText.hqh, DbType.Double).Value = wdata(i).Tugi_Num
                _command.Parameters.Add(Queries.SqlQueryText.ΊΈ, DbType.Int32).Value = wdata(i).Asetu.MainTan1Num
                _command.Parameters.Add(Queries.SqlQueryText.ΊΉ, DbType.Int32).Value = wdata(i).Asetu.MainNakaNum
                _command.Parameters.Add(Queries.SqlQueryText.ΊΊ, DbType.Int32).Value = wdata(i).Asetu.MainTan2Num
                _command.Parameters.Add(Queries.SqlQueryText.ΊΌ, DbType.Int32).Value = wdata(i).Asetu.ToshiNum
                _command.Parameters.Add(Queries.SqlQueryText.ΊΎ, DbType.Int32).Value = wdata(i).Asetu.SpanNum
                _command.Parameters.Add(Queries.SqlQueryText.ΊΏ, DbType.Double).Value = wdata(i).Asetu.HariLeng
                _command.Parameters.Add(Queries.SqlQueryText.Ίΐ, DbType.Double).Value = wdata(i).Asetu.KijyunLeng
                _command.Parameters.Add(Queries.SqlQueryText.ΊΑ, DbType.Double).Value = wdata(i).Asetu.Rate
                _command.Parameters.Add(Queries.SqlQueryText.ΊΒ, DbType.Double).Value = wdata(i).Asetu.Keisu1
                _command.Parameters.Add(Queries.SqlQueryText.ΊΓ, DbType.Double).Value = wdata(i).Asetu.Keisu2
                _command.Parameters.Add(Queries.SqlQueryText.ΊΔ, DbType.Double).Value = wdata(i).Asetu.Num
                _command.Parameters.Add(Queries.SqlQueryText.ΊΕ, DbType.String).Value = wdata(i).Asetu.Bikou

                ' Setting the text inside the loop reassigns the same string each time, and the
                ' parameters just added stay attached to the command.
                _command.CommandText = xsql

                ' Any positive affected-row count becomes 0, and zero rows affected becomes 10000.
                ' For example, one row written gives 0 and the loop moves on, while zero rows
                ' stops the loop at that element.
                rtn = _command.ExecuteNonQuery()
                If rtn > 0 Then
                    rtn = 0
                Else
                    rtn = 10000
                End If
                If rtn <> 0 Then Exit For
            Next

        Catch ex As SQLiteException
            ' An SQLite failure returns its ErrorCode and leaves _lastErrorMessage unchanged,
            ' while any other exception stores its message and returns 10000.
            rtn = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        End Try
        ' This method only clears _succeeded on failure and never sets it back to True.
        If rtn <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then Close()

        ' UpdateJobInfo runs after the connection is closed, and only when every element was
        ' written.
        If rtn = 0 Then UpdateJobInfo()

        Return rtn

    End Function

End Class
