' Writes one row of list-layout settings per call into a SQLite table. There is one private
' function per settings structure: the common layout, the Hari position names, the Tekkin names,
' and the Ccc, Ggg, Bra and Www layouts. Each function takes the same path: pick the current or
' the Old table from flagNew, return 0 at once when the structure is Nothing, build an INSERT text
' from the SqlQueryText helpers, bind each structure field as a named parameter on the shared
' _command, execute, and turn the outcome into an integer code. Because every function reuses
' _command, each one clears its parameters before binding, and two saves must not run at the same
' time. The result is 0 for success or a skipped structure, the SQLiteException's ErrorCode for a
' database error, and 10000 for any other exception, which is the only case that writes
' _lastErrorMessage.
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "変数定義"

#End Region

#Region "BaseMojiTable関連値"

    ''' <summary>
    ''' Inserts one common-layout row keyed by line. The row has ten columns: Id, TitleOnOff,
    ''' TitleHeight, TitleAki and KozaiMark1 through KozaiMark6. It returns the integer code
    ''' described for the whole set of save functions, so callers can treat 0 as "nothing went
    ''' wrong" and any other value as a failure.
    ''' </summary>
    Private Function SaveCommonLayout(ByVal line As Integer, _
                                  ByVal mojilistxx As FileFormat.EstMojiListCommonxStructure, _
                                  ByVal flagNew As Boolean) As Integer
        ' Starting at 0 means the early Nothing exit and a normal insert both report 0.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' flagNew only changes the table name. The column list below is the same either way, so
        ' both the current and the Old common table must have every one of these ten columns or
        ' the INSERT fails.
        If flagNew Then
            TableName = ab.SqlQueryText.CommonTable()
        Else
            TableName = ab.SqlQueryText.CommonOldTable()
        End If

        ' A missing structure writes no row and returns 0, the same code as a successful insert,
        ' so the return value alone cannot tell a skipped row from a written one.
        If mojilistxx Is Nothing Then
            SaveCommonLayout = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        ' The column helpers and the value helpers are appended in the same order because the
        ' INSERT pairs the nth column with the nth value. Adding a field needs a column call, a
        ' value call at the same position, and a parameter. Only field values go through
        ' parameters; TableName is joined into the SQL text directly.
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleOnOffColumn()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleHeightColumn()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleAkiColumn()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark1Column()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark2Column()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark3Column()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark4Column()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark5Column()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark6Column()
        ' Past this point the text switches from the column list to the value list. Parameters are
        ' bound by name, so each Value helper must yield the same name that the matching Parameter
        ' helper registers below.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleOnOffValue()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleHeightValue()
        cmdText = cmdText & ab.SqlQueryText.CommonTitleAkiValue()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark1Value()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark2Value()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark3Value()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark4Value()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark5Value()
        cmdText = cmdText & ab.SqlQueryText.CommonKozaiMark6Value()
        'SQLite
        Try
            ' _command is shared by every save function, and each of them adds a parameter under
            ' the IdParameter name. Clearing first stops the previous save's parameters from
            ' staying bound to this INSERT.
            _command.Parameters.Clear()
            ' line becomes the row's Id. It is declared Integer but bound as Int16, so the Id
            ' column receives a 16-bit value.
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' The DbType follows each field's role: Int16 for the on/off flag, Double for
            ' TitleHeight and TitleAki, and String for the six marks below.
            _command.Parameters.Add(ab.SqlQueryText.CommonTitleOnOffParameter(), DbType.Int16).Value = mojilistxx.TitleOnOff
            _command.Parameters.Add(ab.SqlQueryText.CommonTitleHeightParameter(), DbType.Double).Value = mojilistxx.TitleHeight
            _command.Parameters.Add(ab.SqlQueryText.CommonTitleAkiParameter(), DbType.Double).Value = mojilistxx.TitleAki
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark1Parameter(), DbType.String).Value = mojilistxx.KozaiMark1
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark2Parameter(), DbType.String).Value = mojilistxx.KozaiMark2
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark3Parameter(), DbType.String).Value = mojilistxx.KozaiMark3
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark4Parameter(), DbType.String).Value = mojilistxx.KozaiMark4
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark5Parameter(), DbType.String).Value = mojilistxx.KozaiMark5
            _command.Parameters.Add(ab.SqlQueryText.CommonKozaiMark6Parameter(), DbType.String).Value = mojilistxx.KozaiMark6
            ' CommandText can be set after the parameters because nothing runs until
            ' ExecuteNonQuery reads both together.
            _command.CommandText = cmdText
            ' ExecuteNonQuery returns the count of affected rows. A single-row INSERT that
            ' succeeds gives 1.
            errCode = _command.ExecuteNonQuery()
            ' Any positive count is folded into 0. For example, 1 becomes 0, and a count of 0 is
            ' already 0, so every run that does not throw returns 0.
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' A database-side failure returns the exception's ErrorCode unchanged.
            ' _lastErrorMessage is not touched on this path, so it may still hold text from an
            ' earlier non-SQLite failure.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Any other exception keeps only its message in _lastErrorMessage and reports the
            ' fixed code 10000. Nothing is rethrown, so the caller must check the return value.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The single exit point means all three outcomes (0, the SQLite code, or 10000) leave
        ' through this assignment.
        SaveCommonLayout = errCode
    End Function

    ''' <summary>
    ''' Inserts one Hari position-name row with seventeen columns: Id, fifteen string names from
    ''' AxisName to OciInnerName, and the Int16 Dan3TanbuType. It follows the same select-table,
    ''' build, bind and execute path as SaveCommonLayout.
    ''' </summary>
    Private Function SaveHariPosNames(ByVal line As Integer, _
                                    ByVal mojilistxx As FileFormat.EstMojiListHariPosNamexStructure, _
                                    ByVal flagNew As Boolean) As Integer
        ' errCode stays 0 unless the execute step throws, which matches the convention of the
        ' other save functions.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' The choice between HariPosNameTable and HariPosNameOldTable is the only difference
        ' between the two modes. Both tables are written with the same seventeen columns.
        If flagNew Then
            TableName = ab.SqlQueryText.HariPosNameTable()
        Else
            TableName = ab.SqlQueryText.HariPosNameOldTable()
        End If

        ' With no structure there is nothing to bind, so the function returns 0 before any SQL
        ' text is built or _command is touched.
        If mojilistxx Is Nothing Then
            SaveHariPosNames = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        ' Seventeen column helpers follow here, and the seventeen value helpers after ValuesStart
        ' must stay in exactly this order. Moving one name on only one side would store a value in
        ' the wrong column without raising any error.
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        cmdText = cmdText & ab.SqlQueryText.HariAxisNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariEdge2NameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariCenter2NameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariLeftLeftNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariCenterRightNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariLeftCenterNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariRightRightNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariCantiBaseColumn()
        cmdText = cmdText & ab.SqlQueryText.HariCantiTipColumn()
        cmdText = cmdText & ab.SqlQueryText.HariLeft3NameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariCenter3NameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariRight3NameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariOciOuterNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariOciCenterNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariOciInnerNameColumn()
        cmdText = cmdText & ab.SqlQueryText.HariDan3TanbuTypeColumn()
        ' The value list mirrors the column list above, one placeholder per column, with
        ' Dan3TanbuType last in both.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.HariAxisNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariEdge2NameValue()
        cmdText = cmdText & ab.SqlQueryText.HariCenter2NameValue()
        cmdText = cmdText & ab.SqlQueryText.HariLeftLeftNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariCenterRightNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariLeftCenterNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariRightRightNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariCantiBaseValue()
        cmdText = cmdText & ab.SqlQueryText.HariCantiTipValue()
        cmdText = cmdText & ab.SqlQueryText.HariLeft3NameValue()
        cmdText = cmdText & ab.SqlQueryText.HariCenter3NameValue()
        cmdText = cmdText & ab.SqlQueryText.HariRight3NameValue()
        cmdText = cmdText & ab.SqlQueryText.HariOciOuterNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariOciCenterNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariOciInnerNameValue()
        cmdText = cmdText & ab.SqlQueryText.HariDan3TanbuTypeValue()
        'SQLite
        Try
            ' Clearing is needed because the previous save, in this method or another, left its
            ' own parameters, including its Id, on the shared _command.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' Fifteen of the sixteen structure fields are names bound as String, from AxisName
            ' through OciInnerName.
            _command.Parameters.Add(ab.SqlQueryText.HariAxisNameParameter(), DbType.String).Value = mojilistxx.AxisName
            _command.Parameters.Add(ab.SqlQueryText.HariEdge2NameParameter(), DbType.String).Value = mojilistxx.Edge2Name
            _command.Parameters.Add(ab.SqlQueryText.HariCenter2NameParameter(), DbType.String).Value = mojilistxx.Center2Name
            _command.Parameters.Add(ab.SqlQueryText.HariLeftLeftNameParameter(), DbType.String).Value = mojilistxx.LeftLeftName
            _command.Parameters.Add(ab.SqlQueryText.HariCenterRightNameParameter(), DbType.String).Value = mojilistxx.CenterRightName
            _command.Parameters.Add(ab.SqlQueryText.HariLeftCenterNameParameter(), DbType.String).Value = mojilistxx.LeftCenterName
            _command.Parameters.Add(ab.SqlQueryText.HariRightRightNameParameter(), DbType.String).Value = mojilistxx.RightRightName
            _command.Parameters.Add(ab.SqlQueryText.HariCantiBaseParameter(), DbType.String).Value = mojilistxx.CantiBase
            _command.Parameters.Add(ab.SqlQueryText.HariCantiTipParameter(), DbType.String).Value = mojilistxx.CantiTip
            _command.Parameters.Add(ab.SqlQueryText.HariLeft3NameParameter(), DbType.String).Value = mojilistxx.Left3Name
            _command.Parameters.Add(ab.SqlQueryText.HariCenter3NameParameter(), DbType.String).Value = mojilistxx.Center3Name
            _command.Parameters.Add(ab.SqlQueryText.HariRight3NameParameter(), DbType.String).Value = mojilistxx.Right3Name
            _command.Parameters.Add(ab.SqlQueryText.HariOciOuterNameParameter(), DbType.String).Value = mojilistxx.OciOuterName
            _command.Parameters.Add(ab.SqlQueryText.HariOciCenterNameParameter(), DbType.String).Value = mojilistxx.OciCenterName
            _command.Parameters.Add(ab.SqlQueryText.HariOciInnerNameParameter(), DbType.String).Value = mojilistxx.OciInnerName
            ' Dan3TanbuType is the only numeric field in this row and is bound as Int16. It comes
            ' last in the column, value and parameter lists alike.
            _command.Parameters.Add(ab.SqlQueryText.HariDan3TanbuTypeParameter(), DbType.Int16).Value = mojilistxx.Dan3TanbuType
            _command.CommandText = cmdText
            ' A successful insert of the one row yields 1 here, which the next line folds into 0.
            errCode = _command.ExecuteNonQuery()
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' The SQLite error code goes back as is, so a caller can look at the specific database
            ' failure.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures are reduced to the code 10000, with their message kept for later
            ' display or logging by the caller.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The result is 0, the SQLite error code, or 10000.
        SaveHariPosNames = errCode
    End Function

    ''' <summary>
    ''' Inserts one Tekkin-name row with thirteen columns: Id and twelve strings suffixed D10
    ''' through D51. The data path and return codes match the other save functions.
    ''' </summary>
    Private Function SaveTekkinNames(ByVal line As Integer, _
                                ByVal mojilistxx As FileFormat.EstMojiListTekkinNamexStructure, _
                                ByVal flagNew As Boolean) As Integer

        ' 0 is both the success code and the result for a Nothing structure.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' Chooses TekkinNameTable or TekkinNameOldTable. Both receive an identical column list, so
        ' their schemas must agree on these thirteen columns.
        If flagNew Then
            TableName = ab.SqlQueryText.TekkinNameTable()
        Else
            TableName = ab.SqlQueryText.TekkinNameOldTable()
        End If

        ' Returns 0 without touching _command, so any parameters left from an earlier call stay
        ' bound until the next save clears them.
        If mojilistxx Is Nothing Then
            SaveTekkinNames = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        ' The twelve name columns are listed by ascending suffix: D10, D13, D16, D19, D22, D25,
        ' D29, D32, D35, D38, D41 and D51. The value list below must use the same sequence.
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD10Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD13Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD16Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD19Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD22Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD25Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD29Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD32Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD35Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD38Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD41Column()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD51Column()
        ' ValuesStart separates the two lists. Placeholder count and order here must equal the
        ' thirteen columns above.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD10Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD13Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD16Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD19Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD22Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD25Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD29Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD32Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD35Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD38Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD41Value()
        cmdText = cmdText & ab.SqlQueryText.TekkinNameD51Value()
        'SQLite
        Try
            ' Removes the previous call's bindings before the thirteen new ones are added.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' Each TekNameDxx field is bound as String under the parameter name its Value helper
            ' put in the SQL. A structure field that is Nothing is still bound, and SQLite
            ' receives whatever the provider makes of it.
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD10Parameter(), DbType.String).Value = mojilistxx.TekNameD10
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD13Parameter(), DbType.String).Value = mojilistxx.TekNameD13
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD16Parameter(), DbType.String).Value = mojilistxx.TekNameD16
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD19Parameter(), DbType.String).Value = mojilistxx.TekNameD19
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD22Parameter(), DbType.String).Value = mojilistxx.TekNameD22
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD25Parameter(), DbType.String).Value = mojilistxx.TekNameD25
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD29Parameter(), DbType.String).Value = mojilistxx.TekNameD29
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD32Parameter(), DbType.String).Value = mojilistxx.TekNameD32
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD35Parameter(), DbType.String).Value = mojilistxx.TekNameD35
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD38Parameter(), DbType.String).Value = mojilistxx.TekNameD38
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD41Parameter(), DbType.String).Value = mojilistxx.TekNameD41
            _command.Parameters.Add(ab.SqlQueryText.TekkinNameD51Parameter(), DbType.String).Value = mojilistxx.TekNameD51
            _command.CommandText = cmdText
            ' The row count for the single inserted row is 1, which then becomes 0.
            errCode = _command.ExecuteNonQuery()
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' The database error code passes through unchanged.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' The message of any other exception goes to _lastErrorMessage together with the code
            ' 10000. This is the only place in the method where that field is written.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The return code follows the same three-way convention as every save function here.
        SaveTekkinNames = errCode
    End Function

    ''' <summary>
    ''' Inserts one Ccc layout row with fourteen columns: Id, two title strings, three Int16
    ''' settings (DanOnOff1, DanOnOff2, MatomeXY), seven Double frame sizes, and the Int16
    ''' ColBaseRows.
    ''' </summary>
    Private Function SaveCccLayout(ByVal line As Integer, _
                                    ByVal mojilistxx As FileFormat.EstMojiListCCCxStructure, _
                                    ByVal flagNew As Boolean) As Integer
        ' The initial 0 covers both the skipped-structure exit and a clean insert.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' Picks CccTable or CccOldTable. The frame-size columns written below are the same in
        ' either case.
        If flagNew Then
            TableName = ab.SqlQueryText.CccTable()
        Else
            TableName = ab.SqlQueryText.CccOldTable()
        End If

        ' No Ccc structure means no row and a return of 0.
        If mojilistxx Is Nothing Then
            SaveCccLayout = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        ' Id is always the first column, and line supplies its value, the same as in every other
        ' table written here.
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        cmdText = cmdText & ab.SqlQueryText.CccTitleCccColumn()
        cmdText = cmdText & ab.SqlQueryText.CccTitlePppColumn()
        cmdText = cmdText & ab.SqlQueryText.CccDanOnOff1Column()
        cmdText = cmdText & ab.SqlQueryText.CccDanOnOff2Column()
        cmdText = cmdText & ab.SqlQueryText.CccMatomeXYColumn()
        ' WakuWidth1, WakuWidth2, WakuWidth3 and WakuHeight1 use unprefixed helpers that
        ' SaveBraLayout and SaveWwwLayout also call. Heights 2 to 4 use Ccc-prefixed helpers
        ' instead. Changing an unprefixed helper therefore changes the INSERT text for the Ccc,
        ' Bra and Www tables together.
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth3Column()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Column()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight2Column()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight3Column()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight4Column()
        ' ColBaseRows closes the column list. Its Value helper must also be the last one appended
        ' after ValuesStart.
        cmdText = cmdText & ab.SqlQueryText.CccColBaseRowsColumn()
        ' Fourteen value helpers follow in the same order as the fourteen columns.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.CccTitleCccValue()
        cmdText = cmdText & ab.SqlQueryText.CccTitlePppValue()
        cmdText = cmdText & ab.SqlQueryText.CccDanOnOff1Value()
        cmdText = cmdText & ab.SqlQueryText.CccDanOnOff2Value()
        cmdText = cmdText & ab.SqlQueryText.CccMatomeXYValue()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth3Value()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Value()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight2Value()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight3Value()
        cmdText = cmdText & ab.SqlQueryText.CccWakuHeight4Value()
        cmdText = cmdText & ab.SqlQueryText.CccColBaseRowsValue()
        'SQLite
        Try
            ' Resets the shared parameter collection so only this row's fourteen values are bound.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' The two titles are strings. DanOnOff1, DanOnOff2 and MatomeXY on the next lines are
            ' Int16.
            _command.Parameters.Add(ab.SqlQueryText.CccTitleCccParameter(), DbType.String).Value = mojilistxx.TitleCCC
            _command.Parameters.Add(ab.SqlQueryText.CccTitlePppParameter(), DbType.String).Value = mojilistxx.TitlePPP
            _command.Parameters.Add(ab.SqlQueryText.CccDanOnOff1Parameter(), DbType.Int16).Value = mojilistxx.DanOnOff1
            _command.Parameters.Add(ab.SqlQueryText.CccDanOnOff2Parameter(), DbType.Int16).Value = mojilistxx.DanOnOff2
            _command.Parameters.Add(ab.SqlQueryText.CccMatomeXYParameter(), DbType.Int16).Value = mojilistxx.MatomeXY
            ' The seven frame dimensions, WakuWidth1 to WakuWidth3 and WakuHeight1 to WakuHeight4,
            ' are bound as Double. Each parameter name must match the placeholder its Value helper
            ' wrote above, whether that helper is unprefixed or Ccc-prefixed.
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth1Parameter(), DbType.Double).Value = mojilistxx.WakuWidth1
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth2Parameter(), DbType.Double).Value = mojilistxx.WakuWidth2
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth3Parameter(), DbType.Double).Value = mojilistxx.WakuWidth3
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight1Parameter(), DbType.Double).Value = mojilistxx.WakuHeight1
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight2Parameter(), DbType.Double).Value = mojilistxx.WakuHeight2
            _command.Parameters.Add(ab.SqlQueryText.CccWakuHeight3Parameter(), DbType.Double).Value = mojilistxx.WakuHeight3
            _command.Parameters.Add(ab.SqlQueryText.CccWakuHeight4Parameter(), DbType.Double).Value = mojilistxx.WakuHeight4
            ' ColBaseRows is bound as Int16, like the other count and flag fields in this row.
            _command.Parameters.Add(ab.SqlQueryText.CccColBaseRowsParameter(), DbType.Int16).Value = mojilistxx.ColBaseRows
            _command.CommandText = cmdText
            ' A one-row insert returns 1, which is then normalised to 0.
            errCode = _command.ExecuteNonQuery()
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' A SQLite failure returns its own error code.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Any other exception sets _lastErrorMessage and returns 10000.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The outcome is one of 0, the SQLite code, or 10000.
        SaveCccLayout = errCode
    End Function

    ''' <summary>
    ''' Inserts one Ggg layout row, the widest here at twenty columns. They are Id, four title
    ''' strings, LayoutMode, Waku1DanRow, four Waku1 sizes, Waku2Yobi and Waku2Bikou, five Waku2
    ''' widths and two Waku2 heights.
    ''' </summary>
    Private Function SaveGggLayout(ByVal line As Integer, _
                                    ByVal mojilistxx As FileFormat.EstMojiListGGGxStructure, _
                                    ByVal flagNew As Boolean) As Integer
        ' The initial 0 is the result for both a skipped structure and a successful insert.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' GggTable or GggOldTable is chosen here. Both must accept all twenty columns.
        If flagNew Then
            TableName = ab.SqlQueryText.GggTable()
        Else
            TableName = ab.SqlQueryText.GggOldTable()
        End If

        ' A missing structure is skipped with result 0 before any text is built.
        If mojilistxx Is Nothing Then
            SaveGggLayout = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        ' The four title columns come right after Id, and the value list keeps this same order.
        cmdText = cmdText & ab.SqlQueryText.GggTitleGggColumn()
        cmdText = cmdText & ab.SqlQueryText.GggTitleCggColumn()
        cmdText = cmdText & ab.SqlQueryText.GggTitleBbbColumn()
        cmdText = cmdText & ab.SqlQueryText.GggTitleCbbColumn()
        ' LayoutMode and Waku1DanRow separate the titles from the Waku1 sizes. Both are bound as
        ' Int16 further down.
        cmdText = cmdText & ab.SqlQueryText.GggLayoutModeColumn()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1DanRowColumn()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Width1Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Width2Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Height1Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Height2Column()
        ' Waku2Yobi and Waku2Bikou sit between the Waku1 and Waku2 size groups. Both are Int16,
        ' not Double.
        cmdText = cmdText & ab.SqlQueryText.GggWaku2YobiColumn()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2BikouColumn()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width1Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width2Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width3Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width4Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width5Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Height1Column()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Height2Column()
        ' Twenty value helpers follow, one per column, in the same order as the list above.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.GggTitleGggValue()
        cmdText = cmdText & ab.SqlQueryText.GggTitleCggValue()
        cmdText = cmdText & ab.SqlQueryText.GggTitleBbbValue()
        cmdText = cmdText & ab.SqlQueryText.GggTitleCbbValue()
        cmdText = cmdText & ab.SqlQueryText.GggLayoutModeValue()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1DanRowValue()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Width1Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Width2Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Height1Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku1Height2Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2YobiValue()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2BikouValue()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width1Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width2Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width3Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width4Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Width5Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Height1Value()
        cmdText = cmdText & ab.SqlQueryText.GggWaku2Height2Value()
        'SQLite
        Try
            ' Clears the shared collection so the twenty Ggg bindings do not mix with those of
            ' another table's save.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' TitleGGG, TitleCGG, TitleBBB and TitleCBB are bound as String.
            _command.Parameters.Add(ab.SqlQueryText.GggTitleGggParameter(), DbType.String).Value = mojilistxx.TitleGGG
            _command.Parameters.Add(ab.SqlQueryText.GggTitleCggParameter(), DbType.String).Value = mojilistxx.TitleCGG
            _command.Parameters.Add(ab.SqlQueryText.GggTitleBbbParameter(), DbType.String).Value = mojilistxx.TitleBBB
            _command.Parameters.Add(ab.SqlQueryText.GggTitleCbbParameter(), DbType.String).Value = mojilistxx.TitleCBB
            ' LayoutMode and Waku1DanRow are bound as Int16.
            _command.Parameters.Add(ab.SqlQueryText.GggLayoutModeParameter(), DbType.Int16).Value = mojilistxx.LayoutMode
            _command.Parameters.Add(ab.SqlQueryText.GggWaku1DanRowParameter(), DbType.Int16).Value = mojilistxx.Waku1DanRow
            ' The Waku1 widths and heights are Double. Their parameter names come from
            ' Ggg-prefixed helpers, so they never clash with the shared WakuWidth helpers used by
            ' the other tables.
            _command.Parameters.Add(ab.SqlQueryText.GggWaku1Width1Parameter(), DbType.Double).Value = mojilistxx.Waku1Width1
            _command.Parameters.Add(ab.SqlQueryText.GggWaku1Width2Parameter(), DbType.Double).Value = mojilistxx.Waku1Width2
            _command.Parameters.Add(ab.SqlQueryText.GggWaku1Height1Parameter(), DbType.Double).Value = mojilistxx.Waku1Height1
            _command.Parameters.Add(ab.SqlQueryText.GggWaku1Height2Parameter(), DbType.Double).Value = mojilistxx.Waku1Height2
            ' These two Waku2 fields are Int16. The Waku2 widths and heights after them are
            ' Double.
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2YobiParameter(), DbType.Int16).Value = mojilistxx.Waku2Yobi
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2BikouParameter(), DbType.Int16).Value = mojilistxx.Waku2Bikou
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Width1Parameter(), DbType.Double).Value = mojilistxx.Waku2Width1
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Width2Parameter(), DbType.Double).Value = mojilistxx.Waku2Width2
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Width3Parameter(), DbType.Double).Value = mojilistxx.Waku2Width3
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Width4Parameter(), DbType.Double).Value = mojilistxx.Waku2Width4
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Width5Parameter(), DbType.Double).Value = mojilistxx.Waku2Width5
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Height1Parameter(), DbType.Double).Value = mojilistxx.Waku2Height1
            _command.Parameters.Add(ab.SqlQueryText.GggWaku2Height2Parameter(), DbType.Double).Value = mojilistxx.Waku2Height2
            _command.CommandText = cmdText
            ' One inserted row gives a count of 1, which becomes 0 on the next line.
            errCode = _command.ExecuteNonQuery()
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' The SQLite ErrorCode is handed back unchanged.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Other exceptions record their message and return 10000.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The result code follows the shared 0, SQLite code, or 10000 convention.
        SaveGggLayout = errCode
    End Function

    ''' <summary>
    ''' Inserts one Bra layout row, the smallest here at six columns: Id, Title, two widths and two
    ''' heights. It reuses the unprefixed Title and Waku helpers that other tables also use.
    ''' </summary>
    Private Function SaveBraLayout(ByVal line As Integer, _
                                    ByVal mojilistxx As FileFormat.EstMojiListBRAxStructure, _
                                    ByVal flagNew As Boolean) As Integer
        ' 0 serves as both the success result and the skipped-structure result.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' Chooses BraTable or BraOldTable. Both receive the same six columns.
        If flagNew Then
            TableName = ab.SqlQueryText.BraTable()
        Else
            TableName = ab.SqlQueryText.BraOldTable()
        End If

        ' Nothing in means no row written and 0 returned.
        If mojilistxx Is Nothing Then
            SaveBraLayout = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        ' TitleColumn and the WakuWidth and WakuHeight1 helpers are shared with SaveWwwLayout, and
        ' some with SaveCccLayout. Keeping their output stable protects all of those INSERTs at
        ' once.
        cmdText = cmdText & ab.SqlQueryText.TitleColumn()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Column()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Column()
        ' The list ends with WakuHeight2LastColumn, and the value list ends with
        ' WakuHeight2LastValue. The binding below still uses WakuHeight2Parameter, so the Last
        ' value helper's placeholder must match that parameter's name.
        cmdText = cmdText & ab.SqlQueryText.WakuHeight2LastColumn()
        ' Six value helpers follow, paired by position with the six columns.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.TitleValue()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Value()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Value()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight2LastValue()
        'SQLite
        Try
            ' Removes bindings left by any previous save on the shared _command.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            ' Title is a string. The four frame sizes that follow are Double.
            _command.Parameters.Add(ab.SqlQueryText.TitleParameter(), DbType.String).Value = mojilistxx.Title
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth1Parameter(), DbType.Double).Value = mojilistxx.WakuWidth1
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth2Parameter(), DbType.Double).Value = mojilistxx.WakuWidth2
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight1Parameter(), DbType.Double).Value = mojilistxx.WakuHeight1
            ' The parameter name for the final column comes from WakuHeight2Parameter, the same
            ' helper SaveWwwLayout uses for its last column.
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight2Parameter(), DbType.Double).Value = mojilistxx.WakuHeight2

            _command.CommandText = cmdText
            ' Success returns a count of 1 for the single row, which becomes 0 next.
            errCode = _command.ExecuteNonQuery()
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' The database error code is returned directly.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Non-SQLite exceptions keep their message and yield 10000.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The result is 0, the SQLite code, or 10000.
        SaveBraLayout = errCode
    End Function

    Private Function SaveWwwLayout(ByVal line As Integer, _
                                    ByVal mojilistxx As FileFormat.EstMojiListWWWxStructure, _
                                    ByVal flagNew As Boolean) As Integer
        ' The initial 0 doubles as the result for a skipped structure.
        Dim errCode As Integer = 0
        'パラメータをセットしてSQL文を実行します
        Dim cmdText As String
        Dim TableName As String
        ' WwwTable or WwwOldTable is used. The nineteen columns are the same for both.
        If flagNew Then
            TableName = ab.SqlQueryText.WwwTable()
        Else
            TableName = ab.SqlQueryText.WwwOldTable()
        End If

        ' A Nothing structure is skipped with 0 before _command is touched.
        If mojilistxx Is Nothing Then
            SaveWwwLayout = errCode
            Exit Function
        End If

        'SQL文をセットしてパラメータで設定
        cmdText = ab.SqlQueryText.InsertInto() & TableName & ab.SqlQueryText.ColumnListStart()
        cmdText = cmdText & ab.SqlQueryText.IdColumn()
        cmdText = cmdText & ab.SqlQueryText.TitleColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsOColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffOColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsIColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffIColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsBColumn()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffBColumn()
        ' Nine width columns use the shared WakuWidth1 to WakuWidth9 helpers. WakuWidth1 to
        ' WakuWidth3 also appear in the Ccc and Bra INSERTs.
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth3Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth4Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth5Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth6Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth7Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth8Column()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth9Column()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Column()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight2LastColumn()
        ' Nineteen value helpers follow, matching the columns one for one by position.
        cmdText = cmdText & ab.SqlQueryText.ValuesStart()
        cmdText = cmdText & ab.SqlQueryText.IdValue()
        cmdText = cmdText & ab.SqlQueryText.TitleValue()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsOValue()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffOValue()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsIValue()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffIValue()
        cmdText = cmdText & ab.SqlQueryText.WwwRowsBValue()
        cmdText = cmdText & ab.SqlQueryText.WwwOnOffBValue()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth1Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth2Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth3Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth4Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth5Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth6Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth7Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth8Value()
        cmdText = cmdText & ab.SqlQueryText.WakuWidth9Value()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight1Value()
        cmdText = cmdText & ab.SqlQueryText.WakuHeight2LastValue()
        'SQLite
        Try
            ' Clears the previous save's bindings from the shared command.
            _command.Parameters.Clear()
            _command.Parameters.Add(ab.SqlQueryText.IdParameter(), DbType.Int16).Value = line
            _command.Parameters.Add(ab.SqlQueryText.TitleParameter(), DbType.String).Value = mojilistxx.Title
            ' The three Rows values and the three OnOff values are all bound as Int16.
            _command.Parameters.Add(ab.SqlQueryText.WwwRowsOParameter(), DbType.Int16).Value = mojilistxx.RowsO
            _command.Parameters.Add(ab.SqlQueryText.WwwOnOffOParameter(), DbType.Int16).Value = mojilistxx.OnOffO
            _command.Parameters.Add(ab.SqlQueryText.WwwRowsIParameter(), DbType.Int16).Value = mojilistxx.RowsI
            _command.Parameters.Add(ab.SqlQueryText.WwwOnOffIParameter(), DbType.Int16).Value = mojilistxx.OnOffI
            _command.Parameters.Add(ab.SqlQueryText.WwwRowsBParameter(), DbType.Int16).Value = mojilistxx.RowsB
            _command.Parameters.Add(ab.SqlQueryText.WwwOnOffBParameter(), DbType.Int16).Value = mojilistxx.OnOffB
            ' The nine widths and two heights are bound as Double. The parameter names come from
            ' the same unprefixed helpers SaveBraLayout uses, so both methods depend on those
            ' names staying in step with their Value helpers.
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth1Parameter(), DbType.Double).Value = mojilistxx.WakuWidth1
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth2Parameter(), DbType.Double).Value = mojilistxx.WakuWidth2
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth3Parameter(), DbType.Double).Value = mojilistxx.WakuWidth3
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth4Parameter(), DbType.Double).Value = mojilistxx.WakuWidth4
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth5Parameter(), DbType.Double).Value = mojilistxx.WakuWidth5
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth6Parameter(), DbType.Double).Value = mojilistxx.WakuWidth6
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth7Parameter(), DbType.Double).Value = mojilistxx.WakuWidth7
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth8Parameter(), DbType.Double).Value = mojilistxx.WakuWidth8
            _command.Parameters.Add(ab.SqlQueryText.WakuWidth9Parameter(), DbType.Double).Value = mojilistxx.WakuWidth9
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight1Parameter(), DbType.Double).Value = mojilistxx.WakuHeight1
            _command.Parameters.Add(ab.SqlQueryText.WakuHeight2Parameter(), DbType.Double).Value = mojilistxx.WakuHeight2
            _command.CommandText = cmdText
            errCode = _command.ExecuteNonQuery()
            ' A one-row insert returns 1, which is folded into 0.
            If errCode > 0 Then errCode = 0
        Catch exSQLite As SQLiteException
            ' A SQLite failure's error code is passed back as the result.
            errCode = exSQLite.ErrorCode
        Catch ex As Exception
            ' Any other exception sets _lastErrorMessage and returns 10000.
            _lastErrorMessage = ex.Message
            errCode = 10000
        End Try

        ' The method returns 0, the SQLite code, or 10000, like every other save function here.
        SaveWwwLayout = errCode
    End Function


#End Region
End Class
