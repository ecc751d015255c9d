' Stores per-drawing property records in SQLite and reads tag items back, using the shared
' _command of the partial DB class. WriteFuseJikuProperty inserts one row for each element of a
' 1-based array, then passes that element's LineItem, CircleItem, TextItem, SunpoItem and
' SekoTagBlock data to separate write methods, keyed by the element's array position.
' ReadFuseJikuPropTagItems fills a tag block's 1-based Item array with Tag and Value pairs for one
' zumenId and block index, sizing the array from a record count before it reads. Both methods
' return an integer status where 0 means success, and both set _succeeded to False on failure;
' 10000 is the code for a failure that has no SQLite error code.
Imports System.Data.SQLite

Partial Public Class DB

#Region "冠(AutoFuse)データの取得"

    ''' <summary>
    ''' Reads the rows matching zumenId and blockIndex into tagBlock, whose Item array is used from
    ''' index 1 (slot 0 stays unused). It returns 0 on success or when nothing matches, and on a
    ''' read failure a nonzero code with tagBlock reset to ItemNum 0 and a single slot.
    ''' </summary>
    Private Function ReadFuseJikuPropTagItems(ByVal zumenId As Integer, ByVal blockIndex As Integer, ByRef tagBlock As FileFormat.FuseJikuPropSekoTagxStructure) As Integer

        Dim errorCode As Integer = 0
        Dim sql As String
        Dim whereClause As String = ""
        Dim count As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim itemIndex As Integer
        Dim fieldIndex As Integer

        ' The same string names the table for both the count query and the select, so both see the
        ' same rows.
        Dim tableName As String = Queries.SqlQueryText.ΑЦ()

        ' Resetting to one slot first means that a caller who gets back 0 for "no records" never
        ' sees items left over from an earlier call. ItemNum is not touched on that path.
        ReDim tagBlock.Item(0)

        ' The select and the where clause are built separately because GetRecordNumber needs only
        ' the where clause. The two integer keys are concatenated into the text with CStr, not
        ' passed as parameters.
        sql = Queries.SqlQueryText.Βқ() & tableName
        whereClause = Queries.SqlQueryText.ΒҜ() & CStr(zumenId)
        whereClause = whereClause & Queries.SqlQueryText.Βҝ() & CStr(blockIndex)

        ' This counts the matching rows in advance so the array can be sized once. For example, 3
        ' matching rows give ReDim Item(3), which is slots 0 to 3, and slots 1 to 3 are used.
        count = GetRecordNumber(tableName, whereClause)

        ' No matching rows is not an error. The method returns 0 and leaves tagBlock with the
        ' single slot from the ReDim above.
        If count < 1 Then
            If errorCode <> 0 Then
                _succeeded = False
            End If
            Return 0
        End If

        tagBlock.ItemNum = count
        ReDim tagBlock.Item(count)
        ' Each used slot gets a fresh structure, so a column that is NULL keeps that structure's
        ' default value instead of one left from earlier data.
        For itemIndex = 1 To count
            tagBlock.Item(itemIndex) = New FileFormat.FuseJikuPropTagItemxStructure()
        Next

        ' The where clause is appended only now, after it has also served the count query.
        sql = sql & whereClause

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' count is reused as the 1-based slot being filled, so row n of the result lands in
            ' Item(n).
            count = 0
            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do
                count += 1
                ' Columns are matched by name, not by position. Only the columns named by ΒҢ and
                ' Βң are copied, into Tag and Value, and any other column in the result is
                ' ignored.
                For fieldIndex = 0 To reader.FieldCount - 1
                    ' A NULL column is skipped, so CStr is never applied to DBNull.
                    If Not reader.IsDBNull(fieldIndex) Then
                        Select Case reader.GetName(fieldIndex)
                            Case Queries.SqlQueryText.ΒҢ()
                                tagBlock.Item(count).Tag = CStr(reader(Queries.SqlQueryText.ΒҢ()))
                            Case Queries.SqlQueryText.Βң()
                                tagBlock.Item(count).Value = CStr(reader(Queries.SqlQueryText.Βң()))
                        End Select
                    End If
                Next
            Loop

            reader.Close()

            ' When the count query found rows but the reader returned none, the mismatch is
            ' reported as failure code 10000.
            If count = 0 Then
                errorCode = 10000
            End If

        Catch ex As SQLiteException
            ' A SQLite error ORs its code into any code already set. Other exceptions also record
            ' their message in _lastErrorMessage.
            errorCode = errorCode Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errorCode = errorCode Or 10000
        Finally
            ' The reader is closed here too, because an exception can skip the Close inside the
            ' Try.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' On any failure the partly filled block is discarded. A caller therefore sees either a
        ' complete item list or an empty one.
        If errorCode <> 0 Then
            tagBlock.ItemNum = 0
            ReDim tagBlock.Item(0)
            _succeeded = False
        End If

        Return errorCode

    End Function

#End Region

#Region "冠属性の書込み"

    ''' <summary>
    ''' Inserts one row for each element of ZumenProp from index 1 up to UBound, and then writes
    ''' each element's drawing data. It returns 0 only when every insert affects at least one row
    ''' and every child write returns 0. Otherwise it returns the OR of the codes, or the code of
    ''' the exception that stopped the loop.
    ''' </summary>
    Public Function WriteFuseJikuProperty(ByVal ZumenProp() As FileFormat.FuseJikuPropertyxStructure) As Integer

        Dim index As Integer
        Dim status As Integer = 0
        Dim rowStatus As Integer
        Dim sql As String = ""
        Dim tableName As String = Queries.SqlQueryText.ΑР()

        ' With AutoAccess set, the method opens and closes the connection itself, and each return
        ' path below closes it again.
        If AutoAccess Then Open()

        ' The tables are created before the empty-input check, so even a call with nothing to
        ' write leaves the tables in place.
        Call CreateTables5()

        ' Index 0 is never written. A Nothing array, or one whose only element is at index 0,
        ' returns 0 without touching any data.
        If (ZumenProp Is Nothing) OrElse UBound(ZumenProp) < 1 Then
            If AutoAccess Then Close()
            Return status
        End If

        ' The statement text is built once, outside the loop, and is reused for every element.
        ' Only the parameter values change from row to row.
        sql = Queries.SqlQueryText.cta() & tableName & Queries.SqlQueryText.ctb()
        sql = sql & Queries.SqlQueryText.Ές()
        sql = sql & Queries.SqlQueryText.ΒΕ()
        sql = sql & Queries.SqlQueryText.ΒΖ()
        sql = sql & Queries.SqlQueryText.ΒΗ()
        sql = sql & Queries.SqlQueryText.ΒΘ()
        sql = sql & Queries.SqlQueryText.ΒΙ()
        sql = sql & Queries.SqlQueryText.ΒΚ()
        sql = sql & Queries.SqlQueryText.ΒΛ()
        sql = sql & Queries.SqlQueryText.ΒΜ()
        sql = sql & Queries.SqlQueryText.ΒΞ()
        sql = sql & Queries.SqlQueryText.ΒΟ()
        sql = sql & Queries.SqlQueryText.ΒΠ()
        sql = sql & Queries.SqlQueryText.ΒΡ()
        sql = sql & Queries.SqlQueryText.ΒΣ()
        sql = sql & Queries.SqlQueryText.ΒΤ()
        sql = sql & Queries.SqlQueryText.ΒΥ()
        sql = sql & Queries.SqlQueryText.ΒΦ()
        sql = sql & Queries.SqlQueryText.ΒΧ()
        sql = sql & Queries.SqlQueryText.ΒΨ()
        sql = sql & Queries.SqlQueryText.ΒΩ()
        sql = sql & Queries.SqlQueryText.ΒΪ()
        sql = sql & Queries.SqlQueryText.ΒΫ()
        sql = sql & Queries.SqlQueryText.Βά()
        sql = sql & Queries.SqlQueryText.Βέ()
        sql = sql & Queries.SqlQueryText.Βή()
        sql = sql & Queries.SqlQueryText.Βί()
        sql = sql & Queries.SqlQueryText.Βΰ()
        sql = sql & Queries.SqlQueryText.Βα()
        sql = sql & Queries.SqlQueryText.Ββ()
        sql = sql & Queries.SqlQueryText.Βγ()
        sql = sql & Queries.SqlQueryText.Βδ()
        sql = sql & Queries.SqlQueryText.Βε()
        sql = sql & Queries.SqlQueryText.Βζ()
        sql = sql & Queries.SqlQueryText.Βη()
        sql = sql & Queries.SqlQueryText.Βθ()
        sql = sql & Queries.SqlQueryText.Βι()
        sql = sql & Queries.SqlQueryText.Βκ()
        sql = sql & Queries.SqlQueryText.Βλ()
        sql = sql & Queries.SqlQueryText.Βμ()
        sql = sql & Queries.SqlQueryText.Βν()
        sql = sql & Queries.SqlQueryText.Βξ()
        sql = sql & Queries.SqlQueryText.Βο()
        sql = sql & Queries.SqlQueryText.Βπ()
        sql = sql & Queries.SqlQueryText.Βρ()
        sql = sql & Queries.SqlQueryText.Βς()
        sql = sql & Queries.SqlQueryText.Βσ()
        sql = sql & Queries.SqlQueryText.Βτ()
        sql = sql & Queries.SqlQueryText.Βυ()
        sql = sql & Queries.SqlQueryText.Βφ()
        sql = sql & Queries.SqlQueryText.Βχ()
        sql = sql & Queries.SqlQueryText.Βψ()
        sql = sql & Queries.SqlQueryText.Βω()
        sql = sql & Queries.SqlQueryText.ΐм()
        sql = sql & Queries.SqlQueryText.Βϊ()
        sql = sql & Queries.SqlQueryText.cti()
        sql = sql & Queries.SqlQueryText.ΈЄ()
        sql = sql & Queries.SqlQueryText.Βϋ()
        sql = sql & Queries.SqlQueryText.Βό()
        sql = sql & Queries.SqlQueryText.Βύ()
        sql = sql & Queries.SqlQueryText.Βώ()
        sql = sql & Queries.SqlQueryText.ΒЁ()
        sql = sql & Queries.SqlQueryText.ΒЂ()
        sql = sql & Queries.SqlQueryText.ΒЃ()
        sql = sql & Queries.SqlQueryText.ΒЄ()
        sql = sql & Queries.SqlQueryText.ΒЅ()
        sql = sql & Queries.SqlQueryText.ΒІ()
        sql = sql & Queries.SqlQueryText.ΒЇ()
        sql = sql & Queries.SqlQueryText.ΒЈ()
        sql = sql & Queries.SqlQueryText.ΒЉ()
        sql = sql & Queries.SqlQueryText.ΒЊ()
        sql = sql & Queries.SqlQueryText.ΒЋ()
        sql = sql & Queries.SqlQueryText.ΒЌ()
        sql = sql & Queries.SqlQueryText.ΒЎ()
        sql = sql & Queries.SqlQueryText.ΒЏ()
        sql = sql & Queries.SqlQueryText.ΒА()
        sql = sql & Queries.SqlQueryText.ΒБ()
        sql = sql & Queries.SqlQueryText.ΒВ()
        sql = sql & Queries.SqlQueryText.ΒГ()
        sql = sql & Queries.SqlQueryText.ΒД()
        sql = sql & Queries.SqlQueryText.ΒЕ()
        sql = sql & Queries.SqlQueryText.ΒЖ()
        sql = sql & Queries.SqlQueryText.ΒЗ()
        sql = sql & Queries.SqlQueryText.ΒИ()
        sql = sql & Queries.SqlQueryText.ΒЙ()
        sql = sql & Queries.SqlQueryText.ΒК()
        sql = sql & Queries.SqlQueryText.ΒЛ()
        sql = sql & Queries.SqlQueryText.ΒМ()
        sql = sql & Queries.SqlQueryText.ΒН()
        sql = sql & Queries.SqlQueryText.ΒО()
        sql = sql & Queries.SqlQueryText.ΒП()
        sql = sql & Queries.SqlQueryText.ΒР()
        sql = sql & Queries.SqlQueryText.ΒС()
        sql = sql & Queries.SqlQueryText.ΒТ()
        sql = sql & Queries.SqlQueryText.ΒУ()
        sql = sql & Queries.SqlQueryText.ΒФ()
        sql = sql & Queries.SqlQueryText.ΒЧ()
        sql = sql & Queries.SqlQueryText.ΒЦ()
        sql = sql & Queries.SqlQueryText.kbk()
        sql = sql & Queries.SqlQueryText.ΒШ()
        sql = sql & Queries.SqlQueryText.ΒЩ()
        sql = sql & Queries.SqlQueryText.ΒЪ()
        sql = sql & Queries.SqlQueryText.ΒЫ()
        sql = sql & Queries.SqlQueryText.ΒЬ()
        sql = sql & Queries.SqlQueryText.ΒЭ()
        sql = sql & Queries.SqlQueryText.ΒЮ()
        sql = sql & Queries.SqlQueryText.ΒЯ()
        sql = sql & Queries.SqlQueryText.Βа()
        sql = sql & Queries.SqlQueryText.ΐы()
        sql = sql & Queries.SqlQueryText.Βб()

        Try

            ' The loop index doubles as the key passed to the child writers, so element n's line,
            ' circle, text, Sunpo and tag rows are all written with n.
            For index = 1 To UBound(ZumenProp)

                ' _command is shared, so the parameters from the previous element must be cleared.
                ' Without this, the names would be added again on each pass.
                _command.Parameters.Clear()
                ' Each parameter name has to match a placeholder in the statement built above, and
                ' its DbType sets how the value is bound. The Level on/off flags are bound as
                ' Int16, the measures as Double and the other flags and ranges as Int32.
                _command.Parameters.Add(Queries.SqlQueryText.ctq(), DbType.Int32).Value = ZumenProp(index).ID
                _command.Parameters.Add(Queries.SqlQueryText.dwc(), DbType.Int32).Value = ZumenProp(index).ZumenKind
                _command.Parameters.Add(Queries.SqlQueryText.Βв(), DbType.Int32).Value = ZumenProp(index).AutoPosition
                _command.Parameters.Add(Queries.SqlQueryText.Βг(), DbType.Double).Value = ZumenProp(index).Zxo
                _command.Parameters.Add(Queries.SqlQueryText.Βд(), DbType.Double).Value = ZumenProp(index).Zyo
                _command.Parameters.Add(Queries.SqlQueryText.Βе(), DbType.Double).Value = ZumenProp(index).Rot
                _command.Parameters.Add(Queries.SqlQueryText.Βж(), DbType.Int32).Value = ZumenProp(index).Ipos
                _command.Parameters.Add(Queries.SqlQueryText.Βз(), DbType.String).Value = ZumenProp(index).Ztitle
                _command.Parameters.Add(Queries.SqlQueryText.Βи(), DbType.Double).Value = ZumenProp(index).TitleHeight
                _command.Parameters.Add(Queries.SqlQueryText.Βй(), DbType.String).Value = ZumenProp(index).FrameXYZ
                _command.Parameters.Add(Queries.SqlQueryText.Βк(), DbType.Int32).Value = ZumenProp(index).FrameNo
                _command.Parameters.Add(Queries.SqlQueryText.Βл(), DbType.Int32).Value = ZumenProp(index).Xs
                _command.Parameters.Add(Queries.SqlQueryText.Βм(), DbType.Int32).Value = ZumenProp(index).Xe
                _command.Parameters.Add(Queries.SqlQueryText.Βн(), DbType.Int32).Value = ZumenProp(index).Ys
                _command.Parameters.Add(Queries.SqlQueryText.Βо(), DbType.Int32).Value = ZumenProp(index).Ye
                _command.Parameters.Add(Queries.SqlQueryText.Βп(), DbType.Int32).Value = ZumenProp(index).Zs
                _command.Parameters.Add(Queries.SqlQueryText.Βр(), DbType.Int32).Value = ZumenProp(index).Ze
                _command.Parameters.Add(Queries.SqlQueryText.Βс(), DbType.Int32).Value = ZumenProp(index).ViewRCZ
                _command.Parameters.Add(Queries.SqlQueryText.Βт(), DbType.Int32).Value = ZumenProp(index).ViewSZ
                _command.Parameters.Add(Queries.SqlQueryText.Βу(), DbType.Double).Value = ZumenProp(index).Idst
                _command.Parameters.Add(Queries.SqlQueryText.Βф(), DbType.Double).Value = ZumenProp(index).Ikyori
                _command.Parameters.Add(Queries.SqlQueryText.Βч(), DbType.Double).Value = ZumenProp(index).Scale1
                _command.Parameters.Add(Queries.SqlQueryText.Βц(), DbType.Double).Value = ZumenProp(index).Scale2
                _command.Parameters.Add(Queries.SqlQueryText.kbl(), DbType.Int32).Value = ZumenProp(index).AutoCalcAki
                _command.Parameters.Add(Queries.SqlQueryText.Βш(), DbType.Double).Value = ZumenProp(index).AkiL
                _command.Parameters.Add(Queries.SqlQueryText.Βщ(), DbType.Double).Value = ZumenProp(index).AkiD
                _command.Parameters.Add(Queries.SqlQueryText.Βъ(), DbType.Double).Value = ZumenProp(index).AkiR
                _command.Parameters.Add(Queries.SqlQueryText.Βы(), DbType.Double).Value = ZumenProp(index).AkiU
                _command.Parameters.Add(Queries.SqlQueryText.Βь(), DbType.Int32).Value = ZumenProp(index).SpaceOnOffL
                _command.Parameters.Add(Queries.SqlQueryText.Βэ(), DbType.Double).Value = ZumenProp(index).TnameAreaL
                _command.Parameters.Add(Queries.SqlQueryText.Βю(), DbType.Double).Value = ZumenProp(index).SunpoAreaL
                _command.Parameters.Add(Queries.SqlQueryText.Βя(), DbType.Int32).Value = ZumenProp(index).SpaceOnOffD
                _command.Parameters.Add(Queries.SqlQueryText.Βё(), DbType.Double).Value = ZumenProp(index).TnameAreaD
                _command.Parameters.Add(Queries.SqlQueryText.Βђ(), DbType.Double).Value = ZumenProp(index).SunpoAreaD
                _command.Parameters.Add(Queries.SqlQueryText.Βѓ(), DbType.Int32).Value = ZumenProp(index).SpaceOnOffR
                _command.Parameters.Add(Queries.SqlQueryText.Βє(), DbType.Double).Value = ZumenProp(index).TnameAreaR
                _command.Parameters.Add(Queries.SqlQueryText.Βѕ(), DbType.Double).Value = ZumenProp(index).SunpoAreaR
                _command.Parameters.Add(Queries.SqlQueryText.Βі(), DbType.Int32).Value = ZumenProp(index).SpaceOnOffU
                _command.Parameters.Add(Queries.SqlQueryText.Βї(), DbType.Double).Value = ZumenProp(index).TnameAreaU
                _command.Parameters.Add(Queries.SqlQueryText.Βј(), DbType.Double).Value = ZumenProp(index).SunpoAreaU
                _command.Parameters.Add(Queries.SqlQueryText.Βљ(), DbType.Int16).Value = ZumenProp(index).LevelOnOffFGG
                _command.Parameters.Add(Queries.SqlQueryText.Βњ(), DbType.Int16).Value = ZumenProp(index).LevelOnOffFBB
                _command.Parameters.Add(Queries.SqlQueryText.Βћ(), DbType.Int16).Value = ZumenProp(index).LevelOnOffGGG
                _command.Parameters.Add(Queries.SqlQueryText.Βќ(), DbType.Int16).Value = ZumenProp(index).LevelOnOffBBB
                _command.Parameters.Add(Queries.SqlQueryText.Βў(), DbType.Int16).Value = ZumenProp(index).LevelOnOffFSS
                _command.Parameters.Add(Queries.SqlQueryText.Βџ(), DbType.Int16).Value = ZumenProp(index).LevelOnOffSSS
                _command.Parameters.Add(Queries.SqlQueryText.ΒҐ(), DbType.Double).Value = ZumenProp(index).LevelFGG
                _command.Parameters.Add(Queries.SqlQueryText.Βґ(), DbType.Double).Value = ZumenProp(index).LevelFBB
                _command.Parameters.Add(Queries.SqlQueryText.ΒҒ(), DbType.Double).Value = ZumenProp(index).LevelGGG
                _command.Parameters.Add(Queries.SqlQueryText.Βғ(), DbType.Double).Value = ZumenProp(index).LevelBBB
                _command.Parameters.Add(Queries.SqlQueryText.ΒҖ(), DbType.Double).Value = ZumenProp(index).LevelFSS
                _command.Parameters.Add(Queries.SqlQueryText.Βҗ(), DbType.Double).Value = ZumenProp(index).LevelSSS
                _command.Parameters.Add(Queries.SqlQueryText.ΒҚ(), DbType.Int16).Value = ZumenProp(index).BoxROnOff
                ' This last parameter is bound to the constant 2 for every row, whatever the
                ' element contains.
                _command.Parameters.Add(Queries.SqlQueryText.ΐћ(), DbType.Int16).Value = 2

                ' CommandText is assigned on every pass, after the parameters have been added.
                ' This way the insert runs even if a child write below changed the text of the
                ' shared command.
                _command.CommandText = sql

                rowStatus = _command.ExecuteNonQuery()

                ' A row count above 0 counts as success. An insert that affects no rows becomes
                ' 10000.
                If rowStatus > 0 Then
                    rowStatus = 0
                Else
                    rowStatus = 10000
                End If
                ' Codes are combined with OR, so no single failure is lost. For example, 10000
                ' from this insert ORed with 1 from a child write gives 10001.
                status = status Or rowStatus

                ' The child writes run even when this element's insert failed, and each of them
                ' adds its own code to status.
                status = status Or WriteFuseJikuPropLine(index, ZumenProp(index).DrawData.LineItem)
                status = status Or WriteFuseJikuPropCircle(index, ZumenProp(index).DrawData.CircleItem)
                status = status Or WriteFuseJikuPropText(index, ZumenProp(index).DrawData.TextItem)
                status = status Or WriteFuseJikuPropSunpo(index, ZumenProp(index).DrawData.SunpoItem)
                status = status Or WriteFuseJikuPropSekoTag(index, ZumenProp(index).DrawData.SekoTagBlock)

            Next index

        Catch ex As SQLiteException
            ' An exception replaces the combined status instead of being ORed into it, and it ends
            ' the loop. Elements written before it remain in the database.
            status = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            status = 10000
        End Try

        ' _succeeded is only ever cleared here, never set back to True, so it records a failure
        ' from any earlier call as well.
        If status <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before UpdateJobInfo is called, and UpdateJobInfo runs only
        ' when every write succeeded.
        If AutoAccess Then Close()

        If status = 0 Then
            UpdateJobInfo()
        End If

        ' A nonzero status can combine several causes, because it is built with OR, so callers
        ' should test it only against 0.
        Return status

    End Function

#End Region

End Class
