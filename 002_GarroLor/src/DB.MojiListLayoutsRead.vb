' Reads per-page layout settings from the SQLite database into four layout structures, one private
' function per structure, all part of the partial DB class. Every function follows the same path:
' reset the ByRef structure, pick the Tate or Yoko column list by isTateType, build a SELECT for
' the given page, run it on the shared _command, and copy each non-null column of the first row
' into the matching structure member. They report through an Integer status instead of throwing: 0
' when a row was copied, 10000 when no row exists or a non-SQLite error occurred, and the SQLite
' error code for a SQLiteException. Because _command is shared with the rest of DB, each function
' overwrites its CommandText and closes its reader before returning.
Option Explicit On

Imports System.Data.SQLite
Imports FileFormat

Partial Public Class DB
#Region "VAR"


    ''' <summary>
    ''' Fills outPutStruct with the Ggg layout for PageNumber and returns the status code. Callers
    ''' should test the result before using the structure: on a non-zero result it may be empty or
    ''' only partly filled, because members are assigned one at a time as columns are read.
    ''' </summary>
    Private Function ReadGggxLayout(ByVal PageNumber As Integer, ByRef outPutStruct As EstMojiListGGGxStructure,
                                    ByVal isTateType As Boolean) As Integer

        Dim r As Integer = 0
        Dim SQLstr As String
        Dim SQLend As String
        Dim DR As SQLiteDataReader = Nothing
        Dim ExecFlg As Boolean
        Dim ColumnsName As String

        ' ExecFlg becomes True only after a row was found and walked; it is what turns an empty
        ' result into status 10000.
        ExecFlg = False

        ' The structure is replaced before anything else, so values from a previous call never
        ' survive; members whose columns are absent or null keep the values the new structure
        ' starts with.
        outPutStruct = New EstMojiListGGGxStructure

        ' isTateType only changes which column list is selected; the copying loop below serves
        ' both lists, since it matches by column name and ignores names it has no Case for.
        If isTateType Then
            ColumnsName = Queries.ColumnNames.GggTateColumns()
        Else
            ColumnsName = Queries.ColumnNames.GggYokoColumns()
        End If
        ' PageNumber is an Integer, so it is appended as decimal digits; for PageNumber = 3 the
        ' query is SelectPrefix, then the column list, then PageCondition followed by the digit 3.
        SQLend = Queries.ColumnNames.PageCondition & PageNumber
        SQLstr = Queries.ColumnNames.SelectPrefix & ColumnsName & SQLend
        Try
            _command.CommandText = SQLstr
            DR = _command.ExecuteReader()
            ' The result of Read is not checked; HasRows decides instead, and when the query
            ' returns rows the reader now sits on the first one, so any further rows for the same
            ' page are ignored.
            DR.Read()

            If DR.HasRows Then

                ' Walks the columns actually returned rather than a fixed list, so the Select Case
                ' must name every column the Tate and Yoko lists can contain; a column with no
                ' matching Case is skipped silently.
                For i As Integer = 0 To DR.FieldCount - 1
                    ' Null columns are skipped so the starting value of the member stays in place
                    ' instead of a DBNull being converted to the member's type.
                    If DR.IsDBNull(i) = False Then
                        Select Case DR.GetName(i)
                            Case Queries.ColumnNames.TitleGGG
                                ' DR.Item returns an Object that is converted implicitly to the
                                ' member's type; a value that cannot be converted throws, lands in
                                ' the general Catch and gives status 10000, with members assigned
                                ' before it left set.
                                outPutStruct.TitleGGG = DR.Item(Queries.ColumnNames.TitleGGG)
                            Case Queries.ColumnNames.TitleCGG
                                outPutStruct.TitleCGG = DR.Item(Queries.ColumnNames.TitleCGG)
                            Case Queries.ColumnNames.TitleBBB
                                outPutStruct.TitleBBB = DR.Item(Queries.ColumnNames.TitleBBB)
                            Case Queries.ColumnNames.TitleCBB
                                outPutStruct.TitleCBB = DR.Item(Queries.ColumnNames.TitleCBB)
                            Case Queries.ColumnNames.LayoutMode
                                outPutStruct.LayoutMode = DR.Item(Queries.ColumnNames.LayoutMode)
                            Case Queries.ColumnNames.Waku1DanRow
                                outPutStruct.Waku1DanRow = DR.Item(Queries.ColumnNames.Waku1DanRow)
                            Case Queries.ColumnNames.Waku1Width1
                                outPutStruct.Waku1Width1 = DR.Item(Queries.ColumnNames.Waku1Width1)
                            Case Queries.ColumnNames.Waku1Width2
                                outPutStruct.Waku1Width2 = DR.Item(Queries.ColumnNames.Waku1Width2)
                            Case Queries.ColumnNames.Waku1Height1
                                outPutStruct.Waku1Height1 = DR.Item(Queries.ColumnNames.Waku1Height1)
                            Case Queries.ColumnNames.Waku1Height2
                                outPutStruct.Waku1Height2 = DR.Item(Queries.ColumnNames.Waku1Height2)
                            Case Queries.ColumnNames.Waku2Yobi
                                outPutStruct.Waku2Yobi = DR.Item(Queries.ColumnNames.Waku2Yobi)
                            Case Queries.ColumnNames.Waku2Bikou
                                outPutStruct.Waku2Bikou = DR.Item(Queries.ColumnNames.Waku2Bikou)
                            Case Queries.ColumnNames.Waku2Width1
                                outPutStruct.Waku2Width1 = DR.Item(Queries.ColumnNames.Waku2Width1)
                            Case Queries.ColumnNames.Waku2Width2
                                outPutStruct.Waku2Width2 = DR.Item(Queries.ColumnNames.Waku2Width2)
                            Case Queries.ColumnNames.Waku2Width3
                                outPutStruct.Waku2Width3 = DR.Item(Queries.ColumnNames.Waku2Width3)
                            Case Queries.ColumnNames.Waku2Width4
                                outPutStruct.Waku2Width4 = DR.Item(Queries.ColumnNames.Waku2Width4)
                            Case Queries.ColumnNames.Waku2Width5
                                outPutStruct.Waku2Width5 = DR.Item(Queries.ColumnNames.Waku2Width5)
                            Case Queries.ColumnNames.Waku2Height1
                                outPutStruct.Waku2Height1 = DR.Item(Queries.ColumnNames.Waku2Height1)
                            Case Queries.ColumnNames.Waku2Height2
                                outPutStruct.Waku2Height2 = DR.Item(Queries.ColumnNames.Waku2Height2)
                        End Select
                    End If
                Next
                ' Set after the loop even when every column was null, so a page row with no usable
                ' values still counts as success.
                ExecFlg = True

            End If
            ' Closed here on the normal path so the shared command is released as soon as the row
            ' is copied; Finally repeats the close for paths where an exception skips this line.
            DR.Close()

            ' Reaching here with ExecFlg False means the query ran but returned no row for the
            ' page.
            If ExecFlg = False Then
                r = 10000 'ケース：[登録された値がない]
            End If

        Catch ex As SQLiteException
            ' The SQLite error code is passed through unchanged and _lastErrorMessage is not
            ' touched, so callers tell this case apart from 10000 only by the value.
            r = ex.ErrorCode
        Catch ex As Exception
            ' Only this branch records a message; after a no-row result _lastErrorMessage still
            ' holds whatever an earlier failure left there.
            _lastErrorMessage = ex.Message
            r = 10000
        Finally
            ' DR is still Nothing when ExecuteReader itself threw, hence the check.
            If DR IsNot Nothing Then DR.Close()
        End Try

        Return r

    End Function

    ''' <summary>
    ''' Same flow as ReadGggxLayout, for the Bra structure: five members, Title with two widths and
    ''' two heights, are copied from the Bra Tate or Yoko column list.
    ''' </summary>
    Private Function ReadBraxLayout(ByVal PageNumber As Integer, ByRef outPutStruct As EstMojiListBRAxStructure,
                                    ByVal isTateType As Boolean) As Integer

        Dim r As Integer = 0
        Dim SQLstr As String
        Dim SQLend As String
        Dim DR As SQLiteDataReader = Nothing
        Dim ExecFlg As Boolean
        Dim ColumnsName As String

        ExecFlg = False

        ' Reset before the query so a failed or empty read leaves starting values, not the
        ' previous page's.
        outPutStruct = New EstMojiListBRAxStructure

        If isTateType Then
            ColumnsName = Queries.ColumnNames.BraTateColumns()
        Else
            ColumnsName = Queries.ColumnNames.BraYokoColumns()
        End If
        SQLend = Queries.ColumnNames.PageCondition & PageNumber
        SQLstr = Queries.ColumnNames.SelectPrefix & ColumnsName & SQLend
        Try
            _command.CommandText = SQLstr
            DR = _command.ExecuteReader()
            DR.Read()

            ' No row for the page leaves ExecFlg False and yields 10000 below, with the structure
            ' untouched since it was created.
            If DR.HasRows Then

                For i As Integer = 0 To DR.FieldCount - 1
                    If DR.IsDBNull(i) = False Then
                        Select Case DR.GetName(i)
                            ' Title and the Waku column names are shared with the Www and Bww
                            ' readers, so one ColumnNames constant feeds all three; changing it
                            ' affects every reader that matches on it.
                            Case Queries.ColumnNames.Title
                                outPutStruct.Title = DR.Item(Queries.ColumnNames.Title)
                            Case Queries.ColumnNames.WakuWidth1
                                outPutStruct.WakuWidth1 = DR.Item(Queries.ColumnNames.WakuWidth1)
                            Case Queries.ColumnNames.WakuWidth2
                                outPutStruct.WakuWidth2 = DR.Item(Queries.ColumnNames.WakuWidth2)
                            Case Queries.ColumnNames.WakuHeight1
                                outPutStruct.WakuHeight1 = DR.Item(Queries.ColumnNames.WakuHeight1)
                            Case Queries.ColumnNames.WakuHeight2
                                outPutStruct.WakuHeight2 = DR.Item(Queries.ColumnNames.WakuHeight2)
                        End Select
                    End If
                Next
                ExecFlg = True

            End If
            DR.Close()

            If ExecFlg = False Then
                r = 10000 'ケース：[登録された値がない]
            End If

        Catch ex As SQLiteException
            ' As in the Ggg reader, SQLite failures return their own error code rather than 10000.
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        Finally
            If DR IsNot Nothing Then DR.Close()
        End Try

        Return r

    End Function

    Private Function ReadWwwLayout(ByVal PageNumber As Integer, ByRef outPutStruct As EstMojiListWWWxStructure,
                                   ByVal isTateType As Boolean) As Integer

        Dim r As Integer = 0
        Dim SQLstr As String
        Dim SQLend As String
        Dim DR As SQLiteDataReader = Nothing
        Dim ExecFlg As Boolean
        Dim ColumnsName As String

        ExecFlg = False

        outPutStruct = New EstMojiListWWWxStructure

        ' The Www Tate and Yoko lists may hold different subsets of these columns; whichever is
        ' chosen, only the names it returns are copied.
        If isTateType Then
            ColumnsName = Queries.ColumnNames.WwwTateColumns()
        Else
            ColumnsName = Queries.ColumnNames.WwwYokoColumns()
        End If
        SQLend = Queries.ColumnNames.PageCondition & PageNumber
        SQLstr = Queries.ColumnNames.SelectPrefix & ColumnsName & SQLend
        Try
            _command.CommandText = SQLstr
            DR = _command.ExecuteReader()
            DR.Read()

            If DR.HasRows Then

                For i As Integer = 0 To DR.FieldCount - 1
                    If DR.IsDBNull(i) = False Then
                        Select Case DR.GetName(i)
                            Case Queries.ColumnNames.Title
                                outPutStruct.Title = DR.Item(Queries.ColumnNames.Title)
                            ' Each Rows value and its OnOff flag are separate columns, so either
                            ' can be null and keep its starting value while the other is set.
                            Case Queries.ColumnNames.RowsO
                                outPutStruct.RowsO = DR.Item(Queries.ColumnNames.RowsO)
                            Case Queries.ColumnNames.OnOffO
                                outPutStruct.OnOffO = DR.Item(Queries.ColumnNames.OnOffO)
                            Case Queries.ColumnNames.RowsI
                                outPutStruct.RowsI = DR.Item(Queries.ColumnNames.RowsI)
                            Case Queries.ColumnNames.OnOffI
                                outPutStruct.OnOffI = DR.Item(Queries.ColumnNames.OnOffI)
                            Case Queries.ColumnNames.RowsB
                                outPutStruct.RowsB = DR.Item(Queries.ColumnNames.RowsB)
                            Case Queries.ColumnNames.OnOffB
                                outPutStruct.OnOffB = DR.Item(Queries.ColumnNames.OnOffB)
                            Case Queries.ColumnNames.WakuWidth1
                                outPutStruct.WakuWidth1 = DR.Item(Queries.ColumnNames.WakuWidth1)
                            Case Queries.ColumnNames.WakuWidth2
                                outPutStruct.WakuWidth2 = DR.Item(Queries.ColumnNames.WakuWidth2)
                            Case Queries.ColumnNames.WakuWidth3
                                outPutStruct.WakuWidth3 = DR.Item(Queries.ColumnNames.WakuWidth3)
                            Case Queries.ColumnNames.WakuWidth4
                                outPutStruct.WakuWidth4 = DR.Item(Queries.ColumnNames.WakuWidth4)
                            Case Queries.ColumnNames.WakuWidth5
                                outPutStruct.WakuWidth5 = DR.Item(Queries.ColumnNames.WakuWidth5)
                            Case Queries.ColumnNames.WakuWidth6
                                outPutStruct.WakuWidth6 = DR.Item(Queries.ColumnNames.WakuWidth6)
                            Case Queries.ColumnNames.WakuWidth7
                                outPutStruct.WakuWidth7 = DR.Item(Queries.ColumnNames.WakuWidth7)
                            Case Queries.ColumnNames.WakuWidth8
                                outPutStruct.WakuWidth8 = DR.Item(Queries.ColumnNames.WakuWidth8)
                            Case Queries.ColumnNames.WakuWidth9
                                outPutStruct.WakuWidth9 = DR.Item(Queries.ColumnNames.WakuWidth9)
                            Case Queries.ColumnNames.WakuHeight1
                                outPutStruct.WakuHeight1 = DR.Item(Queries.ColumnNames.WakuHeight1)
                            Case Queries.ColumnNames.WakuHeight2
                                outPutStruct.WakuHeight2 = DR.Item(Queries.ColumnNames.WakuHeight2)
                        End Select
                    End If
                Next
                ExecFlg = True

            End If
            DR.Close()

            ' A status of 0 therefore means one row was found, not that every member was filled.
            If ExecFlg = False Then
                r = 10000 'ケース：[登録された値がない]
            End If

        Catch ex As SQLiteException
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' This 10000 is the same value as the no-row case; _lastErrorMessage is the only trace
            ' that an exception occurred.
            r = 10000
        Finally
            If DR IsNot Nothing Then DR.Close()
        End Try

        Return r

    End Function

    ''' <summary>
    ''' Reads the Bww layout: the Www column set without the Rows and OnOff pairs, so Title, nine
    ''' widths and two heights, with the same status codes.
    ''' </summary>
    Private Function ReadBwwLayout(ByVal PageNumber As Integer, ByRef outPutStruct As EstMojiListBWWxStructure,
                                   ByVal isTateType As Boolean) As Integer

        Dim r As Integer = 0
        Dim SQLstr As String
        Dim SQLend As String
        Dim DR As SQLiteDataReader = Nothing
        Dim ExecFlg As Boolean
        Dim ColumnsName As String

        ExecFlg = False

        outPutStruct = New EstMojiListBWWxStructure

        ' Bww has its own Tate and Yoko lists even though its member names match those of the Www
        ' reader.
        If isTateType Then
            ColumnsName = Queries.ColumnNames.BwwTateColumns()
        Else
            ColumnsName = Queries.ColumnNames.BwwYokoColumns()
        End If
        SQLend = Queries.ColumnNames.PageCondition & PageNumber
        SQLstr = Queries.ColumnNames.SelectPrefix & ColumnsName & SQLend
        Try
            _command.CommandText = SQLstr
            DR = _command.ExecuteReader()
            DR.Read()

            ' HasRows is tested after Read, so this branch copies from the first row only.
            If DR.HasRows Then

                For i As Integer = 0 To DR.FieldCount - 1
                    If DR.IsDBNull(i) = False Then
                        Select Case DR.GetName(i)
                            Case Queries.ColumnNames.Title
                                outPutStruct.Title = DR.Item(Queries.ColumnNames.Title)
                            Case Queries.ColumnNames.WakuWidth1
                                outPutStruct.WakuWidth1 = DR.Item(Queries.ColumnNames.WakuWidth1)
                            Case Queries.ColumnNames.WakuWidth2
                                outPutStruct.WakuWidth2 = DR.Item(Queries.ColumnNames.WakuWidth2)
                            Case Queries.ColumnNames.WakuWidth3
                                outPutStruct.WakuWidth3 = DR.Item(Queries.ColumnNames.WakuWidth3)
                            Case Queries.ColumnNames.WakuWidth4
                                outPutStruct.WakuWidth4 = DR.Item(Queries.ColumnNames.WakuWidth4)
                            Case Queries.ColumnNames.WakuWidth5
                                outPutStruct.WakuWidth5 = DR.Item(Queries.ColumnNames.WakuWidth5)
                            Case Queries.ColumnNames.WakuWidth6
                                outPutStruct.WakuWidth6 = DR.Item(Queries.ColumnNames.WakuWidth6)
                            Case Queries.ColumnNames.WakuWidth7
                                outPutStruct.WakuWidth7 = DR.Item(Queries.ColumnNames.WakuWidth7)
                            Case Queries.ColumnNames.WakuWidth8
                                outPutStruct.WakuWidth8 = DR.Item(Queries.ColumnNames.WakuWidth8)
                            Case Queries.ColumnNames.WakuWidth9
                                outPutStruct.WakuWidth9 = DR.Item(Queries.ColumnNames.WakuWidth9)
                            Case Queries.ColumnNames.WakuHeight1
                                outPutStruct.WakuHeight1 = DR.Item(Queries.ColumnNames.WakuHeight1)
                            Case Queries.ColumnNames.WakuHeight2
                                outPutStruct.WakuHeight2 = DR.Item(Queries.ColumnNames.WakuHeight2)
                        End Select
                    End If
                Next
                ExecFlg = True

            End If
            DR.Close()

            If ExecFlg = False Then
                r = 10000 'ケース：[登録された値がない]
            End If

        Catch ex As SQLiteException
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        Finally
            ' This close runs on every path, including after the close above; it is what releases
            ' the reader when the query or a conversion throws.
            If DR IsNot Nothing Then DR.Close()
        End Try

        ' Callers receive 0, 10000 or a SQLite error code; the structure comes back through the
        ' ByRef parameter in all three cases.
        Return r

    End Function

#End Region
End Class
