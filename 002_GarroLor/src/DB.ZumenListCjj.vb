' Reads one record, picked by an integer key, from one of two SQLite tables into a
' FileFormat.EstZumenListCJJxStructure, as part of the DB class. The SQL text, both table names
' and every column name come from Queries.SqlQueryText methods, and the query runs on the class's
' shared _command object. Each non-null column of the first returned row is matched by name to one
' structure field and converted to that field's type. The integer result is 0 on success, 10000
' for a missing row or a non-SQLite failure, and the SQLite error code for database errors.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' Returns a status code rather than the record; the record goes back through the ByRef aj, and
    ''' [as] picks which of the two tables is read.
    ''' </summary>
    Private Function LoadZumenRecord(ByVal ai As Integer, ByRef aj As FileFormat.EstZumenListCJJxStructure, ByVal [as] As Boolean) As Integer

        Dim result As Integer = 0
        Dim sql As String
        Dim whereClause As String
        Dim reader As SQLiteDataReader = Nothing
        Dim i As Integer
        Dim columnName As String
        Dim tableName As String
        Dim found As Boolean

        found = False

        ' aj is replaced before any work, so on every failure path the caller gets a fresh
        ' structure, and fields whose columns are null or absent keep their default values.
        aj = New FileFormat.EstZumenListCJJxStructure

        ' The flag only changes the table name; the key column, the column list and the field
        ' mapping are the same for both tables.
        If [as] Then
            tableName = Queries.SqlQueryText.ΐН()
        Else
            tableName = Queries.SqlQueryText.Θъ()
        End If

        ' The key is joined into the text with CStr, not bound as a parameter, so ai = 42 appends
        ' "42" after the fse fragment.
        whereClause = Queries.SqlQueryText.fse() & CStr(ai)
        ' Pieces are joined with no separators added here, so the fsf prefix, table name and where
        ' fragment must carry their own spacing.
        sql = Queries.SqlQueryText.fsf() & tableName & whereClause

        Try
            ' _command is shared state of the class; its CommandText is overwritten here, so other
            ' methods using it must set their own text before running.
            _command.CommandText = sql

            reader = _command.ExecuteReader()
            ' Read is called once, so only the first matching row is loaded and any further rows
            ' are ignored; its return value is not checked, HasRows decides instead.
            reader.Read()

            If reader.HasRows Then

                For i = 0 To reader.FieldCount - 1

                    If Not reader.IsDBNull(i) Then

                        columnName = reader.GetName(i)
                        ' A column whose name matches no case is ignored, and the first matching
                        ' case wins; each case reads the value again by name rather than by index
                        ' i.
                        Select Case columnName

                            Case Queries.SqlQueryText.ΎΟ()
                                aj.Title = CStr(reader.Item(Queries.SqlQueryText.ΎΟ()))
                            Case Queries.SqlQueryText.Βұ()
                                ' With Option Strict Off, CDbl converts at run time; a stored
                                ' value that cannot convert throws InvalidCastException, which the
                                ' general handler turns into 10000.
                                aj.Scale = CDbl(reader.Item(Queries.SqlQueryText.Βұ()))
                            Case Queries.SqlQueryText.iaq()
                                aj.WakuWidth1 = CDbl(reader.Item(Queries.SqlQueryText.iaq()))
                            Case Queries.SqlQueryText.iar()
                                aj.WakuWidth2 = CDbl(reader.Item(Queries.SqlQueryText.iar()))
                            Case Queries.SqlQueryText.iau()
                                aj.WakuHeight1 = CDbl(reader.Item(Queries.SqlQueryText.iau()))
                            Case Queries.SqlQueryText.iav()
                                aj.WakuHeight2 = CDbl(reader.Item(Queries.SqlQueryText.iav()))
                            Case Queries.SqlQueryText.Ηΰ()
                                aj.WakuHeight3 = CDbl(reader.Item(Queries.SqlQueryText.Ηΰ()))
                            Case Queries.SqlQueryText.Ηα()
                                aj.WakuHeight4 = CDbl(reader.Item(Queries.SqlQueryText.Ηα()))
                            Case Queries.SqlQueryText.ΛΡ()
                                ' CInt rounds fractional values to the nearest even integer, so a
                                ' stored 2.5 becomes 2 and 3.5 becomes 4.
                                aj.Item1OnOff1 = CInt(reader.Item(Queries.SqlQueryText.ΛΡ()))
                            Case Queries.SqlQueryText.ΛΣ()
                                aj.Item1OnOff2 = CInt(reader.Item(Queries.SqlQueryText.ΛΣ()))
                            Case Queries.SqlQueryText.ΛΤ()
                                aj.Item1OnOff3 = CInt(reader.Item(Queries.SqlQueryText.ΛΤ()))
                            Case Queries.SqlQueryText.ΛΥ()
                                aj.Item1OnOff4 = CInt(reader.Item(Queries.SqlQueryText.ΛΥ()))
                            Case Queries.SqlQueryText.ΛΦ()
                                aj.Item1OnOff5 = CInt(reader.Item(Queries.SqlQueryText.ΛΦ()))
                            Case Queries.SqlQueryText.ΛΧ()
                                aj.Item1OnOff6 = CInt(reader.Item(Queries.SqlQueryText.ΛΧ()))
                            Case Queries.SqlQueryText.ΛΨ()
                                aj.Item1OnOff7 = CInt(reader.Item(Queries.SqlQueryText.ΛΨ()))
                            Case Queries.SqlQueryText.ΛΩ()
                                aj.Item1OnOff8 = CInt(reader.Item(Queries.SqlQueryText.ΛΩ()))
                            Case Queries.SqlQueryText.ΛΪ()
                                aj.Item1OnOff9 = CInt(reader.Item(Queries.SqlQueryText.ΛΪ()))
                            Case Queries.SqlQueryText.Λι()
                                aj.Item1OnOff10 = CInt(reader.Item(Queries.SqlQueryText.Λι()))
                            Case Queries.SqlQueryText.ΛΫ()
                                aj.Item1Order1 = CInt(reader.Item(Queries.SqlQueryText.ΛΫ()))
                            Case Queries.SqlQueryText.Λά()
                                aj.Item1Order2 = CInt(reader.Item(Queries.SqlQueryText.Λά()))
                            Case Queries.SqlQueryText.Λέ()
                                aj.Item1Order3 = CInt(reader.Item(Queries.SqlQueryText.Λέ()))
                            Case Queries.SqlQueryText.Λή()
                                aj.Item1Order4 = CInt(reader.Item(Queries.SqlQueryText.Λή()))
                            Case Queries.SqlQueryText.Λί()
                                aj.Item1Order5 = CInt(reader.Item(Queries.SqlQueryText.Λί()))
                            Case Queries.SqlQueryText.Λΰ()
                                aj.Item1Order6 = CInt(reader.Item(Queries.SqlQueryText.Λΰ()))
                            Case Queries.SqlQueryText.Λα()
                                aj.Item1Order7 = CInt(reader.Item(Queries.SqlQueryText.Λα()))
                            Case Queries.SqlQueryText.Λβ()
                                aj.Item1Order8 = CInt(reader.Item(Queries.SqlQueryText.Λβ()))
                            Case Queries.SqlQueryText.Λγ()
                                aj.Item1Order9 = CInt(reader.Item(Queries.SqlQueryText.Λγ()))
                            Case Queries.SqlQueryText.Λκ()
                                aj.Item1Order10 = CInt(reader.Item(Queries.SqlQueryText.Λκ()))
                            Case Queries.SqlQueryText.ΛΕ()
                                aj.ItemText1 = CStr(reader.Item(Queries.SqlQueryText.ΛΕ()))
                            Case Queries.SqlQueryText.ΛΖ()
                                aj.ItemText2 = CStr(reader.Item(Queries.SqlQueryText.ΛΖ()))
                            Case Queries.SqlQueryText.ΛΗ()
                                aj.ItemText3 = CStr(reader.Item(Queries.SqlQueryText.ΛΗ()))
                            Case Queries.SqlQueryText.ΛΘ()
                                aj.ItemText4 = CStr(reader.Item(Queries.SqlQueryText.ΛΘ()))
                            Case Queries.SqlQueryText.ΛΙ()
                                aj.ItemText5 = CStr(reader.Item(Queries.SqlQueryText.ΛΙ()))
                            Case Queries.SqlQueryText.ΛΚ()
                                aj.ItemText6 = CStr(reader.Item(Queries.SqlQueryText.ΛΚ()))
                            Case Queries.SqlQueryText.ΛΛ()
                                aj.ItemText7 = CStr(reader.Item(Queries.SqlQueryText.ΛΛ()))
                            Case Queries.SqlQueryText.ΛΜ()
                                aj.ItemText8 = CStr(reader.Item(Queries.SqlQueryText.ΛΜ()))
                            Case Queries.SqlQueryText.ΛΞ()
                                aj.ItemText9 = CStr(reader.Item(Queries.SqlQueryText.ΛΞ()))
                            Case Queries.SqlQueryText.ΛΟ()
                                aj.ItemText10 = CStr(reader.Item(Queries.SqlQueryText.ΛΟ()))
                            Case Queries.SqlQueryText.ΛΠ()
                                aj.ItemText11 = CStr(reader.Item(Queries.SqlQueryText.ΛΠ()))
                            Case Queries.SqlQueryText.Λδ()
                                aj.ItemText12 = CStr(reader.Item(Queries.SqlQueryText.Λδ()))
                            Case Queries.SqlQueryText.Λε()
                                aj.ItemText13 = CStr(reader.Item(Queries.SqlQueryText.Λε()))
                            Case Queries.SqlQueryText.Λζ()
                                aj.ItemText14 = CStr(reader.Item(Queries.SqlQueryText.Λζ()))
                            Case Queries.SqlQueryText.Λλ()
                                aj.ItemText15 = CStr(reader.Item(Queries.SqlQueryText.Λλ()))
                            Case Queries.SqlQueryText.Λμ()
                                aj.ItemText16 = CStr(reader.Item(Queries.SqlQueryText.Λμ()))
                            Case Queries.SqlQueryText.Λν()
                                aj.ItemText17 = CStr(reader.Item(Queries.SqlQueryText.Λν()))
                            Case Queries.SqlQueryText.Λξ()
                                aj.ItemText18 = CStr(reader.Item(Queries.SqlQueryText.Λξ()))
                            Case Queries.SqlQueryText.Λο()
                                aj.ItemText19 = CStr(reader.Item(Queries.SqlQueryText.Λο()))
                            Case Queries.SqlQueryText.Λη()
                                ' Like the other numeric fields, DanMsize takes whatever number
                                ' the column holds; no range check is made.
                                aj.DanMsize = CDbl(reader.Item(Queries.SqlQueryText.Λη()))
                            Case Queries.SqlQueryText.Λθ()
                                aj.AutoCalcSize = CInt(reader.Item(Queries.SqlQueryText.Λθ()))
                        End Select

                    End If

                Next i
                ' found means a row existed, even if every column in it was null and no field was
                ' set.
                found = True
            End If
            ' Closing here frees the reader on the normal path; Finally repeats the close for the
            ' paths where an exception skips this line.
            reader.Close()

            If Not found Then

                ' The no-row code is the same value the general exception path uses, so only
                ' _lastErrorMessage, which this path does not set, tells the two apart.
                result = 10000

            End If

        Catch ex As SQLiteException

            ' The SQLite error code is returned unchanged and _lastErrorMessage is not updated, so
            ' it may still hold a message from an earlier call.
            result = ex.ErrorCode

        Catch ex As Exception

            ' Any other failure, such as a failed type conversion, stores its message for the
            ' caller and reports 10000.
            _lastErrorMessage = ex.Message
            result = 10000

        Finally

            ' reader is still Nothing when ExecuteReader itself threw, so the check is needed
            ' before closing.
            If reader IsNot Nothing Then
                reader.Close()
            End If

        End Try

        ' A caller should treat any value other than 0 as failure and must not rely on the
        ' contents of aj in that case.
        Return result

    End Function

End Class
