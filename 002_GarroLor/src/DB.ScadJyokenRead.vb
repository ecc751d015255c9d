Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Loads every condition record stored for one drawing handle into a 1-based array and returns
    ''' 0 or an error code. aListJyoukenx is always replaced before the query runs, so the caller's
    ''' old array is never kept. If the read fails partway, the caller gets a partly filled array
    ''' together with the error code.
    ''' </summary>
    Private Function LoadRecords(anHandle As Integer, ByRef aListJyoukenx() As FileFormat.ScadDwJyokenxStructure, Optional bIsTemp As Boolean = False) As Integer
        ' nErrCode starts at 0, which the caller reads as success. Only three places change it:
        ' the empty-read check after the loop sets 10000, the SQLiteException handler copies
        ' SQLite's own code, and the general handler sets 10000. The early return for a zero count
        ' hands this initial 0 back unchanged. So when GetRecordNumber reports nothing, the caller
        ' gets the same result as a clean read.
        Dim nErrCode As Integer = 0
        ' strTableName ends up holding the complete command text, not only a table name. Both
        ' branches below overwrite its empty starting value before it is used, so the initial
        ' value never reaches the database.
        Dim strTableName As String = ""
        ' strTableNameSelect holds the bare table name chosen by bIsTemp. It is passed on its own
        ' to GetRecordNumber and also forms the middle part of the command text. That shared value
        ' is what makes the counting call and the query look at the same table family.
        Dim strTableNameSelect As String = ""
        ' strHandle is built once and used twice: as the second argument to GetRecordNumber and as
        ' the last part of the command text. Because the same string feeds both, the array size
        ' below is taken from the table that the query later reads.
        Dim strHandle As String = ""
        ' bIsTemp only chooses which table name is used. The handle suffix and the command layout
        ' are the same for both tables.
        If bIsTemp = True Then
            ' The temporary name is the only thing the flag changes. The array layout, the slot
            ' numbering and the error codes returned are the same for both tables.
            strTableNameSelect = SCADJyoukenTable.GetTableNameTemp
        Else
            ' An omitted optional argument is False, so a caller that passes only the handle and
            ' the array reads the normal table through this branch.
            strTableNameSelect = SCADJyoukenTable.GetTableName
        End If
        ' The handle becomes part of the table name itself, not a query parameter. Each handle
        ' therefore has its own table. For example, handle 12 gives TABLENAME_HANDLE followed by
        ' "12".
        strHandle = SCADJyoukenTable.TABLENAME_HANDLE & anHandle
        ' This string is used directly as the command text below. The three parts must be joined
        ' in this order (header, table name, handle suffix) to form the statement.
        strTableName = SCADJyoukenTable.TABLENAME_HEADER & strTableNameSelect & strHandle
        ' r is declared outside the Try and set to Nothing so the Finally block can test it. If
        ' ExecuteReader throws, r is still Nothing and the Finally skips Close. If the loop
        ' throws, r holds an open reader and the Finally closes it.
        Dim r As SQLiteDataReader = Nothing
        ' The count is taken before the query and only sizes the array. The rows are read again by
        ' the query below.
        Dim nRecordNumber As Integer = GetRecordNumber(strTableNameSelect, strHandle)
        ' With no rows counted, the method returns 0, not an error code. The caller gets a single
        ' empty slot at index 0, and the query is never run.
        If nRecordNumber < 1 Then
            ' ReDim without Preserve drops the array the caller passed in. In both branches UBound
            ' of the result equals the number of slots meant for records: 0 here, and
            ' nRecordNumber in the other branch. Slot 0 never gets a New instance in either
            ' branch, so a caller walking from 1 to UBound does nothing when no records were
            ' counted.
            ReDim aListJyoukenx(0)
            ' This return skips the whole Try block. No reader is opened, and _command.CommandText
            ' keeps whatever text an earlier call left in it. A negative count from
            ' GetRecordNumber also takes this path, because the test is less than 1.
            Return nErrCode
        Else
            ' ReDim with an upper bound of nRecordNumber gives nRecordNumber + 1 slots. Slot 0 is
            ' left unused so records can be addressed from 1. For example, 3 records give indices
            ' 0 to 3, and only 1 to 3 are filled.
            ReDim aListJyoukenx(nRecordNumber)
            ' Each used slot gets a new instance first, so a field whose column is NULL or missing
            ' keeps the default from the constructor.
            For nCntI = 1 To nRecordNumber
                ' Every slot is allocated and constructed before any row is read. A slot the loop
                ' never reaches therefore keeps its fresh instance, and the array length still
                ' reflects the earlier count. For example, a count of 5 gives slots 1 to 5 before
                ' the query runs. If an exception stops the loop after two rows, slots 3 to 5 keep
                ' their constructor values and a non-zero code comes back with them.
                aListJyoukenx(nCntI) = New FileFormat.ScadDwJyokenxStructure
            Next
        End If
        ' Only the query and the copy loop are inside this Try. The count call and the array
        ' allocation above run outside it. An exception that escapes GetRecordNumber is therefore
        ' not turned into an error code by this method and passes straight to the caller.
        Try
            ' The shared _command is reused. Its previous CommandText is overwritten, so anything
            ' that depends on the old text must run before this call.
            _command.CommandText = strTableName
            ' ExecuteReader runs the assembled text on the command's connection. A failure here,
            ' such as a table that does not exist for this handle, raises a SQLiteException and
            ' lands in the first Catch with SQLite's code. By then the array is already sized and
            ' filled with default instances, so the caller gets a fully allocated but unread array
            ' together with that code.
            r = _command.ExecuteReader()
            ' From here nRecordNumber counts the rows actually read and doubles as the array
            ' index. It no longer holds the count from GetRecordNumber.
            nRecordNumber = 0
            ' The loop has no counter bound of its own. It stops only through Exit While or an
            ' exception, so the array's upper bound is not checked here. An overrun is handled by
            ' the general Catch instead.
            While True
                r.Read()
                If r.HasRows = False Then
                    ' Exit While leaves only the loop. Control still goes on to r.Close and the
                    ' zero-row check below, so the result code is decided after the loop and not
                    ' at this point.
                    Exit While
                End If
                ' The index is raised before the columns are copied, so the first row goes to slot
                ' 1. A row beyond the earlier count would index past the array end. That throws an
                ' exception, which is caught below as code 10000.
                nRecordNumber = nRecordNumber + 1
                ' Every column of the current row is visited. Assignment depends on the column
                ' name, not its position, so column order in the table does not matter.
                For nCnt = 0 To r.FieldCount - 1
                    ' NULL columns are skipped rather than assigned, which leaves the value set by
                    ' New in place.
                    If False = r.IsDBNull(nCnt) Then
                        ' The name is fetched only for columns that are not NULL, and it is
                        ' fetched again for every row. Select Case on strings follows the
                        ' project's Option Compare setting, so whether a difference only in letter
                        ' case still matches depends on that setting and not on this method.
                        Dim strName As String = r.GetName(nCnt)
                        ' Column names that match none of the cases are ignored without error. A
                        ' new column is only loaded once a case is added here, and the structure
                        ' has a field for it.
                        Select Case strName
                            ' Each case reads the value again by name through r(name), although
                            ' the index nCnt already points at that column. The result is the same
                            ' value, looked up a second time. When adding a case, the constant in
                            ' the Case line and the one in the indexer must be the same. If they
                            ' differ, a match on one column would copy the value of another.
                            Case SCADJyoukenTable.COLNAME_TBLID
                                ' The reader returns an Object, which is converted implicitly to
                                ' the field's type. A value that cannot be converted throws, and
                                ' the generic handler below turns that into code 10000.
                                aListJyoukenx(nRecordNumber).TableId = r(SCADJyoukenTable.COLNAME_TBLID)
                            ' The fields are written through the array element itself. Whether
                            ' ScadDwJyokenxStructure is a Structure or a Class, the assignment
                            ' changes the stored slot and not a temporary copy, so the values are
                            ' still there when the caller reads the array.
                            Case SCADJyoukenTable.COLNAME_ZUMEN_KIND
                                aListJyoukenx(nRecordNumber).ZumenKind = r(SCADJyoukenTable.COLNAME_ZUMEN_KIND)
                            ' Param001 to Param153 all follow one pattern: the constant
                            ' COLNAME_PARAM_nnn goes to the field Paramnnn with the same
                            ' three-digit number. Nothing else checks that pairing. A mismatched
                            ' number would put a value into the wrong field with no error and no
                            ' change in the return code.
                            Case SCADJyoukenTable.COLNAME_PARAM_001
                                aListJyoukenx(nRecordNumber).Param001 = r(SCADJyoukenTable.COLNAME_PARAM_001)
                            Case SCADJyoukenTable.COLNAME_PARAM_002
                                aListJyoukenx(nRecordNumber).Param002 = r(SCADJyoukenTable.COLNAME_PARAM_002)
                            Case SCADJyoukenTable.COLNAME_PARAM_003
                                aListJyoukenx(nRecordNumber).Param003 = r(SCADJyoukenTable.COLNAME_PARAM_003)
                            Case SCADJyoukenTable.COLNAME_PARAM_004
                                aListJyoukenx(nRecordNumber).Param004 = r(SCADJyoukenTable.COLNAME_PARAM_004)
                            Case SCADJyoukenTable.COLNAME_PARAM_005
                                aListJyoukenx(nRecordNumber).Param005 = r(SCADJyoukenTable.COLNAME_PARAM_005)
                            Case SCADJyoukenTable.COLNAME_PARAM_006
                                aListJyoukenx(nRecordNumber).Param006 = r(SCADJyoukenTable.COLNAME_PARAM_006)
                            Case SCADJyoukenTable.COLNAME_PARAM_007
                                aListJyoukenx(nRecordNumber).Param007 = r(SCADJyoukenTable.COLNAME_PARAM_007)
                            Case SCADJyoukenTable.COLNAME_PARAM_008
                                aListJyoukenx(nRecordNumber).Param008 = r(SCADJyoukenTable.COLNAME_PARAM_008)
                            Case SCADJyoukenTable.COLNAME_PARAM_009
                                aListJyoukenx(nRecordNumber).Param009 = r(SCADJyoukenTable.COLNAME_PARAM_009)
                            Case SCADJyoukenTable.COLNAME_PARAM_010
                                aListJyoukenx(nRecordNumber).Param010 = r(SCADJyoukenTable.COLNAME_PARAM_010)
                            Case SCADJyoukenTable.COLNAME_PARAM_011
                                aListJyoukenx(nRecordNumber).Param011 = r(SCADJyoukenTable.COLNAME_PARAM_011)
                            Case SCADJyoukenTable.COLNAME_PARAM_012
                                aListJyoukenx(nRecordNumber).Param012 = r(SCADJyoukenTable.COLNAME_PARAM_012)
                            Case SCADJyoukenTable.COLNAME_PARAM_013
                                aListJyoukenx(nRecordNumber).Param013 = r(SCADJyoukenTable.COLNAME_PARAM_013)
                            Case SCADJyoukenTable.COLNAME_PARAM_014
                                aListJyoukenx(nRecordNumber).Param014 = r(SCADJyoukenTable.COLNAME_PARAM_014)
                            Case SCADJyoukenTable.COLNAME_PARAM_015
                                aListJyoukenx(nRecordNumber).Param015 = r(SCADJyoukenTable.COLNAME_PARAM_015)
                            Case SCADJyoukenTable.COLNAME_PARAM_016
                                aListJyoukenx(nRecordNumber).Param016 = r(SCADJyoukenTable.COLNAME_PARAM_016)
                            Case SCADJyoukenTable.COLNAME_PARAM_017
                                aListJyoukenx(nRecordNumber).Param017 = r(SCADJyoukenTable.COLNAME_PARAM_017)
                            Case SCADJyoukenTable.COLNAME_PARAM_018
                                aListJyoukenx(nRecordNumber).Param018 = r(SCADJyoukenTable.COLNAME_PARAM_018)
                            Case SCADJyoukenTable.COLNAME_PARAM_019
                                aListJyoukenx(nRecordNumber).Param019 = r(SCADJyoukenTable.COLNAME_PARAM_019)
                            Case SCADJyoukenTable.COLNAME_PARAM_020
                                aListJyoukenx(nRecordNumber).Param020 = r(SCADJyoukenTable.COLNAME_PARAM_020)
                            Case SCADJyoukenTable.COLNAME_PARAM_021
                                aListJyoukenx(nRecordNumber).Param021 = r(SCADJyoukenTable.COLNAME_PARAM_021)
                            Case SCADJyoukenTable.COLNAME_PARAM_022
                                aListJyoukenx(nRecordNumber).Param022 = r(SCADJyoukenTable.COLNAME_PARAM_022)
                            Case SCADJyoukenTable.COLNAME_PARAM_023
                                aListJyoukenx(nRecordNumber).Param023 = r(SCADJyoukenTable.COLNAME_PARAM_023)
                            Case SCADJyoukenTable.COLNAME_PARAM_024
                                aListJyoukenx(nRecordNumber).Param024 = r(SCADJyoukenTable.COLNAME_PARAM_024)
                            Case SCADJyoukenTable.COLNAME_PARAM_025
                                aListJyoukenx(nRecordNumber).Param025 = r(SCADJyoukenTable.COLNAME_PARAM_025)
                            Case SCADJyoukenTable.COLNAME_PARAM_026
                                aListJyoukenx(nRecordNumber).Param026 = r(SCADJyoukenTable.COLNAME_PARAM_026)
                            Case SCADJyoukenTable.COLNAME_PARAM_027
                                aListJyoukenx(nRecordNumber).Param027 = r(SCADJyoukenTable.COLNAME_PARAM_027)
                            Case SCADJyoukenTable.COLNAME_PARAM_028
                                aListJyoukenx(nRecordNumber).Param028 = r(SCADJyoukenTable.COLNAME_PARAM_028)
                            Case SCADJyoukenTable.COLNAME_PARAM_029
                                aListJyoukenx(nRecordNumber).Param029 = r(SCADJyoukenTable.COLNAME_PARAM_029)
                            Case SCADJyoukenTable.COLNAME_PARAM_030
                                aListJyoukenx(nRecordNumber).Param030 = r(SCADJyoukenTable.COLNAME_PARAM_030)
                            Case SCADJyoukenTable.COLNAME_PARAM_031
                                aListJyoukenx(nRecordNumber).Param031 = r(SCADJyoukenTable.COLNAME_PARAM_031)
                            Case SCADJyoukenTable.COLNAME_PARAM_032
                                aListJyoukenx(nRecordNumber).Param032 = r(SCADJyoukenTable.COLNAME_PARAM_032)
                            Case SCADJyoukenTable.COLNAME_PARAM_033
                                aListJyoukenx(nRecordNumber).Param033 = r(SCADJyoukenTable.COLNAME_PARAM_033)
                            Case SCADJyoukenTable.COLNAME_PARAM_034
                                aListJyoukenx(nRecordNumber).Param034 = r(SCADJyoukenTable.COLNAME_PARAM_034)
                            Case SCADJyoukenTable.COLNAME_PARAM_035
                                aListJyoukenx(nRecordNumber).Param035 = r(SCADJyoukenTable.COLNAME_PARAM_035)
                            Case SCADJyoukenTable.COLNAME_PARAM_036
                                aListJyoukenx(nRecordNumber).Param036 = r(SCADJyoukenTable.COLNAME_PARAM_036)
                            Case SCADJyoukenTable.COLNAME_PARAM_037
                                aListJyoukenx(nRecordNumber).Param037 = r(SCADJyoukenTable.COLNAME_PARAM_037)
                            Case SCADJyoukenTable.COLNAME_PARAM_038
                                aListJyoukenx(nRecordNumber).Param038 = r(SCADJyoukenTable.COLNAME_PARAM_038)
                            Case SCADJyoukenTable.COLNAME_PARAM_039
                                aListJyoukenx(nRecordNumber).Param039 = r(SCADJyoukenTable.COLNAME_PARAM_039)
                            Case SCADJyoukenTable.COLNAME_PARAM_040
                                aListJyoukenx(nRecordNumber).Param040 = r(SCADJyoukenTable.COLNAME_PARAM_040)
                            Case SCADJyoukenTable.COLNAME_PARAM_041
                                aListJyoukenx(nRecordNumber).Param041 = r(SCADJyoukenTable.COLNAME_PARAM_041)
                            Case SCADJyoukenTable.COLNAME_PARAM_042
                                aListJyoukenx(nRecordNumber).Param042 = r(SCADJyoukenTable.COLNAME_PARAM_042)
                            Case SCADJyoukenTable.COLNAME_PARAM_043
                                aListJyoukenx(nRecordNumber).Param043 = r(SCADJyoukenTable.COLNAME_PARAM_043)
                            Case SCADJyoukenTable.COLNAME_PARAM_044
                                aListJyoukenx(nRecordNumber).Param044 = r(SCADJyoukenTable.COLNAME_PARAM_044)
                            Case SCADJyoukenTable.COLNAME_PARAM_045
                                aListJyoukenx(nRecordNumber).Param045 = r(SCADJyoukenTable.COLNAME_PARAM_045)
                            Case SCADJyoukenTable.COLNAME_PARAM_046
                                aListJyoukenx(nRecordNumber).Param046 = r(SCADJyoukenTable.COLNAME_PARAM_046)
                            Case SCADJyoukenTable.COLNAME_PARAM_047
                                aListJyoukenx(nRecordNumber).Param047 = r(SCADJyoukenTable.COLNAME_PARAM_047)
                            Case SCADJyoukenTable.COLNAME_PARAM_048
                                aListJyoukenx(nRecordNumber).Param048 = r(SCADJyoukenTable.COLNAME_PARAM_048)
                            Case SCADJyoukenTable.COLNAME_PARAM_049
                                aListJyoukenx(nRecordNumber).Param049 = r(SCADJyoukenTable.COLNAME_PARAM_049)
                            ' In the middle of the run the pattern is unchanged: one Case per
                            ' column, one field per Case. The position of a case in the list has
                            ' no effect on which field a column fills, as long as the constant
                            ' texts differ.
                            Case SCADJyoukenTable.COLNAME_PARAM_050
                                aListJyoukenx(nRecordNumber).Param050 = r(SCADJyoukenTable.COLNAME_PARAM_050)
                            Case SCADJyoukenTable.COLNAME_PARAM_051
                                aListJyoukenx(nRecordNumber).Param051 = r(SCADJyoukenTable.COLNAME_PARAM_051)
                            Case SCADJyoukenTable.COLNAME_PARAM_052
                                aListJyoukenx(nRecordNumber).Param052 = r(SCADJyoukenTable.COLNAME_PARAM_052)
                            Case SCADJyoukenTable.COLNAME_PARAM_053
                                aListJyoukenx(nRecordNumber).Param053 = r(SCADJyoukenTable.COLNAME_PARAM_053)
                            Case SCADJyoukenTable.COLNAME_PARAM_054
                                aListJyoukenx(nRecordNumber).Param054 = r(SCADJyoukenTable.COLNAME_PARAM_054)
                            Case SCADJyoukenTable.COLNAME_PARAM_055
                                aListJyoukenx(nRecordNumber).Param055 = r(SCADJyoukenTable.COLNAME_PARAM_055)
                            Case SCADJyoukenTable.COLNAME_PARAM_056
                                aListJyoukenx(nRecordNumber).Param056 = r(SCADJyoukenTable.COLNAME_PARAM_056)
                            Case SCADJyoukenTable.COLNAME_PARAM_057
                                aListJyoukenx(nRecordNumber).Param057 = r(SCADJyoukenTable.COLNAME_PARAM_057)
                            Case SCADJyoukenTable.COLNAME_PARAM_058
                                aListJyoukenx(nRecordNumber).Param058 = r(SCADJyoukenTable.COLNAME_PARAM_058)
                            Case SCADJyoukenTable.COLNAME_PARAM_059
                                aListJyoukenx(nRecordNumber).Param059 = r(SCADJyoukenTable.COLNAME_PARAM_059)
                            Case SCADJyoukenTable.COLNAME_PARAM_060
                                aListJyoukenx(nRecordNumber).Param060 = r(SCADJyoukenTable.COLNAME_PARAM_060)
                            Case SCADJyoukenTable.COLNAME_PARAM_061
                                aListJyoukenx(nRecordNumber).Param061 = r(SCADJyoukenTable.COLNAME_PARAM_061)
                            Case SCADJyoukenTable.COLNAME_PARAM_062
                                aListJyoukenx(nRecordNumber).Param062 = r(SCADJyoukenTable.COLNAME_PARAM_062)
                            Case SCADJyoukenTable.COLNAME_PARAM_063
                                aListJyoukenx(nRecordNumber).Param063 = r(SCADJyoukenTable.COLNAME_PARAM_063)
                            Case SCADJyoukenTable.COLNAME_PARAM_064
                                aListJyoukenx(nRecordNumber).Param064 = r(SCADJyoukenTable.COLNAME_PARAM_064)
                            Case SCADJyoukenTable.COLNAME_PARAM_065
                                aListJyoukenx(nRecordNumber).Param065 = r(SCADJyoukenTable.COLNAME_PARAM_065)
                            Case SCADJyoukenTable.COLNAME_PARAM_066
                                aListJyoukenx(nRecordNumber).Param066 = r(SCADJyoukenTable.COLNAME_PARAM_066)
                            Case SCADJyoukenTable.COLNAME_PARAM_067
                                aListJyoukenx(nRecordNumber).Param067 = r(SCADJyoukenTable.COLNAME_PARAM_067)
                            Case SCADJyoukenTable.COLNAME_PARAM_068
                                aListJyoukenx(nRecordNumber).Param068 = r(SCADJyoukenTable.COLNAME_PARAM_068)
                            Case SCADJyoukenTable.COLNAME_PARAM_069
                                aListJyoukenx(nRecordNumber).Param069 = r(SCADJyoukenTable.COLNAME_PARAM_069)
                            Case SCADJyoukenTable.COLNAME_PARAM_070
                                aListJyoukenx(nRecordNumber).Param070 = r(SCADJyoukenTable.COLNAME_PARAM_070)
                            Case SCADJyoukenTable.COLNAME_PARAM_071
                                aListJyoukenx(nRecordNumber).Param071 = r(SCADJyoukenTable.COLNAME_PARAM_071)
                            Case SCADJyoukenTable.COLNAME_PARAM_072
                                aListJyoukenx(nRecordNumber).Param072 = r(SCADJyoukenTable.COLNAME_PARAM_072)
                            Case SCADJyoukenTable.COLNAME_PARAM_073
                                aListJyoukenx(nRecordNumber).Param073 = r(SCADJyoukenTable.COLNAME_PARAM_073)
                            Case SCADJyoukenTable.COLNAME_PARAM_074
                                aListJyoukenx(nRecordNumber).Param074 = r(SCADJyoukenTable.COLNAME_PARAM_074)
                            Case SCADJyoukenTable.COLNAME_PARAM_075
                                aListJyoukenx(nRecordNumber).Param075 = r(SCADJyoukenTable.COLNAME_PARAM_075)
                            Case SCADJyoukenTable.COLNAME_PARAM_076
                                aListJyoukenx(nRecordNumber).Param076 = r(SCADJyoukenTable.COLNAME_PARAM_076)
                            Case SCADJyoukenTable.COLNAME_PARAM_077
                                aListJyoukenx(nRecordNumber).Param077 = r(SCADJyoukenTable.COLNAME_PARAM_077)
                            Case SCADJyoukenTable.COLNAME_PARAM_078
                                aListJyoukenx(nRecordNumber).Param078 = r(SCADJyoukenTable.COLNAME_PARAM_078)
                            Case SCADJyoukenTable.COLNAME_PARAM_079
                                aListJyoukenx(nRecordNumber).Param079 = r(SCADJyoukenTable.COLNAME_PARAM_079)
                            Case SCADJyoukenTable.COLNAME_PARAM_080
                                aListJyoukenx(nRecordNumber).Param080 = r(SCADJyoukenTable.COLNAME_PARAM_080)
                            Case SCADJyoukenTable.COLNAME_PARAM_081
                                aListJyoukenx(nRecordNumber).Param081 = r(SCADJyoukenTable.COLNAME_PARAM_081)
                            Case SCADJyoukenTable.COLNAME_PARAM_082
                                aListJyoukenx(nRecordNumber).Param082 = r(SCADJyoukenTable.COLNAME_PARAM_082)
                            Case SCADJyoukenTable.COLNAME_PARAM_083
                                aListJyoukenx(nRecordNumber).Param083 = r(SCADJyoukenTable.COLNAME_PARAM_083)
                            Case SCADJyoukenTable.COLNAME_PARAM_084
                                aListJyoukenx(nRecordNumber).Param084 = r(SCADJyoukenTable.COLNAME_PARAM_084)
                            Case SCADJyoukenTable.COLNAME_PARAM_085
                                aListJyoukenx(nRecordNumber).Param085 = r(SCADJyoukenTable.COLNAME_PARAM_085)
                            Case SCADJyoukenTable.COLNAME_PARAM_086
                                aListJyoukenx(nRecordNumber).Param086 = r(SCADJyoukenTable.COLNAME_PARAM_086)
                            Case SCADJyoukenTable.COLNAME_PARAM_087
                                aListJyoukenx(nRecordNumber).Param087 = r(SCADJyoukenTable.COLNAME_PARAM_087)
                            Case SCADJyoukenTable.COLNAME_PARAM_088
                                aListJyoukenx(nRecordNumber).Param088 = r(SCADJyoukenTable.COLNAME_PARAM_088)
                            Case SCADJyoukenTable.COLNAME_PARAM_089
                                aListJyoukenx(nRecordNumber).Param089 = r(SCADJyoukenTable.COLNAME_PARAM_089)
                            Case SCADJyoukenTable.COLNAME_PARAM_090
                                aListJyoukenx(nRecordNumber).Param090 = r(SCADJyoukenTable.COLNAME_PARAM_090)
                            Case SCADJyoukenTable.COLNAME_PARAM_091
                                aListJyoukenx(nRecordNumber).Param091 = r(SCADJyoukenTable.COLNAME_PARAM_091)
                            Case SCADJyoukenTable.COLNAME_PARAM_092
                                aListJyoukenx(nRecordNumber).Param092 = r(SCADJyoukenTable.COLNAME_PARAM_092)
                            Case SCADJyoukenTable.COLNAME_PARAM_093
                                aListJyoukenx(nRecordNumber).Param093 = r(SCADJyoukenTable.COLNAME_PARAM_093)
                            Case SCADJyoukenTable.COLNAME_PARAM_094
                                aListJyoukenx(nRecordNumber).Param094 = r(SCADJyoukenTable.COLNAME_PARAM_094)
                            Case SCADJyoukenTable.COLNAME_PARAM_095
                                aListJyoukenx(nRecordNumber).Param095 = r(SCADJyoukenTable.COLNAME_PARAM_095)
                            Case SCADJyoukenTable.COLNAME_PARAM_096
                                aListJyoukenx(nRecordNumber).Param096 = r(SCADJyoukenTable.COLNAME_PARAM_096)
                            Case SCADJyoukenTable.COLNAME_PARAM_097
                                aListJyoukenx(nRecordNumber).Param097 = r(SCADJyoukenTable.COLNAME_PARAM_097)
                            Case SCADJyoukenTable.COLNAME_PARAM_098
                                aListJyoukenx(nRecordNumber).Param098 = r(SCADJyoukenTable.COLNAME_PARAM_098)
                            Case SCADJyoukenTable.COLNAME_PARAM_099
                                aListJyoukenx(nRecordNumber).Param099 = r(SCADJyoukenTable.COLNAME_PARAM_099)
                            Case SCADJyoukenTable.COLNAME_PARAM_100
                                aListJyoukenx(nRecordNumber).Param100 = r(SCADJyoukenTable.COLNAME_PARAM_100)
                            Case SCADJyoukenTable.COLNAME_PARAM_101
                                aListJyoukenx(nRecordNumber).Param101 = r(SCADJyoukenTable.COLNAME_PARAM_101)
                            Case SCADJyoukenTable.COLNAME_PARAM_102
                                aListJyoukenx(nRecordNumber).Param102 = r(SCADJyoukenTable.COLNAME_PARAM_102)
                            Case SCADJyoukenTable.COLNAME_PARAM_103
                                aListJyoukenx(nRecordNumber).Param103 = r(SCADJyoukenTable.COLNAME_PARAM_103)
                            Case SCADJyoukenTable.COLNAME_PARAM_104
                                aListJyoukenx(nRecordNumber).Param104 = r(SCADJyoukenTable.COLNAME_PARAM_104)
                            Case SCADJyoukenTable.COLNAME_PARAM_105
                                aListJyoukenx(nRecordNumber).Param105 = r(SCADJyoukenTable.COLNAME_PARAM_105)
                            Case SCADJyoukenTable.COLNAME_PARAM_106
                                aListJyoukenx(nRecordNumber).Param106 = r(SCADJyoukenTable.COLNAME_PARAM_106)
                            Case SCADJyoukenTable.COLNAME_PARAM_107
                                aListJyoukenx(nRecordNumber).Param107 = r(SCADJyoukenTable.COLNAME_PARAM_107)
                            Case SCADJyoukenTable.COLNAME_PARAM_108
                                aListJyoukenx(nRecordNumber).Param108 = r(SCADJyoukenTable.COLNAME_PARAM_108)
                            Case SCADJyoukenTable.COLNAME_PARAM_109
                                aListJyoukenx(nRecordNumber).Param109 = r(SCADJyoukenTable.COLNAME_PARAM_109)
                            Case SCADJyoukenTable.COLNAME_PARAM_110
                                aListJyoukenx(nRecordNumber).Param110 = r(SCADJyoukenTable.COLNAME_PARAM_110)
                            Case SCADJyoukenTable.COLNAME_PARAM_111
                                aListJyoukenx(nRecordNumber).Param111 = r(SCADJyoukenTable.COLNAME_PARAM_111)
                            Case SCADJyoukenTable.COLNAME_PARAM_112
                                aListJyoukenx(nRecordNumber).Param112 = r(SCADJyoukenTable.COLNAME_PARAM_112)
                            Case SCADJyoukenTable.COLNAME_PARAM_113
                                aListJyoukenx(nRecordNumber).Param113 = r(SCADJyoukenTable.COLNAME_PARAM_113)
                            Case SCADJyoukenTable.COLNAME_PARAM_114
                                aListJyoukenx(nRecordNumber).Param114 = r(SCADJyoukenTable.COLNAME_PARAM_114)
                            Case SCADJyoukenTable.COLNAME_PARAM_115
                                aListJyoukenx(nRecordNumber).Param115 = r(SCADJyoukenTable.COLNAME_PARAM_115)
                            Case SCADJyoukenTable.COLNAME_PARAM_116
                                aListJyoukenx(nRecordNumber).Param116 = r(SCADJyoukenTable.COLNAME_PARAM_116)
                            Case SCADJyoukenTable.COLNAME_PARAM_117
                                aListJyoukenx(nRecordNumber).Param117 = r(SCADJyoukenTable.COLNAME_PARAM_117)
                            Case SCADJyoukenTable.COLNAME_PARAM_118
                                aListJyoukenx(nRecordNumber).Param118 = r(SCADJyoukenTable.COLNAME_PARAM_118)
                            Case SCADJyoukenTable.COLNAME_PARAM_119
                                aListJyoukenx(nRecordNumber).Param119 = r(SCADJyoukenTable.COLNAME_PARAM_119)
                            Case SCADJyoukenTable.COLNAME_PARAM_120
                                aListJyoukenx(nRecordNumber).Param120 = r(SCADJyoukenTable.COLNAME_PARAM_120)
                            Case SCADJyoukenTable.COLNAME_PARAM_121
                                aListJyoukenx(nRecordNumber).Param121 = r(SCADJyoukenTable.COLNAME_PARAM_121)
                            Case SCADJyoukenTable.COLNAME_PARAM_122
                                aListJyoukenx(nRecordNumber).Param122 = r(SCADJyoukenTable.COLNAME_PARAM_122)
                            Case SCADJyoukenTable.COLNAME_PARAM_123
                                aListJyoukenx(nRecordNumber).Param123 = r(SCADJyoukenTable.COLNAME_PARAM_123)
                            Case SCADJyoukenTable.COLNAME_PARAM_124
                                aListJyoukenx(nRecordNumber).Param124 = r(SCADJyoukenTable.COLNAME_PARAM_124)
                            Case SCADJyoukenTable.COLNAME_PARAM_125
                                aListJyoukenx(nRecordNumber).Param125 = r(SCADJyoukenTable.COLNAME_PARAM_125)
                            Case SCADJyoukenTable.COLNAME_PARAM_126
                                aListJyoukenx(nRecordNumber).Param126 = r(SCADJyoukenTable.COLNAME_PARAM_126)
                            Case SCADJyoukenTable.COLNAME_PARAM_127
                                aListJyoukenx(nRecordNumber).Param127 = r(SCADJyoukenTable.COLNAME_PARAM_127)
                            Case SCADJyoukenTable.COLNAME_PARAM_128
                                aListJyoukenx(nRecordNumber).Param128 = r(SCADJyoukenTable.COLNAME_PARAM_128)
                            Case SCADJyoukenTable.COLNAME_PARAM_129
                                aListJyoukenx(nRecordNumber).Param129 = r(SCADJyoukenTable.COLNAME_PARAM_129)
                            Case SCADJyoukenTable.COLNAME_PARAM_130
                                aListJyoukenx(nRecordNumber).Param130 = r(SCADJyoukenTable.COLNAME_PARAM_130)
                            Case SCADJyoukenTable.COLNAME_PARAM_131
                                aListJyoukenx(nRecordNumber).Param131 = r(SCADJyoukenTable.COLNAME_PARAM_131)
                            Case SCADJyoukenTable.COLNAME_PARAM_132
                                aListJyoukenx(nRecordNumber).Param132 = r(SCADJyoukenTable.COLNAME_PARAM_132)
                            Case SCADJyoukenTable.COLNAME_PARAM_133
                                aListJyoukenx(nRecordNumber).Param133 = r(SCADJyoukenTable.COLNAME_PARAM_133)
                            Case SCADJyoukenTable.COLNAME_PARAM_134
                                aListJyoukenx(nRecordNumber).Param134 = r(SCADJyoukenTable.COLNAME_PARAM_134)
                            Case SCADJyoukenTable.COLNAME_PARAM_135
                                aListJyoukenx(nRecordNumber).Param135 = r(SCADJyoukenTable.COLNAME_PARAM_135)
                            Case SCADJyoukenTable.COLNAME_PARAM_136
                                aListJyoukenx(nRecordNumber).Param136 = r(SCADJyoukenTable.COLNAME_PARAM_136)
                            Case SCADJyoukenTable.COLNAME_PARAM_137
                                aListJyoukenx(nRecordNumber).Param137 = r(SCADJyoukenTable.COLNAME_PARAM_137)
                            Case SCADJyoukenTable.COLNAME_PARAM_138
                                aListJyoukenx(nRecordNumber).Param138 = r(SCADJyoukenTable.COLNAME_PARAM_138)
                            Case SCADJyoukenTable.COLNAME_PARAM_139
                                aListJyoukenx(nRecordNumber).Param139 = r(SCADJyoukenTable.COLNAME_PARAM_139)
                            Case SCADJyoukenTable.COLNAME_PARAM_140
                                aListJyoukenx(nRecordNumber).Param140 = r(SCADJyoukenTable.COLNAME_PARAM_140)
                            Case SCADJyoukenTable.COLNAME_PARAM_141
                                aListJyoukenx(nRecordNumber).Param141 = r(SCADJyoukenTable.COLNAME_PARAM_141)
                            Case SCADJyoukenTable.COLNAME_PARAM_142
                                aListJyoukenx(nRecordNumber).Param142 = r(SCADJyoukenTable.COLNAME_PARAM_142)
                            Case SCADJyoukenTable.COLNAME_PARAM_143
                                aListJyoukenx(nRecordNumber).Param143 = r(SCADJyoukenTable.COLNAME_PARAM_143)
                            Case SCADJyoukenTable.COLNAME_PARAM_144
                                aListJyoukenx(nRecordNumber).Param144 = r(SCADJyoukenTable.COLNAME_PARAM_144)
                            Case SCADJyoukenTable.COLNAME_PARAM_145
                                aListJyoukenx(nRecordNumber).Param145 = r(SCADJyoukenTable.COLNAME_PARAM_145)
                            Case SCADJyoukenTable.COLNAME_PARAM_146
                                aListJyoukenx(nRecordNumber).Param146 = r(SCADJyoukenTable.COLNAME_PARAM_146)
                            Case SCADJyoukenTable.COLNAME_PARAM_147
                                aListJyoukenx(nRecordNumber).Param147 = r(SCADJyoukenTable.COLNAME_PARAM_147)
                            Case SCADJyoukenTable.COLNAME_PARAM_148
                                aListJyoukenx(nRecordNumber).Param148 = r(SCADJyoukenTable.COLNAME_PARAM_148)
                            Case SCADJyoukenTable.COLNAME_PARAM_149
                                aListJyoukenx(nRecordNumber).Param149 = r(SCADJyoukenTable.COLNAME_PARAM_149)
                            Case SCADJyoukenTable.COLNAME_PARAM_150
                                aListJyoukenx(nRecordNumber).Param150 = r(SCADJyoukenTable.COLNAME_PARAM_150)
                            Case SCADJyoukenTable.COLNAME_PARAM_151
                                aListJyoukenx(nRecordNumber).Param151 = r(SCADJyoukenTable.COLNAME_PARAM_151)
                            Case SCADJyoukenTable.COLNAME_PARAM_152
                                aListJyoukenx(nRecordNumber).Param152 = r(SCADJyoukenTable.COLNAME_PARAM_152)
                            Case SCADJyoukenTable.COLNAME_PARAM_153
                                ' Param153 is the last mapped column. Select Case runs only the
                                ' first Case whose constant matches. If two constants held the
                                ' same text, the later Case would never run and its field would
                                ' keep its constructor value. A new column therefore needs a
                                ' distinct constant, a field and a Case, which can go after this
                                ' one.
                                aListJyoukenx(nRecordNumber).Param153 = r(SCADJyoukenTable.COLNAME_PARAM_153)
                        End Select
                    End If
                Next
            End While
            ' The reader must be closed before the shared connection and command are used again.
            ' This line is only reached when the loop finishes without an exception.
            r.Close()
            ' Rows were counted earlier but none were read, so this is reported as an error. It
            ' uses the same code 10000 as an unexpected exception. Unlike that case,
            ' _lastErrorMessage is not set here.
            If nRecordNumber = 0 Then
                ' At this point nRecordNumber is the number of rows the loop copied, not the
                ' earlier count. For example, if GetRecordNumber counted 4 but the query returns
                ' no rows, the caller gets an array with four default instances in slots 1 to 4
                ' and code 10000.
                nErrCode = 10000
            End If

        Catch ex As SQLiteException
            ' The SQLite error code is returned as it is, and _lastErrorMessage is left unchanged.
            ' The caller must therefore tell SQLite failures apart by code, not by message.
            nErrCode = ex.ErrorCode
        Catch ex As Exception
            ' Any other failure, such as a bad cast or an index past the array end, is recorded by
            ' message and reported as 10000. Records read before the failure stay in the array.
            _lastErrorMessage = ex.Message
            ' _lastErrorMessage is a field, so its text stays until the next failure that writes
            ' it. The empty-read path above also returns 10000 but does not write the message. A
            ' caller seeing 10000 from that path may therefore find text left by an earlier call,
            ' not a message about this one.
            nErrCode = 10000
        Finally
            ' Finally runs on every path out of the Try, including after either Catch. A reader
            ' left open by an exception inside the loop is closed here. The IsNot Nothing test
            ' covers a throw from ExecuteReader before r was assigned. The IsClosed test prevents
            ' a second Close after the normal path has already closed it.
            If r IsNot Nothing AndAlso Not r.IsClosed Then
                ' Closing here releases the reader before the code is returned. The shared
                ' _command and its connection can then take the next query from whichever method
                ' runs next.
                r.Close()
            End If
        End Try
        ' 0 means at least one row was read, or that no rows were counted at all. Any other value
        ' is either a SQLite error code or 10000.
        Return nErrCode
    End Function
End Class
