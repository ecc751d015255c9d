' Creates or resets the program's SQLite tables and writes the line and circle items of a fuse
' prop into their tables. CreateTables5 builds one SQL command per table from fixed text fragments
' and reads a stored structure version. It then runs each command, and for any table the driver
' answers with a negative count it clears the rows and restores defaults according to that
' version. The two writers build one parameterised INSERT and run it once per item. All methods
' share the class's _command object, replacing its CommandText and parameters on each use.
Imports System.Data.SQLite
Imports FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Returns True unless running a command or resetting a table throws. A True result can still
    ''' mean some tables were emptied and reset.
    ''' </summary>
    Private Function CreateTables5() As Boolean
        Dim result As Boolean = True

        ' The arrays are declared with upper bound 7, so they hold indices 0 to 7. Index 0 is
        ' never filled, and both the fill code and the run loop use indices 1 to numOfCommands, so
        ' adding a table means raising this count as well.
        Dim numOfCommands As Integer = 7
        Dim tableName(numOfCommands) As String
        Dim writeCommnad(numOfCommands) As String

        ' The cursor is pre-incremented, so the first table lands at index 1 and the seventh at
        ' index 7.
        Dim ri As Integer = 0

        ri += 1 : tableName(ri) = SqlQueryText.tbInfo
        ri += 1 : tableName(ri) = SqlQueryText.tbFm
        ri += 1 : tableName(ri) = SqlQueryText.tbUiPerfTag
        ri += 1 : tableName(ri) = SqlQueryText.tbUiTrouser
        ri += 1 : tableName(ri) = SqlQueryText.tbUiLine
        ri += 1 : tableName(ri) = SqlQueryText.tbUiCirlce
        ri += 1 : tableName(ri) = SqlQueryText.tbUiText

        ' Restarting the cursor lets the command blocks below reuse the same indices, so
        ' writeCommnad(i) always belongs to tableName(i).
        ri = 0

        ' tbInfo
        ri += 1
        ' Each command is the same prefix, then the table name, then RonHint, followed by that
        ' table's own fragments in a fixed order. Adding, dropping or reordering a fragment
        ' changes the SQL for that table only.
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.InfoPart01
        writeCommnad(ri) += SqlQueryText.InfoPart02
        writeCommnad(ri) += SqlQueryText.InfoPart03
        writeCommnad(ri) += SqlQueryText.InfoPart04
        writeCommnad(ri) += SqlQueryText.InfoPart05
        writeCommnad(ri) += SqlQueryText.InfoPart06
        writeCommnad(ri) += SqlQueryText.InfoPart07
        writeCommnad(ri) += SqlQueryText.InfoPart08
        writeCommnad(ri) += SqlQueryText.InfoPart09
        writeCommnad(ri) += SqlQueryText.InfoPart10
        writeCommnad(ri) += SqlQueryText.InfoPart11
        writeCommnad(ri) += SqlQueryText.InfoPart12
        writeCommnad(ri) += SqlQueryText.InfoPart13
        writeCommnad(ri) += SqlQueryText.InfoPart14
        writeCommnad(ri) += SqlQueryText.InfoPart15
        writeCommnad(ri) += SqlQueryText.InfoPart16
        writeCommnad(ri) += SqlQueryText.InfoPart17
        writeCommnad(ri) += SqlQueryText.InfoPart18
        writeCommnad(ri) += SqlQueryText.InfoPart19
        writeCommnad(ri) += SqlQueryText.InfoPart20
        writeCommnad(ri) += SqlQueryText.InfoPart21
        writeCommnad(ri) += SqlQueryText.InfoPart22
        writeCommnad(ri) += SqlQueryText.InfoPart23
        writeCommnad(ri) += SqlQueryText.InfoPart24
        writeCommnad(ri) += SqlQueryText.InfoPart25
        writeCommnad(ri) += SqlQueryText.InfoPart26
        writeCommnad(ri) += SqlQueryText.InfoPart27
        writeCommnad(ri) += SqlQueryText.InfoPart28
        writeCommnad(ri) += SqlQueryText.InfoPart29
        writeCommnad(ri) += SqlQueryText.InfoPart30
        writeCommnad(ri) += SqlQueryText.InfoPart31
        writeCommnad(ri) += SqlQueryText.InfoPart32
        writeCommnad(ri) += SqlQueryText.InfoPart33
        writeCommnad(ri) += SqlQueryText.InfoPart34
        writeCommnad(ri) += SqlQueryText.InfoPart35
        writeCommnad(ri) += SqlQueryText.InfoPart36
        writeCommnad(ri) += SqlQueryText.InfoPart37
        writeCommnad(ri) += SqlQueryText.InfoPart38
        writeCommnad(ri) += SqlQueryText.InfoPart39
        writeCommnad(ri) += SqlQueryText.InfoPart40
        writeCommnad(ri) += SqlQueryText.InfoPart41
        writeCommnad(ri) += SqlQueryText.InfoPart42
        writeCommnad(ri) += SqlQueryText.InfoPart43
        writeCommnad(ri) += SqlQueryText.InfoPart44
        writeCommnad(ri) += SqlQueryText.InfoPart45
        writeCommnad(ri) += SqlQueryText.InfoPart46
        writeCommnad(ri) += SqlQueryText.InfoPart47
        writeCommnad(ri) += SqlQueryText.InfoPart48
        writeCommnad(ri) += SqlQueryText.InfoPart49
        writeCommnad(ri) += SqlQueryText.InfoPart50
        writeCommnad(ri) += SqlQueryText.InfoPart51
        writeCommnad(ri) += SqlQueryText.InfoPart52
        writeCommnad(ri) += SqlQueryText.InfoPart53
        writeCommnad(ri) += SqlQueryText.InfoPart54
        writeCommnad(ri) += SqlQueryText.InfoPart55


        ' tbFm
        ri += 1
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        ' The Field fragments are shared across tables, and each table takes its own subset and
        ' order. For example, tbFm uses parts 01 to 12 in sequence, while tbUiPerfTag takes 01 to
        ' 05, then 13 to 18, then ends with 10, 11 and 12.
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart03
        writeCommnad(ri) += SqlQueryText.FieldPart04
        writeCommnad(ri) += SqlQueryText.FieldPart05
        writeCommnad(ri) += SqlQueryText.FieldPart06
        writeCommnad(ri) += SqlQueryText.FieldPart07
        writeCommnad(ri) += SqlQueryText.FieldPart08
        writeCommnad(ri) += SqlQueryText.FieldPart09
        writeCommnad(ri) += SqlQueryText.FieldPart10
        writeCommnad(ri) += SqlQueryText.FieldPart11
        writeCommnad(ri) += SqlQueryText.FieldPart12


        ' tbUiPerfTag
        ri += 1
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart03
        writeCommnad(ri) += SqlQueryText.FieldPart04
        writeCommnad(ri) += SqlQueryText.FieldPart05
        writeCommnad(ri) += SqlQueryText.FieldPart13
        writeCommnad(ri) += SqlQueryText.FieldPart14
        writeCommnad(ri) += SqlQueryText.FieldPart15
        writeCommnad(ri) += SqlQueryText.FieldPart16
        writeCommnad(ri) += SqlQueryText.FieldPart17
        writeCommnad(ri) += SqlQueryText.FieldPart18
        writeCommnad(ri) += SqlQueryText.FieldPart10
        writeCommnad(ri) += SqlQueryText.FieldPart11
        writeCommnad(ri) += SqlQueryText.FieldPart12


        ' tbUiTrouser
        ri += 1
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart03
        writeCommnad(ri) += SqlQueryText.FieldPart19
        writeCommnad(ri) += SqlQueryText.FieldPart20
        writeCommnad(ri) += SqlQueryText.FieldPart21
        writeCommnad(ri) += SqlQueryText.FieldPart22
        writeCommnad(ri) += SqlQueryText.FieldPart23
        writeCommnad(ri) += SqlQueryText.FieldPart24
        writeCommnad(ri) += SqlQueryText.FieldPart10
        writeCommnad(ri) += SqlQueryText.FieldPart11
        writeCommnad(ri) += SqlQueryText.FieldPart12


        ' tbUiLine
        ri += 1
        ' The tbUiLine list has FieldPart10 and FieldPart12 at its end but not FieldPart11, unlike
        ' tbFm and tbUiTrouser.
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart25
        writeCommnad(ri) += SqlQueryText.FieldPart26
        writeCommnad(ri) += SqlQueryText.FieldPart04
        writeCommnad(ri) += SqlQueryText.FieldPart05
        writeCommnad(ri) += SqlQueryText.FieldPart06
        writeCommnad(ri) += SqlQueryText.FieldPart07
        writeCommnad(ri) += SqlQueryText.FieldPart08
        writeCommnad(ri) += SqlQueryText.FieldPart09
        writeCommnad(ri) += SqlQueryText.FieldPart27
        writeCommnad(ri) += SqlQueryText.FieldPart28
        writeCommnad(ri) += SqlQueryText.FieldPart29
        writeCommnad(ri) += SqlQueryText.FieldPart30
        writeCommnad(ri) += SqlQueryText.FieldPart31
        writeCommnad(ri) += SqlQueryText.FieldPart32
        writeCommnad(ri) += SqlQueryText.FieldPart19
        writeCommnad(ri) += SqlQueryText.FieldPart33
        writeCommnad(ri) += SqlQueryText.FieldPart23
        writeCommnad(ri) += SqlQueryText.FieldPart24
        writeCommnad(ri) += SqlQueryText.FieldPart10
        writeCommnad(ri) += SqlQueryText.FieldPart12


        ' tbUiCirlce
        ri += 1
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart03
        writeCommnad(ri) += SqlQueryText.FieldPart19
        writeCommnad(ri) += SqlQueryText.FieldPart34
        writeCommnad(ri) += SqlQueryText.FieldPart35
        writeCommnad(ri) += SqlQueryText.FieldPart36
        writeCommnad(ri) += SqlQueryText.FieldPart37
        writeCommnad(ri) += SqlQueryText.FieldPart38
        writeCommnad(ri) += SqlQueryText.FieldPart39
        writeCommnad(ri) += SqlQueryText.FieldPart40
        writeCommnad(ri) += SqlQueryText.FieldPart41
        writeCommnad(ri) += SqlQueryText.FieldPart42
        writeCommnad(ri) += SqlQueryText.FieldPart43
        writeCommnad(ri) += SqlQueryText.FieldPart44
        writeCommnad(ri) += SqlQueryText.FieldPart10
        writeCommnad(ri) += SqlQueryText.FieldPart12


        ' tbUiText
        ri += 1
        ' The tbUiText command places FieldPart11 second, ahead of FieldPart02, so its fragment
        ' order differs from every other table's.
        writeCommnad(ri) = SqlQueryText.ReadInfo & tableName(ri) & SqlQueryText.RonHint
        writeCommnad(ri) += SqlQueryText.FieldPart01
        writeCommnad(ri) += SqlQueryText.FieldPart11
        writeCommnad(ri) += SqlQueryText.FieldPart02
        writeCommnad(ri) += SqlQueryText.FieldPart45
        writeCommnad(ri) += SqlQueryText.FieldPart46
        writeCommnad(ri) += SqlQueryText.FieldPart47

        ' This starting 2 never takes effect. Once the reader opens, the value becomes 0, and the
        ' found check below sets 2 again whenever no row was read.
        Dim version As Integer = 2
        Dim sql As String
        sql = SqlQueryText.StructureVersionQuery
        _command.CommandText = sql
        Dim found As Boolean = False
        Dim sdr As SQLiteDataReader = Nothing
        Try
            sdr = _command.ExecuteReader
            ' The version is zeroed only after the query succeeds. From here on, a row that lacks
            ' a usable value column keeps 0.
            version = 0
            ' The code reads only the first row. Any further rows the version query returns are
            ' ignored.
            sdr.Read()
            If sdr.HasRows Then
                ' The code searches the columns by name for the first one that is non-null and
                ' equals ValueColName, so the column's position in the result does not matter.
                For i As Integer = 0 To sdr.FieldCount - 1
                    If Not sdr.IsDBNull(i) Then
                        Dim cn As String
                        cn = sdr.GetName(i)
                        If cn = SqlQueryText.ValueColName Then
                            ' If CInt throws on a value that is not numeric, control goes to the
                            ' Catch before found is set. The version then falls back to 2, and no
                            ' defaults are restored.
                            version = CInt(sdr(SqlQueryText.ValueColName))
                            Exit For
                        End If
                    End If
                Next i
                ' Found is set when the row exists, even if no matching column was found.
                found = True
            End If
            sdr.Close()
        Catch ex As Exception
            ' This zero does not last: found is still False here, so the check below resets version
            ' to 2.
            version = 0
        Finally
            ' This closes the reader when an exception skipped the Close above. The write loop
            ' reuses _command, and an open reader would still be attached to the connection.
            If sdr IsNot Nothing AndAlso Not sdr.IsClosed Then sdr.Close()
        End Try
        ' A version is taken from the query only when it returns a row. A failed query or an empty
        ' result leaves found False, so the version becomes 2 and no default-restore block below
        ' runs. A row whose value column is null or absent keeps version 0, so every default is
        ' restored.
        If found = False Then
            version = 2
        End If

        Try
            ' The tables run in the order they were filled, so tbInfo comes first. An exception on
            ' any table stops the tables after it.
            For i As Integer = 1 To numOfCommands
                _command.CommandText = writeCommnad(i)
                ' Only a negative return value leads to the clear-and-restore branch. Any zero or
                ' positive count leaves the table's rows as they are.
                If _command.ExecuteNonQuery() < 0 Then
                    ' Rows are deleted before any update. The UpdateFieldWhere calls below
                    ' therefore act on a table emptied by DeleteFrom.
                    DeleteFrom(tableName(i))
                    If tableName(i) = SqlQueryText.tbInfo Then
                        Try
                            ' A failure here is swallowed on purpose, so the version-based default
                            ' blocks below still run for tbInfo.
                            UpdateFieldWhere(tableName(i), SqlQueryText.InfoDbSBIMVer, SqlQueryText.ValueSBIMVerLast)
                        Catch ex As Exception

                        End Try

                    End If
                    ' The two thresholds stack. A stored version of 0 runs this block and the
                    ' next, a stored version of 1 runs only the next, and 2 or higher runs
                    ' neither. Any exception from these calls is caught by the outer Catch and
                    ' ends the method with False.
                    If tableName(i) = SqlQueryText.tbInfo AndAlso version < 1 Then
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_LayerID, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_LinkSpecPoint, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_ItemPoint, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_LinkTrouser, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_DimPartNo, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_Dimpart, SqlQueryText.InfoDefaultValue)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_Dimson, SqlQueryText.InfoDefaultValue2)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_HasUchiwake, SqlQueryText.InfoDefaultValue2)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_UchiwakeparID, SqlQueryText.InfoDefaultValue2)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_UchiwakeGroupID, SqlQueryText.InfoDefaultValue2)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_Extrade, SqlQueryText.InfoDefaultValue2)
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_IqBlock, SqlQueryText.InfoDefaultValue2)
                        ' This rewrites the same column that the version query reads. On a later
                        ' run, the version depends on InfoDefaultValue3 being written here.
                        UpdateFieldWhere(tableName(i), SqlQueryText.ValueColName, SqlQueryText.InfoDefaultValue3)
                    End If
                    ' This default is restored for stored versions 0 and 1. It is applied after
                    ' the version-0 block, so both can run in one pass.
                    If tableName(i) = SqlQueryText.tbInfo AndAlso version < 2 Then
                        UpdateFieldWhere(tableName(i), SqlQueryText.InfoFmPerf_TakepartUchiwake, SqlQueryText.InfoDefaultValue)
                    End If
                End If
            Next i
        Catch ex As Exception
            ' Tables before the failing one keep whatever was already done to them. The tables
            ' after it are neither run nor reset.
            result = False
        End Try


        Return result 'normal end code
    End Function

    ''' <summary>
    ''' Insert FuseJiku Prop Line Job Item
    ''' </summary>
    ''' <param name="PropID">Fuse Prop ID</param>
    ''' <returns>0:normal code)</returns>
    ''' <remarks>Insert Line Item for Four Jiku Fuse Prop</remarks>
    Function WriteFuseJikuPropLine(PropID As Integer, LineItems As List(Of FuseJikuPropLinexStructure)) As Integer

        ' Returns 0 on success, a SQLite error code, or 10000 for any other exception. Items are
        ' inserted one at a time, and rows written before a failure are not removed here.
        Dim rc As Integer = 0
        ' A null or empty list returns success without changing _command or touching the database.
        If LineItems Is Nothing OrElse LineItems.Count < 1 Then Return 0

        Dim p1 As String
        ' build insert command string
        p1 = SqlQueryText.InsertFuseJikuPropLine  ' insert 

        ' The column list and the parameter list below must keep the same order and both contain
        ' 11 entries. A mismatch shifts values into the wrong columns or makes the INSERT fail.
        p1 &= SqlQueryText.ColPropID
        p1 &= SqlQueryText.ColGpSeqNo
        p1 &= SqlQueryText.ColLayerId
        p1 &= SqlQueryText.ColLineNo
        p1 &= SqlQueryText.ColLineWidth
        p1 &= SqlQueryText.ColX1
        p1 &= SqlQueryText.ColY1
        p1 &= SqlQueryText.ColX2
        p1 &= SqlQueryText.ColY2
        p1 &= SqlQueryText.ColScale
        p1 &= SqlQueryText.ColTagID


        ' Values joins the column list to the parameter list. The pieces are concatenated with no
        ' separators added here, so any needed punctuation must come from the constants
        ' themselves.
        p1 &= SqlQueryText.Values

        ' Each Param constant must match the name given to the corresponding parameter added in
        ' the loop, for example ParamPropID with PropID.
        p1 &= SqlQueryText.ParamPropID
        p1 &= SqlQueryText.ParamGpSeqNo
        p1 &= SqlQueryText.ParamLayerId
        p1 &= SqlQueryText.ParamLineNo
        p1 &= SqlQueryText.ParamLineWidth
        p1 &= SqlQueryText.ParamX1
        p1 &= SqlQueryText.ParamY1
        p1 &= SqlQueryText.ParamX2
        p1 &= SqlQueryText.ParamY2
        p1 &= SqlQueryText.ParamScale
        p1 &= SqlQueryText.ParamTagID

        Try
            Dim cnt As Integer = 0

            ' The statement text is the same for every item, and only the bound values change. An
            ' exception on one item skips every item after it.
            For Each p As FuseJikuPropLinexStructure In LineItems

                cnt += 1

                ' Create Parameters
                _command.Parameters.Clear()
                ' The parameters are cleared and rebuilt for each item, so no values from a
                ' previous item, or from another method using _command, carry over.
                _command.Parameters.Add(SqlQueryText.PropID, DbType.Int32).Value = PropID
                ' GpSeqNo is the item's 1-based position in the list, not a field of the item. For
                ' three items, the rows get 1, 2 and 3 under the same PropID.
                _command.Parameters.Add(SqlQueryText.GpSeqNo, DbType.Int32).Value = cnt

                _command.Parameters.Add(SqlQueryText.LayerId, DbType.Int32).Value = p.LayerID
                _command.Parameters.Add(SqlQueryText.LineNo, DbType.Int32).Value = p.LineNo
                _command.Parameters.Add(SqlQueryText.LineWidth, DbType.Int32).Value = p.LineWidth
                _command.Parameters.Add(SqlQueryText.X1, DbType.Double).Value = p.X1
                _command.Parameters.Add(SqlQueryText.Y1, DbType.Double).Value = p.Y1
                _command.Parameters.Add(SqlQueryText.X2, DbType.Double).Value = p.X2
                _command.Parameters.Add(SqlQueryText.Y2, DbType.Double).Value = p.Y2
                _command.Parameters.Add(SqlQueryText.Scale, DbType.Double).Value = p.Scale
                _command.Parameters.Add(SqlQueryText.TagID, DbType.Int32).Value = p.TagID

                'write exec
                _command.CommandText = p1
                ' CommandText is reassigned inside the loop, although its value never changes
                ' between items.
                rc = _command.ExecuteNonQuery

                ' A positive row count is turned into 0, the success code. A zero or negative
                ' count is kept and, if it comes from the last item, is what the method returns.
                If rc > 0 Then rc = 0
            Next
        Catch ex As SQLiteException
            ' The SQLite error code becomes the return value, and _lastErrorMessage is not updated
            ' on this path.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' The value 10000 marks any failure other than a SQLiteException. The message is kept
            ' in _lastErrorMessage for the caller to read.
            rc = 10000
        End Try
        Return rc
    End Function

    ''' <summary>
    ''' Insert FuseJiku Prop Circle Job Item
    ''' </summary>
    ''' <param name="PropID">Fuse Prop ID</param>
    ''' <returns>0:normal code)</returns>
    ''' <remarks>Insert Circle Item for Four Jiku Fuse Prop</remarks>
    Function WriteFuseJikuPropCircle(PropID As Integer, CircleItems As List(Of FuseJikuPropCirclexStructure)) As Integer

        ' This writer works the same way as WriteFuseJikuPropLine, with the same return codes,
        ' except that it writes circle items and 13 columns.
        Dim rc As Integer = 0
        ' A null or empty list returns 0 without using _command.
        If CircleItems Is Nothing OrElse CircleItems.Count < 1 Then Return 0

        Dim p1 As String
        ' build insert command string
        p1 = SqlQueryText.InsertFuseJikuPropCircle  ' insert 

        ' The 13 columns here must match the 13 Param entries below in order. CircleType, CX, CY,
        ' Radius, AngleS and AngleE take the place of the line coordinates.
        p1 &= SqlQueryText.ColPropID
        p1 &= SqlQueryText.ColGpSeqNo
        p1 &= SqlQueryText.ColLayerId
        p1 &= SqlQueryText.ColLineNo
        p1 &= SqlQueryText.ColLineWidth
        p1 &= SqlQueryText.ColCircleType
        p1 &= SqlQueryText.ColCX
        p1 &= SqlQueryText.ColCY
        p1 &= SqlQueryText.ColRadius
        p1 &= SqlQueryText.ColAngleS
        p1 &= SqlQueryText.ColAngleE
        p1 &= SqlQueryText.ColScale
        p1 &= SqlQueryText.ColTagID


        ' As in the line writer, the Values text alone separates the column list from the
        ' parameter list.
        p1 &= SqlQueryText.Values

        p1 &= SqlQueryText.ParamPropID
        p1 &= SqlQueryText.ParamGpSeqNo

        p1 &= SqlQueryText.ParamLayerId
        p1 &= SqlQueryText.ParamLineNo
        p1 &= SqlQueryText.ParamLineWidth
        p1 &= SqlQueryText.ParamCircleType
        p1 &= SqlQueryText.ParamCX
        p1 &= SqlQueryText.ParamCY
        p1 &= SqlQueryText.ParamRadius
        p1 &= SqlQueryText.ParamAngleS
        p1 &= SqlQueryText.ParamAngleE
        p1 &= SqlQueryText.ParamScale
        p1 &= SqlQueryText.ParamTagID

        Try
            Dim cnt As Integer = 0

            ' Each circle is inserted with its own ExecuteNonQuery call. A failure stops the loop,
            ' and the earlier circles stay written.
            For Each p As FuseJikuPropCirclexStructure In CircleItems

                cnt += 1

                ' Create Parameters
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.PropID, DbType.Int32).Value = PropID
                ' Numbering restarts at 1 on every call. Two calls with the same PropID therefore
                ' produce repeated GpSeqNo values unless the table prevents it.
                _command.Parameters.Add(SqlQueryText.GpSeqNo, DbType.Int32).Value = cnt

                _command.Parameters.Add(SqlQueryText.LayerId, DbType.Int32).Value = p.LayerID
                _command.Parameters.Add(SqlQueryText.LineNo, DbType.Int32).Value = p.LineNo
                _command.Parameters.Add(SqlQueryText.LineWidth, DbType.Int32).Value = p.LineWidth
                ' CircleType is the only integer field bound in this method that the line writer
                ' does not bind. The centre, radius, angles and scale are bound as doubles.
                _command.Parameters.Add(SqlQueryText.CircleType, DbType.Int32).Value = p.CircleType
                _command.Parameters.Add(SqlQueryText.CX, DbType.Double).Value = p.Cx
                _command.Parameters.Add(SqlQueryText.CY, DbType.Double).Value = p.Cy
                _command.Parameters.Add(SqlQueryText.Radius, DbType.Double).Value = p.Radius
                _command.Parameters.Add(SqlQueryText.AngleS, DbType.Double).Value = p.AngleS
                _command.Parameters.Add(SqlQueryText.AngleE, DbType.Double).Value = p.AngleE
                _command.Parameters.Add(SqlQueryText.Scale, DbType.Double).Value = p.Scale
                _command.Parameters.Add(SqlQueryText.TagID, DbType.Int32).Value = p.TagID

                'write exec
                _command.CommandText = p1
                rc = _command.ExecuteNonQuery

                ' As in the line writer, only a positive count is turned into 0. After the loop,
                ' rc reflects only the last item executed.
                If rc > 0 Then rc = 0
            Next
        Catch ex As SQLiteException
            ' The SQLite error code is returned directly, so a caller cannot tell from rc alone
            ' which item failed.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Non-SQLite failures return 10000 and record the exception message in
            ' _lastErrorMessage.
            rc = 10000
        End Try
        ' When no exception occurs, the result is 0 unless the last insert reported a count of
        ' zero or less.
        Return rc
    End Function

End Class
