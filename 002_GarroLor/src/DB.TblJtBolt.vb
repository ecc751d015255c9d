' Reads and writes rows of two lookup tables in an SQLite database held by the DB class,
' converting between result columns and FileFormat structure arrays. Every public method follows
' the same order: choose the database file, open the connection when AutoAccess is set, run its
' commands through the shared _command object, then close again. The arrays are 1-based; slot 0 is
' allocated but never filled. Results are returned as an Integer code (0 means no error), and any
' failure also clears the shared _succeeded flag.
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB


    ''' <summary>
    ''' Fills JTBOLTdata with the rows of the bolt table, optionally limited to rows matching
    ''' BuzaiType. The row count is read first to size the array, then the select fills one slot per
    ''' row, starting at slot 1.
    ''' </summary>
    Public Function ReadTblJtBolt(ByRef JTBOLTdata() As FileFormat.JTBOLTxStructure, Optional BuzaiType As String = "") As Integer
        Dim com2 As String
        Dim rc As Integer = 0
        Dim BoltBuz As String

        ' Resets the caller's array, so an early return leaves only the unused slot 0.
        ReDim JTBOLTdata(0)

        ' When no file is set, or the name lacks the expected marker text, falls back to
        ' BasicTool.TableFile.
        If DBname = "" Or Not DBname.Contains("K0205") Then
            DBname = BasicTool.TableFile
        End If

        ' With AutoAccess the connection is opened here, and every return path below closes it
        ' again.
        If AutoAccess Then
            Open()
        End If
        Dim cc As Integer
        Dim dr As SQLiteDataReader = Nothing

        If BuzaiType <> "" Then
            BoltBuz = "Ofneofswh" + BuzaiType.Replace("K000E", "K0207") + "K000E"
            'データのレコード数を読み込む
            cc = GetRecordNumber("K006b", BoltBuz)
            ' False converts to 0 in this Integer function, so the caller gets 0 and an array
            ' holding only slot 0.
            If cc < 1 Then
                If AutoAccess Then
                    Close()
                End If
                Return False
            End If
            ' ReDim Preserve to cc gives slots 0..cc; the loop creates a fresh structure in slots
            ' 1..cc.
            ReDim Preserve JTBOLTdata(cc)
            For i As Integer = 1 To cc
                JTBOLTdata(i) = New FileFormat.JTBOLTxStructure
            Next

            com2 = "K0467" + BuzaiType.Replace("K000E", "K0207") + "K000E"
        Else
            'データのレコード数を読み込む
            cc = GetRecordNumber("K006b", "")
            If cc < 1 Then
                If AutoAccess Then
                    Close()
                End If
                Return False
            End If
            ReDim Preserve JTBOLTdata(cc)
            For i As Integer = 1 To cc
                JTBOLTdata(i) = New FileFormat.JTBOLTxStructure
            Next
            ' Without a filter, the whole table is selected, matching the unfiltered count above.
            com2 = "Ofneofswr"
        End If
        Try
            'SELECTコマンドを実行する
            _command.CommandText = com2
            dr = _command.ExecuteReader()

            ' cc is reused as the index of the slot being filled.
            cc = 1

            'データを読み込む
            While True
                dr.Read()
                If Not dr.HasRows Then Exit While

                'FieldCountはフィールドの数（つまり、列の数）
                For j As Integer = 0 To dr.FieldCount - 1
                    '列が空かどうか調べる
                    If dr.IsDBNull(j) Then
                    Else
                        ' Fields are chosen by column name, so column order does not matter and
                        ' unknown columns are ignored. Null columns are skipped above and keep the
                        ' structure's default value.
                        Dim colName As String = dr.GetName(j)
                        Select Case colName
                            Case "K0069"
                                JTBOLTdata(cc).Buzai = CType(dr("K0069"), String)
                            Case "Ofneofswi"
                                JTBOLTdata(cc).Dtype = CType(dr("Ofneofswi"), Integer)
                            Case "K0208"
                                JTBOLTdata(cc).BoltM = CType(dr("K0208"), String)
                            Case "Ofneofswj"
                                JTBOLTdata(cc).BoltK100 = CType(dr("Ofneofswj"), Integer)
                            Case "Ofneofswk"
                                JTBOLTdata(cc).BoltK125 = CType(dr("Ofneofswk"), Integer)
                            Case "Ofneofswl"
                                JTBOLTdata(cc).BoltK150 = CType(dr("Ofneofswl"), Integer)
                            Case "Ofneofswm"
                                JTBOLTdata(cc).BoltK175 = CType(dr("Ofneofswm"), Integer)
                            Case "Ofneofswn"
                                JTBOLTdata(cc).BoltK200 = CType(dr("Ofneofswn"), Integer)
                            Case "Ofneofswo"
                                JTBOLTdata(cc).BoltK250 = CType(dr("Ofneofswo"), Integer)
                            Case "Ofneofswp"
                                JTBOLTdata(cc).BoltK300 = CType(dr("Ofneofswp"), Integer)
                            Case "Ofneofswq"
                                JTBOLTdata(cc).BoltK350 = CType(dr("Ofneofswq"), Integer)
                            Case "ihq"
                                JTBOLTdata(cc).BoltK400 = CType(dr("ihq"), Integer)
                            Case "ihr"
                                JTBOLTdata(cc).H34KEISAN = CType(dr("ihr"), Integer)
                            Case "ihs"
                                JTBOLTdata(cc).NotHaitiFag = CType(dr("ihs"), Boolean)

                        End Select
                    End If
                Next
                ' Moves to the next slot. For example, after two rows cc is 3.
                cc += 1
            End While

            ' cc still 1 means the loop exited before any row was stored, which is reported as
            ' code 10000.
            If cc < 2 Then
                rc = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            ' SQLite failures return the library's error code; other exceptions store their
            ' message and return 10000.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        Finally
            ' Closes the reader when an exception skipped the dr.Close above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If rc <> 0 Then
            ' A nonzero code only clears _succeeded; success never sets it back to True.
            _succeeded = False
        End If
        If AutoAccess Then
            Close()
        End If
        Return rc
    End Function
    '-------------------------------------------------------------------------------
    '　　機能：規定値データベース追加
    '　　戻値：成否
    '-------------------------------------------------------------------------------
    Private Function ExecuteUpdate(Optional TblName As String = "") As Boolean
        'データを書き込む
        Dim rtn As Boolean = True
        ' Runs one fixed write command. If ExecuteNonQuery reports a negative count, it deletes
        ' rows: the whole table when TblName is empty, otherwise only the rows matched by a
        ' condition built from TblName.
        Dim com3 As String

        ' The command text is assembled from fixed fragments in this order.
        com3 = "Ofnfofswr"
        com3 += "Ofnfofsws"
        com3 += "Ofnfofswt"
        com3 += "Ofnfofswu"
        com3 += "Ofnfofswv"
        com3 += "Ofnfofsww"
        com3 += "Ofnfofswx"
        com3 += "Ofnfofswy"
        com3 += "Ofnfofswz"
        com3 += "Ofnfofswa"
        com3 += "Ofnfofswb"
        com3 += "Ofnfofswc"
        com3 += "Ofnfofswd"
        com3 += "Ofnfofswe"
        com3 += "Ofnfofswf"


        Try
            _command.CommandText = com3

            If _command.ExecuteNonQuery() < 0 Then
                If TblName = "" Then
                    DeleteFrom("K006b")

                Else
                    ' Uses the same Replace on the name as ReadTblJtBolt uses on BuzaiType.
                    Dim tbname As String = "K004d" + TblName.Replace("K000E", "K0207") + "K000E"
                    DeleteWhere("K006b", tbname)

                End If
            End If
        Catch
            ' Any exception, including one thrown by the delete calls, makes the result False. No
            ' message is recorded.
            rtn = False
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Replaces the contents of the table named TblName with wdata(1..UBound). Each row is inserted
    ''' with its own set of parameters.
    ''' </summary>
    Public Function WriteTblCG400490520(ByVal wdata() As FileFormat.CG400490520xStructure, TblName As String) As Integer

        Dim com2 As String
        Dim rc As Integer = 0


        If DBname = "" Or Not DBname.Contains("K0205") Then
            DBname = BasicTool.TableFile
        End If
        If AutoAccess Then
            Open()
        End If
        ' The table is recreated before the input is checked, so a call with no rows still leaves
        ' an empty table and returns 0.
        RecreateTable(TblName)

        ' Nothing, or an array holding only slot 0, means there is nothing to insert.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return rc
        End If

        ' TblName goes directly into the command text; the row values are passed as parameters.
        com2 = "Ofnfofswg" + TblName + "Ofnfofswh"
        com2 += "Ofnfofsxa"
        com2 += "Ofnfofsxb"
        com2 += "Ofnfofsxc"
        com2 += "Ofnfofsxd"
        com2 += "Ofnfofsxe"
        com2 += "Ofnfofsxf"
        com2 += "Ofnfofsxg"
        com2 += "Ofnfofsxh"
        com2 += "Ofnfofsxi"
        com2 += "Ofnfofsxj"
        com2 += "Ofnfofsxk"
        com2 += "Ofnfofsxl"
        com2 += "Ofnfofsxm"
        com2 += "Ofnfofsxn"
        com2 += "Ofnfofsxo"
        com2 += "Ofnfofsxp"
        com2 += "Ofnfofsxq"
        com2 += "Ofnfofsxr"
        com2 += "Ofnfofsxs"
        com2 += "Ofnfofsxt"
        com2 += "Ofnfofsxu"
        com2 += "Ofnfofsxv"
        com2 += "Ofnfofsxw"
        com2 += "Ofnfofsxx"
        com2 += "Ofnfofsxy"
        com2 += "Ofnfofsxz"
        com2 += "Ofnfofsya"
        com2 += "Ofnfofsyb"
        com2 += "Ofnfofsyc"
        com2 += "Ofnfofsyd"
        com2 += "Ofnfofsye"
        com2 += "Ofnfofsyf"
        com2 += "Ofnfofsyg"
        com2 += "Ofnfofsyh"
        com2 += "Ofnfofsyi"
        com2 += "Ofnfofsyj"
        com2 += "Ofnfofsyk"
        com2 += "Ofnfofsyl"
        com2 += "Ofnfofsym"
        com2 += "Ofnfofsyn"
        com2 += "Ofnfofsyo"
        com2 += "Ofnfofsyp"
        com2 += "Ofnfofsyq"
        com2 += "Ofnfofsyr"
        com2 += "Ofnfofsys"

        Try

            ' Slot 0 is skipped, matching the 1-based arrays the read methods produce.
            For j As Integer = 1 To UBound(wdata)

                ' Parameters are cleared for each row, so values from the previous row never carry
                ' over.
                _command.Parameters.Clear()
                ' The loop index j is stored as the first value, giving rows 1, 2, 3 in array
                ' order.
                _command.Parameters.Add("Ofnfofsvn", DbType.Int16).Value = j
                _command.Parameters.Add("Ofnfofofqe", DbType.Double).Value = wdata(j).Height6
                _command.Parameters.Add("Oewfnqfea", DbType.Double).Value = wdata(j).Width3
                _command.Parameters.Add("Ofnfofsat", DbType.Double).Value = wdata(j).WebThickness
                _command.Parameters.Add("Ofnfofsza", DbType.Double).Value = wdata(j).FlangeThickness
                _command.Parameters.Add("Ofnfofszb", DbType.Int16).Value = wdata(j).BoltK
                _command.Parameters.Add("Ofnfofszc", DbType.Int16).Value = wdata(j).RowCount
                _command.Parameters.Add("Ofnfofszd", DbType.Int16).Value = wdata(j).ColumnCount
                _command.Parameters.Add("Ofnfofsze", DbType.Double).Value = wdata(j).EdgeDistance1
                _command.Parameters.Add("Ofnfofszf", DbType.Double).Value = wdata(j).EdgeDistance2
                _command.Parameters.Add("Ofnfofszg", DbType.Double).Value = wdata(j).OuterAnchorDepth
                _command.Parameters.Add("Ofnfofszh", DbType.Double).Value = wdata(j).OuterAnchorLength
                _command.Parameters.Add("Ofnfofszi", DbType.Double).Value = wdata(j).InnerAnchorDepth
                _command.Parameters.Add("Ofnfofszj", DbType.Double).Value = wdata(j).InnerAnchorHeight
                _command.Parameters.Add("Ofnfofszk", DbType.Int16).Value = wdata(j).WeldColumnCount
                _command.Parameters.Add("Ofnfofszl", DbType.Int16).Value = wdata(j).WeldRowCount
                _command.Parameters.Add("Ofnfofszm", DbType.Double).Value = wdata(j).PitchCount
                _command.Parameters.Add("Ofnfofszn", DbType.Double).Value = wdata(j).WeldA
                _command.Parameters.Add("Ofnfofszo", DbType.Double).Value = wdata(j).WeldHeight
                _command.Parameters.Add("Ofnfofszp", DbType.Double).Value = wdata(j).WeldLength
                _command.Parameters.Add("Ofnfofszq", DbType.Double).Value = wdata(j).FlangeKnee
                _command.Parameters.Add("Ofnfofszr", DbType.Double).Value = wdata(j).WebKnee

                'SQL文を設定する
                _command.CommandText = com2

                'レコードを追加する
                rc = _command.ExecuteNonQuery()
                ' A positive affected-row count becomes 0, so rc reflects only the last row
                ' inserted. An exception stops the loop, and rows already inserted stay in the
                ' table.
                If rc > 0 Then
                    rc = 0
                End If

            Next
        Catch ex As SQLiteException
            ' Error codes are mapped the same way as in the read methods.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        If rc <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then
            Close()
        End If
        Return rc
    End Function

    ''' <summary>
    ''' Reads all rows of the table named TblName into rdata(1..count). When the table has no rows,
    ''' rdata is set to the built-in default set for that name instead.
    ''' </summary>
    Public Function ReadTblCG400490520(ByRef rdata() As FileFormat.CG400490520xStructure, TblName As String) As Integer
        Dim com2 As String
        Dim rc As Integer = 0
        Dim cc As Integer


        ' The defaults are fetched before the database is touched. They are used only when the
        ' count is below 1, not when the read itself fails.
        Dim cgDefault() As FileFormat.CG400490520xStructure = DefaultDataSet.CG400490520x(TblName)
        ReDim rdata(0)
        If DBname = "" Or Not DBname.Contains("K0205") Then
            DBname = BasicTool.TableFile
        End If
        If AutoAccess Then
            Open()
        End If
        'データのレコード数を読み込む
        cc = GetRecordNumber(TblName, "")
        If cc < 1 Then
            If AutoAccess Then
                Close()
            End If
            ' The caller receives the default array, and False converts to a return value of 0.
            rdata = cgDefault
            Return False
        End If

        ' Same sizing as in ReadTblJtBolt: slots 0..cc exist and 1..cc get new structures.
        ReDim Preserve rdata(cc)
        For i As Integer = 1 To cc
            rdata(i) = New FileFormat.CG400490520xStructure
        Next

        ' Fixed prefix followed by the table name, with no filter.
        com2 = "OfnzfSsnd" + TblName
        Dim dr As SQLiteDataReader = Nothing
        Try
            'SELECTコマンドを実行する
            _command.CommandText = com2
            dr = _command.ExecuteReader()

            ' Rows are stored from slot 1 upward in the order the reader returns them.
            cc = 1

            'データを読み込む
            While True
                dr.Read()
                If Not dr.HasRows Then Exit While

                'FieldCountはフィールドの数（つまり、列の数）
                For j As Integer = 0 To dr.FieldCount - 1
                    '列が空かどうか調べる
                    If dr.IsDBNull(j) Then
                    Else
                        ' As in ReadTblJtBolt, null or unknown columns leave the default field
                        ' values.
                        Dim colName As String = dr.GetName(j)
                        Select Case colName
                            Case "K0088"
                                rdata(cc).Height6 = CType(dr("K0088"), Double)
                            Case "K0089"
                                rdata(cc).Width3 = CType(dr("K0089"), Double)
                            Case "K0090"
                                rdata(cc).WebThickness = CType(dr("K0090"), Double)
                            Case "K0091"
                                rdata(cc).FlangeThickness = CType(dr("K0091"), Double)
                            Case "K0001"
                                rdata(cc).BoltK = CType(dr("K0001"), Integer)

                            Case "ihw"
                                rdata(cc).RowCount = CType(dr("ihw"), Integer)
                            Case "ihx"
                                rdata(cc).ColumnCount = CType(dr("ihx"), Integer)

                            Case "ihy"
                                rdata(cc).EdgeDistance1 = CType(dr("ihy"), Double)
                            Case "ihz"
                                rdata(cc).EdgeDistance2 = CType(dr("ihz"), Double)

                            Case "ihC"
                                rdata(cc).OuterAnchorDepth = CType(dr("ihC"), Double)
                            Case "ihD"
                                rdata(cc).OuterAnchorLength = CType(dr("ihD"), Double)

                            Case "ihE"
                                rdata(cc).InnerAnchorDepth = CType(dr("ihE"), Double)
                            Case "ihF"
                                rdata(cc).InnerAnchorHeight = CType(dr("ihF"), Double)

                            Case "ihG"
                                rdata(cc).WeldColumnCount = CType(dr("ihG"), Integer)
                            Case "ihH"
                                rdata(cc).WeldRowCount = CType(dr("ihH"), Integer)

                            Case "ihI"
                                rdata(cc).PitchCount = CType(dr("ihI"), Double)

                            Case "ihJ"
                                rdata(cc).WeldA = CType(dr("ihJ"), Double)
                            Case "ihK"
                                rdata(cc).WeldHeight = CType(dr("ihK"), Double)
                            Case "ihL"
                                rdata(cc).WeldLength = CType(dr("ihL"), Double)

                            Case "ihM"
                                rdata(cc).FlangeKnee = CType(dr("ihM"), Double)

                            Case "ihN"
                                rdata(cc).WebKnee = CType(dr("ihN"), Double)

                        End Select
                    End If
                Next
                cc += 1
            End While


            ' No stored row gives code 10000, even though the count said the table had rows.
            If cc < 2 Then
                rc = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        Finally
            ' Makes sure the reader is closed on the exception path before the connection is
            ' closed below.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If rc <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then
            Close()
        End If
        Return rc
    End Function

End Class
