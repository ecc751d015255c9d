' Four private readers on the partial class DB each load one settings row, looked up by a numeric
' code, into a new FileFormat structure passed ByRef. A flag picks either the model table or the
' regular text table. Each reader builds its SQL by joining constant pieces with the code and runs
' it on the shared _command. It reads only the first row and copies each non-null column whose
' name matches a known constant into the matching field, converting with CInt, CDbl or CStr. Each
' returns 0 on success, 10000 when no row came back or a non-SQLite exception occurred, and
' otherwise the SQLite error code. Callers should check that value before trusting the structure.
Option Strict Off
Imports System.Data.SQLite

Partial Public Class DB

    '********************************************************************************
    'タイトル文字設定マスタの読み込み
    '    Return: 0=正常、それ以外=エラー
    'Ver 1.5.0
    Private Function ReadCommonxRow(ByVal nCode As Integer, ByRef cEstMojiListCommonx As FileFormat.EstMojiListCommonxStructure, _
                                    ByVal bIsModel As Boolean) As Integer

        ' Returns 0 only when the query yields at least one row and nothing throws. The ByRef
        ' structure is replaced with a new one before the query, so on any failure the caller gets
        ' that new structure's defaults, not its earlier contents.
        Dim Result As Integer = 0
        Dim sql As String
        Dim strTitleTableName As String
        Dim strTitleID As String
        Dim reader As SQLiteDataReader = Nothing
        ' Records whether a row was found; it stays False when HasRows is False, and that empty
        ' result is mapped to 10000 below.
        Dim bDataFlag As Boolean = False

        '5.20 Ver1.8.0
        cEstMojiListCommonx = New FileFormat.EstMojiListCommonxStructure

        'Ver 1.0.2
        If bIsModel = True Then
            ' bIsModel only changes which table is queried; the rest of the method runs the same
            ' way for both tables.
            strTitleTableName = Queries.SqlQueryText.TITLE_MODELTEXT_TABLE
        Else
            strTitleTableName = Queries.SqlQueryText.TITLE_TEXT_TABLE
        End If

        ' The code is appended as plain text with CStr, so 12 gives TITLE_ID followed by "12" and
        ' -5 gives "-5"; nothing here quotes or checks it.
        strTitleID = Queries.SqlQueryText.TITLE_ID & CStr(nCode)

        ' The three pieces are joined with no separators added here, so any spacing the SQL needs
        ' must already be inside the constants.
        sql = Queries.SqlQueryText.SQL_SELECT & strTitleTableName & strTitleID

        Try
            ' _command is shared class state, and setting CommandText replaces whatever SQL the
            ' previous read left on it.
            _command.CommandText = sql

            reader = _command.ExecuteReader()
            ' Read's return value is not checked; HasRows decides instead. Only this first row is
            ' copied, and any further rows are never read.
            reader.Read()

            If reader.HasRows Then
                ' Walks every column in result order, skipping nulls and matching the rest by
                ' column name.
                For index As Integer = 0 To reader.FieldCount - 1
                    '*********************************************************
                    '***********NULLチェック********************************************
                    ' NULLが入っている場合、元の値のまま
                    If Not (reader.IsDBNull(index)) Then
                        ' Columns whose names match no case are ignored, and their fields keep the
                        ' value set by New above.
                        Select Case reader.GetName(index)

                            Case Queries.SqlQueryText.TITLE_ONOFF
                                ' CInt on a stored real rounds half to even, so 2.5 becomes 2 and
                                ' 3.5 becomes 4. Non-numeric text throws and ends in the general
                                ' catch with 10000.
                                cEstMojiListCommonx.TitleOnOff = CInt(reader(Queries.SqlQueryText.TITLE_ONOFF))

                            Case Queries.SqlQueryText.TITLE_HEIGHT
                                cEstMojiListCommonx.TitleHeight = CDbl(reader(Queries.SqlQueryText.TITLE_HEIGHT))

                            Case Queries.SqlQueryText.TITLE_AKI
                                cEstMojiListCommonx.TitleAki = CDbl(reader(Queries.SqlQueryText.TITLE_AKI))

                            Case Queries.SqlQueryText.KOZAI_MARK1
                                cEstMojiListCommonx.KozaiMark1 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK1))
                            Case Queries.SqlQueryText.KOZAI_MARK2
                                cEstMojiListCommonx.KozaiMark2 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK2))
                            Case Queries.SqlQueryText.KOZAI_MARK3
                                cEstMojiListCommonx.KozaiMark3 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK3))
                            Case Queries.SqlQueryText.KOZAI_MARK4
                                cEstMojiListCommonx.KozaiMark4 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK4))
                            Case Queries.SqlQueryText.KOZAI_MARK5
                                cEstMojiListCommonx.KozaiMark5 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK5))
                            Case Queries.SqlQueryText.KOZAI_MARK6
                                cEstMojiListCommonx.KozaiMark6 = CStr(reader(Queries.SqlQueryText.KOZAI_MARK6))

                        End Select
                    End If
                Next

                ' This is set after the loop, so a row whose columns are all null or unmatched
                ' still counts as success, with an all-default structure.
                bDataFlag = True
            End If

            ' Closes the reader on the normal path; the Finally block covers paths where an
            ' exception skipped this line.
            reader.Close()

            ' A missing row returns 10000, the same value as the general catch, so the code alone
            ' cannot tell not-found from other failures.
            If bDataFlag = False Then
                Result = 10000 'Ver.1.10.0
            End If

        Catch ex As SQLiteException

            ' Returns the SQLite error code as is without setting _lastErrorMessage, so a message
            ' from an earlier failure may still be stored there.
            Result = ex.ErrorCode

        Catch ex As Exception

            ' Any other exception, including a failed conversion of a column value, keeps its
            ' message for the caller and returns 10000.
            _lastErrorMessage = ex.Message
            Result = 10000

        Finally
            ' The IsClosed check keeps this from closing a second time after the normal path has
            ' already closed the reader.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return Result

    End Function

    '************************************************************************
    'タイトル文字設定マスタの読み込み
    '    Return: 0=正常、それ以外=エラー
    'Ver 1.5.0
    Private Function ReadHariPosNameRow(ByVal nCode As Integer, ByRef cEstMojiList As FileFormat.EstMojiListHariPosNamexStructure, _
                                        ByVal bIsModel As Boolean) As Integer

        ' Follows the same steps and return codes as ReadCommonxRow, but against the HARIPOS
        ' tables. It fills a set of position-name strings plus the integer Dan3TanbuType.
        Dim Result As Integer = 0
        Dim sql As String
        Dim strTitleTableName As String
        Dim strTitleID As String
        Dim reader As SQLiteDataReader = Nothing
        Dim bDataFlag As Boolean = False

        '5.20 Ver1.8.0
        cEstMojiList = New FileFormat.EstMojiListHariPosNamexStructure

        'Ver 1.0.2
        If bIsModel = True Then
            ' As in the other readers, bIsModel selects the model table, otherwise the regular
            ' text table.
            strTitleTableName = Queries.SqlQueryText.HARIPOS_MODELTEXT_TABLE
        Else
            strTitleTableName = Queries.SqlQueryText.HARIPOS_TEXT_TABLE
        End If

        ' The key prefix is TITLE_ID here too, so these tables are looked up by the same code text
        ' as the title tables.
        strTitleID = Queries.SqlQueryText.TITLE_ID & CStr(nCode)

        sql = Queries.SqlQueryText.SQL_SELECT & strTitleTableName & strTitleID

        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader()
            ' Only the first row is used, and an empty result is detected by HasRows, not by this
            ' call.
            reader.Read()

            If reader.HasRows Then
                For index As Integer = 0 To reader.FieldCount - 1
                    '***********NULLチェック********************************************
                    ' NULLが入っている場合、元の値のまま
                    If Not (reader.IsDBNull(index)) Then
                        ' Most cases go through CStr, so a number stored in one of these columns
                        ' arrives as its text form instead of failing.
                        Select Case reader.GetName(index)
                            Case Queries.SqlQueryText.POS_A
                                cEstMojiList.AxisName = CStr(reader(Queries.SqlQueryText.POS_A))
                            Case Queries.SqlQueryText.POS_E2
                                cEstMojiList.Edge2Name = CStr(reader(Queries.SqlQueryText.POS_E2))
                            Case Queries.SqlQueryText.POS_C2
                                cEstMojiList.Center2Name = CStr(reader(Queries.SqlQueryText.POS_C2))
                            Case Queries.SqlQueryText.POS_LL
                                cEstMojiList.LeftLeftName = CStr(reader(Queries.SqlQueryText.POS_LL))
                            Case Queries.SqlQueryText.POS_CR
                                cEstMojiList.CenterRightName = CStr(reader(Queries.SqlQueryText.POS_CR))
                            Case Queries.SqlQueryText.POS_LC
                                cEstMojiList.LeftCenterName = CStr(reader(Queries.SqlQueryText.POS_LC))
                            Case Queries.SqlQueryText.POS_RR
                                cEstMojiList.RightRightName = CStr(reader(Queries.SqlQueryText.POS_RR))
                            Case Queries.SqlQueryText.POS_KABE_CANTIBASE
                                cEstMojiList.CantiBase = CStr(reader(Queries.SqlQueryText.POS_KABE_CANTIBASE))
                            Case Queries.SqlQueryText.POS_KABE_CANTITIP
                                cEstMojiList.CantiTip = CStr(reader(Queries.SqlQueryText.POS_KABE_CANTITIP))
                            Case Queries.SqlQueryText.POS_L3
                                cEstMojiList.Left3Name = CStr(reader(Queries.SqlQueryText.POS_L3))
                            Case Queries.SqlQueryText.POS_C3
                                cEstMojiList.Center3Name = CStr(reader(Queries.SqlQueryText.POS_C3))
                            Case Queries.SqlQueryText.POS_R3
                                cEstMojiList.Right3Name = CStr(reader(Queries.SqlQueryText.POS_R3))
                            Case Queries.SqlQueryText.POS_OCI_O 'Ver 1.7.8
                                cEstMojiList.OciOuterName = CStr(reader(Queries.SqlQueryText.POS_OCI_O))
                            Case Queries.SqlQueryText.POS_OCI_C 'Ver 1.7.8
                                cEstMojiList.OciCenterName = CStr(reader(Queries.SqlQueryText.POS_OCI_C))
                            Case Queries.SqlQueryText.POS_OCI_I 'Ver 1.7.8
                                cEstMojiList.OciInnerName = CStr(reader(Queries.SqlQueryText.POS_OCI_I))
                                'Ver 1.8.1
                            Case Queries.SqlQueryText.POS_ESTMOJI3_KYAPITANBUTITLETYPE
                                ' This is the only integer field in this reader; CInt rounds half
                                ' to even, and non-numeric text throws into the general catch.
                                cEstMojiList.Dan3TanbuType = CInt(reader(Queries.SqlQueryText.POS_ESTMOJI3_KYAPITANBUTITLETYPE))

                        End Select
                    End If
                Next

                ' Marks success once a row existed, even if every matched column was null.
                bDataFlag = True
            End If

            reader.Close()

            If bDataFlag = False Then
                Result = 10000 'Ver.1.10.0
            End If

        Catch ex As SQLiteException

            ' The SQLite error code is returned unchanged, and _lastErrorMessage is not touched on
            ' this path.
            Result = ex.ErrorCode

        Catch ex As Exception

            ' Other exceptions store their message and return 10000, the same code as a missing
            ' row.
            _lastErrorMessage = ex.Message
            Result = 10000

        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return Result

    End Function

    '************************************************************************
    'タイトル文字設定マスタの読み込み
    '    Return: 0=正常、それ以外=エラー
    Private Function ReadTekkinNameRow(ByVal nCode As Integer, ByRef cEstMojiListTekkinName As FileFormat.EstMojiListTekkinNamexStructure, _
                                       ByVal bIsModel As Boolean) As Integer

        ' Follows the same steps and return codes as the readers above, against the TEKKIN tables.
        ' It fills the twelve TekName strings from D10 to D51, each from the column of the same
        ' suffix.
        Dim Result As Integer = 0
        Dim sql As String
        Dim strTitleTableName As String
        Dim strTitleID As String
        Dim reader As SQLiteDataReader = Nothing
        Dim bDataFlag As Boolean = False

        '5.20 Ver1.8.0
        cEstMojiListTekkinName = New FileFormat.EstMojiListTekkinNamexStructure

        'Ver 1.0.2
        If bIsModel = True Then
            ' bIsModel picks the model table; otherwise the regular text table is read.
            strTitleTableName = Queries.SqlQueryText.TEKKIN_MODELTEXT_TABLE
        Else
            strTitleTableName = Queries.SqlQueryText.TEKKIN_TEXT_TABLE
        End If

        ' The code is appended with CStr after TITLE_ID, for example 7 gives TITLE_ID followed by
        ' "7".
        strTitleID = Queries.SqlQueryText.TITLE_ID & CStr(nCode)

        sql = Queries.SqlQueryText.SQL_SELECT & strTitleTableName & strTitleID

        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader()
            reader.Read()

            If reader.HasRows Then
                For index As Integer = 0 To reader.FieldCount - 1
                    '***********NULLチェック********************************************
                    ' NULLが入っている場合、元の値のまま
                    If Not (reader.IsDBNull(index)) Then
                        ' Every case here converts with CStr, so the only conversion failure
                        ' possible is on a value CStr cannot handle; unmatched columns are
                        ' skipped.
                        Select Case reader.GetName(index)
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D10
                                ' Each field takes its value only when its column exists and is
                                ' non-null; otherwise it keeps the new structure's default.
                                cEstMojiListTekkinName.TekNameD10 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D10))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D13
                                cEstMojiListTekkinName.TekNameD13 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D13))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D16
                                cEstMojiListTekkinName.TekNameD16 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D16))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D19
                                cEstMojiListTekkinName.TekNameD19 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D19))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D22
                                cEstMojiListTekkinName.TekNameD22 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D22))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D25
                                cEstMojiListTekkinName.TekNameD25 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D25))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D29
                                cEstMojiListTekkinName.TekNameD29 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D29))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D32
                                cEstMojiListTekkinName.TekNameD32 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D32))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D35
                                cEstMojiListTekkinName.TekNameD35 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D35))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D38
                                cEstMojiListTekkinName.TekNameD38 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D38))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D41
                                cEstMojiListTekkinName.TekNameD41 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D41))
                            Case Queries.SqlQueryText.TEKKIN_TEXT_D51
                                cEstMojiListTekkinName.TekNameD51 = CStr(reader(Queries.SqlQueryText.TEKKIN_TEXT_D51))
                        End Select
                    End If
                Next

                ' Set once a row was read, regardless of how many fields were actually filled.
                bDataFlag = True
            End If

            reader.Close()

            If bDataFlag = False Then
                Result = 10000 'Ver.1.10.0
            End If

        Catch ex As SQLiteException

            ' SQLite failures return their own error code, which the caller must tell apart from
            ' 10000 and 0.
            Result = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            Result = 10000

        Finally
            ' Closes the reader only if an exception left it open.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return Result

    End Function

    '************************************************************************
    'タイトル文字設定マスタの読み込み    'Ver 1.5.0
    'Return: 0=正常、それ以外=エラー
    Private Function ReadCCCxRow(ByVal nCode As Integer, ByRef cEstMojiListCcc As FileFormat.EstMojiListCCCxStructure, _
                                 ByVal bIsModel As Boolean) As Integer

        ' Follows the same steps and return codes as the other readers, against the CCC tables.
        ' Unlike them, it mixes text, integer and double fields in one structure.
        Dim Result As Integer = 0
        Dim sql As String
        Dim strTitleTableName As String
        Dim strTitleID As String
        Dim reader As SQLiteDataReader = Nothing
        Dim bDataFlag As Boolean = False

        '5.20 Ver1.8.0
        cEstMojiListCcc = New FileFormat.EstMojiListCCCxStructure

        'Ver 1.0.2
        If bIsModel = True Then
            ' The model table is used when bIsModel is True; otherwise the regular text table is
            ' read.
            strTitleTableName = Queries.SqlQueryText.CCC_MODELTEXT_TABLE
        Else
            strTitleTableName = Queries.SqlQueryText.CCC_TEXT_TABLE
        End If

        ' The same TITLE_ID prefix and CStr text form of nCode are used here as in the other
        ' readers.
        strTitleID = Queries.SqlQueryText.TITLE_ID & CStr(nCode)

        sql = Queries.SqlQueryText.SQL_SELECT & strTitleTableName & strTitleID

        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader()
            ' The first row is the only one read; HasRows below decides whether any row exists.
            reader.Read()

            If reader.HasRows Then
                For index As Integer = 0 To reader.FieldCount - 1
                    '***********NULLチェック********************************************
                    ' NULLが入っている場合、元の値のまま
                    If Not (reader.IsDBNull(index)) Then
                        Select Case reader.GetName(index)
                            Case Queries.SqlQueryText.TITLE_TEXT_CCC
                                cEstMojiListCcc.TitleCCC = CStr(reader(Queries.SqlQueryText.TITLE_TEXT_CCC))
                            Case Queries.SqlQueryText.TITLE_TEXT_PPP
                                cEstMojiListCcc.TitlePPP = CStr(reader(Queries.SqlQueryText.TITLE_TEXT_PPP))
                            Case Queries.SqlQueryText.DAN_ONOFF1
                                ' CInt rounds half to even, so a stored 1.5 becomes 2, and text
                                ' that is not a number throws into the general catch.
                                cEstMojiListCcc.DanOnOff1 = CInt(reader(Queries.SqlQueryText.DAN_ONOFF1))
                            Case Queries.SqlQueryText.DAN_ONOFF2
                                cEstMojiListCcc.DanOnOff2 = CInt(reader(Queries.SqlQueryText.DAN_ONOFF2))
                            Case Queries.SqlQueryText.MATOME_XY
                                cEstMojiListCcc.MatomeXY = CInt(reader(Queries.SqlQueryText.MATOME_XY))
                            Case Queries.SqlQueryText.WAKU_W1
                                ' CDbl of a text column parses it; an empty string is not null, so
                                ' it passes the null check and then throws, giving 10000.
                                cEstMojiListCcc.WakuWidth1 = CDbl(reader(Queries.SqlQueryText.WAKU_W1))
                            Case Queries.SqlQueryText.WAKU_W2
                                cEstMojiListCcc.WakuWidth2 = CDbl(reader(Queries.SqlQueryText.WAKU_W2))
                            Case Queries.SqlQueryText.WAKU_W3
                                cEstMojiListCcc.WakuWidth3 = CDbl(reader(Queries.SqlQueryText.WAKU_W3))
                            Case Queries.SqlQueryText.WAKU_H1
                                cEstMojiListCcc.WakuHeight1 = CDbl(reader(Queries.SqlQueryText.WAKU_H1))
                            Case Queries.SqlQueryText.WAKU_H2
                                cEstMojiListCcc.WakuHeight2 = CDbl(reader(Queries.SqlQueryText.WAKU_H2))
                            Case Queries.SqlQueryText.WAKU_H3
                                cEstMojiListCcc.WakuHeight3 = CDbl(reader(Queries.SqlQueryText.WAKU_H3))
                            Case Queries.SqlQueryText.WAKU_H4
                                cEstMojiListCcc.WakuHeight4 = CDbl(reader(Queries.SqlQueryText.WAKU_H4))
                            Case Queries.SqlQueryText.COLUMN_ROWS
                                ' Integer conversion follows the same rounding and failure rules
                                ' as the DanOnOff fields above.
                                cEstMojiListCcc.ColBaseRows = CInt(reader(Queries.SqlQueryText.COLUMN_ROWS))

                        End Select
                    End If
                Next

                ' Marks success once a row was present, even if no column matched a case.
                bDataFlag = True
            End If

            reader.Close()

            If bDataFlag = False Then
                Result = 10000 'Ver.1.10.0
            End If

        Catch ex As SQLiteException

            ' The SQLite error code is passed back directly, and _lastErrorMessage is not updated
            ' on this path.
            Result = ex.ErrorCode

        Catch ex As Exception

            ' A conversion failure on any field lands here, and the fields already copied stay in
            ' the structure the caller receives.
            _lastErrorMessage = ex.Message
            Result = 10000

        Finally
            ' Closes the reader only when an exception skipped the normal Close.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' 0 means a row was found and converted, 10000 means no row or a general error, and any
        ' other value is an SQLite error code.
        Return Result

    End Function

End Class
