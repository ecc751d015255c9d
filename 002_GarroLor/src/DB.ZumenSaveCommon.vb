' Moves drawing-setting records between FileFormat structures and an SQLite database, all through
' the class's shared _command object. LoadTekkinName reads the row for an id into a fresh
' EstZumenTekkinNamexStructure. SaveCommon, SaveHariPosNamex and SaveListFff each join
' ab.SqlQueryText strings into one statement and bind a structure's fields to it as named
' parameters. Every method takes a useAltTable flag that only swaps the table name. Each returns
' an Integer status: 0 on success, an SQLiteException ErrorCode, or 10000 for a missing row or any
' other exception, which also stores the message in _lastErrorMessage.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 once a row was read, 10000 when no row matched or a non-SQLite exception occurred,
    ''' or the SQLiteException ErrorCode. On any outcome, data holds only what this call copied in.
    ''' </summary>
    Private Function LoadTekkinName(id As Integer, ByRef data As FileFormat.EstZumenTekkinNamexStructure, ByVal useAltTable As Boolean) As Integer
        ' Starts at 0 so the success path needs no assignment; only failure branches overwrite it.
        Dim result As Integer = 0

        '検索してみる
        Dim sql As String
        Dim whereClause As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        ' Kept apart from result so the not-found code can be set after the reader is closed, not
        ' while it is still open.
        Dim found As Boolean = False

        ' data is ByRef and is replaced before any query runs, so the caller gets a new structure
        ' even when the lookup fails or throws.
        data = New FileFormat.EstZumenTekkinNamexStructure

        ' Only the table name depends on the flag; the key clause and the column-to-field mapping
        ' are the same for both tables.
        If useAltTable Then
            tableName = ab.SqlQueryText.ΐР()
        Else
            tableName = ab.SqlQueryText.Θά()
        End If

        ' id is appended as text, not bound as a parameter: the & operator turns the Integer into
        ' its decimal digits, so id 42 adds "42" after the text from ab.SqlQueryText.fse().
        whereClause = ab.SqlQueryText.fse() & id
        sql = ab.SqlQueryText.fsf() & tableName & whereClause

        Try

            'レコードを取得する
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' Read is called once and its return value is ignored; HasRows decides below. If
            ' several rows match, only the first is copied.
            Call reader.Read()

            If reader.HasRows = True Then

                ' Columns are matched by name rather than position, so column order does not
                ' matter, and a column with no matching Case is skipped.
                For i As Integer = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped, so the matching field keeps the value the new
                    ' structure was created with.
                    If Not reader.IsDBNull(i) Then
                        Dim fldName = reader.GetName(i)
                        Select Case fldName
                            ' Each Case compares the column name with an ab.SqlQueryText string
                            ' and reads the value under that same string. Twelve TekName fields
                            ' are mapped. A value that cannot be converted to the field's type
                            ' throws into the general Catch, giving 10000.
                            Case ab.SqlQueryText.Ηγ() : data.TekNameD10 = reader(ab.SqlQueryText.Ηγ)
                            Case ab.SqlQueryText.Ηδ() : data.TekNameD13 = reader(ab.SqlQueryText.Ηδ)
                            Case ab.SqlQueryText.Ηε() : data.TekNameD16 = reader(ab.SqlQueryText.Ηε)
                            Case ab.SqlQueryText.Ηζ() : data.TekNameD19 = reader(ab.SqlQueryText.Ηζ)
                            Case ab.SqlQueryText.Ηη() : data.TekNameD22 = reader(ab.SqlQueryText.Ηη)
                            Case ab.SqlQueryText.Ηθ() : data.TekNameD25 = reader(ab.SqlQueryText.Ηθ)
                            Case ab.SqlQueryText.Ηι() : data.TekNameD29 = reader(ab.SqlQueryText.Ηι)
                            Case ab.SqlQueryText.Ηκ() : data.TekNameD32 = reader(ab.SqlQueryText.Ηκ)
                            Case ab.SqlQueryText.Ηλ() : data.TekNameD35 = reader(ab.SqlQueryText.Ηλ)
                            Case ab.SqlQueryText.Ημ() : data.TekNameD38 = reader(ab.SqlQueryText.Ημ)
                            Case ab.SqlQueryText.Ην() : data.TekNameD41 = reader(ab.SqlQueryText.Ην)
                            Case ab.SqlQueryText.Ηξ() : data.TekNameD51 = reader(ab.SqlQueryText.Ηξ)
                        End Select
                    End If
                Next

                ' Set as soon as a row exists, even if every mapped column was NULL, so an
                ' all-NULL row still returns 0.
                found = True

            End If

            ' Closed before the not-found check. The Finally block closes the reader only when an
            ' exception skipped this line.
            Call reader.Close()

            If found = False Then
                ' Not-found shares 10000 with general errors, so the return value alone cannot
                ' tell them apart. _lastErrorMessage is not updated on this path.
                result = 10000
            End If

        Catch sqlEx As SQLiteException
            ' SQLite failures return the exception's own ErrorCode and leave _lastErrorMessage as
            ' an earlier call left it.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Covers a reader that is still Nothing because ExecuteReader threw, and avoids a
            ' second Close after the normal close above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        LoadTekkinName = result
    End Function

    ''' <summary>
    ''' Writes one EstZumenCommonxStructure for id as a single statement. When data is Nothing
    ''' nothing is executed and 0 comes back, the same value as a successful save.
    ''' </summary>
    Private Function SaveCommon(id As Integer, ByVal data As FileFormat.EstZumenCommonxStructure, ByVal useAltTable As Boolean) As Integer
        Dim result As Integer
        Dim rc As Integer = 0
        Dim sql As String
        Dim tableName As String

        ' The two table names are the only difference between the flag's branches; the statement
        ' text and parameters are identical.
        If useAltTable Then
            tableName = ab.SqlQueryText.ΐД()
        Else
            tableName = ab.SqlQueryText.ieh()
        End If

        ' Exit Function runs before SaveCommon is assigned, so the function returns the Integer
        ' default 0.
        If data Is Nothing Then
            result = rc
            Exit Function
        End If

        '更新してみる
        sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
        ' The statement is the concatenation of these strings in this exact order. The cta, ctb,
        ' Γц, cti and Γј pieces also appear in the other two saves at matching points, so changing
        ' them changes all three statements.
        sql &= ab.SqlQueryText.Γц()
        sql &= ab.SqlQueryText.Ζһ()
        sql &= ab.SqlQueryText.ΒΛ()
        sql &= ab.SqlQueryText.ΖӘ()
        sql &= ab.SqlQueryText.iei()
        sql &= ab.SqlQueryText.iej()
        sql &= ab.SqlQueryText.Λµ()
        sql &= ab.SqlQueryText.iek()
        sql &= ab.SqlQueryText.iel()
        sql &= ab.SqlQueryText.iem()
        sql &= ab.SqlQueryText.ien()
        sql &= ab.SqlQueryText.Λº()
        sql &= ab.SqlQueryText.Ζә()
        sql &= ab.SqlQueryText.ΖӨ()
        sql &= ab.SqlQueryText.Ζө()
        sql &= ab.SqlQueryText.hzy()
        sql &= ab.SqlQueryText.hzz()
        sql &= ab.SqlQueryText.iaa()
        sql &= ab.SqlQueryText.cti()
        sql &= ab.SqlQueryText.Γј()
        sql &= ab.SqlQueryText.iab()
        sql &= ab.SqlQueryText.ΒЃ()
        sql &= ab.SqlQueryText.iac()
        sql &= ab.SqlQueryText.ieo()
        sql &= ab.SqlQueryText.iep()
        sql &= ab.SqlQueryText.ieq()
        sql &= ab.SqlQueryText.ier()
        sql &= ab.SqlQueryText.ies()
        sql &= ab.SqlQueryText.ΛΈ()
        sql &= ab.SqlQueryText.ΛΉ()
        sql &= ab.SqlQueryText.ΛΊ()
        sql &= ab.SqlQueryText.iad()
        sql &= ab.SqlQueryText.iae()
        sql &= ab.SqlQueryText.iaf()
        sql &= ab.SqlQueryText.iag()
        sql &= ab.SqlQueryText.Ηª()
        sql &= ab.SqlQueryText.iah()

        Try

            ' _command is shared by every method, so parameters from an earlier save would stay
            ' attached without this Clear. Each save therefore starts from an empty parameter set.
            _command.Parameters.Clear()

            ' Values reach the statement through the names passed to Add, with id always under the
            ' ctp name. A placeholder added to the statement text needs a matching Add here for
            ' its value to be supplied. This method binds 18 parameters.
            _command.Parameters.Add(ab.SqlQueryText.ctp(), DbType.Int16).Value = id
            ' On/off flags and list-form choices are sent as Int16, sizes and gaps as Double. The
            ' DbType given decides how the provider converts each structure value.
            _command.Parameters.Add(ab.SqlQueryText.iai(), DbType.Int16).Value = data.TitleOnOff
            _command.Parameters.Add(ab.SqlQueryText.Βи(), DbType.Double).Value = data.TitleHeight
            _command.Parameters.Add(ab.SqlQueryText.iaj(), DbType.Double).Value = data.TitleAki
            _command.Parameters.Add(ab.SqlQueryText.ΛΌ(), DbType.Double).Value = data.TitleScaleAki
            _command.Parameters.Add(ab.SqlQueryText.ΛΎ(), DbType.Double).Value = data.SunpoAki
            _command.Parameters.Add(ab.SqlQueryText.ΛΏ(), DbType.Double).Value = data.SunpoLength
            _command.Parameters.Add(ab.SqlQueryText.Λΐ(), DbType.Double).Value = data.SunpoSpace
            _command.Parameters.Add(ab.SqlQueryText.ΛΑ(), DbType.Int16).Value = data.TumeOnOff
            _command.Parameters.Add(ab.SqlQueryText.ΛΒ(), DbType.Int16).Value = data.ListFormHOOP
            _command.Parameters.Add(ab.SqlQueryText.ΛΓ(), DbType.Int16).Value = data.ListFormSTP
            _command.Parameters.Add(ab.SqlQueryText.ΛΔ(), DbType.Int16).Value = data.BDsepOnOff
            ' The six KozaiMark values are bound as strings in numeric order, one name each.
            _command.Parameters.Add(ab.SqlQueryText.iak(), DbType.String).Value = data.KozaiMark1
            _command.Parameters.Add(ab.SqlQueryText.ial(), DbType.String).Value = data.KozaiMark2
            _command.Parameters.Add(ab.SqlQueryText.iam(), DbType.String).Value = data.KozaiMark3
            _command.Parameters.Add(ab.SqlQueryText.ian(), DbType.String).Value = data.KozaiMark4
            _command.Parameters.Add(ab.SqlQueryText.Ηµ(), DbType.String).Value = data.KozaiMark5
            _command.Parameters.Add(ab.SqlQueryText.iao(), DbType.String).Value = data.KozaiMark6

            ' CommandText is set only after the parameters, but nothing reads either one until
            ' ExecuteNonQuery runs.
            _command.CommandText = sql
            rc = _command.ExecuteNonQuery()

            ' Any positive affected-row count becomes 0, so 1 or 3 rows both return 0. A count of
            ' 0 is already 0, so "no row changed" looks the same as success to the caller.
            If rc > 0 Then
                rc = 0
            End If

        Catch ex As SQLiteException
            ' The SQLite ErrorCode is passed back unchanged. Other exceptions record their message
            ' and return 10000, the same code LoadTekkinName uses.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        SaveCommon = rc
    End Function

    ''' <summary>
    ''' Writes one EstZumenHariPosNamexStructure for id, following SaveCommon's pattern of table
    ''' choice, Nothing check, statement assembly, parameter binding and status mapping.
    ''' </summary>
    Private Function SaveHariPosNamex(id As Integer, ByVal data As FileFormat.EstZumenHariPosNamexStructure, ByVal useAltTable As Boolean) As Integer
        Dim result As Integer
        Dim rc As Integer = 0
        Dim sql As String
        Dim tableName As String

        If useAltTable Then
            tableName = ab.SqlQueryText.ΐЕ()
        Else
            tableName = ab.SqlQueryText.ieg()
        End If

        ' A Nothing structure skips the database and returns the default 0.
        If data Is Nothing Then
            result = rc
            Exit Function
        End If

        '更新してみる
        sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
        sql &= ab.SqlQueryText.Γц()
        sql &= ab.SqlQueryText.Ζч()
        sql &= ab.SqlQueryText.Ζц()
        sql &= ab.SqlQueryText.kbt()
        sql &= ab.SqlQueryText.Ήқ()
        sql &= ab.SqlQueryText.Ζш()
        sql &= ab.SqlQueryText.Ζщ()
        sql &= ab.SqlQueryText.Ζъ()
        sql &= ab.SqlQueryText.Ζы()
        sql &= ab.SqlQueryText.Ζь()
        sql &= ab.SqlQueryText.Ζэ()
        sql &= ab.SqlQueryText.Ζю()
        sql &= ab.SqlQueryText.Ζя()
        sql &= ab.SqlQueryText.Ζё()
        sql &= ab.SqlQueryText.Ζђ()
        sql &= ab.SqlQueryText.Ζѓ()
        sql &= ab.SqlQueryText.Ζє()
        sql &= ab.SqlQueryText.cti()
        sql &= ab.SqlQueryText.Γј()
        sql &= ab.SqlQueryText.Ζѕ()
        sql &= ab.SqlQueryText.Ζі()
        sql &= ab.SqlQueryText.Ζї()
        sql &= ab.SqlQueryText.hpj()
        sql &= ab.SqlQueryText.Ζј()
        sql &= ab.SqlQueryText.Ζљ()
        sql &= ab.SqlQueryText.Ζњ()
        sql &= ab.SqlQueryText.Ζћ()
        sql &= ab.SqlQueryText.Ζќ()
        sql &= ab.SqlQueryText.Ζў()
        sql &= ab.SqlQueryText.Ζџ()
        sql &= ab.SqlQueryText.ΖҐ()
        sql &= ab.SqlQueryText.Ζґ()
        sql &= ab.SqlQueryText.ΖҒ()
        sql &= ab.SqlQueryText.Ζғ()
        sql &= ab.SqlQueryText.ΖҖ()

        Try

            ' Clears parameters left on the shared command by earlier calls before binding this
            ' structure's 17 values.
            _command.Parameters.Clear()

            _command.Parameters.Add(ab.SqlQueryText.ctp(), DbType.Int16).Value = id
            ' The fifteen position and name fields are all bound as strings, so whatever text they
            ' hold is passed through without numeric conversion.
            _command.Parameters.Add(ab.SqlQueryText.Ζҗ(), DbType.String).Value = data.PositionA
            _command.Parameters.Add(ab.SqlQueryText.ΖҚ(), DbType.String).Value = data.PositionE2
            _command.Parameters.Add(ab.SqlQueryText.Ζқ(), DbType.String).Value = data.PositionC2
            _command.Parameters.Add(ab.SqlQueryText.hqa(), DbType.String).Value = data.PositionLL
            _command.Parameters.Add(ab.SqlQueryText.ΖҜ(), DbType.String).Value = data.PositionCR
            _command.Parameters.Add(ab.SqlQueryText.Ζҝ(), DbType.String).Value = data.PositionLC
            _command.Parameters.Add(ab.SqlQueryText.ΖҢ(), DbType.String).Value = data.PositionRR
            _command.Parameters.Add(ab.SqlQueryText.Ζң(), DbType.String).Value = data.CantiBase
            _command.Parameters.Add(ab.SqlQueryText.ΖҮ(), DbType.String).Value = data.CantiTip
            _command.Parameters.Add(ab.SqlQueryText.Ζү(), DbType.String).Value = data.PositionL3
            _command.Parameters.Add(ab.SqlQueryText.ΖҰ(), DbType.String).Value = data.PositionC3
            _command.Parameters.Add(ab.SqlQueryText.Ζұ(), DbType.String).Value = data.PositionR3
            _command.Parameters.Add(ab.SqlQueryText.ΖҲ(), DbType.String).Value = data.OciOuterName
            _command.Parameters.Add(ab.SqlQueryText.Ζҳ(), DbType.String).Value = data.OciCenterName
            _command.Parameters.Add(ab.SqlQueryText.ΖҸ(), DbType.String).Value = data.OciInnerName
            ' Dan3TanbuType is the only value besides id sent as Int16.
            _command.Parameters.Add(ab.SqlQueryText.Ζҹ(), DbType.Int16).Value = data.Dan3TanbuType    '段落ち部端部形状


            _command.CommandText = sql
            rc = _command.ExecuteNonQuery()

            ' Positive row counts collapse to 0, as in SaveCommon.
            If rc > 0 Then
                rc = 0
            End If

        Catch ex As SQLiteException
            ' The SQLite ErrorCode is returned without touching _lastErrorMessage; other
            ' exceptions set it and return 10000.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        SaveHariPosNamex = rc
    End Function

    ''' <summary>
    ''' Writes one EstZumenListFFFxStructure for id. It is the largest of the saves, binding 44
    ''' parameters, but uses the same table choice, Nothing check and status codes as the others.
    ''' </summary>
    Private Function SaveListFff(id As Integer, ByVal data As FileFormat.EstZumenListFFFxStructure, ByVal useAltTable As Boolean) As Integer
        Dim result As Integer
        Dim rc As Integer = 0
        Dim sql As String
        Dim tableName As String

        If useAltTable Then
            tableName = ab.SqlQueryText.ΐЖ()
        Else
            tableName = ab.SqlQueryText.Κд()
        End If

        ' A Nothing structure returns 0 before any SQL is built or run.
        If data Is Nothing Then
            result = rc
            Exit Function
        End If

        '更新してみる
        sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
        ' Fragment order only shapes the statement text; each value is tied to the text by the
        ' parameter names bound below.
        sql &= ab.SqlQueryText.Γц()
        sql &= ab.SqlQueryText.Ύώ()
        sql &= ab.SqlQueryText.ΑЁ()
        sql &= ab.SqlQueryText.Κе()
        sql &= ab.SqlQueryText.Κж()
        sql &= ab.SqlQueryText.Κз()
        sql &= ab.SqlQueryText.Κи()
        sql &= ab.SqlQueryText.Κй()
        sql &= ab.SqlQueryText.Κк()
        sql &= ab.SqlQueryText.Κл()
        sql &= ab.SqlQueryText.Κм()
        sql &= ab.SqlQueryText.Κн()
        sql &= ab.SqlQueryText.Κо()
        sql &= ab.SqlQueryText.Κп()
        sql &= ab.SqlQueryText.Κр()
        sql &= ab.SqlQueryText.Κс()
        sql &= ab.SqlQueryText.Κт()
        sql &= ab.SqlQueryText.Κу()
        sql &= ab.SqlQueryText.Κф()
        sql &= ab.SqlQueryText.Κч()
        sql &= ab.SqlQueryText.Κц()
        sql &= ab.SqlQueryText.kcb()
        sql &= ab.SqlQueryText.Κш()
        sql &= ab.SqlQueryText.Κщ()
        sql &= ab.SqlQueryText.Κъ()
        sql &= ab.SqlQueryText.Κы()
        sql &= ab.SqlQueryText.Κь()
        sql &= ab.SqlQueryText.Εћ()
        sql &= ab.SqlQueryText.Εќ()
        sql &= ab.SqlQueryText.Εґ()
        sql &= ab.SqlQueryText.ΖЉ()
        sql &= ab.SqlQueryText.ΖЊ()
        sql &= ab.SqlQueryText.Θή()
        sql &= ab.SqlQueryText.Θί()
        sql &= ab.SqlQueryText.Θΰ()
        sql &= ab.SqlQueryText.Θα()
        sql &= ab.SqlQueryText.Θβ()
        sql &= ab.SqlQueryText.Θγ()
        sql &= ab.SqlQueryText.Θδ()
        sql &= ab.SqlQueryText.Θε()
        sql &= ab.SqlQueryText.Κэ()
        sql &= ab.SqlQueryText.Κю()
        sql &= ab.SqlQueryText.ΖІ()
        sql &= ab.SqlQueryText.Κя()
        sql &= ab.SqlQueryText.cti()
        sql &= ab.SqlQueryText.Γј()
        sql &= ab.SqlQueryText.ΎЯ()
        sql &= ab.SqlQueryText.ΑІ()
        sql &= ab.SqlQueryText.Κё()
        sql &= ab.SqlQueryText.Κђ()
        sql &= ab.SqlQueryText.Κѓ()
        sql &= ab.SqlQueryText.Κє()
        sql &= ab.SqlQueryText.Κѕ()
        sql &= ab.SqlQueryText.Κі()
        sql &= ab.SqlQueryText.Κї()
        sql &= ab.SqlQueryText.Κј()
        sql &= ab.SqlQueryText.Κљ()
        sql &= ab.SqlQueryText.Κњ()
        sql &= ab.SqlQueryText.Κћ()
        sql &= ab.SqlQueryText.Κќ()
        sql &= ab.SqlQueryText.Κў()
        sql &= ab.SqlQueryText.Κџ()
        sql &= ab.SqlQueryText.ΚҐ()
        sql &= ab.SqlQueryText.Κґ()
        sql &= ab.SqlQueryText.ΚҒ()
        sql &= ab.SqlQueryText.Κғ()
        sql &= ab.SqlQueryText.ΚҖ()
        sql &= ab.SqlQueryText.Κҗ()
        sql &= ab.SqlQueryText.ΚҚ()
        sql &= ab.SqlQueryText.Κқ()
        sql &= ab.SqlQueryText.ΚҜ()
        sql &= ab.SqlQueryText.Κҝ()
        sql &= ab.SqlQueryText.ΕҖ()
        sql &= ab.SqlQueryText.Εҗ()
        sql &= ab.SqlQueryText.Εҝ()
        sql &= ab.SqlQueryText.ΖГ()
        sql &= ab.SqlQueryText.ΖД()
        sql &= ab.SqlQueryText.Θι()
        sql &= ab.SqlQueryText.Θκ()
        sql &= ab.SqlQueryText.Θλ()
        sql &= ab.SqlQueryText.Θμ()
        sql &= ab.SqlQueryText.Θν()
        sql &= ab.SqlQueryText.Θξ()
        sql &= ab.SqlQueryText.Θο()
        sql &= ab.SqlQueryText.Θπ()
        sql &= ab.SqlQueryText.ΚҢ()
        sql &= ab.SqlQueryText.Κң()
        sql &= ab.SqlQueryText.ΖА()
        sql &= ab.SqlQueryText.ΚҮ()

        Try

            ' Reset before binding, so no earlier method's parameters reach this statement.
            _command.Parameters.Clear()

            _command.Parameters.Add(ab.SqlQueryText.ctp(), DbType.Int16).Value = id
            _command.Parameters.Add(ab.SqlQueryText.Ύџ(), DbType.String).Value = data.Title
            _command.Parameters.Add(ab.SqlQueryText.ΑΡ(), DbType.Double).Value = data.Scale
            ' Connection settings come first. Then Kiso levels 0, 1 and 2 each bind the same seven
            ' values in the same order: upper on/off and length, lower on/off and length, hook
            ' type and hook length.
            _command.Parameters.Add(ab.SqlQueryText.Κү(), DbType.Int16).Value = data.TunagiOnOff
            _command.Parameters.Add(ab.SqlQueryText.ΚҰ(), DbType.String).Value = data.TunagiKEI
            _command.Parameters.Add(ab.SqlQueryText.Κұ(), DbType.Double).Value = data.TunagiPitch
            _command.Parameters.Add(ab.SqlQueryText.ΚҲ(), DbType.Int16).Value = data.Kiso0UOnOff
            _command.Parameters.Add(ab.SqlQueryText.Κҳ(), DbType.Double).Value = data.Kiso0ULength
            _command.Parameters.Add(ab.SqlQueryText.ΚҸ(), DbType.Int16).Value = data.Kiso0DOnOff
            _command.Parameters.Add(ab.SqlQueryText.Κҹ(), DbType.Double).Value = data.Kiso0DLength
            _command.Parameters.Add(ab.SqlQueryText.ΚҺ(), DbType.Int16).Value = data.Kiso0DHookType
            _command.Parameters.Add(ab.SqlQueryText.Κһ(), DbType.Double).Value = data.Kiso0DHookLength
            _command.Parameters.Add(ab.SqlQueryText.ΚӘ(), DbType.Int16).Value = data.Kiso1UOnOff
            _command.Parameters.Add(ab.SqlQueryText.Κә(), DbType.Double).Value = data.Kiso1ULength
            _command.Parameters.Add(ab.SqlQueryText.ΚӨ(), DbType.Int16).Value = data.Kiso1DOnOff
            _command.Parameters.Add(ab.SqlQueryText.Κө(), DbType.Double).Value = data.Kiso1DLength
            _command.Parameters.Add(ab.SqlQueryText.idu(), DbType.Int16).Value = data.Kiso1DHookType
            _command.Parameters.Add(ab.SqlQueryText.idv(), DbType.Double).Value = data.Kiso1DHookLength
            _command.Parameters.Add(ab.SqlQueryText.idw(), DbType.Int16).Value = data.Kiso2UOnOff
            _command.Parameters.Add(ab.SqlQueryText.idx(), DbType.Double).Value = data.Kiso2ULength
            _command.Parameters.Add(ab.SqlQueryText.idy(), DbType.Int16).Value = data.Kiso2DOnOff
            _command.Parameters.Add(ab.SqlQueryText.idz(), DbType.Double).Value = data.Kiso2DLength
            _command.Parameters.Add(ab.SqlQueryText.iea(), DbType.Int16).Value = data.Kiso2DHookType
            _command.Parameters.Add(ab.SqlQueryText.ieb(), DbType.Double).Value = data.Kiso2DHookLength
            ' Foundation column, FoundDe and pile lengths follow as Doubles, then the frame sizes.
            _command.Parameters.Add(ab.SqlQueryText.iec(), DbType.Double).Value = data.FoundColLength   ' 基礎柱
            _command.Parameters.Add(ab.SqlQueryText.Λª(), DbType.Double).Value = data.FoundDeLength
            _command.Parameters.Add(ab.SqlQueryText.ied(), DbType.Double).Value = data.KuiLength
            _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), DbType.Double).Value = data.WakuWidth1      '         枠Ｗ1
            _command.Parameters.Add(ab.SqlQueryText.Εү(), DbType.Double).Value = data.WakuWidth2      '         枠Ｗ2
            _command.Parameters.Add(ab.SqlQueryText.Εҳ(), DbType.Double).Value = data.WakuHeight1     '         枠H1
            _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), DbType.Double).Value = data.WakuHeight2     '         枠H2
            _command.Parameters.Add(ab.SqlQueryText.ΖМ(), DbType.Double).Value = data.WakuHeight3     '         枠H3
            ' The eight ItemText strings are bound one per name. An extra text field would need
            ' both a fragment in sql and an Add here.
            _command.Parameters.Add(ab.SqlQueryText.Θτ(), DbType.String).Value = data.ItemText1      '         文字列1
            _command.Parameters.Add(ab.SqlQueryText.Θυ(), DbType.String).Value = data.ItemText2      '         文字列2
            _command.Parameters.Add(ab.SqlQueryText.Θφ(), DbType.String).Value = data.ItemText3      '         文字列3
            _command.Parameters.Add(ab.SqlQueryText.Θχ(), DbType.String).Value = data.ItemText4      '         文字列4
            _command.Parameters.Add(ab.SqlQueryText.Θψ(), DbType.String).Value = data.ItemText5      '         文字列5
            _command.Parameters.Add(ab.SqlQueryText.Θω(), DbType.String).Value = data.ItemText6      '         文字列6
            _command.Parameters.Add(ab.SqlQueryText.Θϊ(), DbType.String).Value = data.ItemText7      '         文字列7
            _command.Parameters.Add(ab.SqlQueryText.Θϋ(), DbType.String).Value = data.ItemText8      '         文字列8
            ' The closing enclose and step flags are Int16 values like the other on/off settings.
            _command.Parameters.Add(ab.SqlQueryText.iee(), DbType.Int16).Value = data.WakuOnOff     '         囲み文字
            _command.Parameters.Add(ab.SqlQueryText.ief(), DbType.Int16).Value = data.ComOnOff4     '         注記囲み文字
            _command.Parameters.Add(ab.SqlQueryText.ΖЙ(), DbType.Int16).Value = data.DanOnOff1     '         段落し記号1
            _command.Parameters.Add(ab.SqlQueryText.ΖК(), DbType.Int16).Value = data.DanOnOff2

            _command.CommandText = sql
            rc = _command.ExecuteNonQuery()

            ' Any positive row count is reported as 0, so the caller sees the same status whether
            ' one or more rows changed.
            If rc > 0 Then
                rc = 0
            End If

        Catch ex As SQLiteException
            ' An SQLite failure returns its ErrorCode. Any other exception stores its message and
            ' returns 10000.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        SaveListFff = rc
    End Function

End Class
