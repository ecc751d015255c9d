' Stores and loads the 3D view settings record through SQLite and runs the table-building
' statements the DB class needs for it. WriteVIEW3D runs CreateView3DTable's statement first,
' binds every field of a FileFormat.VIEW3DxStructure as a named parameter and executes one
' statement. ReadVIEW3D counts the table's records, then maps each returned column back onto a
' fresh structure by column name. Every SQL fragment, column name and parameter name here comes
' from Queries.SqlQueryText, and both public methods share _command, return 0, an SQLite error
' code or 10000, and clear _succeeded on any non-zero result.
Imports SCLib4
Imports System.Data.SQLite

Partial Public Class DB


    ''' <summary>
    ''' Assembles one SQL text from a fixed sequence of Queries.SqlQueryText fragments and runs it
    ''' on the shared _command. The fragments are joined with no separators added here, so each must
    ''' carry its own spacing and statement terminators. Returns True unless executing the text
    ''' throws.
    ''' </summary>
    Private Function CreateStructureTable() As Boolean
        Dim sql As String
        ' Starts True and only turns False in the Catch, so the return value reports exceptions,
        ' not the count ExecuteNonQuery gives back.
        Dim result As Boolean = True

        ' Call order is the order of the resulting SQL text; inserting, removing or reordering a
        ' call here changes the statement.
        sql = Queries.SqlQueryText.Ϋє()
        sql += Queries.SqlQueryText.Ϋѕ()
        sql += Queries.SqlQueryText.Ϋі()
        sql += Queries.SqlQueryText.Ϋї()
        sql += Queries.SqlQueryText.Ϋј()
        sql += Queries.SqlQueryText.Ϋљ()
        sql += Queries.SqlQueryText.Ϋњ()
        sql += Queries.SqlQueryText.Ϋћ()
        sql += Queries.SqlQueryText.Ϋќ()
        sql += Queries.SqlQueryText.Ϋў()
        sql += Queries.SqlQueryText.Ϋџ()
        sql += Queries.SqlQueryText.ΫҐ()
        sql += Queries.SqlQueryText.Ϋґ()
        sql += Queries.SqlQueryText.ΫҒ()
        sql += Queries.SqlQueryText.Ϋғ()
        sql += Queries.SqlQueryText.ΫҖ()
        sql += Queries.SqlQueryText.Ϋҗ()
        sql += Queries.SqlQueryText.ΫҚ()
        sql += Queries.SqlQueryText.Ϋқ()
        sql += Queries.SqlQueryText.ΫҜ()
        sql += Queries.SqlQueryText.Ϋҝ()
        sql += Queries.SqlQueryText.ΫҢ()
        sql += Queries.SqlQueryText.Ϋң()
        sql += Queries.SqlQueryText.ΫҮ()
        sql += Queries.SqlQueryText.Ϋү()
        sql += Queries.SqlQueryText.ΫҰ()
        sql += Queries.SqlQueryText.Ϋұ()
        sql += Queries.SqlQueryText.ΫҲ()
        sql += Queries.SqlQueryText.Ϋҳ()
        sql += Queries.SqlQueryText.ΫҸ()
        sql += Queries.SqlQueryText.Ϋҹ()
        sql += Queries.SqlQueryText.ΫҺ()
        sql += Queries.SqlQueryText.Ϋһ()
        sql += Queries.SqlQueryText.ΫӘ()
        sql += Queries.SqlQueryText.Ϋә()
        sql += Queries.SqlQueryText.ΫӨ()
        sql += Queries.SqlQueryText.Ϋө()
        sql += Queries.SqlQueryText.isg()
        sql += Queries.SqlQueryText.ish()
        sql += Queries.SqlQueryText.isi()
        sql += Queries.SqlQueryText.isj()
        sql += Queries.SqlQueryText.isk()
        sql += Queries.SqlQueryText.isl()
        sql += Queries.SqlQueryText.ism()
        sql += Queries.SqlQueryText.isn()
        sql += Queries.SqlQueryText.iso()
        sql += Queries.SqlQueryText.άª()
        sql += Queries.SqlQueryText.isp()
        sql += Queries.SqlQueryText.isq()
        sql += Queries.SqlQueryText.isr()
        sql += Queries.SqlQueryText.iss()
        sql += Queries.SqlQueryText.ist()
        sql += Queries.SqlQueryText.isu()
        sql += Queries.SqlQueryText.isv()
        sql += Queries.SqlQueryText.άµ()
        sql += Queries.SqlQueryText.isw()
        sql += Queries.SqlQueryText.isx()
        sql += Queries.SqlQueryText.isy()
        sql += Queries.SqlQueryText.isz()
        sql += Queries.SqlQueryText.άº()
        sql += Queries.SqlQueryText.ita()
        sql += Queries.SqlQueryText.itb()
        sql += Queries.SqlQueryText.itc()
        sql += Queries.SqlQueryText.itd()
        sql += Queries.SqlQueryText.ite()
        sql += Queries.SqlQueryText.άΈ()
        sql += Queries.SqlQueryText.άΉ()
        sql += Queries.SqlQueryText.άΊ()
        sql += Queries.SqlQueryText.άΌ()
        sql += Queries.SqlQueryText.άΎ()
        sql += Queries.SqlQueryText.άΏ()
        sql += Queries.SqlQueryText.άΐ()
        sql += Queries.SqlQueryText.άΑ()
        sql += Queries.SqlQueryText.άΒ()
        sql += Queries.SqlQueryText.άΓ()
        sql += Queries.SqlQueryText.άΔ()
        sql += Queries.SqlQueryText.άΕ()
        sql += Queries.SqlQueryText.άΖ()
        sql += Queries.SqlQueryText.άΗ()
        sql += Queries.SqlQueryText.άΘ()
        sql += Queries.SqlQueryText.άΙ()
        sql += Queries.SqlQueryText.άΚ()
        sql += Queries.SqlQueryText.άΛ()
        sql += Queries.SqlQueryText.άΜ()
        sql += Queries.SqlQueryText.άΞ()
        sql += Queries.SqlQueryText.άΟ()
        sql += Queries.SqlQueryText.άΠ()

        Try
            ' Overwrites whatever text _command held from an earlier call; its parameter
            ' collection is not cleared here.
            _command.CommandText = sql
            ' Only a negative count from ExecuteNonQuery leads to DeleteFrom being called with the
            ' identifier from άΡ(); zero or any positive count skips it.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(Queries.SqlQueryText.άΡ())
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Saves one VIEW3DxStructure and returns 0 on success, the SQLiteException's ErrorCode on a
    ''' database error, or 10000 on any other exception, whose message is kept in _lastErrorMessage.
    ''' A Nothing argument writes nothing and returns 0.
    ''' </summary>
    Public Function WriteVIEW3D(ByVal VIEW3Ddata As FileFormat.VIEW3DxStructure) As Integer
        Dim result As Integer = 0
        Dim sql As String

        ' With AutoAccess set, the method opens the connection here and closes it on both return
        ' paths; otherwise the caller must already have opened it.
        If AutoAccess = True Then Open()
        ' Runs before the Nothing check, so the table statement is executed even when there is no
        ' data to write, and the write goes ahead whatever it returns.
        CreateView3DTable()

        ' Nothing is not an error: the connection is released and 0 is returned without touching
        ' _succeeded.
        If VIEW3Ddata Is Nothing Then
            If AutoAccess = True Then Close()
            Return result
        End If

        ' The statement is concatenated from fragments; its placeholders must match the 31 names
        ' passed to Parameters.Add below, one per structure field.
        sql = Queries.SqlQueryText.Ϋѓ()
        sql += Queries.SqlQueryText.Τа()
        sql += Queries.SqlQueryText.Τб()
        sql += Queries.SqlQueryText.Τв()
        sql += Queries.SqlQueryText.Τг()
        sql += Queries.SqlQueryText.Τд()
        sql += Queries.SqlQueryText.Τе()
        sql += Queries.SqlQueryText.Τж()
        sql += Queries.SqlQueryText.Τз()
        sql += Queries.SqlQueryText.Τи()
        sql += Queries.SqlQueryText.Τй()
        sql += Queries.SqlQueryText.Τк()
        sql += Queries.SqlQueryText.Τл()
        sql += Queries.SqlQueryText.Τм()
        sql += Queries.SqlQueryText.Τн()
        sql += Queries.SqlQueryText.Τо()
        sql += Queries.SqlQueryText.Τп()
        sql += Queries.SqlQueryText.Τр()
        sql += Queries.SqlQueryText.Τс()
        sql += Queries.SqlQueryText.Τт()
        sql += Queries.SqlQueryText.Τу()
        sql += Queries.SqlQueryText.Τф()
        sql += Queries.SqlQueryText.Τч()
        sql += Queries.SqlQueryText.Τц()
        sql += Queries.SqlQueryText.kcr()
        sql += Queries.SqlQueryText.Τш()
        sql += Queries.SqlQueryText.Τщ()
        sql += Queries.SqlQueryText.Τъ()
        sql += Queries.SqlQueryText.Τы()
        sql += Queries.SqlQueryText.Τь()
        sql += Queries.SqlQueryText.Τэ()
        sql += Queries.SqlQueryText.Τю()
        sql += Queries.SqlQueryText.cti()
        sql += Queries.SqlQueryText.Τя()
        sql += Queries.SqlQueryText.Τё()
        sql += Queries.SqlQueryText.Τђ()
        sql += Queries.SqlQueryText.Τѓ()
        sql += Queries.SqlQueryText.Τє()
        sql += Queries.SqlQueryText.Τѕ()
        sql += Queries.SqlQueryText.Τі()
        sql += Queries.SqlQueryText.Τї()
        sql += Queries.SqlQueryText.Τј()
        sql += Queries.SqlQueryText.Τљ()
        sql += Queries.SqlQueryText.Τњ()
        sql += Queries.SqlQueryText.Τћ()
        sql += Queries.SqlQueryText.Τќ()
        sql += Queries.SqlQueryText.Τў()
        sql += Queries.SqlQueryText.Τџ()
        sql += Queries.SqlQueryText.ΤҐ()
        sql += Queries.SqlQueryText.Τґ()
        sql += Queries.SqlQueryText.ΤҒ()
        sql += Queries.SqlQueryText.Τғ()
        sql += Queries.SqlQueryText.ΤҖ()
        sql += Queries.SqlQueryText.Τҗ()
        sql += Queries.SqlQueryText.ΤҚ()
        sql += Queries.SqlQueryText.Τқ()
        sql += Queries.SqlQueryText.ΤҜ()
        sql += Queries.SqlQueryText.Τҝ()
        sql += Queries.SqlQueryText.ΤҢ()
        sql += Queries.SqlQueryText.Τң()
        sql += Queries.SqlQueryText.ΤҮ()
        sql += Queries.SqlQueryText.Τү()
        sql += Queries.SqlQueryText.ΤҰ()
        sql += Queries.SqlQueryText.Τұ()

        Try
            ' _command is shared with the other methods of DB, so parameters left from an earlier
            ' call are removed before this record's values are bound.
            _command.Parameters.Clear()
            ' The eight view range fields, and XvlCircleDiv further down, are bound as
            ' DbType.Int16; ReadVIEW3D converts these columns back with CType to Integer.
            _command.Parameters.Add(Queries.SqlQueryText.ΤҲ(), DbType.Int16).Value = VIEW3Ddata.ViewApp
            _command.Parameters.Add(Queries.SqlQueryText.Τҳ(), DbType.Int16).Value = VIEW3Ddata.ViewArea
            _command.Parameters.Add(Queries.SqlQueryText.ΤҸ(), DbType.Int16).Value = VIEW3Ddata.ViewXs
            _command.Parameters.Add(Queries.SqlQueryText.Τҹ(), DbType.Int16).Value = VIEW3Ddata.ViewXe
            _command.Parameters.Add(Queries.SqlQueryText.ΤҺ(), DbType.Int16).Value = VIEW3Ddata.ViewYs
            _command.Parameters.Add(Queries.SqlQueryText.Τһ(), DbType.Int16).Value = VIEW3Ddata.ViewYe
            _command.Parameters.Add(Queries.SqlQueryText.ΤӘ(), DbType.Int16).Value = VIEW3Ddata.ViewZs
            _command.Parameters.Add(Queries.SqlQueryText.Τә(), DbType.Int16).Value = VIEW3Ddata.ViewZe
            ' The draw, segment and rebar flags are bound as DbType.Boolean and come back through
            ' CType to Boolean on read.
            _command.Parameters.Add(Queries.SqlQueryText.ΤӨ(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagTori
            _command.Parameters.Add(Queries.SqlQueryText.Τө(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagRC
            _command.Parameters.Add(Queries.SqlQueryText.ilm(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagS
            _command.Parameters.Add(Queries.SqlQueryText.iln(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagTekkin
            _command.Parameters.Add(Queries.SqlQueryText.ilo(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagPlateBolt
            _command.Parameters.Add(Queries.SqlQueryText.ilp(), DbType.Boolean).Value = VIEW3Ddata.SegFlagRC
            _command.Parameters.Add(Queries.SqlQueryText.ilq(), DbType.Boolean).Value = VIEW3Ddata.SegFlagS
            _command.Parameters.Add(Queries.SqlQueryText.ilr(), DbType.Boolean).Value = VIEW3Ddata.SegFlagTekkin
            _command.Parameters.Add(Queries.SqlQueryText.ils(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagSinTekkin
            _command.Parameters.Add(Queries.SqlQueryText.ilt(), DbType.Boolean).Value = VIEW3Ddata.UseFlagMechRebar
            _command.Parameters.Add(Queries.SqlQueryText.ilu(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagMechRebar
            _command.Parameters.Add(Queries.SqlQueryText.Υª(), DbType.Boolean).Value = VIEW3Ddata.SegFlagPlateBolt
            ' Each Add pairs one structure field with one placeholder name, so adding a field
            ' means adding it here, in the statement fragments, in ReadVIEW3D's Select Case and in
            ' CreateView3DTable's fragments.
            _command.Parameters.Add(Queries.SqlQueryText.ilv(), DbType.Double).Value = VIEW3Ddata.TransparentRC
            _command.Parameters.Add(Queries.SqlQueryText.ilw(), DbType.Double).Value = VIEW3Ddata.TransparentWall
            _command.Parameters.Add(Queries.SqlQueryText.ilx(), DbType.Double).Value = VIEW3Ddata.TransparentSlab
            _command.Parameters.Add(Queries.SqlQueryText.ily(), DbType.Double).Value = VIEW3Ddata.RateKui
            _command.Parameters.Add(Queries.SqlQueryText.ilz(), DbType.Double).Value = VIEW3Ddata.RateTekkin
            ' String fields, including the four output file names further down, are bound as
            ' DbType.String.
            _command.Parameters.Add(Queries.SqlQueryText.ima(), DbType.String).Value = VIEW3Ddata.XvlApp
            _command.Parameters.Add(Queries.SqlQueryText.imb(), DbType.Int16).Value = VIEW3Ddata.XvlCircleDiv
            _command.Parameters.Add(Queries.SqlQueryText.Υµ(), DbType.String).Value = VIEW3Ddata.FileNameVRML
            _command.Parameters.Add(Queries.SqlQueryText.imc(), DbType.String).Value = VIEW3Ddata.FileNameXVL
            _command.Parameters.Add(Queries.SqlQueryText.imd(), DbType.String).Value = VIEW3Ddata.FileNameSCviewer
            _command.Parameters.Add(Queries.SqlQueryText.ime(), DbType.String).Value = VIEW3Ddata.FileName3DDXF
            ' Text is assigned after the parameters are bound, and the statement runs once per
            ' call.
            _command.CommandText = sql
            ' Any positive row count is folded to 0 so callers see one success value; for example
            ' one affected row gives 1, then 0. A zero or negative return passes through
            ' unchanged, and a negative one also clears _succeeded below.
            result = _command.ExecuteNonQuery()
            If result > 0 Then
                result = 0
            End If
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' This method never sets _succeeded back to True, so once any call fails the flag stays
        ' False here.
        If result <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()
        Return result
    End Function

    ''' <summary>
    ''' Fills VIEW3Ddata from the view table and returns 0, an SQLite ErrorCode or 10000 with the
    ''' same meanings as WriteVIEW3D. The argument is replaced with a new structure before anything
    ''' is read, so the caller gets default field values for an empty table and for any column that
    ''' is null or has no matching Case.
    ''' </summary>
    Public Function ReadVIEW3D(ByRef VIEW3Ddata As FileFormat.VIEW3DxStructure) As Integer
        Dim result As Integer = 0
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing

        If AutoAccess = True Then Open()
        VIEW3Ddata = New FileFormat.VIEW3DxStructure

        ' Counts rows with GetRecordNumber using Ϋё(), the same identifier CreateView3DTable
        ' passes to DeleteFrom, with an empty second argument.
        Dim recordCount As Integer = GetRecordNumber(Queries.SqlQueryText.Ϋё(), "")
        ' An empty table is not an error: the fresh default structure is handed back with result
        ' 0.
        If recordCount < 1 Then
            If AutoAccess = True Then Close()
            Return result
        End If

        sql = Queries.SqlQueryText.Ϋђ()

        Try
            _command.CommandText = sql
            ' The reader is held in the outer variable so the Finally block can close it if an
            ' exception is thrown mid-read.
            reader = _command.ExecuteReader

            ' recordCount is reused as a pass counter starting at 1; one copied row leaves it at
            ' 2, and it stays at 1 only if the loop exits before copying any row.
            recordCount = 1
            Do
                ' Each pass advances the reader and leaves the loop through the HasRows check
                ' rather than through Read's return value.
                reader.Read()
                If reader.HasRows = False Then Exit Do

                For cnt As Integer = 0 To reader.FieldCount - 1
                    ' Null columns are skipped so the field keeps the default from the New
                    ' structure; CType on DBNull would throw and turn the whole read into error
                    ' 10000.
                    If reader.IsDBNull(cnt) = False Then

                        Dim columnName As String = reader.GetName(cnt)
                        ' Columns are matched by name, so their order in the query does not
                        ' matter; a column with no matching Case is ignored, and if several rows
                        ' come back, later rows overwrite earlier values field by field.
                        Select Case columnName
                            ' Each Case reads the value again by name through reader.Item rather
                            ' than by index cnt, so the Case fragment and the Item fragment must
                            ' be the same for the value to land.
                            Case Queries.SqlQueryText.ΤА() : VIEW3Ddata.ViewApp = CType(reader.Item(Queries.SqlQueryText.ΤА()), Integer)
                            Case Queries.SqlQueryText.ΤБ() : VIEW3Ddata.ViewArea = CType(reader.Item(Queries.SqlQueryText.ΤБ()), Integer)
                            Case Queries.SqlQueryText.ΤВ() : VIEW3Ddata.ViewXs = CType(reader.Item(Queries.SqlQueryText.ΤВ()), Integer)
                            Case Queries.SqlQueryText.ΤГ() : VIEW3Ddata.ViewXe = CType(reader.Item(Queries.SqlQueryText.ΤГ()), Integer)
                            Case Queries.SqlQueryText.ΤД() : VIEW3Ddata.ViewYs = CType(reader.Item(Queries.SqlQueryText.ΤД()), Integer)
                            Case Queries.SqlQueryText.ΤЕ() : VIEW3Ddata.ViewYe = CType(reader.Item(Queries.SqlQueryText.ΤЕ()), Integer)
                            Case Queries.SqlQueryText.ΤЖ() : VIEW3Ddata.ViewZs = CType(reader.Item(Queries.SqlQueryText.ΤЖ()), Integer)
                            Case Queries.SqlQueryText.ΤЗ() : VIEW3Ddata.ViewZe = CType(reader.Item(Queries.SqlQueryText.ΤЗ()), Integer)
                            Case Queries.SqlQueryText.ΤИ() : VIEW3Ddata.DrawFlagTori = CType(reader.Item(Queries.SqlQueryText.ΤИ()), Boolean)
                            Case Queries.SqlQueryText.ΤЙ() : VIEW3Ddata.DrawFlagRC = CType(reader.Item(Queries.SqlQueryText.ΤЙ()), Boolean)
                            Case Queries.SqlQueryText.ΤК() : VIEW3Ddata.DrawFlagS = CType(reader.Item(Queries.SqlQueryText.ΤК()), Boolean)
                            Case Queries.SqlQueryText.ΤЛ() : VIEW3Ddata.DrawFlagTekkin = CType(reader.Item(Queries.SqlQueryText.ΤЛ()), Boolean)
                            Case Queries.SqlQueryText.ΤМ() : VIEW3Ddata.DrawFlagPlateBolt = CType(reader.Item(Queries.SqlQueryText.ΤМ()), Boolean)
                            Case Queries.SqlQueryText.ΤН() : VIEW3Ddata.SegFlagRC = CType(reader.Item(Queries.SqlQueryText.ΤН()), Boolean)
                            Case Queries.SqlQueryText.ΤО() : VIEW3Ddata.SegFlagS = CType(reader.Item(Queries.SqlQueryText.ΤО()), Boolean)
                            Case Queries.SqlQueryText.ΤП() : VIEW3Ddata.SegFlagTekkin = CType(reader.Item(Queries.SqlQueryText.ΤП()), Boolean)
                            Case Queries.SqlQueryText.ΤР() : VIEW3Ddata.DrawFlagSinTekkin = CType(reader.Item(Queries.SqlQueryText.ΤР()), Boolean)
                            Case Queries.SqlQueryText.ΤС() : VIEW3Ddata.UseFlagMechRebar = CType(reader.Item(Queries.SqlQueryText.ΤС()), Boolean)
                            Case Queries.SqlQueryText.ΤТ() : VIEW3Ddata.DrawFlagMechRebar = CType(reader.Item(Queries.SqlQueryText.ΤТ()), Boolean)
                            Case Queries.SqlQueryText.ΤУ() : VIEW3Ddata.SegFlagPlateBolt = CType(reader.Item(Queries.SqlQueryText.ΤУ()), Boolean)
                            Case Queries.SqlQueryText.ΤФ() : VIEW3Ddata.TransparentRC = CType(reader.Item(Queries.SqlQueryText.ΤФ()), Double)
                            Case Queries.SqlQueryText.ΤЧ() : VIEW3Ddata.TransparentWall = CType(reader.Item(Queries.SqlQueryText.ΤЧ()), Double)
                            Case Queries.SqlQueryText.ΤЦ() : VIEW3Ddata.TransparentSlab = CType(reader.Item(Queries.SqlQueryText.ΤЦ()), Double)
                            Case Queries.SqlQueryText.kcq() : VIEW3Ddata.RateKui = CType(reader.Item(Queries.SqlQueryText.kcq()), Double)
                            Case Queries.SqlQueryText.ΤШ() : VIEW3Ddata.RateTekkin = CType(reader.Item(Queries.SqlQueryText.ΤШ()), Double)
                            Case Queries.SqlQueryText.ΤЩ() : VIEW3Ddata.XvlApp = CType(reader.Item(Queries.SqlQueryText.ΤЩ()), String)
                            Case Queries.SqlQueryText.ΤЪ() : VIEW3Ddata.XvlCircleDiv = CType(reader.Item(Queries.SqlQueryText.ΤЪ()), Integer)
                            Case Queries.SqlQueryText.ΤЫ() : VIEW3Ddata.FileNameVRML = CType(reader.Item(Queries.SqlQueryText.ΤЫ()), String)
                            Case Queries.SqlQueryText.ΤЬ() : VIEW3Ddata.FileNameXVL = CType(reader.Item(Queries.SqlQueryText.ΤЬ()), String)
                            Case Queries.SqlQueryText.ΤЭ() : VIEW3Ddata.FileNameSCviewer = CType(reader.Item(Queries.SqlQueryText.ΤЭ()), String)
                            Case Queries.SqlQueryText.ΤЮ() : VIEW3Ddata.FileName3DDXF = CType(reader.Item(Queries.SqlQueryText.ΤЮ()), String)

                        End Select

                    End If
                Next

                recordCount += 1
            Loop

            ' A count below 2 means no pass copied a row although GetRecordNumber reported at
            ' least one, and this is reported as 10000 with the default structure left in place.
            If recordCount < 2 Then result = 10000
            reader.Close()
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Covers the path where an exception skipped the Close above; on the normal path the
            ' reader is already closed and this does nothing.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Same failure handling as WriteVIEW3D: any non-zero result clears _succeeded before the
        ' connection is released under AutoAccess.
        If result <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()
        Return result
    End Function

    ''' <summary>
    ''' Builds the view table's SQL from its own fragment sequence and runs it on _command,
    ''' returning False only when execution throws. WriteVIEW3D calls it before every write, so its
    ''' statement runs again on each save.
    ''' </summary>
    Private Function CreateView3DTable() As Boolean
        Dim sql As String
        Dim result As Boolean = True

        ' The fragments are concatenated in call order into a single statement text with no
        ' separators added here.
        sql = Queries.SqlQueryText.Ϋэ()
        sql += Queries.SqlQueryText.Ϋю()
        sql += Queries.SqlQueryText.ΫА()
        sql += Queries.SqlQueryText.ΫБ()
        sql += Queries.SqlQueryText.ΫВ()
        sql += Queries.SqlQueryText.ΫГ()
        sql += Queries.SqlQueryText.ΫД()
        sql += Queries.SqlQueryText.ΫЕ()
        sql += Queries.SqlQueryText.ΫЖ()
        sql += Queries.SqlQueryText.Ττ()
        sql += Queries.SqlQueryText.Τυ()
        sql += Queries.SqlQueryText.Τφ()
        sql += Queries.SqlQueryText.Τχ()
        sql += Queries.SqlQueryText.Τψ()
        sql += Queries.SqlQueryText.Τω()
        sql += Queries.SqlQueryText.Τϊ()
        sql += Queries.SqlQueryText.Τϋ()
        sql += Queries.SqlQueryText.Τό()
        sql += Queries.SqlQueryText.Τύ()
        sql += Queries.SqlQueryText.Τώ()
        sql += Queries.SqlQueryText.ΤЁ()
        sql += Queries.SqlQueryText.ΤЂ()
        sql += Queries.SqlQueryText.ΤЃ()
        sql += Queries.SqlQueryText.ΤЄ()
        sql += Queries.SqlQueryText.ΤЅ()
        sql += Queries.SqlQueryText.ΤІ()
        sql += Queries.SqlQueryText.ΤЇ()
        sql += Queries.SqlQueryText.Ϋя()
        sql += Queries.SqlQueryText.ΤЉ()
        sql += Queries.SqlQueryText.ΤЊ()
        sql += Queries.SqlQueryText.ΤЋ()
        sql += Queries.SqlQueryText.ΤЌ()

        Try
            _command.CommandText = sql
            ' On a negative count DeleteFrom receives Ϋё(), the identifier ReadVIEW3D counts with
            ' GetRecordNumber; zero or positive counts skip the call.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(Queries.SqlQueryText.Ϋё())
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result

    End Function



End Class
