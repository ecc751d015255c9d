' Loads and saves a set of drawing control records in SQLite: one control row plus many sections
' keyed by a table ID. Reading takes the first row of the control table and passes its TblID, with
' a member of the structure, to a fixed sequence of section loaders. Writing inserts one control
' row for each array element from index 1 up, then calls the matching section savers with that
' index as the ID. Both methods pick the system control table or the normal one from SystemFlag
' and share the class's _command. Both open and close the connection themselves when AutoAccess is
' set, and report the outcome as an integer code (0, 10000 or an SQLite error code) plus
' _succeeded.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Fills the ByRef structure in place and returns 0 on success. On any failure it replaces the
    ''' structure with a freshly constructed one, so the caller never keeps a half-filled result.
    ''' </summary>
    Public Function ReadScadSakuzuCtrl(ByRef ScadSakuzuCtrl As FileFormat.ScadSakuzuCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        ReadScadSakuzuCtrl = 0
        Dim sql As String
        Dim TableName As String
        Dim rs As System.Data.SQLite.SQLiteDataReader = Nothing
        Dim FindFlag As Boolean = False
        Dim TblID As Integer = 0

        ' Left untouched so that it can reset the caller's structure when the read fails.
        Dim work As New FileFormat.ScadSakuzuCtrlxStructure

        '2019.6.7 add
        If SystemFlag = True Then
            TableName = sccControlName
        Else
            TableName = ScadSakuzuCtrlName
        End If
        ' In system mode DBname is switched to BasicTool.TableFile when it is empty or lacks
        ' "_SK."; a name already containing "_SK." is kept. This runs before Open, so the
        ' connection uses the chosen file.
        If SystemFlag = True AndAlso
                                (DBname = "" Or DBname.Contains("_SK.") = False) Then

            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then Open()

        ' There is no WHERE or ORDER BY clause, so the table may return several rows, but only the
        ' first row returned is read below.
        sql = "SELECT *" & " FROM " & TableName
        sql = sql & ""

        Try

            _command.CommandText = sql
            rs = _command.ExecuteReader
            ' Read moves to the first row, and HasRows is true whenever the result has any row. On
            ' an empty table the copy loop is skipped and FindFlag stays False.
            rs.Read()

            If rs.HasRows = True Then

                ' Columns are matched by name, so their order in the table does not matter and
                ' unknown columns are ignored. A NULL column leaves that member at the value it
                ' already had.
                For i = 0 To rs.FieldCount - 1
                    With ScadSakuzuCtrl
                        If rs.IsDBNull(i) = False Then
                            Select Case rs.GetName(i)
                                Case sccTblID
                                    .TblID = CInt(rs.Item(sccTblID))
                                Case sccSt3Title
                                    .St3Title = CStr(rs.Item(sccSt3Title))
                                Case sccSt3Comment
                                    .St3Comment = CStr(rs.Item(sccSt3Comment))
                                Case sccSt3FileName
                                    .St3FileName = CStr(rs.Item(sccSt3FileName))
                                Case sccMgrTableName
                                    .MgrTableName = CStr(rs.Item(sccMgrTableName))
                                Case sccMgrTableComment
                                    .MgrTableComment = CStr(rs.Item(sccMgrTableComment))
                                Case sccSakuzuTableMgrID
                                    .SakuzuTableMgrID = CInt(rs.Item(sccSakuzuTableMgrID))
                                Case sccUseFlag
                                    .UseFlag = CStr(rs.Item(sccUseFlag))
                            End Select
                        End If
                    End With
                Next i

                ' This value is the key that every section loader below receives.
                TblID = ScadSakuzuCtrl.TblID
                FindFlag = True

            End If

            rs.Close()
            ' A missing row and a TblID that ends up 0 both return 10000 without running any
            ' section loader.
            If FindFlag = False Or TblID = 0 Then
                ReadScadSakuzuCtrl = 10000
            Else
                ReadScadSakuzuCtrl = 0

                ' Each loader gets the same TblID and SystemFlag plus the structure member it
                ' fills. Each assignment replaces the previous code, and the result is set to 0
                ' after the sequence, so only an exception raised by a loader turns this read into
                ' a failure.
                ReadScadSakuzuCtrl = FillStructureFromReader(TblID, ScadSakuzuCtrl.DwMsize, SystemFlag)
                ReadScadSakuzuCtrl = LoadScadFontData(TblID, ScadSakuzuCtrl.DwMfont, SystemFlag)
                ReadScadSakuzuCtrl = LoadShapeDimensions(TblID, ScadSakuzuCtrl.DwMichi, SystemFlag)
                ReadScadSakuzuCtrl = LoadTextStyle(TblID, ScadSakuzuCtrl.MarkSlitSettings, SystemFlag)
                ReadScadSakuzuCtrl = LoadRotation(TblID, ScadSakuzuCtrl.DwMrot, SystemFlag)
                ReadScadSakuzuCtrl = ReadScadKakoParxStructure(TblID, ScadSakuzuCtrl.HistoryParameters, SystemFlag)
                ReadScadSakuzuCtrl = ReadStructureValues(TblID, ScadSakuzuCtrl.MListW, SystemFlag)
                ReadScadSakuzuCtrl = LoadDimensions(TblID, ScadSakuzuCtrl.DrawingDimensions, SystemFlag)
                ReadScadSakuzuCtrl = LoadTags(TblID, ScadSakuzuCtrl.TagStCtrl, SystemFlag)
                ReadScadSakuzuCtrl = ReadParamCsv(TblID, ScadSakuzuCtrl.TagDef, SystemFlag)
                ReadScadSakuzuCtrl = LoadRecords(TblID, ScadSakuzuCtrl.MarkConditions, SystemFlag)
                ReadScadSakuzuCtrl = LoadTableTree(TblID, ScadSakuzuCtrl.TekkinCtrl, SystemFlag)
                ReadScadSakuzuCtrl = ReadNamexRecord(TblID, ScadSakuzuCtrl.TekName, SystemFlag)
                ReadScadSakuzuCtrl = ReadSKouzaixRecords(TblID, ScadSakuzuCtrl.SteelMembers, SystemFlag)
                ReadScadSakuzuCtrl = LoadTcorner(TblID, ScadSakuzuCtrl.Tcorner, SystemFlag)
                ReadScadSakuzuCtrl = LoadLayerCtrls(TblID, ScadSakuzuCtrl.LayerCtrl, SystemFlag)
                ReadScadSakuzuCtrl = LoadLayerList(TblID, ScadSakuzuCtrl.LayerAttributes, SystemFlag)
                ReadScadSakuzuCtrl = LoadLineKind(TblID, ScadSakuzuCtrl.LineKind, SystemFlag)
                ReadScadSakuzuCtrl = LoadEditRecords(TblID, ScadSakuzuCtrl.SakuzuEdit, SystemFlag)

                ReadScadSakuzuCtrl = 0
            End If
        Catch ex As SQLiteException
            ' SQLite errors return the provider's error code. Other exceptions store their message
            ' in _lastErrorMessage and return 10000.
            ReadScadSakuzuCtrl = ex.ErrorCode
        Catch ex As System.Exception
            _lastErrorMessage = ex.Message
            ReadScadSakuzuCtrl = 10000
        Finally
            ' Closes the reader when an exception skipped the normal Close call above.
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try

        ' A non-zero result resets the caller's structure and clears _succeeded. Success does not
        ' set _succeeded back to True here.
        If ReadScadSakuzuCtrl <> 0 Then
            ScadSakuzuCtrl = work

            _succeeded = False
        End If


        ' Runs after the reset for both outcomes, so the structure is settled before the
        ' connection closes.
        If AutoAccess = True Then Close()

    End Function

    ''' <summary>
    ''' Index 0 of the array is ignored, and elements 1 to UBound become IDs 1 to UBound. For
    ''' example, an array declared (3) writes IDs 1, 2 and 3, whatever TblID each element holds.
    ''' </summary>
    Public Function WriteScadSakuzuCtrl(ByVal ScadSakuzuCtrl() As FileFormat.ScadSakuzuCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        WriteScadSakuzuCtrl = 0
        Dim sql As String
        Dim TableName As String


        '2019.6.7 add --------------------------------
        If SystemFlag = True Then
            TableName = sccControlName
        Else
            TableName = ScadSakuzuCtrlName
        End If
        ' Uses the same database redirect as the read, again before Open.
        If SystemFlag = True AndAlso
                                (DBname = "" Or DBname.Contains("_SK.") = False) Then

            DBname = BasicTool.TableFile
        End If
        '-------------------------------------------------


        If AutoAccess = True Then Open()

        ' Called with SystemFlag before the empty check, so it runs even when no row is written.
        ExecuteScripts(SystemFlag)

        ' A Nothing array, or one holding only index 0, returns 0 with nothing inserted. The early
        ' exit also skips SaveHeaderInfo.
        If ScadSakuzuCtrl Is Nothing OrElse UBound(ScadSakuzuCtrl) < 1 Then
            If AutoAccess = True Then Close()
            Exit Function
        End If


        ' Column and placeholder names come from the scc constants. The last placeholder uses
        ' datFormat, and the UseFlag value is bound below under that same name, so the two match.
        sql = "INSERT INTO " & TableName & vbCrLf

        sql = sql & "(ID, " & sccSt3Title & ", " & sccSt3Comment & ", " & sccSt3FileName & ", " & sccMgrTableName & vbCrLf
        sql = sql & ", " & sccMgrTableComment & ", " & sccSakuzuTableMgrID & ", " & sccUseFlag & ") "

        sql = sql & "VALUES ("
        sql = sql & "@ID"
        sql = sql & ", @" & sccSt3Title
        sql = sql & ", @" & sccSt3Comment
        sql = sql & ", @" & sccSt3FileName
        sql = sql & ", @" & sccMgrTableName
        sql = sql & ", @" & sccMgrTableComment
        sql = sql & ", @" & sccSakuzuTableMgrID
        sql = sql & ", @" & datFormat
        sql = sql & ")"

        Try
            For i = 1 To UBound(ScadSakuzuCtrl)

                ' Parameters are cleared on each pass so that the previous element's values do not
                ' stay bound. The command text is also reassigned on each pass.
                _command.Parameters.Clear()

                ' The ID parameter carries the loop index i, not the element's TblID.
                _command.Parameters.Add("@" & sccTblID, System.Data.DbType.Int32).Value = i
                _command.Parameters.Add("@" & sccSt3Title, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).St3Title
                _command.Parameters.Add("@" & sccSt3Comment, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).St3Comment
                _command.Parameters.Add("@" & sccSt3FileName, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).St3FileName
                _command.Parameters.Add("@" & sccMgrTableName, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).MgrTableName
                _command.Parameters.Add("@" & sccMgrTableComment, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).MgrTableComment
                _command.Parameters.Add("@" & sccSakuzuTableMgrID, System.Data.DbType.Int32).Value = ScadSakuzuCtrl(i).SakuzuTableMgrID
                _command.Parameters.Add("@" & datFormat, System.Data.DbType.String).Value = ScadSakuzuCtrl(i).UseFlag

                _command.CommandText = sql

                ' ExecuteNonQuery returns the number of affected rows. One or more maps to 0,
                ' while zero maps to 10000 and stops the loop.
                WriteScadSakuzuCtrl = _command.ExecuteNonQuery

                If WriteScadSakuzuCtrl > 0 Then
                    WriteScadSakuzuCtrl = 0
                Else
                    WriteScadSakuzuCtrl = 10000
                End If
                If WriteScadSakuzuCtrl <> 0 Then Exit For


                ' Section savers run in a fixed order keyed by i. The first non-zero result stops
                ' the whole loop, and no later section or element is processed.
                WriteScadSakuzuCtrl = SaveMapData(i, ScadSakuzuCtrl(i).DwMsize, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveFontRecord(i, ScadSakuzuCtrl(i).DwMfont, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveGridRecord(i, ScadSakuzuCtrl(i).DwMichi, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveSlitRecord(i, ScadSakuzuCtrl(i).MarkSlitSettings, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveRotationRecord(i, ScadSakuzuCtrl(i).DwMrot, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveKakoParxStructure(i, ScadSakuzuCtrl(i).HistoryParameters, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveMListWx(i, ScadSakuzuCtrl(i).MListW, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveZuDimx(i, ScadSakuzuCtrl(i).DrawingDimensions, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For

                WriteScadSakuzuCtrl = SaveTagStCtrlx(i, ScadSakuzuCtrl(i).TagStCtrl, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveScadTagDefx(i, ScadSakuzuCtrl(i).TagDef, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = InsertRecords(i, ScadSakuzuCtrl(i).MarkConditions, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveCtrlxStructures(i, ScadSakuzuCtrl(i).TekkinCtrl, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveNamexStructure(i, ScadSakuzuCtrl(i).TekName, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveKouzaiStructures(i, ScadSakuzuCtrl(i).SteelMembers, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveTcorner(i, ScadSakuzuCtrl(i).Tcorner, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveLayerCtrls(i, ScadSakuzuCtrl(i).LayerCtrl, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveLayerAttributes(i, ScadSakuzuCtrl(i).LayerAttributes, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveLineKind(i, ScadSakuzuCtrl(i).LineKind, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For
                WriteScadSakuzuCtrl = SaveDrawingEdits(i, ScadSakuzuCtrl(i).SakuzuEdit, SystemFlag)
                If WriteScadSakuzuCtrl <> 0 Then Exit For

            Next i

        Catch ex As SQLiteException
            ' Maps failures the same way as the read: SQLite errors give their error code, and
            ' other exceptions give 10000 with the message stored.
            WriteScadSakuzuCtrl = ex.ErrorCode
        Catch ex As System.Exception
            _lastErrorMessage = ex.Message
            WriteScadSakuzuCtrl = 10000
        End Try

        ' _succeeded is only ever cleared here, never set.
        If WriteScadSakuzuCtrl <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()

        ' Called after Close and whatever the result, so it also runs when an insert or a section
        ' save failed.
        SaveHeaderInfo(SystemFlag)

        Return WriteScadSakuzuCtrl

    End Function

End Class
