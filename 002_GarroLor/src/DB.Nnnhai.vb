' Writes arrays of FileFormat.NNNHAIxStructure records into an SQLite table and reads them back,
' through the _command object shared across the partial DB class. WriteNNNHAI first ensures the
' table through CreateTable5, then runs one parameterized statement per record. ReadNNNHAI sizes
' its result from a record count and fills it from any query's columns, matched by name. Both use
' 1-based arrays whose slot 0 holds no record, and open and close the connection themselves only
' when AutoAccess is True. Both return 0 on success, an SQLite error code, or 10000 for other
' failures, and clear _succeeded on any nonzero result.
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB


#Region "NNNHAI"
    ''' <summary>
    ''' 署名情報の書き込み 
    ''' </summary>
    Public Function WriteNNNHAI(ByVal wdata As FileFormat.NNNHAIxStructure()) As Integer

        Dim SelectCMD As String
        Dim Ret As Integer = 0

        ' When AutoAccess is True the method owns the connection for this call, so every exit path
        ' below closes it again, including the early return for empty input.
        If (Me.AutoAccess = True) Then Me.Open()

        ' The table is ensured before the empty-input check, so even a call with nothing to write
        ' runs the table statement; the Boolean result is discarded, so a creation failure is not
        ' reported here.
        Call Me.CreateTable5()

        ' レコードが存在しない場合
        If (wdata Is Nothing) OrElse (UBound(wdata) < 1) Then
            ' Index 0 is not treated as a record, so an array with upper bound 0 counts as empty
            ' and returns 0 without touching _succeeded or calling UpdateJobInfo.
            If (Me.AutoAccess = True) Then Me.Close()
            WriteNNNHAI = Ret
            Exit Function
        End If

        ' The statement is the concatenation of SqlQueryText fragments in this fixed order; the
        ' parameter names bound in the loop must match the names used in this text, so adding a
        ' column means changing both lists together.
        SelectCMD = SqlQueryText.νЭ()
        SelectCMD &= SqlQueryText.θо()
        SelectCMD &= SqlQueryText.θр()
        SelectCMD &= SqlQueryText.Έτ()
        SelectCMD &= SqlQueryText.ιЅ()
        SelectCMD &= SqlQueryText.θс()
        SelectCMD &= SqlQueryText.θт()
        SelectCMD &= SqlQueryText.θу()
        SelectCMD &= SqlQueryText.ιЃ()
        SelectCMD &= SqlQueryText.θљ()
        SelectCMD &= SqlQueryText.ιЄ()
        SelectCMD &= SqlQueryText.θј()
        SelectCMD &= SqlQueryText.νΟ()
        SelectCMD &= SqlQueryText.θњ()
        SelectCMD &= SqlQueryText.θћ()
        SelectCMD &= SqlQueryText.θќ()
        SelectCMD &= SqlQueryText.θў()
        SelectCMD &= SqlQueryText.θџ()
        SelectCMD &= SqlQueryText.θҐ()
        SelectCMD &= SqlQueryText.κΔ()
        SelectCMD &= SqlQueryText.κΕ()
        SelectCMD &= SqlQueryText.κΖ()
        SelectCMD &= SqlQueryText.κΗ()
        SelectCMD &= SqlQueryText.κΘ()
        SelectCMD &= SqlQueryText.κΙ()
        SelectCMD &= SqlQueryText.Ϋζ()
        SelectCMD &= SqlQueryText.kem()
        SelectCMD &= SqlQueryText.cti()
        SelectCMD &= SqlQueryText.θч()
        SelectCMD &= SqlQueryText.kef()
        SelectCMD &= SqlQueryText.ΈІ()
        SelectCMD &= SqlQueryText.ιЪ()
        SelectCMD &= SqlQueryText.θш()
        SelectCMD &= SqlQueryText.θщ()
        SelectCMD &= SqlQueryText.θъ()
        SelectCMD &= SqlQueryText.ιШ()
        SelectCMD &= SqlQueryText.θҝ()
        SelectCMD &= SqlQueryText.ιЩ()
        SelectCMD &= SqlQueryText.θҜ()
        SelectCMD &= SqlQueryText.νθ()
        SelectCMD &= SqlQueryText.θҢ()
        SelectCMD &= SqlQueryText.θң()
        SelectCMD &= SqlQueryText.θҮ()
        SelectCMD &= SqlQueryText.θү()
        SelectCMD &= SqlQueryText.θҰ()
        SelectCMD &= SqlQueryText.θұ()
        SelectCMD &= SqlQueryText.κΨ()
        SelectCMD &= SqlQueryText.κΩ()
        SelectCMD &= SqlQueryText.κΪ()
        SelectCMD &= SqlQueryText.κΫ()
        SelectCMD &= SqlQueryText.κά()
        SelectCMD &= SqlQueryText.κέ()
        SelectCMD &= SqlQueryText.Ϋψ()
        SelectCMD &= SqlQueryText.μж()

        Try

            ' Records run from index 1 through UBound, and each pass reuses the shared _command,
            ' so its parameter collection is cleared first to drop the previous record's values.
            For i As Integer = 1 To UBound(wdata)

                ' パラメータの初期化
                _command.Parameters.Clear()

                ' Each field is bound with an explicit DbType, and the nested Offset, Thickness
                ' and FugoPos members are flattened into separate scalar parameters.
                _command.Parameters.Add(SqlQueryText.θь(), DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(SqlQueryText.θю(), DbType.Int32).Value = wdata(i).NodeID
                _command.Parameters.Add(SqlQueryText.ΈЖ(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(SqlQueryText.ιё(), DbType.Double).Value = wdata(i).Angle

                _command.Parameters.Add(SqlQueryText.θя(), DbType.Double).Value = wdata(i).Offset.X
                _command.Parameters.Add(SqlQueryText.θё(), DbType.Double).Value = wdata(i).Offset.Y
                _command.Parameters.Add(SqlQueryText.θђ(), DbType.Double).Value = wdata(i).Offset.Z

                _command.Parameters.Add(SqlQueryText.ιь(), DbType.Double).Value = wdata(i).Thickness.LW
                _command.Parameters.Add(SqlQueryText.θӨ(), DbType.Double).Value = wdata(i).Thickness.DW
                _command.Parameters.Add(SqlQueryText.ιэ(), DbType.Double).Value = wdata(i).Thickness.RW
                _command.Parameters.Add(SqlQueryText.θә(), DbType.Double).Value = wdata(i).Thickness.UW
                _command.Parameters.Add(SqlQueryText.νЂ(), DbType.Double).Value = wdata(i).Thickness.MW

                _command.Parameters.Add(SqlQueryText.θө(), DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(SqlQueryText.jet(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(SqlQueryText.jeu(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos

                _command.Parameters.Add(SqlQueryText.jev(), DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(SqlQueryText.jew(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(SqlQueryText.jex(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos

                _command.Parameters.Add(SqlQueryText.κκ(), DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(SqlQueryText.κλ(), DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(SqlQueryText.κμ(), DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos

                _command.Parameters.Add(SqlQueryText.κν(), DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(SqlQueryText.κξ(), DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(SqlQueryText.κο(), DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos

                _command.Parameters.Add(SqlQueryText.ΫЌ(), DbType.String).Value = wdata(i).GUID
                _command.Parameters.Add(SqlQueryText.μч(), DbType.Int16).Value = wdata(i).AutoFlagB


                _command.CommandText = SelectCMD
                ' ExecuteNonQuery returns the affected row count: a positive count maps to 0, zero
                ' rows maps to 10000, and a negative value is left unchanged and therefore counts
                ' as failure.
                Ret = _command.ExecuteNonQuery()

                If Ret > 0 Then
                    Ret = 0
                ElseIf Ret = 0 Then
                    ' Ret is overwritten on each pass, so after the loop it reflects only the last
                    ' record executed; for example, if record 2 of 3 affects no rows but record 3
                    ' affects one, the result is 0.
                    Ret = 10000
                End If

            Next
        Catch ex As SQLiteException
            ' An SQLite failure returns the provider's error code, while any other exception
            ' stores its message and returns 10000; either one ends the loop, so later records are
            ' not executed.
            Ret = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            Ret = 10000
        End Try
        If Ret <> 0 Then Me._succeeded = False
        If (Me.AutoAccess = True) Then Me.Close()
        ' UpdateJobInfo runs only after a write that ended with 0, and after the connection has
        ' already been closed when AutoAccess is True.
        If Ret = 0 Then UpdateJobInfo()
        WriteNNNHAI = Ret

    End Function

    ''' <summary>
    ''' 署名情報の読み込み
    ''' </summary>
    Public Function ReadNNNHAI(ByRef rdatas As FileFormat.NNNHAIxStructure(),
              Optional whereinfo As String = "SELECT * FROM NNNHAI") As Integer

        Dim MySelectCMD As String
        Dim SelectDATA As SQLiteDataReader = Nothing
        Dim Ret As Integer = 0

        ' The output array is reset first, so even an early return hands the caller an array with
        ' upper bound 0.
        ReDim rdatas(0)

        ' データベースオープン
        If (Me.AutoAccess = True) Then Me.Open()

        ' レコードがない場合は終了
        Dim MaxID As Integer = Me.GetRecordNumber(SqlQueryText.ane(), "")
        ' The count comes from GetRecordNumber for the table key in SqlQueryText.ane(); a count
        ' below 1 returns 0, not a failure code.
        If MaxID < 1 Then
            If (Me.AutoAccess = True) Then Me.Close()
            ReadNNNHAI = 0
            Exit Function
        End If

        ' Slots 1 to MaxID are created in advance so that fields can be assigned member by member
        ' while reading.
        ReDim rdatas(MaxID)

        For k As Integer = 1 To MaxID
            rdatas(k) = New FileFormat.NNNHAIxStructure()
        Next

        ' whereinfo is run as the complete SQL statement, not as a clause, so callers pass a full
        ' SELECT whose rows fit within the count taken above.
        MySelectCMD = whereinfo

        Try
            _command.CommandText = MySelectCMD

            ' 読み込み実行
            SelectDATA = _command.ExecuteReader()

            ' MaxID is reused as the next slot to fill, starting at 1, and ends one past the last
            ' row read.
            MaxID = 1

            Do While True

                ' データが存在しない場合
                If SelectDATA.Read() = False Then
                    Exit Do
                End If

                ' データの読み込み 
                For i As Integer = 0 To SelectDATA.FieldCount - 1
                    ' NULL columns are skipped, so the matching member keeps whatever the freshly
                    ' created structure holds.
                    If SelectDATA.IsDBNull(i) = False Then
                        Dim ptn As String = SelectDATA.GetName(i)


                        ' Columns are matched by name, so the query may return them in any order
                        ' or omit some, and names not listed here are ignored.
                        Select Case ptn
                            Case SqlQueryText.θа()
                                rdatas(MaxID).GID = CType((SelectDATA.Item(SqlQueryText.θа())), Integer)
                            Case SqlQueryText.θЫ()
                                rdatas(MaxID).NodeID = CType((SelectDATA.Item(SqlQueryText.θЫ())), Integer)
                            Case SqlQueryText.Έδ()
                                rdatas(MaxID).Fugo = CType((SelectDATA.Item(SqlQueryText.Έδ())), String)
                            Case SqlQueryText.ιτ()
                                rdatas(MaxID).Angle = CType((SelectDATA.Item(SqlQueryText.ιτ())), Double)

                            Case SqlQueryText.θЬ()
                                rdatas(MaxID).Offset.X = CType((SelectDATA.Item(SqlQueryText.θЬ())), Double)
                                ' Reading Offset.X or Offset.Y also copies the value into Yori and
                                ' sets its Fx or Fy flag to SqlQueryText.vw(); Offset.Z has no
                                ' such counterpart.
                                rdatas(MaxID).Yori.Fx = SqlQueryText.vw()
                                rdatas(MaxID).Yori.X = rdatas(MaxID).Offset.X
                            Case SqlQueryText.θЭ()
                                rdatas(MaxID).Offset.Y = CType((SelectDATA.Item(SqlQueryText.θЭ())), Double)
                                rdatas(MaxID).Yori.Fy = SqlQueryText.vw()
                                rdatas(MaxID).Yori.Y = rdatas(MaxID).Offset.Y
                            Case SqlQueryText.θЮ()
                                rdatas(MaxID).Offset.Z = CType((SelectDATA.Item(SqlQueryText.θЮ())), Double)

                            Case SqlQueryText.ις()
                                rdatas(MaxID).Thickness.LW = CType((SelectDATA.Item(SqlQueryText.ις())), Double)
                            Case SqlQueryText.θе()
                                rdatas(MaxID).Thickness.DW = CType((SelectDATA.Item(SqlQueryText.θе())), Double)
                            Case SqlQueryText.ισ()
                                rdatas(MaxID).Thickness.RW = CType((SelectDATA.Item(SqlQueryText.ισ())), Double)
                            Case SqlQueryText.θд()
                                rdatas(MaxID).Thickness.UW = CType((SelectDATA.Item(SqlQueryText.θд())), Double)
                            Case SqlQueryText.νº()
                                rdatas(MaxID).Thickness.MW = CType((SelectDATA.Item(SqlQueryText.νº())), Double)

                            Case SqlQueryText.θж()
                                rdatas(MaxID).FugoPos.FuseU.Flag = CType((SelectDATA.Item(SqlQueryText.θж())), String)
                            Case SqlQueryText.θз()
                                rdatas(MaxID).FugoPos.FuseU.Xpos = CType((SelectDATA.Item(SqlQueryText.θз())), Double)
                            Case SqlQueryText.θи()
                                rdatas(MaxID).FugoPos.FuseU.Ypos = CType((SelectDATA.Item(SqlQueryText.θи())), Double)

                            Case SqlQueryText.θй()
                                rdatas(MaxID).FugoPos.FuseD.Flag = CType((SelectDATA.Item(SqlQueryText.θй())), String)
                            Case SqlQueryText.θк()
                                rdatas(MaxID).FugoPos.FuseD.Xpos = CType((SelectDATA.Item(SqlQueryText.θк())), Double)
                            Case SqlQueryText.θл()
                                rdatas(MaxID).FugoPos.FuseD.Ypos = CType((SelectDATA.Item(SqlQueryText.θл())), Double)

                            Case SqlQueryText.θм()
                                rdatas(MaxID).FugoPos.JikuX.Flag = CType((SelectDATA.Item(SqlQueryText.θм())), String)
                            Case SqlQueryText.κº()
                                rdatas(MaxID).FugoPos.JikuX.Xpos = CType((SelectDATA.Item(SqlQueryText.κº())), Double)
                            Case SqlQueryText.jgm()
                                rdatas(MaxID).FugoPos.JikuX.Ypos = CType((SelectDATA.Item(SqlQueryText.jgm())), Double)

                            Case SqlQueryText.jgn()
                                rdatas(MaxID).FugoPos.JikuY.Flag = CType((SelectDATA.Item(SqlQueryText.jgn())), String)
                            Case SqlQueryText.jgo()
                                rdatas(MaxID).FugoPos.JikuY.Xpos = CType((SelectDATA.Item(SqlQueryText.jgo())), Double)
                            Case SqlQueryText.jgp()
                                rdatas(MaxID).FugoPos.JikuY.Ypos = CType((SelectDATA.Item(SqlQueryText.jgp())), Double)

                            Case SqlQueryText.ΫΣ()
                                rdatas(MaxID).GUID = CType((SelectDATA.Item(SqlQueryText.ΫΣ())), String)

                            Case SqlQueryText.μЗ()
                                rdatas(MaxID).AutoFlagB = CType((SelectDATA.Item(SqlQueryText.μЗ())), Integer)

                        End Select

                    End If
                Next i

                ' If the query yields more rows than the count, the next slot lies beyond the
                ' array, and the resulting exception is caught by the generic handler, returning
                ' 10000.
                MaxID = MaxID + 1
            Loop

            SelectDATA.Close()

            ' MaxID still equal to 1 means the reader produced no rows although the count was
            ' positive; this returns 10000 and leaves the array at its full pre-sized length.
            If MaxID < 2 Then
                Ret = 10000
            Else
                ' The array is trimmed to the rows actually read; with a count of 5 and a query
                ' returning 3 rows, MaxID ends at 4 and the upper bound becomes 3.
                ReDim Preserve rdatas(MaxID - 1)
            End If

        Catch ex As SQLiteException
            Ret = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            Ret = 10000
        Finally
            ' This closes the reader when an exception skipped the explicit Close, so the shared
            ' command is not left with an open reader.
            If SelectDATA IsNot Nothing AndAlso Not SelectDATA.IsClosed Then SelectDATA.Close()
        End Try
        If Ret <> 0 Then Me._succeeded = False
        If (Me.AutoAccess = True) Then Me.Close()
        ReadNNNHAI = Ret

    End Function

    ''' <summary>
    ''' 署名テーブルの作成
    ''' </summary>
    Private Function CreateTable5() As Boolean

        ' Stays True unless building or running the table statement throws.
        Dim Ret As Boolean = True
        Dim MyCMD As String

        ' The table definition is built from SqlQueryText fragments in fixed order, and its
        ' columns must stay consistent with the names bound in WriteNNNHAI and matched in
        ' ReadNNNHAI.
        MyCMD = SqlQueryText.νЬ()
        MyCMD &= SqlQueryText.κσ()
        MyCMD &= SqlQueryText.κд()
        MyCMD &= SqlQueryText.ΈΥ()
        MyCMD &= SqlQueryText.jfo()
        MyCMD &= SqlQueryText.θЋ()
        MyCMD &= SqlQueryText.θЌ()
        MyCMD &= SqlQueryText.θЎ()
        MyCMD &= SqlQueryText.jfj()
        MyCMD &= SqlQueryText.jfk()
        MyCMD &= SqlQueryText.jfl()
        MyCMD &= SqlQueryText.jfm()
        MyCMD &= SqlQueryText.μӨ()
        MyCMD &= SqlQueryText.θЙ()
        MyCMD &= SqlQueryText.θК()
        MyCMD &= SqlQueryText.θЛ()
        MyCMD &= SqlQueryText.θМ()
        MyCMD &= SqlQueryText.θН()
        MyCMD &= SqlQueryText.θО()
        MyCMD &= SqlQueryText.ιә()
        MyCMD &= SqlQueryText.ιӨ()
        MyCMD &= SqlQueryText.ιө()
        MyCMD &= SqlQueryText.jfs()
        MyCMD &= SqlQueryText.jft()
        MyCMD &= SqlQueryText.jfu()
        MyCMD &= SqlQueryText.jfq()
        MyCMD &= SqlQueryText.μІ()

        Try
            _command.CommandText = MyCMD
            ' A negative result triggers DeleteFrom with the same table key that ReadNNNHAI passes
            ' to GetRecordNumber; a zero or positive result leaves existing rows in place.
            If _command.ExecuteNonQuery() < 0 Then
                Call Me.DeleteFrom(SqlQueryText.ane())
            End If
        Catch ex As Exception
            ' Any exception, including one raised by DeleteFrom, is swallowed here and reported
            ' only through the False result.
            Ret = False

        End Try

        CreateTable5 = Ret

    End Function

#End Region
End Class
