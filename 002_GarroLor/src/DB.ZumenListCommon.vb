' Loads one row of drawing settings from SQLite into in-memory structures, as part of the partial
' DB class. Both loaders follow the same path: a flag picks the temporary or the main table,
' SqlQueryText pieces build a SELECT filtered by ID, the class's shared _command runs it, and each
' non-null column of the first row is copied by name into a freshly created structure. Both return
' 0 on success, 10000 when no row is found or a non-SQLite exception occurs, and the SQLite error
' code otherwise.
Imports System.Data.SQLite
Partial Public Class DB


#Region "DB 図面の基本情報"



#End Region '-----------------------------------------------------------------------------------------

#Region "DBから読み込みます(DB 図面の基本情報)"
    ''' <summary>
    ''' Fills prBOXData with the common drawing settings for piID. Any field whose column is absent,
    ''' unmatched or NULL keeps the default value of the new structure.
    ''' </summary>
    Private Function LoadZumenCommon(piID As Integer, ByRef prBOXData As FileFormat.EstZumenCommonxStructure, ByVal piUseTmpTable As Boolean) As Integer
        Dim iRet As Integer = 0
        Dim sSQL, sID As String
        Dim reader As SQLiteDataReader = Nothing
        Dim sTable As String
        Dim bFlg As Boolean = False

        ' A new structure is created before the query runs, so the caller never gets back its old
        ' contents. If an error stops the loop part way, only the fields assigned so far are set.
        prBOXData = New FileFormat.EstZumenCommonxStructure

        ' Only the table name depends on the flag. The WHERE clause and the column mapping below
        ' are the same for both tables.
        If piUseTmpTable Then
            '一時テーブル
            sTable = SqlQueryText.TmpZumenCommonTable()

        Else
            '本番テーブル
            sTable = SqlQueryText.ZumenCommonTable()

        End If
        'WHERE区
        sID = SqlQueryText.WhereId() & piID

        'SQL文の組み立て
        sSQL = SqlQueryText.SelectAllFrom() & sTable & sID

        Try
            _command.CommandText = sSQL
            reader = _command.ExecuteReader()

            ' The result of Read is not checked. HasRows decides instead, and only the first row
            ' is used, so any further rows with the same ID are ignored.
            reader.Read()

            If reader.HasRows = True Then

                'すべてのカラムを舐めます
                For i As Integer = 0 To reader.FieldCount - 1

                    ' NULL columns are skipped, so the field keeps its default value instead of
                    ' being assigned DBNull.
                    If reader.IsDBNull(i) = False Then

                        Dim sLabel As String
                        sLabel = reader.GetName(i)

                        ' Columns are matched by name against the SqlQueryText constants. Columns
                        ' with no Case are ignored, so column order in the table does not matter.
                        Select Case sLabel

                            Case SqlQueryText.TitleOnOffColumn
                                ' The reader returns an Object that is converted implicitly to the
                                ' field's type. A value that cannot be converted throws, which the
                                ' general Catch turns into 10000.
                                prBOXData.TitleOnOff = reader(SqlQueryText.TitleOnOffColumn)

                            Case SqlQueryText.TitleHeightColumn
                                prBOXData.TitleHeight = reader(SqlQueryText.TitleHeightColumn)

                            Case SqlQueryText.TitleAkiColumn
                                prBOXData.TitleAki = reader(SqlQueryText.TitleAkiColumn)

                            Case SqlQueryText.TitleScaleAkiColumn
                                prBOXData.TitleScaleAki = reader(SqlQueryText.TitleScaleAkiColumn)

                            Case SqlQueryText.SunpoAkiColumn
                                prBOXData.SunpoAki = reader(SqlQueryText.SunpoAkiColumn)

                            Case SqlQueryText.SunpoLengthColumn
                                prBOXData.SunpoLength = reader(SqlQueryText.SunpoLengthColumn)

                            Case SqlQueryText.SunpoSpaceColumn
                                prBOXData.SunpoSpace = reader(SqlQueryText.SunpoSpaceColumn)

                            Case SqlQueryText.TumeOnOffColumn
                                prBOXData.TumeOnOff = reader(SqlQueryText.TumeOnOffColumn)

                            Case SqlQueryText.ListFormHoopColumn
                                prBOXData.ListFormHOOP = reader(SqlQueryText.ListFormHoopColumn)

                            Case SqlQueryText.ListFormStpColumn
                                prBOXData.ListFormSTP = reader(SqlQueryText.ListFormStpColumn)

                            Case SqlQueryText.BDsepOnOffColumn
                                prBOXData.BDsepOnOff = reader(SqlQueryText.BDsepOnOffColumn)

                            Case SqlQueryText.KozaiMark1Column
                                prBOXData.KozaiMark1 = reader(SqlQueryText.KozaiMark1Column)

                            Case SqlQueryText.KozaiMark2Column
                                prBOXData.KozaiMark2 = reader(SqlQueryText.KozaiMark2Column)

                            Case SqlQueryText.KozaiMark3Column
                                prBOXData.KozaiMark3 = reader(SqlQueryText.KozaiMark3Column)

                            Case SqlQueryText.KozaiMark4Column
                                prBOXData.KozaiMark4 = reader(SqlQueryText.KozaiMark4Column)

                            Case SqlQueryText.KozaiMark5Column
                                prBOXData.KozaiMark5 = reader(SqlQueryText.KozaiMark5Column)

                            Case SqlQueryText.KozaiMark6Column
                                prBOXData.KozaiMark6 = reader(SqlQueryText.KozaiMark6Column)

                        End Select
                    End If
                Next

                ' The flag is set only after a row was present and walked, and it alone decides
                ' the no-data result below.
                bFlg = True

            End If

            ' The reader is closed here on the normal path. Finally only closes it again when an
            ' exception skipped this line.
            reader.Close()

            ' A missing row returns the same 10000 as a general exception, but _lastErrorMessage
            ' is left unchanged. Callers therefore cannot tell the two apart by that message.
            If bFlg = False Then

                'データがなかった…何らかの異常事態のはず！
                iRet = 10000

            End If

        Catch ex As SQLiteException

            ' The SQLite error code is returned as is, and _lastErrorMessage is not updated for
            ' this case.
            Return ex.ErrorCode

        Catch ex As Exception

            ' The message is saved so the caller can read it after receiving 10000.
            _lastErrorMessage = ex.Message
            Return 10000

        Finally
            ' This guarantees the reader is released on exception paths. The IsClosed check
            ' prevents a second Close after the normal path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' 0 when a row was loaded, 10000 when none was found.
        Return iRet

    End Function
#End Region

#Region "DBから読み込みます(DB 帳票座標位置)"
    ''' <summary>
    ''' Fills prBOXData with the report position and name data for piID, using the same table
    ''' choice, ID filter, return codes and NULL-skipping rules as LoadZumenCommon.
    ''' </summary>
    Private Function LoadHariPosName(ByVal piID As Integer, ByRef prBOXData As FileFormat.EstZumenHariPosNamexStructure, ByVal pbUseTmpTable As Boolean) As Integer
        Dim iRet As Integer = 0
        Dim sSQL, sID As String
        Dim reader As SQLiteDataReader = Nothing
        Dim sTable As String
        Dim bFlg As Boolean = False

        '帳票座標位置
        prBOXData = New FileFormat.EstZumenHariPosNamexStructure

        ' The flag picks the temporary or the main position table. The rest of the query is the
        ' same either way.
        If pbUseTmpTable Then
            '一時テーブル
            sTable = SqlQueryText.TmpHariPosNameTable()

        Else
            '本番テーブル
            sTable = SqlQueryText.HariPosNameTable()

        End If
        'WHERE区
        sID = SqlQueryText.WhereId() & piID

        'SQL文の組み立て
        sSQL = SqlQueryText.SelectAllFrom() & sTable & sID

        Try
            _command.CommandText = sSQL
            reader = _command.ExecuteReader()

            ' As above, only the first row is read, and HasRows decides whether any data was
            ' found.
            reader.Read()

            If reader.HasRows = True Then

                'すべてのカラムを舐めます
                For i As Integer = 0 To reader.FieldCount - 1

                    ' Skipping NULLs leaves the structure's default values in place for empty
                    ' positions or names.
                    If reader.IsDBNull(i) = False Then

                        Dim sLabel As String
                        sLabel = reader.GetName(i)

                        Select Case sLabel

                            Case SqlQueryText.PositionAColumn
                                prBOXData.PositionA = reader(SqlQueryText.PositionAColumn)

                            Case SqlQueryText.PositionE2Column
                                prBOXData.PositionE2 = reader(SqlQueryText.PositionE2Column)

                            Case SqlQueryText.PositionC2Column
                                prBOXData.PositionC2 = reader(SqlQueryText.PositionC2Column)

                            Case SqlQueryText.PositionLLColumn
                                prBOXData.PositionLL = reader(SqlQueryText.PositionLLColumn)

                            Case SqlQueryText.PositionCRColumn
                                prBOXData.PositionCR = reader(SqlQueryText.PositionCRColumn)

                            Case SqlQueryText.PositionLCColumn
                                prBOXData.PositionLC = reader(SqlQueryText.PositionLCColumn)

                            Case SqlQueryText.PositionRRColumn
                                prBOXData.PositionRR = reader(SqlQueryText.PositionRRColumn)

                            Case SqlQueryText.CantiBaseColumn
                                prBOXData.CantiBase = reader(SqlQueryText.CantiBaseColumn)

                            Case SqlQueryText.CantiTipColumn
                                prBOXData.CantiTip = reader(SqlQueryText.CantiTipColumn)

                            Case SqlQueryText.PositionL3Column
                                prBOXData.PositionL3 = reader(SqlQueryText.PositionL3Column)

                            Case SqlQueryText.PositionC3Column
                                prBOXData.PositionC3 = reader(SqlQueryText.PositionC3Column)

                            Case SqlQueryText.PositionR3Column
                                prBOXData.PositionR3 = reader(SqlQueryText.PositionR3Column)

                            ' The name columns are copied the same way as the position columns,
                            ' with implicit conversion from the reader's Object value.
                            Case SqlQueryText.OciOuterNameColumn
                                prBOXData.OciOuterName = reader(SqlQueryText.OciOuterNameColumn)

                            Case SqlQueryText.OciCenterNameColumn
                                prBOXData.OciCenterName = reader(SqlQueryText.OciCenterNameColumn)

                            Case SqlQueryText.OciInnerNameColumn
                                prBOXData.OciInnerName = reader(SqlQueryText.OciInnerNameColumn)

                            Case SqlQueryText.Dan3TanbuTypeColumn
                                prBOXData.Dan3TanbuType = reader(SqlQueryText.Dan3TanbuTypeColumn)

                        End Select

                    End If

                Next

                ' Marks that a row was found, even if every column was NULL or unmatched.
                bFlg = True

            End If

            reader.Close()

            ' A missing row yields 10000 without setting _lastErrorMessage.
            If bFlg = False Then

                'データがなかった…何らかの異常事態のはず！
                iRet = 10000

            End If

        Catch ex As SQLiteException

            ' The SQLite error code is returned directly, leaving prBOXData partly filled if the
            ' failure came mid-read.
            Return ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            Return 10000

        Finally
            ' Closes the reader when an exception bypassed the explicit Close above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' 0 on success, or 10000 when no row matched piID.
        Return iRet

    End Function
#End Region

End Class
