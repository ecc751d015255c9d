' Loads one record's layout and item settings from SQLite into a fresh structure and reports the
' outcome as an integer code. The record number and a template flag choose the row and the table.
' The method reads only the first returned row and copies each non-null column into the field
' whose column name matches. It returns 0 on success, 10000 when no row exists or a general error
' occurs, and the SQLite error code on a database error. It shares the class-wide _command and
' _lastErrorMessage with the rest of the partial class.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Partial Public Class DB

    ''' <summary>
    ''' The ByRef structure is always replaced, so the caller gets a new object even on failure.
    ''' Fields whose columns are null or absent keep the structure's defaults.
    ''' </summary>
    Private Function ReadZumenStructure(ByVal Numb As Integer, ByRef zumenStructure As FileFormat.EstZumenListWW2xStructure, ByVal IsTemplate As Boolean) As Integer

        Dim rtn As Integer = 0
        Dim sql As String, nsql As String
        Dim cr As SQLiteDataReader = Nothing
        Dim name As String
        Dim b_Select As Boolean = False
        Dim table As String

        ' The structure is created before the query so that every failure path still hands back a
        ' defined object rather than the caller's previous one.
        zumenStructure = New FileFormat.EstZumenListWW2xStructure()

        ' Only the table name depends on IsTemplate. The column-to-field mapping below is shared
        ' by both tables, so both must use the same column names.
        If IsTemplate Then
            table = Queries.SqlQueryText.ΐЛ()
        Else
            table = Queries.SqlQueryText.Θҝ()
        End If

        ' The Integer record number is appended as text, so it can add only digits and a possible
        ' minus sign. For example, Numb = 5 appends "5" to the condition fragment, which is then
        ' placed after the table name.
        nsql = Queries.SqlQueryText.fse() & CStr(Numb)
        sql = Queries.SqlQueryText.fsf() & table & nsql

        Try
            _command.CommandText = sql
            ' This overwrites CommandText on the shared _command, so any earlier text on that
            ' command is lost.
            cr = _command.ExecuteReader()
            ' Only the first row is read, and any further matching rows are ignored. If no row
            ' exists, Read returns False and HasRows is False, so the copy step is skipped.
            cr.Read()
            If cr.HasRows Then 'レコードが存在する場合

                ' Columns are matched by name, not by position, so their order in the table does
                ' not matter. Columns with no matching Case are ignored, and null columns are
                ' skipped so the field keeps its default.
                For i As Integer = 0 To cr.FieldCount - 1
                    If Not cr.IsDBNull(i) Then
                        name = cr.GetName(i)

                        Select Case name
                            Case Queries.SqlQueryText.ΎΟ
                                ' Each value is fetched again by column name rather than by index
                                ' i. A value that cannot be converted, such as non-numeric text
                                ' going to CDbl, raises an exception that the general handler
                                ' turns into 10000.
                                zumenStructure.Title = CStr(cr(Queries.SqlQueryText.ΎΟ))
                            Case Queries.SqlQueryText.Βұ
                                zumenStructure.Scale = CDbl(cr(Queries.SqlQueryText.Βұ))
                            Case Queries.SqlQueryText.Λπ
                                zumenStructure.DrawHeight = CDbl(cr(Queries.SqlQueryText.Λπ))
                            Case Queries.SqlQueryText.iaq
                                zumenStructure.WakuWidth1 = CDbl(cr(Queries.SqlQueryText.iaq))
                            Case Queries.SqlQueryText.iar
                                zumenStructure.WakuWidth2 = CDbl(cr(Queries.SqlQueryText.iar))
                            Case Queries.SqlQueryText.Ηº
                                zumenStructure.WakuWidth3 = CDbl(cr(Queries.SqlQueryText.Ηº))
                            Case Queries.SqlQueryText.iau
                                zumenStructure.WakuHeight1 = CDbl(cr(Queries.SqlQueryText.iau))
                            Case Queries.SqlQueryText.iav
                                zumenStructure.WakuHeight2 = CDbl(cr(Queries.SqlQueryText.iav))
                            Case Queries.SqlQueryText.Ηΰ
                                zumenStructure.WakuHeight3 = CDbl(cr(Queries.SqlQueryText.Ηΰ))
                            Case Queries.SqlQueryText.ΛΡ
                                ' CInt rounds a stored real to the nearest even integer at .5, so
                                ' 2.5 becomes 2 and 3.5 becomes 4.
                                zumenStructure.Item1OnOff1 = CInt(cr(Queries.SqlQueryText.ΛΡ))
                            Case Queries.SqlQueryText.ΛΣ
                                zumenStructure.Item1OnOff2 = CInt(cr(Queries.SqlQueryText.ΛΣ))
                            Case Queries.SqlQueryText.ΛΤ
                                zumenStructure.Item1OnOff3 = CInt(cr(Queries.SqlQueryText.ΛΤ))
                            Case Queries.SqlQueryText.ΛΥ
                                zumenStructure.Item1OnOff4 = CInt(cr(Queries.SqlQueryText.ΛΥ))
                            Case Queries.SqlQueryText.ΛΦ
                                zumenStructure.Item1OnOff5 = CInt(cr(Queries.SqlQueryText.ΛΦ))
                            Case Queries.SqlQueryText.ΛΧ
                                zumenStructure.Item1OnOff6 = CInt(cr(Queries.SqlQueryText.ΛΧ))
                            Case Queries.SqlQueryText.ΛΨ
                                zumenStructure.Item1OnOff7 = CInt(cr(Queries.SqlQueryText.ΛΨ))
                            Case Queries.SqlQueryText.ΛΩ
                                zumenStructure.Item1OnOff8 = CInt(cr(Queries.SqlQueryText.ΛΩ))
                            Case Queries.SqlQueryText.ΛΪ
                                zumenStructure.Item1OnOff9 = CInt(cr(Queries.SqlQueryText.ΛΪ))
                            Case Queries.SqlQueryText.Λι
                                zumenStructure.Item1OnOff10 = CInt(cr(Queries.SqlQueryText.Λι))
                            Case Queries.SqlQueryText.Λς
                                zumenStructure.Item1OnOff11 = CInt(cr(Queries.SqlQueryText.Λς))
                            Case Queries.SqlQueryText.ΛΫ
                                ' The order fields are converted with CInt in the same way as the
                                ' on/off fields above, and are stored as given without any range
                                ' check.
                                zumenStructure.Item1Order1 = CInt(cr(Queries.SqlQueryText.ΛΫ))
                            Case Queries.SqlQueryText.Λά
                                zumenStructure.Item1Order2 = CInt(cr(Queries.SqlQueryText.Λά))
                            Case Queries.SqlQueryText.Λέ
                                zumenStructure.Item1Order3 = CInt(cr(Queries.SqlQueryText.Λέ))
                            Case Queries.SqlQueryText.Λή
                                zumenStructure.Item1Order4 = CInt(cr(Queries.SqlQueryText.Λή))
                            Case Queries.SqlQueryText.Λί
                                zumenStructure.Item1Order5 = CInt(cr(Queries.SqlQueryText.Λί))
                            Case Queries.SqlQueryText.Λΰ
                                zumenStructure.Item1Order6 = CInt(cr(Queries.SqlQueryText.Λΰ))
                            Case Queries.SqlQueryText.Λα
                                zumenStructure.Item1Order7 = CInt(cr(Queries.SqlQueryText.Λα))
                            Case Queries.SqlQueryText.Λβ
                                zumenStructure.Item1Order8 = CInt(cr(Queries.SqlQueryText.Λβ))
                            Case Queries.SqlQueryText.Λγ
                                zumenStructure.Item1Order9 = CInt(cr(Queries.SqlQueryText.Λγ))
                            Case Queries.SqlQueryText.Λκ
                                zumenStructure.Item1Order10 = CInt(cr(Queries.SqlQueryText.Λκ))
                            Case Queries.SqlQueryText.Λσ
                                zumenStructure.Item1Order11 = CInt(cr(Queries.SqlQueryText.Λσ))
                            Case Queries.SqlQueryText.ΛΕ
                                ' CStr keeps text columns unchanged. A numeric value stored in a
                                ' text field would be turned into its string form.
                                zumenStructure.ItemText1 = CStr(cr(Queries.SqlQueryText.ΛΕ))
                            Case Queries.SqlQueryText.ΛΖ
                                zumenStructure.ItemText2 = CStr(cr(Queries.SqlQueryText.ΛΖ))
                            Case Queries.SqlQueryText.ΛΗ
                                zumenStructure.ItemText3 = CStr(cr(Queries.SqlQueryText.ΛΗ))
                            Case Queries.SqlQueryText.ΛΘ
                                zumenStructure.ItemText4 = CStr(cr(Queries.SqlQueryText.ΛΘ))
                            Case Queries.SqlQueryText.ΛΙ
                                zumenStructure.ItemText5 = CStr(cr(Queries.SqlQueryText.ΛΙ))
                            Case Queries.SqlQueryText.ΛΚ
                                zumenStructure.ItemText6 = CStr(cr(Queries.SqlQueryText.ΛΚ))
                            Case Queries.SqlQueryText.ΛΛ
                                zumenStructure.ItemText7 = CStr(cr(Queries.SqlQueryText.ΛΛ))
                            Case Queries.SqlQueryText.ΛΜ
                                zumenStructure.ItemText8 = CStr(cr(Queries.SqlQueryText.ΛΜ))
                            Case Queries.SqlQueryText.ΛΞ
                                zumenStructure.ItemText9 = CStr(cr(Queries.SqlQueryText.ΛΞ))
                            Case Queries.SqlQueryText.ΛΟ
                                zumenStructure.ItemText10 = CStr(cr(Queries.SqlQueryText.ΛΟ))
                            Case Queries.SqlQueryText.ΛΠ
                                zumenStructure.ItemText11 = CStr(cr(Queries.SqlQueryText.ΛΠ))
                            Case Queries.SqlQueryText.Λδ
                                zumenStructure.ItemText12 = CStr(cr(Queries.SqlQueryText.Λδ))
                            Case Queries.SqlQueryText.Λε
                                zumenStructure.ItemText13 = CStr(cr(Queries.SqlQueryText.Λε))
                            Case Queries.SqlQueryText.Λζ
                                zumenStructure.ItemText14 = CStr(cr(Queries.SqlQueryText.Λζ))
                            Case Queries.SqlQueryText.Λλ
                                zumenStructure.ItemText15 = CStr(cr(Queries.SqlQueryText.Λλ))
                            Case Queries.SqlQueryText.Λμ
                                zumenStructure.ItemText16 = CStr(cr(Queries.SqlQueryText.Λμ))
                            Case Queries.SqlQueryText.Λν
                                zumenStructure.ItemText17 = CStr(cr(Queries.SqlQueryText.Λν))
                            Case Queries.SqlQueryText.Λξ
                                zumenStructure.ItemText18 = CStr(cr(Queries.SqlQueryText.Λξ))
                            Case Queries.SqlQueryText.Λο
                                zumenStructure.ItemText19 = CStr(cr(Queries.SqlQueryText.Λο))
                            Case Queries.SqlQueryText.Λτ
                                zumenStructure.ItemText20 = CStr(cr(Queries.SqlQueryText.Λτ))
                            Case Queries.SqlQueryText.Λθ
                                ' AutoCalcSize is the last mapped column. Any new column needs its
                                ' own Case here, or it will be silently ignored.
                                zumenStructure.AutoCalcSize = CInt(cr(Queries.SqlQueryText.Λθ))
                        End Select
                    End If
                Next

                ' The flag marks that a row was found even if every column was null, so such a row
                ' still counts as success.
                b_Select = True
            End If

            ' The reader is closed on the normal path so that _command can be reused. The Finally
            ' block covers the exception paths.
            cr.Close()
            If b_Select = False Then
                ' A missing row returns the same 10000 as a general exception, so the caller
                ' cannot tell the two apart from the code alone.
                rtn = 10000
            End If

        Catch exp As System.Data.SQLite.SQLiteException
            ' On a SQLite error _lastErrorMessage is not updated, so it may still hold an older
            ' message.
            rtn = exp.ErrorCode
        Catch ex As Exception
            ' The message is kept for the caller, because the returned code 10000 carries no
            ' detail.
            _lastErrorMessage = ex.Message
            rtn = 10000
        Finally
            ' cr stays Nothing if the command fails before a reader exists. The IsClosed check
            ' avoids closing a second time after the normal path has already closed it.
            If cr IsNot Nothing AndAlso Not cr.IsClosed Then
                cr.Close()
            End If
        End Try

        ' The code is 0 unless one of the paths above changed it.
        Return rtn

    End Function
End Class
