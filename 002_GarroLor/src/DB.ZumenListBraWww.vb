' Loads one record by its integer id from SQLite into a fresh structure, in two parallel variants
' that differ only in which tables they may query and which columns they map. Each method picks
' one of two table names by useMulti, builds the query text from Queries.SqlQueryText pieces plus
' the id, runs it on the shared _command and copies each non-null column of the first row into the
' structure by column name. Both return 0 on success, 10000 when no row came back or a non-SQLite
' error occurred, and the SQLite error code otherwise. Option Strict Off lets untyped reader
' values be assigned straight to typed structure fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' EstímZrŘǺǼۃfڕص[f[^擾(Bv[g)
    ''' </summary>
    ''' <param name="recordId">擾Zbg</param>
    ''' <param name="data">[fBX</param>
    ''' <param name="useMulti">΂[głH</param>
    ''' <returns>[̃G[R[h(OF0)</returns>
    Private Function ReadBrZumenRecord(ByVal recordId As Integer, _
                       ByRef data As FileFormat.EstZumenListBRAxStructure, _
                       ByVal useMulti As Boolean) As Integer

        ' Stays 0 unless the not-found check or a catch block overwrites it, so 0 means a row was
        ' read and mapped.
        Dim result As Integer = 0
        Dim whereClause As String
        Dim sql As String
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever returned a
        ' reader.
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        ' Set only once a row has been seen, and drives the 10000 not-found code after the reader
        ' closes.
        Dim found As Boolean = False

        '2023.02.13 S ǉR
        data = New FileFormat.EstZumenListBRAxStructure
        '2023.02.13 E ǉR

        If (useMulti = True) Then
            ' useMulti only chooses between ΐК() and ibz(); the rest of the query is built the
            ' same way for both tables.
            tableName = Queries.SqlQueryText.ΐК()
        Else
            tableName = Queries.SqlQueryText.ibz()
        End If

        ' The id is appended as decimal text, so recordId 42 yields the fse() text immediately
        ' followed by "42".
        whereClause = Queries.SqlQueryText.fse() & recordId
        ' The query is plain concatenation in this order: fsf() text, table name, then the where
        ' clause.
        sql = Queries.SqlQueryText.fsf() & tableName & whereClause

        Try

            ' Reuses the class-level _command, so no other reader may be open on it while this
            ' runs.
            _command.CommandText = sql
            reader = _command.ExecuteReader

            ' Advances to the first row only; any further rows the query returns are never read.
            reader.Read()

            ' With no rows, found stays False and the method later returns 10000, leaving data as
            ' the freshly created empty structure.
            If reader.HasRows Then
                For fieldIndex As Integer = 0 To reader.FieldCount - 1

                    ' A null column is skipped, so the matching field keeps the default it got
                    ' when data was recreated above.
                    If (reader.IsDBNull(fieldIndex)) Then
                        Continue For
                    End If

                    Dim fieldName As String = reader.GetName(fieldIndex)

                    ' Columns are matched by name, not position, so column order in the table does
                    ' not matter and unknown columns fall through to Case Else.
                    Select Case fieldName

                        Case Queries.SqlQueryText.ΎΟ()    '**************ΎΟ**************
                            ' Each assignment takes the untyped reader value and relies on Option
                            ' Strict Off to convert it. A value that cannot convert throws an
                            ' exception, which the generic Catch turns into 10000.
                            data.Title = reader(Queries.SqlQueryText.ΎΟ())

                        Case Queries.SqlQueryText.Βұ()    '2cvf`Ԕږڂf[^L
                            data.Scale = reader(Queries.SqlQueryText.Βұ())

                        Case Queries.SqlQueryText.iaq()    '2cvf`Ԕږڂf[^L
                            data.WakuWidth1 = reader(Queries.SqlQueryText.iaq())

                        Case Queries.SqlQueryText.iar()    '2cvf`Ԕږڂf[^L
                            data.WakuWidth2 = reader(Queries.SqlQueryText.iar())

                        Case Queries.SqlQueryText.iau()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight1 = reader(Queries.SqlQueryText.iau())

                        Case Queries.SqlQueryText.iav()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight2 = reader(Queries.SqlQueryText.iav())

                        Case Queries.SqlQueryText.Ηΰ()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight3 = reader(Queries.SqlQueryText.Ηΰ())

                        Case Queries.SqlQueryText.ΛΕ()
                            data.ItemText1 = reader(Queries.SqlQueryText.ΛΕ())

                        Case Queries.SqlQueryText.ΛΖ()
                            data.ItemText2 = reader(Queries.SqlQueryText.ΛΖ())

                        Case Queries.SqlQueryText.ΛΗ()
                            data.ItemText3 = reader(Queries.SqlQueryText.ΛΗ())

                        Case Queries.SqlQueryText.ΛΡ()    '1IuSItXL2
                            data.Item1OnOff1 = reader(Queries.SqlQueryText.ΛΡ())

                        Case Queries.SqlQueryText.ΛΣ()    '1IuSItXL3
                            data.Item1OnOff2 = reader(Queries.SqlQueryText.ΛΣ())

                        Case Queries.SqlQueryText.ΛΤ()    '1IuSItXL4
                            data.Item1OnOff3 = reader(Queries.SqlQueryText.ΛΤ())

                        Case Queries.SqlQueryText.ΛΥ()    '1IuSItXL5
                            data.Item1OnOff4 = reader(Queries.SqlQueryText.ΛΥ())

                        Case Queries.SqlQueryText.ΛΦ()    '1IuSItXL6
                            data.Item1OnOff5 = reader(Queries.SqlQueryText.ΛΦ())

                        Case Queries.SqlQueryText.ΛΧ()    '1IuSItXL7
                            data.Item1OnOff6 = reader(Queries.SqlQueryText.ΛΧ())

                        Case Queries.SqlQueryText.ΛΨ()    '1IuSItXL8
                            data.Item1OnOff7 = reader(Queries.SqlQueryText.ΛΨ())

                        Case Queries.SqlQueryText.ΛΫ()    '1IuSItXΉԂL2
                            data.Item1Order1 = reader(Queries.SqlQueryText.ΛΫ())

                        Case Queries.SqlQueryText.Λά()    '1IuSItXΉԂL3
                            data.Item1Order2 = reader(Queries.SqlQueryText.Λά())

                        Case Queries.SqlQueryText.Λέ()    '1IuSItXΉԂL4
                            data.Item1Order3 = reader(Queries.SqlQueryText.Λέ())

                        Case Queries.SqlQueryText.Λή()    '1IuSItXΉԂL5
                            data.Item1Order4 = reader(Queries.SqlQueryText.Λή())

                        Case Queries.SqlQueryText.Λί()    '1IuSItXΉԂL6
                            data.Item1Order5 = reader(Queries.SqlQueryText.Λί())

                        Case Queries.SqlQueryText.Λΰ()    '1IuSItXΉԂL7
                            data.Item1Order6 = reader(Queries.SqlQueryText.Λΰ())

                        Case Queries.SqlQueryText.Λα()    '1IuSItXΉԂL8
                            data.Item1Order7 = reader(Queries.SqlQueryText.Λα())

                        Case Queries.SqlQueryText.ΛΘ()
                            data.ItemText4 = reader(Queries.SqlQueryText.ΛΘ())

                        Case Queries.SqlQueryText.ΛΙ()
                            data.ItemText5 = reader(Queries.SqlQueryText.ΛΙ())

                        Case Queries.SqlQueryText.ΛΚ()
                            data.ItemText6 = reader(Queries.SqlQueryText.ΛΚ())

                        Case Queries.SqlQueryText.ΛΛ()
                            data.ItemText7 = reader(Queries.SqlQueryText.ΛΛ())

                        Case Queries.SqlQueryText.ΛΜ()
                            data.ItemText8 = reader(Queries.SqlQueryText.ΛΜ())

                        Case Queries.SqlQueryText.Λθ()    '@Čǉ
                            ' AutoCalcSize is the only mapped field in this method outside the
                            ' title, scale, size, text, on/off and order groups.
                            data.AutoCalcSize = reader(Queries.SqlQueryText.Λθ())

                        Case Else

                    End Select

                Next

                ' Reached whenever a row exists, even if every column was null and nothing was
                ' copied.
                found = True

            End If

            ' Closing here, before the result is decided, frees _command for the next call. The
            ' Finally block only repeats this on an exception path.
            reader.Close()

            If found = False Then
                ' 10000 is shared by the not-found case and the generic-exception case, so callers
                ' cannot tell them apart from the code alone.
                result = 10000
            End If

        Catch ex As SQLiteException

            ' Returns the SQLite error code as the result and leaves _lastErrorMessage unchanged.
            result = ex.ErrorCode

        Catch ex As Exception

            ' Kept in the class field so a caller that gets 10000 can read the message afterwards.
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Closes a reader left open when an exception came after ExecuteReader but before the
            ' normal Close. The IsClosed test avoids closing twice on the success path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        ' Any data fields already copied before an exception stay in data, so a non-zero result
        ' can come with a partly filled structure.
        Return result

    End Function

    ''' <summary>
    ''' EstímZrŘǺǼۃfڕصW(Bv[g)
    ''' </summary>
    ''' <param name="recordId">EstímZrŘǺǼ^̫Ӱ</param>
    ''' <param name="data">[f[^i[</param>
    ''' <param name="useMulti">Api_Multi܂͕Api_Single</param>
    ''' <returns>[̃G[R[h(OF0)</returns>
    Private Function ReadWwwZumenRecord(ByVal recordId As Integer, _
                       ByRef data As FileFormat.EstZumenListWWWxStructure, _
                       ByVal useMulti As Boolean) As Integer

        ' Same result convention as ReadBrZumenRecord: 0 for success, 10000 or the SQLite error
        ' code otherwise.
        Dim result As Integer = 0
        Dim whereClause As String
        Dim sql As String
        ' Nothing until ExecuteReader succeeds, which the Finally check relies on.
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        Dim found As Boolean = False

        '2023.02.13 S ǉR
        data = New FileFormat.EstZumenListWWWxStructure
        '2023.02.13 E ǉR

        If (useMulti = True) Then
            ' This variant chooses between Θҹ() and ΘҺ(), while the where clause and query prefix
            ' are the same pieces the other reader uses.
            tableName = Queries.SqlQueryText.Θҹ()
        Else
            tableName = Queries.SqlQueryText.ΘҺ()
        End If

        whereClause = Queries.SqlQueryText.fse() & recordId
        ' A recordId of 7 produces the fsf() text, the chosen table, then the fse() text followed
        ' by "7".
        sql = Queries.SqlQueryText.fsf() & tableName & whereClause

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader

            reader.Read()

            ' No row leaves found False, so the result becomes 10000 and data remains a new empty
            ' structure.
            If reader.HasRows Then
                For fieldIndex As Integer = 0 To reader.FieldCount - 1

                    ' Skipped nulls keep the structure's defaults instead of raising a conversion
                    ' error on DBNull.
                    If (reader.IsDBNull(fieldIndex)) Then
                        Continue For
                    End If

                    Dim fieldName As String = reader.GetName(fieldIndex)

                    Select Case fieldName

                        ' Unlike the other reader, this one fills two title fields, TitleWWW and
                        ' TitleBWW, from separate columns.
                        Case Queries.SqlQueryText.Λυ()    '**************Λυ**************
                            data.TitleWWW = reader(Queries.SqlQueryText.Λυ())

                        Case Queries.SqlQueryText.Λφ()    '*************Λφ***************
                            data.TitleBWW = reader(Queries.SqlQueryText.Λφ())

                        Case Queries.SqlQueryText.Βұ()    '2cvf`Ԕږڂf[^L
                            data.Scale = reader(Queries.SqlQueryText.Βұ())

                        Case Queries.SqlQueryText.Λπ()    '2cvf`Ԕږڂf[^L
                            ' DrawHeight, WakuWidth3 and WakuHeight4 are mapped only here, not in
                            ' ReadBrZumenRecord.
                            data.DrawHeight = reader(Queries.SqlQueryText.Λπ())

                        Case Queries.SqlQueryText.iaq()    '2cvf`Ԕږڂf[^L
                            data.WakuWidth1 = reader(Queries.SqlQueryText.iaq())

                        Case Queries.SqlQueryText.iar()    '2cvf`Ԕږڂf[^L
                            data.WakuWidth2 = reader(Queries.SqlQueryText.iar())

                        Case Queries.SqlQueryText.Ηº()    '2cvf`Ԕږڂf[^L
                            data.WakuWidth3 = reader(Queries.SqlQueryText.Ηº())

                        Case Queries.SqlQueryText.iau()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight1 = reader(Queries.SqlQueryText.iau())

                        Case Queries.SqlQueryText.iav()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight2 = reader(Queries.SqlQueryText.iav())

                        Case Queries.SqlQueryText.Ηΰ()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight3 = reader(Queries.SqlQueryText.Ηΰ())

                        ' Width and height cases reuse the same column-name functions as the other
                        ' reader where the fields overlap, such as iaq() and Ηΰ().
                        Case Queries.SqlQueryText.Ηα()    '2cvf`Ԕږڂf[^L
                            data.WakuHeight4 = reader(Queries.SqlQueryText.Ηα())

                        Case Queries.SqlQueryText.ΛΕ()
                            data.ItemText1 = reader(Queries.SqlQueryText.ΛΕ())

                        Case Queries.SqlQueryText.ΛΖ()
                            data.ItemText2 = reader(Queries.SqlQueryText.ΛΖ())

                        Case Queries.SqlQueryText.ΛΗ()
                            data.ItemText3 = reader(Queries.SqlQueryText.ΛΗ())

                        Case Queries.SqlQueryText.ΛΘ()
                            data.ItemText4 = reader(Queries.SqlQueryText.ΛΘ())

                        Case Queries.SqlQueryText.ΛΙ()
                            data.ItemText5 = reader(Queries.SqlQueryText.ΛΙ())

                        Case Queries.SqlQueryText.ΛΚ()
                            data.ItemText6 = reader(Queries.SqlQueryText.ΛΚ())

                        Case Queries.SqlQueryText.ΛΛ()
                            data.ItemText7 = reader(Queries.SqlQueryText.ΛΛ())

                        Case Queries.SqlQueryText.ΛΜ()
                            data.ItemText8 = reader(Queries.SqlQueryText.ΛΜ())

                        ' ItemText9 through ItemText20 exist only in this structure. Text columns
                        ' absent from the row leave those fields at their defaults.
                        Case Queries.SqlQueryText.ΛΞ()
                            data.ItemText9 = reader(Queries.SqlQueryText.ΛΞ())

                        Case Queries.SqlQueryText.ΛΟ()
                            data.ItemText10 = reader(Queries.SqlQueryText.ΛΟ())

                        Case Queries.SqlQueryText.ΛΠ()
                            data.ItemText11 = reader(Queries.SqlQueryText.ΛΠ())

                        Case Queries.SqlQueryText.Λδ()
                            data.ItemText12 = reader(Queries.SqlQueryText.Λδ())

                        Case Queries.SqlQueryText.Λε()
                            data.ItemText13 = reader(Queries.SqlQueryText.Λε())

                        Case Queries.SqlQueryText.Λζ()
                            data.ItemText14 = reader(Queries.SqlQueryText.Λζ())

                        Case Queries.SqlQueryText.Λλ()
                            data.ItemText15 = reader(Queries.SqlQueryText.Λλ())

                        Case Queries.SqlQueryText.Λμ()
                            data.ItemText16 = reader(Queries.SqlQueryText.Λμ())

                        Case Queries.SqlQueryText.Λν()
                            data.ItemText17 = reader(Queries.SqlQueryText.Λν())

                        Case Queries.SqlQueryText.Λξ()
                            data.ItemText18 = reader(Queries.SqlQueryText.Λξ())

                        Case Queries.SqlQueryText.Λο()
                            data.ItemText19 = reader(Queries.SqlQueryText.Λο())

                        Case Queries.SqlQueryText.Λτ()
                            data.ItemText20 = reader(Queries.SqlQueryText.Λτ())

                        Case Else

                    End Select

                Next

                ' Marks success even when every column was null.
                found = True

            End If

            ' Closed before the not-found check so the shared command is free whichever result
            ' follows.
            reader.Close()

            If found = False Then
                result = 10000
            End If

        Catch ex As SQLiteException

            ' The SQLite error code becomes the result directly, without a message saved to
            ' _lastErrorMessage.
            result = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            ' Any other failure, including a value that cannot convert to its field's type, is
            ' reported as 10000.
            result = 10000
        Finally
            ' Guards against closing a reader that was never created or was already closed on the
            ' normal path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        ' Fields copied before a failure remain in data, so callers should check the result before
        ' using it.
        Return result

    End Function

End Class
