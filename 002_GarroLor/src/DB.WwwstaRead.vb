Option Explicit On

Partial Public Class DB

    ''' <summary>
    ''' Fills rdata from the station table. Flag 0 reads every row with the full column set. Flag 1
    ''' reads rows filtered on PrevStnFieldName, and Flag 2 reads rows filtered on
    ''' TargetStnFieldName. Each mode maps a different column list. Results start at index 1, and
    ''' index 0 is never filled by a read. Returns 0 on success or when the count finds nothing.
    ''' Returns the SQLite error code on a database error, and 10000 when the select stores no row
    ''' or another exception is thrown. Any Flag other than 0, 1 or 2 leaves datCnt at 0, so it
    ''' returns 0 with only rdata(0).
    ''' </summary>
    Function ReadWWWSTA(ByVal Flag As Integer, ByRef rdata() As FileFormat.WWWSTAxStructure) As Integer
        ' datCnt has two jobs in this method. First it holds the row count from GetRecordNumber,
        ' which sizes rdata. Later it is reset and becomes the index of the slot being written. i
        ' is reused too, first for creating the slots and then as the column ordinal inside each
        ' row.
        Dim datCnt As Integer, i As Integer
        ' sqlBase is the select with no filter. sql is that text with the same where fragment the
        ' count used, so both queries are meant to cover the same rows.
        Dim sqlBase As String
        Dim sql As String
        ' part holds only the name of the column the filter is built on. It stays empty for Flag 0
        ' and for any unsupported Flag, and nothing reads it after part2 is built.
        Dim part As String = ""
        ' part2 starts empty so that, for Flag 0, appending it to sqlBase leaves a plain select of
        ' the whole table. Any mode that needs no filter can rely on this default.
        Dim part2 As String = ""
        ' ercd is the single result code returned at the end. It starts at 0 and changes only in
        ' the no-row check or in one of the two catch handlers, so a clean read returns 0.
        Dim ercd As Integer = 0
        ' Whatever array the caller passed in is dropped, so even the early return hands back a
        ' one-element array.
        ReDim rdata(0)
        ' With AutoAccess off, the caller must already have the connection open and _command
        ' ready. Both exits close it again only when AutoAccess is on.
        If AutoAccess = True Then Open()
        ' The Flag value picks the filter here and picks the column mapping again inside the read
        ' loop. A new mode needs a branch in both places, or it will count rows with one rule and
        ' map columns with another.
        If Flag = 0 Then
            ' For Flag 0 these lines reassign the defaults already set above. The empty part2 is
            ' what keeps both the count and the select unfiltered.
            part = ""
            part2 = ""
            ' An empty condition counts every row in the table.
            datCnt = GetRecordNumber(FileFormat.WWWSTAxName, "")
        ElseIf Flag = 1 Then
            ' The filter is built only from FileFormat constants, with no caller-supplied value.
            part = FileFormat.WWWSTAxStructure.PrevStnFieldName
            ' The fragment joins the head constant, the column name and the tail constant. Its
            ' exact text, and so what it matches, depends entirely on the FileFormat values.
            part2 = FileFormat.SqlWhereHead & part & FileFormat.SqlWhereTail
            ' Counting with this same fragment lets the array below be sized before any row is
            ' read.
            datCnt = GetRecordNumber(FileFormat.WWWSTAxName, part2)
        ElseIf Flag = 2 Then
            ' These steps match Flag 1 but use TargetStnFieldName as the column. Flag 1 and Flag 2
            ' therefore differ only in their filter column and in which fields the loop fills.
            part = FileFormat.WWWSTAxStructure.TargetStnFieldName
            part2 = FileFormat.SqlWhereHead & part & FileFormat.SqlWhereTail
            datCnt = GetRecordNumber(FileFormat.WWWSTAxName, part2)
        End If
        ' An empty count is treated as success. It returns 0 and rdata keeps only slot 0, unlike
        ' the 10000 returned when the select itself stores nothing.
        If datCnt < 1 Then
            ' Close is called only when this method did the Open, so a connection the caller
            ' manages is left open for the caller to close.
            If AutoAccess = True Then Close()
            ' The return value alone does not tell "no matching rows" apart from a full read. The
            ' upper bound of rdata does: it is 0 here and the row count otherwise.
            ReadWWWSTA = 0
            ' Leaving here skips the _succeeded update at the end, so a zero count never clears
            ' that flag.
            Exit Function
        End If
        ' Sized from the count query so slots 1 to datCnt exist. For example, a count of 3 gives
        ' indexes 0 to 3. The select below reuses the same part2, so its filter must stay
        ' identical to the one passed to GetRecordNumber, or the rows read no longer line up with
        ' the slots.
        ReDim rdata(datCnt)
        ' The loop starts at 1, so slot 0 gets no new instance here and stays at its ReDim
        ' default.
        For i = 1 To datCnt
            ' Each slot gets a new structure first. A column that is NULL, or not mapped in this
            ' mode, keeps whatever value the constructor gave it.
            rdata(i) = New FileFormat.WWWSTAxStructure()
        Next
        ' SELECT * brings back every column of the table. Which of them are used is decided by
        ' name in the mapping below, not by this text.
        sqlBase = "SELECT * FROM " & FileFormat.WWWSTAxName

        ' part2 is empty for Flag 0, so the select reads the whole table, matching the unfiltered
        ' count.
        sql = sqlBase & part2
        ' r is declared outside the Try so Finally can reach it. Starting at Nothing lets Finally
        ' tell whether ExecuteReader ever returned a reader.
        Dim r As System.Data.SQLite.SQLiteDataReader = Nothing
        ' SQLite errors go to the first handler and everything else goes to the second. The SQLite
        ' handler must stay first, because SQLiteException is itself an Exception and would
        ' otherwise be caught by the general one.
        Try
            ' _command is shared state of the class and must already be tied to an open
            ' connection. That is why the Open call at the start must come before this point when
            ' AutoAccess is on.
            _command.CommandText = sql
            ' Rows come back in whatever order the statement produces, and that order alone
            ' decides which slot each row lands in.
            r = _command.ExecuteReader
            ' datCnt is reused from here on as the write index, so the first row goes to rdata(1).
            datCnt = 1
            ' The loop has no condition of its own. It ends only through the Exit Do below or
            ' through an exception.
            Do
                ' The Boolean returned by Read is not tested. The exit test that follows is based
                ' on HasRows instead.
                r.Read()
                ' HasRows tells whether the result set holds any row at all. When the select
                ' matches nothing, the loop exits on its first pass with datCnt still at 1, and
                ' the check after the loop turns that into 10000.
                If r.HasRows = False Then
                    Exit Do
                End If

                ' Every column of the current row is visited by ordinal, where FieldCount is the
                ' number of columns SELECT * returned. Each column is offered to the mapping for
                ' the current Flag.
                For i = 0 To r.FieldCount - 1
                    ' NULL columns are skipped, leaving the field at its constructed value.
                    If r.IsDBNull(i) = False Then
                        ' Columns are matched by name, so their order in the table does not
                        ' matter. Columns not listed for the mode are ignored even though SELECT *
                        ' returns them. Flag 2 maps the common fields, ActiveFlag, Category and
                        ' the T1 to T3 and Y1 to Y3 outer and inner sets. It does not map TOTEK,
                        ' TITEK, the side plates or the opening fields.
                        If Flag = 2 Then
                            ' The column name is compared with the FileFormat name constants. A
                            ' name that matches no Case is skipped without error. If two constants
                            ' had the same text, only the first matching Case would run.
                            Select Case r.GetName(i)
                                ' The value is read again by column name rather than by the
                                ' ordinal i. Both point to the same column, because this Case just
                                ' matched that name.
                                Case FileFormat.WWWSTAxStructure.GouFieldName
                                    ' The Object value is converted implicitly to the field's
                                    ' type. A value that cannot be converted throws and is
                                    ' reported through the general handler as 10000.
                                    rdata(datCnt).Fugo = r(FileFormat.WWWSTAxStructure.GouFieldName)
                                Case FileFormat.WWWSTAxStructure.KindFieldName
                                    rdata(datCnt).KIND = r(FileFormat.WWWSTAxStructure.KindFieldName)
                                Case FileFormat.WWWSTAxStructure.SyoFieldName
                                    rdata(datCnt).OIB = r(FileFormat.WWWSTAxStructure.SyoFieldName)
                                Case FileFormat.WWWSTAxStructure.AtuFieldName
                                    rdata(datCnt).ATU = r(FileFormat.WWWSTAxStructure.AtuFieldName)
                                Case FileFormat.WWWSTAxStructure.JyuFieldName
                                    rdata(datCnt).Length4 = r(FileFormat.WWWSTAxStructure.JyuFieldName)
                                Case FileFormat.WWWSTAxStructure.HTypFieldName
                                    rdata(datCnt).HTyp = r(FileFormat.WWWSTAxStructure.HTypFieldName)
                                Case FileFormat.WWWSTAxStructure.FlagFieldName
                                    rdata(datCnt).ActiveFlag = r(FileFormat.WWWSTAxStructure.FlagFieldName)
                                ' Syubetu is mapped here and in Flag 0 but not in Flag 1, so a
                                ' Flag 1 read leaves SYU at its constructed value.
                                Case FileFormat.WWWSTAxStructure.SyubetuFieldName
                                    rdata(datCnt).SYU = r(FileFormat.WWWSTAxStructure.SyubetuFieldName)
                                ' Each outer and inner set holds two KEI values and one PIT value,
                                ' and each column fills one member of one set.
                                Case FileFormat.WWWSTAxStructure.T1OKei1FieldName
                                    ' The assignment goes through the array element itself, so it
                                    ' changes the nested set stored in rdata(datCnt).
                                    rdata(datCnt).T1OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T1OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T1OKei2FieldName
                                    rdata(datCnt).T1OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T1OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T1OPitchFieldName
                                    rdata(datCnt).T1OTEK.PIT = r(FileFormat.WWWSTAxStructure.T1OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T2OKei1FieldName
                                    rdata(datCnt).T2OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T2OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T2OKei2FieldName
                                    rdata(datCnt).T2OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T2OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T2OPitchFieldName
                                    rdata(datCnt).T2OTEK.PIT = r(FileFormat.WWWSTAxStructure.T2OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T3OKei1FieldName
                                    rdata(datCnt).T3OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T3OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T3OKei2FieldName
                                    rdata(datCnt).T3OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T3OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T3OPitchFieldName
                                    rdata(datCnt).T3OTEK.PIT = r(FileFormat.WWWSTAxStructure.T3OPitchFieldName)
                                ' The Y1 to Y3 outer sets use the same three-column pattern as the
                                ' T sets above, one case per member.
                                Case FileFormat.WWWSTAxStructure.Y1OKei1FieldName
                                    rdata(datCnt).Y1OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y1OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1OKei2FieldName
                                    rdata(datCnt).Y1OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y1OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1OPitchFieldName
                                    rdata(datCnt).Y1OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y1OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OKei1FieldName
                                    rdata(datCnt).Y2OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y2OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OKei2FieldName
                                    rdata(datCnt).Y2OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y2OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OPitchFieldName
                                    rdata(datCnt).Y2OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y2OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OKei1FieldName
                                    rdata(datCnt).Y3OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y3OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OKei2FieldName
                                    rdata(datCnt).Y3OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y3OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OPitchFieldName
                                    rdata(datCnt).Y3OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y3OPitchFieldName)
                                ' The inner T and Y sets follow the same pattern as the outer
                                ' ones, three columns per set.
                                Case FileFormat.WWWSTAxStructure.T1IKei1FieldName
                                    rdata(datCnt).T1ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T1IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T1IKei2FieldName
                                    rdata(datCnt).T1ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T1IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T1IPitchFieldName
                                    rdata(datCnt).T1ITEK.PIT = r(FileFormat.WWWSTAxStructure.T1IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T2IKei1FieldName
                                    rdata(datCnt).T2ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T2IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T2IKei2FieldName
                                    rdata(datCnt).T2ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T2IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T2IPitchFieldName
                                    rdata(datCnt).T2ITEK.PIT = r(FileFormat.WWWSTAxStructure.T2IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T3IKei1FieldName
                                    rdata(datCnt).T3ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T3IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T3IKei2FieldName
                                    rdata(datCnt).T3ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T3IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T3IPitchFieldName
                                    rdata(datCnt).T3ITEK.PIT = r(FileFormat.WWWSTAxStructure.T3IPitchFieldName)
                                ' The Y inner sets close the Flag 2 list. Any column named after
                                ' this point in the other modes is skipped when Flag is 2.
                                Case FileFormat.WWWSTAxStructure.Y1IKei1FieldName
                                    rdata(datCnt).Y1ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y1IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1IKei2FieldName
                                    rdata(datCnt).Y1ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y1IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1IPitchFieldName
                                    rdata(datCnt).Y1ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y1IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IKei1FieldName
                                    rdata(datCnt).Y2ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y2IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IKei2FieldName
                                    rdata(datCnt).Y2ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y2IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IPitchFieldName
                                    rdata(datCnt).Y2ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y2IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IKei1FieldName
                                    rdata(datCnt).Y3ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y3IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IKei2FieldName
                                    rdata(datCnt).Y3ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y3IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IPitchFieldName
                                    rdata(datCnt).Y3ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y3IPitchFieldName)
                            End Select
                        ElseIf Flag = 1 Then
                            ' Flag 1 maps the common fields, the single TOTEK and TITEK sets, both
                            ' side plate sets, the three opening sets and ActiveFlag. It does not
                            ' map Category or the numbered T and Y sets.
                            Select Case r.GetName(i)
                                ' The first six cases are the same in all three modes, so a row
                                ' read in any mode carries these fields whenever their columns are
                                ' not NULL.
                                Case FileFormat.WWWSTAxStructure.GouFieldName
                                    rdata(datCnt).Fugo = r(FileFormat.WWWSTAxStructure.GouFieldName)
                                Case FileFormat.WWWSTAxStructure.KindFieldName
                                    rdata(datCnt).KIND = r(FileFormat.WWWSTAxStructure.KindFieldName)
                                Case FileFormat.WWWSTAxStructure.SyoFieldName
                                    rdata(datCnt).OIB = r(FileFormat.WWWSTAxStructure.SyoFieldName)
                                Case FileFormat.WWWSTAxStructure.AtuFieldName
                                    rdata(datCnt).ATU = r(FileFormat.WWWSTAxStructure.AtuFieldName)
                                Case FileFormat.WWWSTAxStructure.JyuFieldName
                                    rdata(datCnt).Length4 = r(FileFormat.WWWSTAxStructure.JyuFieldName)
                                Case FileFormat.WWWSTAxStructure.HTypFieldName
                                    rdata(datCnt).HTyp = r(FileFormat.WWWSTAxStructure.HTypFieldName)
                                ' TOTEK, YOTEK, TITEK and YITEK each take two KEI columns and one
                                ' PIT column, the same pattern the numbered sets use in Flag 2.
                                Case FileFormat.WWWSTAxStructure.TOKei1FieldName
                                    rdata(datCnt).TOTEK.KEI1 = r(FileFormat.WWWSTAxStructure.TOKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.TOKei2FieldName
                                    rdata(datCnt).TOTEK.KEI2 = r(FileFormat.WWWSTAxStructure.TOKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.TOPitchFieldName
                                    rdata(datCnt).TOTEK.PIT = r(FileFormat.WWWSTAxStructure.TOPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.YOKei1FieldName
                                    rdata(datCnt).YOTEK.KEI1 = r(FileFormat.WWWSTAxStructure.YOKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.YOKei2FieldName
                                    rdata(datCnt).YOTEK.KEI2 = r(FileFormat.WWWSTAxStructure.YOKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.YOPitchFieldName
                                    rdata(datCnt).YOTEK.PIT = r(FileFormat.WWWSTAxStructure.YOPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.TIKei1FieldName
                                    rdata(datCnt).TITEK.KEI1 = r(FileFormat.WWWSTAxStructure.TIKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.TIKei2FieldName
                                    rdata(datCnt).TITEK.KEI2 = r(FileFormat.WWWSTAxStructure.TIKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.TIPitchFieldName
                                    rdata(datCnt).TITEK.PIT = r(FileFormat.WWWSTAxStructure.TIPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.YIKei1FieldName
                                    rdata(datCnt).YITEK.KEI1 = r(FileFormat.WWWSTAxStructure.YIKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.YIKei2FieldName
                                    rdata(datCnt).YITEK.KEI2 = r(FileFormat.WWWSTAxStructure.YIKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.YIPitchFieldName
                                    rdata(datCnt).YITEK.PIT = r(FileFormat.WWWSTAxStructure.YIPitchFieldName)
                                ' The three opening sets each take one NUM column and one KEI
                                ' column. Only Flag 1 and Flag 0 fill them.
                                Case FileFormat.WWWSTAxStructure.TenOpenFieldName
                                    rdata(datCnt).OpenTTEK.NUM = r(FileFormat.WWWSTAxStructure.TenOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei1FieldName
                                    rdata(datCnt).OpenTTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.ErcOpenFieldName
                                    rdata(datCnt).OpenYTEK.NUM = r(FileFormat.WWWSTAxStructure.ErcOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei2FieldName
                                    rdata(datCnt).OpenYTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.UnyoOpenFieldName
                                    rdata(datCnt).OpenNTEK.NUM = r(FileFormat.WWWSTAxStructure.UnyoOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei3FieldName
                                    rdata(datCnt).OpenNTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei3FieldName)
                                ' ActiveFlag is mapped in every mode, so all three reads fill it
                                ' when the column is not NULL.
                                Case FileFormat.WWWSTAxStructure.FlagFieldName
                                    rdata(datCnt).ActiveFlag = r(FileFormat.WWWSTAxStructure.FlagFieldName)
                            End Select
                        Else
                            ' Flag 0 maps the union of the Flag 1 and Flag 2 lists, so every
                            ' column known here is loaded.
                            Select Case r.GetName(i)
                                ' This list must stay the union of the other two. A field added to
                                ' either mode should be added here too, or a Flag 0 read will
                                ' leave it at its constructed value.
                                Case FileFormat.WWWSTAxStructure.GouFieldName
                                    rdata(datCnt).Fugo = r(FileFormat.WWWSTAxStructure.GouFieldName)
                                Case FileFormat.WWWSTAxStructure.KindFieldName
                                    rdata(datCnt).KIND = r(FileFormat.WWWSTAxStructure.KindFieldName)
                                Case FileFormat.WWWSTAxStructure.SyoFieldName
                                    rdata(datCnt).OIB = r(FileFormat.WWWSTAxStructure.SyoFieldName)
                                Case FileFormat.WWWSTAxStructure.AtuFieldName
                                    rdata(datCnt).ATU = r(FileFormat.WWWSTAxStructure.AtuFieldName)
                                Case FileFormat.WWWSTAxStructure.JyuFieldName
                                    rdata(datCnt).Length4 = r(FileFormat.WWWSTAxStructure.JyuFieldName)
                                Case FileFormat.WWWSTAxStructure.HTypFieldName
                                    rdata(datCnt).HTyp = r(FileFormat.WWWSTAxStructure.HTypFieldName)
                                ' The single sets are mapped here exactly as in Flag 1, so a full
                                ' read fills them in the same way.
                                Case FileFormat.WWWSTAxStructure.TOKei1FieldName
                                    rdata(datCnt).TOTEK.KEI1 = r(FileFormat.WWWSTAxStructure.TOKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.TOKei2FieldName
                                    rdata(datCnt).TOTEK.KEI2 = r(FileFormat.WWWSTAxStructure.TOKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.TOPitchFieldName
                                    rdata(datCnt).TOTEK.PIT = r(FileFormat.WWWSTAxStructure.TOPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.YOKei1FieldName
                                    rdata(datCnt).YOTEK.KEI1 = r(FileFormat.WWWSTAxStructure.YOKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.YOKei2FieldName
                                    rdata(datCnt).YOTEK.KEI2 = r(FileFormat.WWWSTAxStructure.YOKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.YOPitchFieldName
                                    rdata(datCnt).YOTEK.PIT = r(FileFormat.WWWSTAxStructure.YOPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.TIKei1FieldName
                                    rdata(datCnt).TITEK.KEI1 = r(FileFormat.WWWSTAxStructure.TIKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.TIKei2FieldName
                                    rdata(datCnt).TITEK.KEI2 = r(FileFormat.WWWSTAxStructure.TIKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.TIPitchFieldName
                                    rdata(datCnt).TITEK.PIT = r(FileFormat.WWWSTAxStructure.TIPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.YIKei1FieldName
                                    rdata(datCnt).YITEK.KEI1 = r(FileFormat.WWWSTAxStructure.YIKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.YIKei2FieldName
                                    rdata(datCnt).YITEK.KEI2 = r(FileFormat.WWWSTAxStructure.YIKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.YIPitchFieldName
                                    rdata(datCnt).YITEK.PIT = r(FileFormat.WWWSTAxStructure.YIPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.TenOpenFieldName
                                    rdata(datCnt).OpenTTEK.NUM = r(FileFormat.WWWSTAxStructure.TenOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei1FieldName
                                    rdata(datCnt).OpenTTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.ErcOpenFieldName
                                    rdata(datCnt).OpenYTEK.NUM = r(FileFormat.WWWSTAxStructure.ErcOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei2FieldName
                                    rdata(datCnt).OpenYTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.UnyoOpenFieldName
                                    rdata(datCnt).OpenNTEK.NUM = r(FileFormat.WWWSTAxStructure.UnyoOpenFieldName)
                                Case FileFormat.WWWSTAxStructure.OpenKei3FieldName
                                    rdata(datCnt).OpenNTEK.KEI = r(FileFormat.WWWSTAxStructure.OpenKei3FieldName)
                                Case FileFormat.WWWSTAxStructure.FlagFieldName
                                    rdata(datCnt).ActiveFlag = r(FileFormat.WWWSTAxStructure.FlagFieldName)
                                ' From here on the cases repeat the Flag 2 list after ActiveFlag.
                                ' Flag 0 therefore fills both the single sets above and the
                                ' numbered sets below.
                                Case FileFormat.WWWSTAxStructure.SyubetuFieldName
                                    rdata(datCnt).SYU = r(FileFormat.WWWSTAxStructure.SyubetuFieldName)
                                Case FileFormat.WWWSTAxStructure.T1OKei1FieldName
                                    rdata(datCnt).T1OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T1OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T1OKei2FieldName
                                    rdata(datCnt).T1OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T1OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T1OPitchFieldName
                                    rdata(datCnt).T1OTEK.PIT = r(FileFormat.WWWSTAxStructure.T1OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T2OKei1FieldName
                                    rdata(datCnt).T2OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T2OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T2OKei2FieldName
                                    rdata(datCnt).T2OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T2OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T2OPitchFieldName
                                    rdata(datCnt).T2OTEK.PIT = r(FileFormat.WWWSTAxStructure.T2OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T3OKei1FieldName
                                    rdata(datCnt).T3OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.T3OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T3OKei2FieldName
                                    rdata(datCnt).T3OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.T3OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T3OPitchFieldName
                                    rdata(datCnt).T3OTEK.PIT = r(FileFormat.WWWSTAxStructure.T3OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y1OKei1FieldName
                                    rdata(datCnt).Y1OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y1OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1OKei2FieldName
                                    rdata(datCnt).Y1OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y1OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1OPitchFieldName
                                    rdata(datCnt).Y1OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y1OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OKei1FieldName
                                    rdata(datCnt).Y2OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y2OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OKei2FieldName
                                    rdata(datCnt).Y2OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y2OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2OPitchFieldName
                                    rdata(datCnt).Y2OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y2OPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OKei1FieldName
                                    rdata(datCnt).Y3OTEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y3OKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OKei2FieldName
                                    rdata(datCnt).Y3OTEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y3OKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3OPitchFieldName
                                    rdata(datCnt).Y3OTEK.PIT = r(FileFormat.WWWSTAxStructure.Y3OPitchFieldName)
                                ' The inner numbered sets end the list, in the same order as in
                                ' Flag 2.
                                Case FileFormat.WWWSTAxStructure.T1IKei1FieldName
                                    rdata(datCnt).T1ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T1IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T1IKei2FieldName
                                    rdata(datCnt).T1ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T1IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T1IPitchFieldName
                                    rdata(datCnt).T1ITEK.PIT = r(FileFormat.WWWSTAxStructure.T1IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T2IKei1FieldName
                                    rdata(datCnt).T2ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T2IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T2IKei2FieldName
                                    rdata(datCnt).T2ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T2IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T2IPitchFieldName
                                    rdata(datCnt).T2ITEK.PIT = r(FileFormat.WWWSTAxStructure.T2IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.T3IKei1FieldName
                                    rdata(datCnt).T3ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.T3IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.T3IKei2FieldName
                                    rdata(datCnt).T3ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.T3IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.T3IPitchFieldName
                                    rdata(datCnt).T3ITEK.PIT = r(FileFormat.WWWSTAxStructure.T3IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y1IKei1FieldName
                                    rdata(datCnt).Y1ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y1IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1IKei2FieldName
                                    rdata(datCnt).Y1ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y1IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y1IPitchFieldName
                                    rdata(datCnt).Y1ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y1IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IKei1FieldName
                                    rdata(datCnt).Y2ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y2IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IKei2FieldName
                                    rdata(datCnt).Y2ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y2IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y2IPitchFieldName
                                    rdata(datCnt).Y2ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y2IPitchFieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IKei1FieldName
                                    rdata(datCnt).Y3ITEK.KEI1 = r(FileFormat.WWWSTAxStructure.Y3IKei1FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IKei2FieldName
                                    rdata(datCnt).Y3ITEK.KEI2 = r(FileFormat.WWWSTAxStructure.Y3IKei2FieldName)
                                Case FileFormat.WWWSTAxStructure.Y3IPitchFieldName
                                    ' This is the last mapped column. Any column of the table not
                                    ' named in these cases is returned by SELECT * but never
                                    ' stored.
                                    rdata(datCnt).Y3ITEK.PIT = r(FileFormat.WWWSTAxStructure.Y3IPitchFieldName)
                            End Select
                        End If
                    End If
                Next
                ' After n rows datCnt is n + 1. For example, it is 4 after three rows.
                datCnt += 1
            Loop
            ' A value still at 1 means the select stored no row even though the count found some.
            ' This case is reported as 10000 rather than 0.
            If datCnt < 2 Then
                ' With a count of 2, rows go to rdata(1) and rdata(2), datCnt ends at 3, and ercd
                ' stays 0. When no row is stored, datCnt stays at 1 and this line runs.
                ercd = 10000
            End If

            ' This closes the reader on the normal path. The Finally block covers the paths where
            ' an exception skipped this line.
            r.Close()
        Catch ex As System.Data.SQLite.SQLiteException
            ' The SQLite result code is returned as is, so callers may see any of its codes, not
            ' just 10000. _lastErrorMessage is not set on this path.
            ercd = ex.ErrorCode
        Catch ex As Exception
            'イベントは上げずログだけ
            _lastErrorMessage = ex.Message
            ' The same code is used when the select stores no row, so the return value alone does
            ' not tell the two cases apart.
            ercd = 10000
        Finally
            ' The test skips a reader that was never created and one already closed above, so
            ' Close runs at most once per reader.
            If r IsNot Nothing AndAlso r.IsClosed = False Then r.Close()
        End Try


        '読めた場合はOK
        If ercd <> 0 Then
            ' _succeeded is only ever cleared here. A successful read leaves it as it was.
            _succeeded = False
        End If

        ' This line is reached on the error paths too, because both exception types are caught
        ' above.
        If AutoAccess = True Then Close()
        ' Assigning to the function name sets the return value, which is 0, the SQLite error code,
        ' or 10000.
        ReadWWWSTA = ercd


    End Function
End Class
