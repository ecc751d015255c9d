' Writes EstmListSet data into the database through the shared _command object of this DB partial
' class. WriteEstmListSet builds an SQL statement from SqlQueryText fragments around the table
' name from hri. It then binds every field of an EstmListSetxStructure as a typed parameter,
' executes the statement and turns the outcome into an integer code where 0 means success.
' ExecuteSqlCommand builds a second statement for one of two table names chosen by a flag and
' reports only a Boolean. Both methods need _command attached to an open connection.
' WriteEstmListSet opens and closes that connection itself when AutoAccess is True, and only a
' zero result leads on to UpdateJobInfo.
Partial Public Class DB

    ''' <summary>
    ''' Builds one SQL statement around a table name chosen by useFirstTable and runs it on the
    ''' shared _command. It returns True unless an exception is thrown, so the result tells callers
    ''' nothing about row counts.
    ''' </summary>
    Private Function ExecuteSqlCommand(useFirstTable As Boolean) As Boolean
        Dim sql As String
        Dim result As Boolean
        Dim tableName As String
        ' True selects the name from hsx and False the name from hsy. The same name is used in
        ' both the SQL text and the DeleteFrom call below.
        If useFirstTable = True Then
            tableName = SqlQueryText.hsx()
        Else
            tableName = SqlQueryText.hsy()
        End If
        ' Starts as True, and only the Catch below turns it to False.
        result = True
        ' The table name sits between the gme and gmf fragments, and the other fragments are
        ' appended in a fixed order, so moving any of these lines changes the statement text
        ' itself.
        sql = SqlQueryText.gme() + tableName + SqlQueryText.gmf()
        sql = sql + SqlQueryText.hsz()
        sql = sql + SqlQueryText.Ώº()
        sql = sql + SqlQueryText.hta()
        sql = sql + SqlQueryText.htb()
        sql = sql + SqlQueryText.htc()
        sql = sql + SqlQueryText.htd()
        sql = sql + SqlQueryText.hte()
        sql = sql + SqlQueryText.ΏΈ()
        sql = sql + SqlQueryText.ΏΉ()
        sql = sql + SqlQueryText.ΏΊ()
        sql = sql + SqlQueryText.ΏΌ()
        sql = sql + SqlQueryText.ΏΎ()
        sql = sql + SqlQueryText.ΏΏ()
        sql = sql + SqlQueryText.Ώΐ()
        sql = sql + SqlQueryText.ΏΑ()
        sql = sql + SqlQueryText.ΏΒ()
        sql = sql + SqlQueryText.ΏΓ()
        sql = sql + SqlQueryText.ΏΔ()
        sql = sql + SqlQueryText.ΏΕ()
        sql = sql + SqlQueryText.ΏΖ()
        sql = sql + SqlQueryText.ΏΗ()
        sql = sql + SqlQueryText.ΏΘ()
        sql = sql + SqlQueryText.ΏΙ()
        sql = sql + SqlQueryText.ΏΚ()
        sql = sql + SqlQueryText.ΏΛ()
        sql = sql + SqlQueryText.ΏΜ()
        sql = sql + SqlQueryText.ΏΞ()
        sql = sql + SqlQueryText.ΏΟ()
        sql = sql + SqlQueryText.ΏΠ()
        sql = sql + SqlQueryText.ΏΡ()
        sql = sql + SqlQueryText.ΏΣ()
        sql = sql + SqlQueryText.ΏΤ()
        sql = sql + SqlQueryText.ΏΥ()
        sql = sql + SqlQueryText.ΏΦ()
        sql = sql + SqlQueryText.ΏΧ()
        sql = sql + SqlQueryText.ΏΨ()
        sql = sql + SqlQueryText.ΏΩ()
        sql = sql + SqlQueryText.ΏΪ()
        sql = sql + SqlQueryText.ΏΫ()
        sql = sql + SqlQueryText.Ώά()
        sql = sql + SqlQueryText.Ώέ()
        sql = sql + SqlQueryText.Ώή()
        sql = sql + SqlQueryText.Ώί()
        sql = sql + SqlQueryText.Ώΰ()
        sql = sql + SqlQueryText.Ώα()
        sql = sql + SqlQueryText.Ώβ()
        sql = sql + SqlQueryText.Ώγ()
        sql = sql + SqlQueryText.Ώδ()
        sql = sql + SqlQueryText.Ώε()
        sql = sql + SqlQueryText.Ώζ()
        sql = sql + SqlQueryText.Ώη()
        sql = sql + SqlQueryText.Ώθ()
        sql = sql + SqlQueryText.Ώι()

        Try
            ' Only CommandText is replaced here, and whatever connection and parameters _command
            ' already holds are used as they are.
            _command.CommandText = sql
            ' A negative count from ExecuteNonQuery leads to DeleteFrom on the same table. A zero
            ' or positive count leaves the table alone, and the method still returns True.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(tableName)
            End If
        Catch ex As Exception
            ' Any exception, including one raised inside DeleteFrom, ends here. Unlike
            ' WriteEstmListSet, no message or _succeeded flag is recorded; the caller only gets
            ' the False return.
            result = False
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Writes one EstmListSetxStructure. It returns 0 on success, the SQLite error code on an
    ''' SQLiteException, and 10000 when no row was affected or any other exception occurred.
    ''' </summary>
    Public Function WriteEstmListSet(ByVal EstmListSet As FileFormat.EstmListSetxStructure) As Integer

        Dim sql As String
        Dim result As Integer
        Dim tableName As String

        result = 0

        tableName = SqlQueryText.hri()
        ' With AutoAccess True, this method opens the connection and closes it at one of the two
        ' Close calls below. With AutoAccess False, the caller must have opened it beforehand.
        If AutoAccess = True Then Call Open()
        ' ExecuteUpdate2 runs after opening and before the Nothing check, so it is called even
        ' when there is nothing to write.
        ExecuteUpdate2()

        ' This early exit keeps result at 0, so a Nothing argument looks like success to the
        ' caller, but UpdateJobInfo is not reached on this path.
        If EstmListSet Is Nothing Then
            If AutoAccess = True Then Call Close()
            Return result
        End If

        ' The table name from hri is placed between the cta and ctb fragments, and the remaining
        ' fragments are appended in order, so the order of these lines decides the final statement
        ' text.
        sql = SqlQueryText.cta() + tableName + SqlQueryText.ctb()
        sql = sql + SqlQueryText.ΌЃ()
        sql = sql + SqlQueryText.Ύώ()
        sql = sql + SqlQueryText.ΎЁ()
        sql = sql + SqlQueryText.ΎЂ()
        sql = sql + SqlQueryText.ΎЃ()
        sql = sql + SqlQueryText.ΎЄ()
        sql = sql + SqlQueryText.ΎЅ()
        sql = sql + SqlQueryText.ΎІ()
        sql = sql + SqlQueryText.ΎЇ()
        sql = sql + SqlQueryText.ΎЈ()
        sql = sql + SqlQueryText.ΎЉ()
        sql = sql + SqlQueryText.ΎЊ()
        sql = sql + SqlQueryText.ΎЋ()
        sql = sql + SqlQueryText.ΎЌ()
        sql = sql + SqlQueryText.ΎЎ()
        sql = sql + SqlQueryText.ΎЏ()
        sql = sql + SqlQueryText.ΎА()
        sql = sql + SqlQueryText.ΎБ()
        sql = sql + SqlQueryText.ΎВ()
        sql = sql + SqlQueryText.ΎГ()
        sql = sql + SqlQueryText.ΎД()
        sql = sql + SqlQueryText.ΎЕ()
        sql = sql + SqlQueryText.ΎЖ()
        sql = sql + SqlQueryText.ΎЗ()
        sql = sql + SqlQueryText.ΎИ()
        sql = sql + SqlQueryText.ΎЙ()
        sql = sql + SqlQueryText.ΎК()
        sql = sql + SqlQueryText.ΎЛ()
        sql = sql + SqlQueryText.ΎМ()
        sql = sql + SqlQueryText.ΎН()
        sql = sql + SqlQueryText.ΎО()
        sql = sql + SqlQueryText.ΎП()
        sql = sql + SqlQueryText.ΎР()
        sql = sql + SqlQueryText.ΎС()
        sql = sql + SqlQueryText.ΎТ()
        sql = sql + SqlQueryText.ΎУ()
        sql = sql + SqlQueryText.ΎФ()
        sql = sql + SqlQueryText.ΎЧ()
        sql = sql + SqlQueryText.ΎЦ()
        sql = sql + SqlQueryText.kbc()
        sql = sql + SqlQueryText.ΎШ()
        sql = sql + SqlQueryText.ΎЩ()
        sql = sql + SqlQueryText.ΎЪ()
        sql = sql + SqlQueryText.ΎЫ()
        sql = sql + SqlQueryText.ΎЬ()
        sql = sql + SqlQueryText.ΎЭ()
        sql = sql + SqlQueryText.ΎЮ()
        sql = sql + SqlQueryText.cti()
        sql = sql + SqlQueryText.ΌЫ()
        sql = sql + SqlQueryText.ΎЯ()
        sql = sql + SqlQueryText.Ύа()
        sql = sql + SqlQueryText.Ύб()
        sql = sql + SqlQueryText.Ύв()
        sql = sql + SqlQueryText.Ύг()
        sql = sql + SqlQueryText.Ύд()
        sql = sql + SqlQueryText.Ύе()
        sql = sql + SqlQueryText.Ύж()
        sql = sql + SqlQueryText.Ύз()
        sql = sql + SqlQueryText.Ύи()
        sql = sql + SqlQueryText.Ύй()
        sql = sql + SqlQueryText.Ύк()
        sql = sql + SqlQueryText.Ύл()
        sql = sql + SqlQueryText.Ύм()
        sql = sql + SqlQueryText.Ύн()
        sql = sql + SqlQueryText.Ύо()
        sql = sql + SqlQueryText.Ύп()
        sql = sql + SqlQueryText.Ύр()
        sql = sql + SqlQueryText.Ύс()
        sql = sql + SqlQueryText.Ύт()
        sql = sql + SqlQueryText.Ύу()
        sql = sql + SqlQueryText.Ύф()
        sql = sql + SqlQueryText.Ύч()
        sql = sql + SqlQueryText.Ύц()
        sql = sql + SqlQueryText.kbd()
        sql = sql + SqlQueryText.Ύш()
        sql = sql + SqlQueryText.Ύщ()
        sql = sql + SqlQueryText.Ύъ()
        sql = sql + SqlQueryText.Ύы()
        sql = sql + SqlQueryText.Ύь()
        sql = sql + SqlQueryText.Ύэ()
        sql = sql + SqlQueryText.Ύю()
        sql = sql + SqlQueryText.Ύя()
        sql = sql + SqlQueryText.Ύё()
        sql = sql + SqlQueryText.Ύђ()
        sql = sql + SqlQueryText.Ύѓ()
        sql = sql + SqlQueryText.Ύє()
        sql = sql + SqlQueryText.Ύѕ()
        sql = sql + SqlQueryText.Ύі()
        sql = sql + SqlQueryText.Ύї()
        sql = sql + SqlQueryText.Ύј()
        sql = sql + SqlQueryText.Ύљ()
        sql = sql + SqlQueryText.Ύњ()
        sql = sql + SqlQueryText.Ύћ()
        sql = sql + SqlQueryText.Ύќ()
        sql = sql + SqlQueryText.Ύў()

        Try
            ' Clearing comes first because _command is shared, and parameters left from an earlier
            ' command would otherwise be sent along with this one.
            _command.Parameters.Clear()
            ' Forty-seven parameters follow, each named by a SqlQueryText call and explicitly
            ' typed. FirstFlag, HirituTableType and the thirty-one sheet switches go as Int16, the
            ' five area values as Double, and the nine text fields as String.
            _command.Parameters.Add(SqlQueryText.Όѓ(), DbType.Int16).Value = EstmListSet.FirstFlag
            _command.Parameters.Add(SqlQueryText.Ύџ(), DbType.String).Value = EstmListSet.Title
            _command.Parameters.Add(SqlQueryText.ΎҐ(), DbType.String).Value = EstmListSet.KozoKind
            _command.Parameters.Add(SqlQueryText.Ύґ(), DbType.String).Value = EstmListSet.KozoType
            ' Kaisu and AvrHeight are bound as String, as is FoundDepth below, so these values are
            ' sent as text even if they look numeric.
            _command.Parameters.Add(SqlQueryText.ΎҒ(), DbType.String).Value = EstmListSet.Kaisu
            _command.Parameters.Add(SqlQueryText.Ύғ(), DbType.String).Value = EstmListSet.AvrHeight
            _command.Parameters.Add(SqlQueryText.ΎҖ(), DbType.Double).Value = EstmListSet.BuildArea
            _command.Parameters.Add(SqlQueryText.Ύҗ(), DbType.Double).Value = EstmListSet.FloorArea
            _command.Parameters.Add(SqlQueryText.ΎҚ(), DbType.Double).Value = EstmListSet.FoundArea
            _command.Parameters.Add(SqlQueryText.Ύқ(), DbType.Double).Value = EstmListSet.UnderArea
            _command.Parameters.Add(SqlQueryText.ΎҜ(), DbType.Double).Value = EstmListSet.GroundArea
            _command.Parameters.Add(SqlQueryText.Ύҝ(), DbType.String).Value = EstmListSet.SpanName
            _command.Parameters.Add(SqlQueryText.ΎҢ(), DbType.String).Value = EstmListSet.FoundType
            _command.Parameters.Add(SqlQueryText.Ύң(), DbType.String).Value = EstmListSet.FoundDepth
            _command.Parameters.Add(SqlQueryText.ΎҮ(), DbType.String).Value = EstmListSet.KUIType
            _command.Parameters.Add(SqlQueryText.Ύү(), DbType.Int16).Value = EstmListSet.HirituTableType
            _command.Parameters.Add(SqlQueryText.ΎҰ(), DbType.Int16).Value = EstmListSet.SheetOnOff1
            _command.Parameters.Add(SqlQueryText.Ύұ(), DbType.Int16).Value = EstmListSet.SheetOnOff2
            _command.Parameters.Add(SqlQueryText.ΎҲ(), DbType.Int16).Value = EstmListSet.SheetOnOff3
            _command.Parameters.Add(SqlQueryText.Ύҳ(), DbType.Int16).Value = EstmListSet.SheetOnOff4
            _command.Parameters.Add(SqlQueryText.ΎҸ(), DbType.Int16).Value = EstmListSet.SheetOnOff5
            _command.Parameters.Add(SqlQueryText.Ύҹ(), DbType.Int16).Value = EstmListSet.SheetOnOff6
            _command.Parameters.Add(SqlQueryText.ΎҺ(), DbType.Int16).Value = EstmListSet.SheetOnOff7
            _command.Parameters.Add(SqlQueryText.Ύһ(), DbType.Int16).Value = EstmListSet.SheetOnOff8
            _command.Parameters.Add(SqlQueryText.ΎӘ(), DbType.Int16).Value = EstmListSet.SheetOnOff9
            _command.Parameters.Add(SqlQueryText.Ύә(), DbType.Int16).Value = EstmListSet.SheetOnOff10
            _command.Parameters.Add(SqlQueryText.ΎӨ(), DbType.Int16).Value = EstmListSet.SheetOnOff11
            _command.Parameters.Add(SqlQueryText.Ύө(), DbType.Int16).Value = EstmListSet.SheetOnOff12
            _command.Parameters.Add(SqlQueryText.hsg(), DbType.Int16).Value = EstmListSet.SheetOnOff13
            _command.Parameters.Add(SqlQueryText.hsh(), DbType.Int16).Value = EstmListSet.SheetOnOff14
            _command.Parameters.Add(SqlQueryText.hsi(), DbType.Int16).Value = EstmListSet.SheetOnOff15
            _command.Parameters.Add(SqlQueryText.hsj(), DbType.Int16).Value = EstmListSet.SheetOnOff16
            _command.Parameters.Add(SqlQueryText.hsk(), DbType.Int16).Value = EstmListSet.SheetOnOffConc1
            _command.Parameters.Add(SqlQueryText.hsl(), DbType.Int16).Value = EstmListSet.SheetOnOffConc2
            _command.Parameters.Add(SqlQueryText.hsm(), DbType.Int16).Value = EstmListSet.SheetOnOffConc3
            _command.Parameters.Add(SqlQueryText.hsn(), DbType.Int16).Value = EstmListSet.SheetOnOffRebar1
            _command.Parameters.Add(SqlQueryText.hso(), DbType.Int16).Value = EstmListSet.SheetOnOffRebar2
            _command.Parameters.Add(SqlQueryText.Ώª(), DbType.Int16).Value = EstmListSet.SheetOnOffRebar3
            _command.Parameters.Add(SqlQueryText.hsp(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel1
            _command.Parameters.Add(SqlQueryText.hsq(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel2
            _command.Parameters.Add(SqlQueryText.hsr(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel3
            _command.Parameters.Add(SqlQueryText.hss(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel4
            _command.Parameters.Add(SqlQueryText.hst(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel5
            _command.Parameters.Add(SqlQueryText.hsu(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel6
            _command.Parameters.Add(SqlQueryText.hsv(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel7
            _command.Parameters.Add(SqlQueryText.Ώµ(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel8
            _command.Parameters.Add(SqlQueryText.hsw(), DbType.Int16).Value = EstmListSet.SheetOnOffSteel9
            ' CommandText is set after the parameters. Both only need to be in place before
            ' ExecuteNonQuery runs.
            _command.CommandText = sql

            ' The affected-row count becomes the return code. For example, 1 row becomes 0
            ' (success), while 0 rows becomes 10000 and sets _succeeded to False.
            result = _command.ExecuteNonQuery
            If result > 0 Then
                result = 0
            Else
                _succeeded = False
                result = 10000
            End If

        Catch oExcept As SQLite.SQLiteException

            ' SQLite failures return the exception's ErrorCode rather than 10000, so callers can
            ' tell the two kinds of failure apart. _lastErrorMessage is not set on this path.
            result = oExcept.ErrorCode
            _succeeded = False

        Catch e As Exception

            ' Other exceptions store their message in _lastErrorMessage and share the 10000 code
            ' with the no-rows case.
            _lastErrorMessage = e.Message
            result = 10000
            _succeeded = False

        End Try

        ' The Try catches every exception, so this Close is reached after both success and
        ' failure.
        If AutoAccess = True Then Call Close()

        ' UpdateJobInfo runs only for a 0 result and only after Close. With AutoAccess True, the
        ' connection this method opened is already closed when it runs.
        If result = 0 Then
            Call UpdateJobInfo()
        End If

        Return result

    End Function


End Class
