' Reads one row of drawing-list settings from a numbered property table in the SQLite database
' into a FileFormat.EstZumenListCCCxStructure for the partial DB class. LoadZumenStructure builds
' a SELECT from ColumnNames constants, choosing the matCCCx or matCCC column selector from
' is2ndCCC. It runs the query on the class's shared _command and copies each non-null column of
' the first row whose name it recognises into the matching member. Success and failure come back
' as an integer: 0 on success, 10000 when no row is found or a non-SQLite error occurs, and the
' SQLite error code otherwise. Option Strict On is why every value read from the reader goes
' through an explicit CStr, CDbl or CInt.
Option Strict On

Imports System.Data.SQLite
Imports Queries

Partial Public Class DB

#Region "プロパティテーブル操作"

    ''' <summary>
    ''' プロパティテーブル　2次集計図面一覧用　構造体から検索
    ''' </summary>
    Private Function LoadZumenStructure(zenNo As Integer, ByRef EstZumenListCCCxStructure As FileFormat.EstZumenListCCCxStructure, is2ndCCC As Boolean) As Integer

        ' retc is the status handed back to the caller. It stays 0 unless the row is missing or an
        ' exception occurs, so 0 is the only success value.
        Dim retc As Integer = 0
        Dim sql As String, sTable As String
        ' rd starts as Nothing so the Finally block can tell whether ExecuteReader ever produced a
        ' reader before it tries to close one.
        Dim rd As SQLiteDataReader = Nothing
        ' flgData is set only after the column loop completes for a found row, so it marks both
        ' that a row existed and that every conversion succeeded.
        Dim flgData As Boolean = False
        Dim NowCCCType As String

        ' The output is replaced with a fresh instance before any query, so values from an earlier
        ' call never leak through, and members whose columns are absent, null or unrecognised keep
        ' their defaults. If a conversion throws part way through the loop, the members already
        ' assigned stay filled while an error code is returned.
        EstZumenListCCCxStructure = New FileFormat.EstZumenListCCCxStructure

        ' is2ndCCC only changes which column-selector constant goes between the SELECT prefix and
        ' the table name: True takes matCCCx and False takes matCCC. The column-to-member mapping
        ' below is the same for both cases.
        If is2ndCCC Then

            NowCCCType = ColumnNames.matCCCx

        Else

            NowCCCType = ColumnNames.matCCC

        End If

        ' Each number has its own table, named by appending zenNo to DbName_Prt, so zenNo 3 gives
        ' DbName_Prt followed by "3". The number is concatenated into the SQL text rather than
        ' bound as a parameter.
        sTable = ColumnNames.DbName_Prt & CStr(zenNo)
        ' Nothing is inserted between the three pieces, so together they must already form valid
        ' SQL, including any spaces between them.
        sql = ColumnNames.sqlSelect_Prt & NowCCCType & sTable

        Try
            ' _command is a field shared by the class. Its CommandText is overwritten here, so any
            ' statement previously assigned to it is replaced.
            _command.CommandText = sql
            ' ExecuteReader sits inside the Try, so a missing table or malformed SQL surfaces as a
            ' SQLiteException and becomes a return code instead of propagating.
            rd = _command.ExecuteReader()

            '１件読み込み
            rd.Read()
            ' Read is called once and its result ignored. HasRows reports whether the result set
            ' has any row at all, and when it does, that first Read has positioned the reader on
            ' the first row. Only that row is used, and any further rows are ignored.
            If rd.HasRows Then
                ' Looping over the reader's own columns, not the structure's members, lets the
                ' query return any subset of columns in any order. A column name with no matching
                ' Case is skipped silently.
                For i As Integer = 0 To rd.FieldCount - 1
                    ' Null columns are skipped so CStr, CDbl and CInt never receive DBNull, which
                    ' would throw, and the member keeps its default from the fresh instance.
                    If rd.IsDBNull(i) Then Continue For
                    Dim keyField As String = rd.GetName(i)
                    ' keyField is matched against ColumnNames constants. Each Case then reads the
                    ' value again by column name, which for a uniquely named column is the same
                    ' value found at position i.
                    Select Case keyField
                        Case ColumnNames.TitleFCC
                            EstZumenListCCCxStructure.TitleFCC = CStr(rd(ColumnNames.TitleFCC))
                        Case ColumnNames.TitleCCC
                            EstZumenListCCCxStructure.TitleCCC = CStr(rd(ColumnNames.TitleCCC))
                        Case ColumnNames.TitlePPP
                            EstZumenListCCCxStructure.TitlePPP = CStr(rd(ColumnNames.TitlePPP))
                        Case ColumnNames.Scale
                            ' Scale, width and height columns go through CDbl, while the OnOff,
                            ' Order and other flag columns go through CInt, and each conversion
                            ' must match the member's declared type. A stored value that cannot be
                            ' converted, such as non-numeric text, throws and is reported through
                            ' the general handler as 10000.
                            EstZumenListCCCxStructure.Scale = CDbl(rd(ColumnNames.Scale))
                        Case ColumnNames.WakuWidth1
                            EstZumenListCCCxStructure.WakuWidth1 = CDbl(rd(ColumnNames.WakuWidth1))
                        Case ColumnNames.WakuWidth2
                            EstZumenListCCCxStructure.WakuWidth2 = CDbl(rd(ColumnNames.WakuWidth2))
                        Case ColumnNames.WakuWidth3
                            EstZumenListCCCxStructure.WakuWidth3 = CDbl(rd(ColumnNames.WakuWidth3))
                        Case ColumnNames.WakuHeight1
                            EstZumenListCCCxStructure.WakuHeight1 = CDbl(rd(ColumnNames.WakuHeight1))
                        Case ColumnNames.WakuHeight2
                            EstZumenListCCCxStructure.WakuHeight2 = CDbl(rd(ColumnNames.WakuHeight2))
                        Case ColumnNames.WakuHeight3
                            EstZumenListCCCxStructure.WakuHeight3 = CDbl(rd(ColumnNames.WakuHeight3))
                        Case ColumnNames.NoDataDraw
                            ' CInt rounds a fractional stored value to the nearest integer with
                            ' halves going to the even number, so 2.5 becomes 2 and 3.5 becomes 4.
                            ' Values outside the Integer range throw OverflowException instead.
                            EstZumenListCCCxStructure.NoDataDraw = CInt(rd(ColumnNames.NoDataDraw))
                        Case ColumnNames.ItemText1
                            EstZumenListCCCxStructure.ItemText1 = CStr(rd(ColumnNames.ItemText1))
                        Case ColumnNames.ItemText2
                            EstZumenListCCCxStructure.ItemText2 = CStr(rd(ColumnNames.ItemText2))
                        Case ColumnNames.ItemText3
                            EstZumenListCCCxStructure.ItemText3 = CStr(rd(ColumnNames.ItemText3))
                        Case ColumnNames.ItemText4
                            EstZumenListCCCxStructure.ItemText4 = CStr(rd(ColumnNames.ItemText4))
                        Case ColumnNames.ItemText5
                            EstZumenListCCCxStructure.ItemText5 = CStr(rd(ColumnNames.ItemText5))
                        Case ColumnNames.ItemText6
                            EstZumenListCCCxStructure.ItemText6 = CStr(rd(ColumnNames.ItemText6))
                        Case ColumnNames.ItemText7
                            EstZumenListCCCxStructure.ItemText7 = CStr(rd(ColumnNames.ItemText7))
                        Case ColumnNames.ItemText8
                            EstZumenListCCCxStructure.ItemText8 = CStr(rd(ColumnNames.ItemText8))
                        Case ColumnNames.ItemText9
                            EstZumenListCCCxStructure.ItemText9 = CStr(rd(ColumnNames.ItemText9))
                        Case ColumnNames.ItemText10
                            EstZumenListCCCxStructure.ItemText10 = CStr(rd(ColumnNames.ItemText10))
                        Case ColumnNames.ItemText11
                            EstZumenListCCCxStructure.ItemText11 = CStr(rd(ColumnNames.ItemText11))
                        Case ColumnNames.ItemText12
                            EstZumenListCCCxStructure.ItemText12 = CStr(rd(ColumnNames.ItemText12))
                        Case ColumnNames.DanOnOff2
                            EstZumenListCCCxStructure.DanOnOff2 = CInt(rd(ColumnNames.DanOnOff2))
                        Case ColumnNames.MojiOnOff2
                            EstZumenListCCCxStructure.MojiOnOff2 = CInt(rd(ColumnNames.MojiOnOff2))
                        Case ColumnNames.WakuWidth4
                            EstZumenListCCCxStructure.WakuWidth4 = CDbl(rd(ColumnNames.WakuWidth4))
                        Case ColumnNames.Waku2
                            EstZumenListCCCxStructure.Waku2 = CInt(rd(ColumnNames.Waku2))
                        Case ColumnNames.MojiOnOff14
                            EstZumenListCCCxStructure.MojiOnOff14 = CInt(rd(ColumnNames.MojiOnOff14))
                        Case ColumnNames.MojiOnOff11
                            EstZumenListCCCxStructure.MojiOnOff11 = CInt(rd(ColumnNames.MojiOnOff11))
                        Case ColumnNames.MojiOnOff16
                            EstZumenListCCCxStructure.MojiOnOff16 = CInt(rd(ColumnNames.MojiOnOff16))
                        Case ColumnNames.Item1OnOff1
                            EstZumenListCCCxStructure.Item1OnOff1 = CInt(rd(ColumnNames.Item1OnOff1))
                        Case ColumnNames.MojiOnOff15
                            EstZumenListCCCxStructure.MojiOnOff15 = CInt(rd(ColumnNames.MojiOnOff15))
                        Case ColumnNames.Item1OnOff2
                            EstZumenListCCCxStructure.Item1OnOff2 = CInt(rd(ColumnNames.Item1OnOff2))
                        Case ColumnNames.Item1OnOff3
                            EstZumenListCCCxStructure.Item1OnOff3 = CInt(rd(ColumnNames.Item1OnOff3))
                        Case ColumnNames.Item1OnOff4
                            EstZumenListCCCxStructure.Item1OnOff4 = CInt(rd(ColumnNames.Item1OnOff4))
                        Case ColumnNames.Item1OnOff5
                            EstZumenListCCCxStructure.Item1OnOff5 = CInt(rd(ColumnNames.Item1OnOff5))
                        Case ColumnNames.Item1OnOff6
                            EstZumenListCCCxStructure.Item1OnOff6 = CInt(rd(ColumnNames.Item1OnOff6))
                        Case ColumnNames.Item1OnOff7
                            EstZumenListCCCxStructure.Item1OnOff7 = CInt(rd(ColumnNames.Item1OnOff7))
                        Case ColumnNames.Item1OnOff8
                            EstZumenListCCCxStructure.Item1OnOff8 = CInt(rd(ColumnNames.Item1OnOff8))
                        Case ColumnNames.Item1OnOff9
                            EstZumenListCCCxStructure.Item1OnOff9 = CInt(rd(ColumnNames.Item1OnOff9))
                        Case ColumnNames.Item1OnOff10
                            EstZumenListCCCxStructure.Item1OnOff10 = CInt(rd(ColumnNames.Item1OnOff10))
                        Case ColumnNames.Item1OnOff11
                            EstZumenListCCCxStructure.Item1OnOff11 = CInt(rd(ColumnNames.Item1OnOff11))
                        Case ColumnNames.Item1OnOff12
                            EstZumenListCCCxStructure.Item1OnOff12 = CInt(rd(ColumnNames.Item1OnOff12))
                        Case ColumnNames.Item1OnOff13
                            EstZumenListCCCxStructure.Item1OnOff13 = CInt(rd(ColumnNames.Item1OnOff13))
                        Case ColumnNames.Item1OnOff14
                            EstZumenListCCCxStructure.Item1OnOff14 = CInt(rd(ColumnNames.Item1OnOff14))
                        Case ColumnNames.Item1OnOff15
                            EstZumenListCCCxStructure.Item1OnOff15 = CInt(rd(ColumnNames.Item1OnOff15))
                        Case ColumnNames.Item1OnOff16
                            EstZumenListCCCxStructure.Item1OnOff16 = CInt(rd(ColumnNames.Item1OnOff16))
                        Case ColumnNames.Item1Order1
                            ' The Item1Order columns run from 1 to 17, one further than the
                            ' Item1OnOff columns, which stop at 16.
                            EstZumenListCCCxStructure.Item1Order1 = CInt(rd(ColumnNames.Item1Order1))
                        Case ColumnNames.Item1Order2
                            EstZumenListCCCxStructure.Item1Order2 = CInt(rd(ColumnNames.Item1Order2))
                        Case ColumnNames.Item1Order3
                            EstZumenListCCCxStructure.Item1Order3 = CInt(rd(ColumnNames.Item1Order3))
                        Case ColumnNames.Item1Order4
                            EstZumenListCCCxStructure.Item1Order4 = CInt(rd(ColumnNames.Item1Order4))
                        Case ColumnNames.Item1Order5
                            EstZumenListCCCxStructure.Item1Order5 = CInt(rd(ColumnNames.Item1Order5))
                        Case ColumnNames.Item1Order6
                            EstZumenListCCCxStructure.Item1Order6 = CInt(rd(ColumnNames.Item1Order6))
                        Case ColumnNames.Item1Order7
                            EstZumenListCCCxStructure.Item1Order7 = CInt(rd(ColumnNames.Item1Order7))
                        Case ColumnNames.Item1Order8
                            EstZumenListCCCxStructure.Item1Order8 = CInt(rd(ColumnNames.Item1Order8))
                        Case ColumnNames.Item1Order9
                            EstZumenListCCCxStructure.Item1Order9 = CInt(rd(ColumnNames.Item1Order9))
                        Case ColumnNames.Item1Order10
                            EstZumenListCCCxStructure.Item1Order10 = CInt(rd(ColumnNames.Item1Order10))
                        Case ColumnNames.Item1Order11
                            EstZumenListCCCxStructure.Item1Order11 = CInt(rd(ColumnNames.Item1Order11))
                        Case ColumnNames.Item1Order12
                            EstZumenListCCCxStructure.Item1Order12 = CInt(rd(ColumnNames.Item1Order12))
                        Case ColumnNames.Item1Order13
                            EstZumenListCCCxStructure.Item1Order13 = CInt(rd(ColumnNames.Item1Order13))
                        Case ColumnNames.Item1Order14
                            EstZumenListCCCxStructure.Item1Order14 = CInt(rd(ColumnNames.Item1Order14))
                        Case ColumnNames.Item1Order15
                            EstZumenListCCCxStructure.Item1Order15 = CInt(rd(ColumnNames.Item1Order15))
                        Case ColumnNames.Item1Order16
                            EstZumenListCCCxStructure.Item1Order16 = CInt(rd(ColumnNames.Item1Order16))
                        Case ColumnNames.Item1Order17
                            EstZumenListCCCxStructure.Item1Order17 = CInt(rd(ColumnNames.Item1Order17))
                        Case ColumnNames.ItemText13
                            ' ItemText13 to ItemText23 continue the ItemText1 to ItemText12
                            ' series. Their position in the Select Case does not affect the
                            ' result.
                            EstZumenListCCCxStructure.ItemText13 = CStr(rd(ColumnNames.ItemText13))
                        Case ColumnNames.ItemText14
                            EstZumenListCCCxStructure.ItemText14 = CStr(rd(ColumnNames.ItemText14))
                        Case ColumnNames.ItemText15
                            EstZumenListCCCxStructure.ItemText15 = CStr(rd(ColumnNames.ItemText15))
                        Case ColumnNames.ItemText16
                            EstZumenListCCCxStructure.ItemText16 = CStr(rd(ColumnNames.ItemText16))
                        Case ColumnNames.ItemText17
                            EstZumenListCCCxStructure.ItemText17 = CStr(rd(ColumnNames.ItemText17))
                        Case ColumnNames.ItemText18
                            EstZumenListCCCxStructure.ItemText18 = CStr(rd(ColumnNames.ItemText18))
                        Case ColumnNames.ItemText19
                            EstZumenListCCCxStructure.ItemText19 = CStr(rd(ColumnNames.ItemText19))
                        Case ColumnNames.ItemText20
                            EstZumenListCCCxStructure.ItemText20 = CStr(rd(ColumnNames.ItemText20))
                        Case ColumnNames.ItemText21
                            EstZumenListCCCxStructure.ItemText21 = CStr(rd(ColumnNames.ItemText21))
                        Case ColumnNames.ItemText22
                            EstZumenListCCCxStructure.ItemText22 = CStr(rd(ColumnNames.ItemText22))
                        Case ColumnNames.ItemText23
                            EstZumenListCCCxStructure.ItemText23 = CStr(rd(ColumnNames.ItemText23))
                        Case ColumnNames.DanOnOff7
                            EstZumenListCCCxStructure.DanOnOff7 = CInt(rd(ColumnNames.DanOnOff7))
                        Case ColumnNames.DanOnOff8
                            EstZumenListCCCxStructure.DanOnOff8 = CInt(rd(ColumnNames.DanOnOff8))
                        Case ColumnNames.DanOnOff9
                            EstZumenListCCCxStructure.DanOnOff9 = CInt(rd(ColumnNames.DanOnOff9))
                        Case ColumnNames.Rebar17
                            EstZumenListCCCxStructure.Rebar17 = CInt(rd(ColumnNames.Rebar17))
                        Case ColumnNames.DanOnOff11
                            EstZumenListCCCxStructure.DanOnOff11 = CInt(rd(ColumnNames.DanOnOff11))
                        Case ColumnNames.DanOnOff5
                            EstZumenListCCCxStructure.DanOnOff5 = CInt(rd(ColumnNames.DanOnOff5))
                        Case ColumnNames.DanOnOff6
                            EstZumenListCCCxStructure.DanOnOff6 = CInt(rd(ColumnNames.DanOnOff6))
                        Case ColumnNames.Zprm11
                            ' The Zprm columns do not share one type: Zprm11 and Zprm15 are read
                            ' as Integer and the others as Double, so a change to a column's
                            ' stored type must be matched in its Case here.
                            EstZumenListCCCxStructure.Zprm11 = CInt(rd(ColumnNames.Zprm11))
                        Case ColumnNames.Zprm12
                            EstZumenListCCCxStructure.Zprm12 = CDbl(rd(ColumnNames.Zprm12))
                        Case ColumnNames.Zprm13
                            EstZumenListCCCxStructure.Zprm13 = CDbl(rd(ColumnNames.Zprm13))
                        Case ColumnNames.Zprm14
                            EstZumenListCCCxStructure.Zprm14 = CDbl(rd(ColumnNames.Zprm14))
                        Case ColumnNames.Zprm15
                            EstZumenListCCCxStructure.Zprm15 = CInt(rd(ColumnNames.Zprm15))
                        Case ColumnNames.Zprm16
                            EstZumenListCCCxStructure.Zprm16 = CDbl(rd(ColumnNames.Zprm16))
                        Case ColumnNames.Zprm17
                            EstZumenListCCCxStructure.Zprm17 = CDbl(rd(ColumnNames.Zprm17))
                        Case ColumnNames.Zprm18
                            EstZumenListCCCxStructure.Zprm18 = CDbl(rd(ColumnNames.Zprm18))
                        Case ColumnNames.NoCountHosoKei
                            ' NoCountHosoKei is read as a String, unlike the numeric settings
                            ' around it.
                            EstZumenListCCCxStructure.NoCountHosoKei = CStr(rd(ColumnNames.NoCountHosoKei))
                        Case ColumnNames.ShinTekkinSunpo
                            EstZumenListCCCxStructure.ShinTekkinSunpo = CInt(rd(ColumnNames.ShinTekkinSunpo))
                        Case ColumnNames.RebarNumberOnOff
                            EstZumenListCCCxStructure.RebarNumberOnOff = CInt(rd(ColumnNames.RebarNumberOnOff))
                        Case ColumnNames.ListHoopKaburi
                            EstZumenListCCCxStructure.ListHoopKaburi = CDbl(rd(ColumnNames.ListHoopKaburi))
                        Case ColumnNames.ListRebarInterval
                            EstZumenListCCCxStructure.ListRebarInterval = CDbl(rd(ColumnNames.ListRebarInterval))
                        Case ColumnNames.AutoCalcSize
                            EstZumenListCCCxStructure.AutoCalcSize = CInt(rd(ColumnNames.AutoCalcSize))
                    End Select
                Next
                ' Reaching this line means the row existed and every non-null recognised column
                ' converted without error.
                flgData = True
            End If

            ' The reader is closed explicitly on the normal path, so the Finally check later finds
            ' it closed and does nothing.
            rd.Close()

            ' With no row the function reports 10000, and the output stays the fresh default
            ' instance. _lastErrorMessage is not touched in this case.
            If Not flgData Then
                retc = 10000
            End If

        Catch exSq As SQLiteException
            ' A SQLite failure returns the exception's ErrorCode and leaves _lastErrorMessage
            ' holding whatever an earlier failure put there. The Return still runs the Finally
            ' block before leaving.
            retc = exSq.ErrorCode
            Return retc
        Catch ex As Exception
            ' Any other exception, failed conversions included, stores its message and returns
            ' 10000, the same code used for a missing row. Only the stored message tells the two
            ' cases apart.
            _lastErrorMessage = ex.Message
            retc = 10000
            Return retc
        Finally
            ' Finally runs after the Return in either handler, so a reader left open by an
            ' exception is closed here. The IsNot Nothing check covers ExecuteReader failing
            ' before rd was ever assigned.
            If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
        End Try

        ' This point is reached only without an exception, returning 0 after a row was read or
        ' 10000 when the table had no rows.
        Return retc

    End Function
#End Region

End Class
