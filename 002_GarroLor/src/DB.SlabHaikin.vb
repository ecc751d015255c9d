' Reads, creates and saves slab reinforcement (配筋) tables in the SQLite database used by the DB
' partial class, and every method here shares its `_command`. ReadTblSlabHaikin reads the control
' table and picks the first row whose UseFlag equals DefaultUseFlag. It passes that row's TblID to
' LoadSlabHaikin, and when the control table is empty or reading fails it copies the default set
' from DefaultDataSet instead. CreateTables3 and CreateSlabHaikinTable join several DDL fragments
' into one command text and run it once. SaveSlabHaikin inserts one row per array entry from index
' 1 upward. Only the read opens and closes the connection itself, and only when AutoAccess is set;
' the private methods expect it to be open already.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Fills the ByRef array as a 1-based list in which element 0 is unused. Returns 0, the SQLite
    ''' ErrorCode, or 10000; any nonzero result also sets _succeeded to False and swaps the output
    ''' for the default set. An empty control table also returns 0, so the return value alone does
    ''' not show that defaults were used.
    ''' </summary>
    Public Function ReadTblSlabHaikin(ByRef TblSlabHaikin() As FileFormat.TblSlabHaikinxStructure) As Integer
        'スラブの配筋
        Dim ReadRCd As Integer
        Dim SQLStg As String

        Dim i As Integer
        Dim RecordCount As Integer

        Dim FieldCount As Integer
        Dim FieldName As String
        Dim r As SQLiteDataReader = Nothing

        Dim TblSlabHaikinCtrl() As FileFormat.TblSlabHaikinCtrlxStructure
        Dim TblSlabHaikinCtrlXalt() As FileFormat.TblSlabHaikinCtrlxStructure

        ReDim TblSlabHaikinCtrlXalt(1)
        ReDim TblSlabHaikinCtrl(0)
        ' Resets the output to a single empty element, so the caller never gets back the array it
        ' passed in. If no control row matches DefaultUseFlag, this one-element array is what the
        ' caller receives.
        ReDim TblSlabHaikin(0)

        ' A blank name, or one that does not contain BasicTool.TableFile, is replaced by
        ' BasicTool.TableFile before any access.
        If DBname = "" Or Not DBname.Contains(BasicTool.TableFile) Then
            DBname = BasicTool.TableFile
        End If

        ' Each return path after this point closes again when AutoAccess is set (the early exit at
        ' 42 and the main path at 122), so opening and closing stay paired.
        If AutoAccess = True Then
            Open()
        End If

        ' The default control set is loaded up front so that both fallback paths (empty table and
        ' failed read) copy the same data.
        TblSlabHaikinCtrlXalt = DefaultDataSet.TblSlabHaikinCtrlxStructure()

        ' The control-table count picks the path: below 1 goes straight to defaults, otherwise the
        ' table is read.
        RecordCount = GetRecordNumber(SlabHaikinCtrlTable, "")

        If RecordCount < 1 Then
            If AutoAccess = True Then
                Me.Close()
            End If

            ReDim TblSlabHaikinCtrl(1)
            TblSlabHaikinCtrl = TblSlabHaikinCtrlXalt

            For i = 1 To 1
                If TblSlabHaikinCtrl(i).UseFlag = DefaultUseFlag Then
                    ' Sizes the output to the same upper bound as the default entry list. The loop
                    ' starts at 1, matching the unused element 0, and takes each entry through
                    ' Clone.
                    ReDim TblSlabHaikin(UBound(TblSlabHaikinCtrl(i).TblSlabHaikin))
                    For RecordCount = 1 To UBound(TblSlabHaikinCtrl(i).TblSlabHaikin)
                        TblSlabHaikin(RecordCount) = TblSlabHaikinCtrl(i).TblSlabHaikin(RecordCount).Clone
                    Next
                    Exit For
                End If
            Next i

            ReadTblSlabHaikin = 0
            Exit Function
        End If


        ' Sized to the row count so that the k-th row read can be stored at index k (1-based).
        ReDim TblSlabHaikinCtrl(RecordCount)
        For i = 1 To RecordCount
            TblSlabHaikinCtrl(i) = New FileFormat.TblSlabHaikinCtrlxStructure()
        Next

        SQLStg = SlabHaikinCtrlSELECTPhrase()
        Try
            _command.CommandText = SQLStg
            r = _command.ExecuteReader()

            ' RecordCount is reused as the 1-based write index. After N rows it equals N+1; for
            ' example, 3 rows leave it at 4, so the loop at 101 visits indexes 1 to 3.
            RecordCount = 1
            Do
                r.Read()
                If r.HasRows = False Then
                    Exit Do
                Else
                    FieldCount = r.FieldCount
                    For i = 0 To FieldCount - 1
                        If r.IsDBNull(i) = False Then
                            FieldName = r.GetName(i)
                            Select Case FieldName
                                Case fcSlabHaikinCrtl.TableID
                                    TblSlabHaikinCtrl(RecordCount).TblID = CType(r(fcSlabHaikinCrtl.TableID), Integer)
                                Case fcSlabHaikinCrtl.TableName
                                    TblSlabHaikinCtrl(RecordCount).TableName = CType(r(fcSlabHaikinCrtl.TableName), String)
                                Case fcSlabHaikinCrtl.UseFlag
                                    TblSlabHaikinCtrl(RecordCount).UseFlag = CType(r(fcSlabHaikinCrtl.UseFlag), String)
                            End Select
                        End If
                    Next i
                    RecordCount = RecordCount + 1
                End If
            Loop
            r.Close()
            ' A value below 2 means no row was stored, which is reported as 10000 and so leads to
            ' the default fallback further down.
            If RecordCount < 2 Then
                ReadRCd = 10000
            Else
                ReadRCd = 0
                ' The first control row whose UseFlag equals DefaultUseFlag wins and later matches
                ' are ignored. If none match, ReadRCd stays 0 and the output keeps its single
                ' empty element.
                For i = 1 To RecordCount - 1
                    If TblSlabHaikinCtrl(i).UseFlag = DefaultUseFlag Then
                        ' LoadSlabHaikin fills the output array, and its return code becomes this
                        ' method's result.
                        ReadRCd = LoadSlabHaikin(TblSlabHaikinCtrl(i).TblID, TblSlabHaikin)
                        Exit For
                    End If
                Next i
            End If

        Catch ex As SQLiteException
            ReadRCd = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReadRCd = 10000
        Finally
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try
        If ReadRCd <> 0 Then
            ' _succeeded is only ever cleared here, never set back to True, so earlier failures
            ' stay visible to the caller.
            _succeeded = False
        End If

        If AutoAccess = True Then
            Me.Close()
        End If

        ' Runs after the connection is closed. On any failure the output is replaced by the
        ' default set, but the nonzero code is still returned.
        If ReadRCd <> 0 Then
            ReDim TblSlabHaikinCtrl(1)
            TblSlabHaikinCtrl = TblSlabHaikinCtrlXalt

            For i = 1 To 1
                If TblSlabHaikinCtrl(i).UseFlag = DefaultUseFlag Then
                    ReDim TblSlabHaikin(UBound(TblSlabHaikinCtrl(i).TblSlabHaikin))
                    For RecordCount = 1 To UBound(TblSlabHaikinCtrl(i).TblSlabHaikin)
                        TblSlabHaikin(RecordCount) = TblSlabHaikinCtrl(i).TblSlabHaikin(RecordCount).Clone
                    Next
                    Exit For
                End If
            Next i

        End If

        ReadTblSlabHaikin = ReadRCd

    End Function

    ''' <summary>
    ''' Opens nothing itself, so the connection must already be open. Returns False only when an
    ''' exception is thrown; a negative ExecuteNonQuery result just triggers DeleteFrom on the
    ''' control table.
    ''' </summary>
    Private Function CreateTables3() As Boolean
        Dim SQLStg As String
        Dim myRet As Boolean

        myRet = True
        ' The control table definition comes first and the three index statements follow, because
        ' the indexes refer to that table; all four run as one command text.
        SQLStg = CreateTblSlabHaikinCtrlPhrase()
        SQLStg += CreateIndexCtrlSlabHaikin()
        SQLStg += CreateIndexName1SlabHaikin()
        SQLStg += CreateIndexName2SlabHaikin()

        Try
            _command.CommandText = SQLStg
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SlabHaikinCtrlTable)
            End If
        Catch ex As Exception
            myRet = False
        End Try

        Return myRet

    End Function

    ''' <summary>
    ''' Follows the same pattern as CreateTables3: True unless an exception is thrown, and a
    ''' negative result clears PRDTable.
    ''' </summary>
    Private Function CreateSlabHaikinTable() As Boolean
        Dim SQLStg As String
        Dim myRet As Boolean

        myRet = True
        ' The table definition must come before every index fragment appended after it, since all
        ' of them run in the single ExecuteNonQuery at 227.
        SQLStg = DefineTblSlabHaikin()
        SQLStg += IDXPRCuuid
        SQLStg += IDXPRCdt
        SQLStg += IDXPRCtm
        SQLStg += IDXPRUdt
        SQLStg += IDXPRUtm
        SQLStg += IDXPRFugo
        SQLStg += IDXPRPU
        SQLStg += IDXPRShume
        SQLStg += IDXPRMeu1
        SQLStg += IDXPRMeu2
        SQLStg += IDXPRMeP
        SQLStg += IDXPRMed1
        SQLStg += IDXPRMed2
        SQLStg += IDXPRMedP
        SQLStg += IDXPRMCu1
        SQLStg += IDXPRMCu2
        SQLStg += IDXPRMCuP
        SQLStg += IDXPRMCd1
        SQLStg += IDXPRMCd2
        SQLStg += IDXPRMCdP
        SQLStg += IDXPRMAxU1
        SQLStg += IDXPRMAxU2
        SQLStg += IDXPRMAxUP
        SQLStg += IDXPRMAxD1
        SQLStg += IDXPRMAxD2
        SQLStg += IDXPRMAxDP
        SQLStg += IDXPRSyU1
        SQLStg += IDXPRSyU2
        SQLStg += IDXPRSyUP
        SQLStg += IDXPRSyD1
        SQLStg += IDXPRSyD2
        SQLStg += IDXPRSyDP
        SQLStg += IDXPRSCu1
        SQLStg += IDXPRSCu2
        SQLStg += IDXPRSCuP
        SQLStg += IDXPRSCd1
        SQLStg += IDXPRSCd2
        SQLStg += IDXPRSCdP
        SQLStg += IDXPRSAxU1
        SQLStg += IDXPRSAxU2
        SQLStg += IDXPRSAxUP
        SQLStg += IDXPRSAxD1
        SQLStg += IDXPRSAxD2
        SQLStg += IDXPRSAxDP
        SQLStg += IDXPRKプas
        SQLStg += IDXPRHKプas
        SQLStg += IDXPRHT1
        SQLStg += IDXPRHie
        SQLStg += IDXPRKubun
        SQLStg += IDXPRDT1

        Try
            _command.CommandText = SQLStg
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(PRDTable)
            End If
        Catch ex As Exception
            myRet = False
        End Try

        Return myRet

    End Function

    ''' <summary>
    ''' Inserts one row per array entry under SlabHaikinID. Returns 0 on success, a SQLite
    ''' ErrorCode, 10000 for other exceptions, or a nonpositive ExecuteNonQuery result from the last
    ''' row.
    ''' </summary>
    Private Function SaveSlabHaikin(ByVal SlabHaikinID As Integer, ByVal TblSlabHaikin() As FileFormat.TblSlabHaikinxStructure) As Integer
        Dim SQLStg As String
        Dim RCd As Integer
        Dim i As Integer

        RCd = 0
        ' A Nothing array, or one holding only the unused element 0, writes nothing and returns 0.
        If TblSlabHaikin Is Nothing = True Then
            SaveSlabHaikin = RCd
            Exit Function
        End If
        If UBound(TblSlabHaikin) < 1 Then
            SaveSlabHaikin = RCd
            Exit Function
        End If

        ' Builds the INSERT as column fragments, then slsvals(), then value fragments in the same
        ' order. A new column needs a column fragment, a value fragment in the same position, and
        ' a parameter in the loop below.
        SQLStg = InsertPhraseSlabHaikin()
        SQLStg += SLHColBaseTID
        SQLStg += SLHColSubID
        SQLStg += SLHColFugo
        SQLStg += SLHColShume
        SQLStg += SLHColPitchU
        SQLStg += SLHColPitchD
        SQLStg += SLHColHaikinType
        SQLStg += SLHColHOKO
        SQLStg += SLHColMainTopTekiyo1
        SQLStg += SLHColMainTopTekiyo2
        SQLStg += SLHColMainTopPitch
        SQLStg += SLHColMainDownTekiyo1
        SQLStg += SLHColMainDownTekiyo2
        SQLStg += SLHColMainDownPitch
        SQLStg += SLHColMainMainTopTekiyo1
        SQLStg += SLHColMainMainTopTekiyo2
        SQLStg += SLHColMainMainTopPitch
        SQLStg += SLHColMainMainDownTekiyo1
        SQLStg += SLHColMainMainDownTekiyo2
        SQLStg += SLHColMainMainDownPitch
        SQLStg += SLHColMainAssistTopTekiyo1
        SQLStg += SLHColMainAssistTopTekiyo2
        SQLStg += SLHColMainAssistTopPitch
        SQLStg += SLHColMainAssistDownTekiyo1
        SQLStg += SLHColMainAssistDownTekiyo2
        SQLStg += SLHColMainAssistDownPitch
        SQLStg += SLHColSubTopTekiyo1
        SQLStg += SLHColSubTopTekiyo2
        SQLStg += SLHColSubTopPitch
        SQLStg += SLHColSubDownTekiyo1
        SQLStg += SLHColSubDownTekiyo2
        SQLStg += SLHColSubDownPitch
        SQLStg += SLHColSubMainTopTekiyo1
        SQLStg += SLHColSubMainTopTekiyo2
        SQLStg += SLHColSubMainTopPitch
        SQLStg += SLHColSubMainDownTekiyo1
        SQLStg += SLHColSubMainDownTekiyo2
        SQLStg += SLHColSubMainDownPitch
        SQLStg += SLHColSubAssistTopTekiyo1
        SQLStg += SLHColSubAssistTopTekiyo2
        SQLStg += SLHColSubAssistTopPitch
        SQLStg += SLHColSubAssistDownTekiyo1
        SQLStg += SLHColSubAssistDownTekiyo2
        SQLStg += SLHColSubAssistDownPitch
        SQLStg += SLHColHasu1AssistD
        SQLStg += SLHColHasu1AssistL
        SQLStg += SLHColHasu2AssistD
        SQLStg += SLHColHasu2AssistL
        SQLStg += SLHColActiveFlag
        SQLStg += slsvals()
        SQLStg += SLHValBaseTID
        SQLStg += SLHValSubID
        SQLStg += SLHValFugo
        SQLStg += SLHValShume
        SQLStg += SLHValPitchU
        SQLStg += SLHValPitchD
        SQLStg += SLHValHaikinType
        SQLStg += SLHValHOKO
        SQLStg += SLHValMainTopTekiyo1
        SQLStg += SLHValMainTopTekiyo2
        SQLStg += SLHValMainTopPitch
        SQLStg += SLHValMainDownTekiyo1
        SQLStg += SLHValMainDownTekiyo2
        SQLStg += SLHValMainDownPitch
        SQLStg += SLHValMainMainTopTekiyo1
        SQLStg += SLHValMainMainTopTekiyo2
        SQLStg += SLHValMainMainTopPitch
        SQLStg += SLHValMainMainDownTekiyo1
        SQLStg += SLHValMainMainDownTekiyo2
        SQLStg += SLHValMainMainDownPitch
        SQLStg += SLHValMainAssistTopTekiyo1
        SQLStg += SLHValMainAssistTopTekiyo2
        SQLStg += SLHValMainAssistTopPitch
        SQLStg += SLHValMainAssistDownTekiyo1
        SQLStg += SLHValMainAssistDownTekiyo2
        SQLStg += SLHValMainAssistDownPitch
        SQLStg += SLHValSubTopTekiyo1
        SQLStg += SLHValSubTopTekiyo2
        SQLStg += SLHValSubTopPitch
        SQLStg += SLHValSubDownTekiyo1
        SQLStg += SLHValSubDownTekiyo2
        SQLStg += SLHValSubDownPitch
        SQLStg += SLHValSubMainTopTekiyo1
        SQLStg += SLHValSubMainTopTekiyo2
        SQLStg += SLHValSubMainTopPitch
        SQLStg += SLHValSubMainDownTekiyo1
        SQLStg += SLHValSubMainDownTekiyo2
        SQLStg += SLHValSubMainDownPitch
        SQLStg += SLHValSubAssistTopTekiyo1
        SQLStg += SLHValSubAssistTopTekiyo2
        SQLStg += SLHValSubAssistTopPitch
        SQLStg += SLHValSubAssistDownTekiyo1
        SQLStg += SLHValSubAssistDownTekiyo2
        SQLStg += SLHValSubAssistDownPitch
        SQLStg += SLHValHasu1AssistD
        SQLStg += SLHValHasu1AssistL
        SQLStg += SLHValHasu2AssistD
        SQLStg += SLHValHasu2AssistL
        SQLStg += SLHValActiveFlag

        Try
            ' Each pass clears and rebinds every parameter and sets CommandText again, so no value
            ' is carried over from the previous row.
            For i = 1 To UBound(TblSlabHaikin)
                _command.Parameters.Clear()
                _command.Parameters.Add(fcSlab.baseTID, DbType.Int16).Value = SlabHaikinID
                ' SubID is the array index, so rows keep their array order. For example, three
                ' entries are saved as SubIDs 1, 2 and 3 under the same baseTID, which is bound as
                ' Int16.
                _command.Parameters.Add(fcSlab.SubID, DbType.Int16).Value = i

                _command.Parameters.Add(fcSlabHaikin.Fugo, DbType.String).Value = TblSlabHaikin(i).Fugo
                _command.Parameters.Add(fcSlabHaikin.Shume, DbType.String).Value = TblSlabHaikin(i).SYU
                ' ATU is stored in the PitchU column and JYU in the PitchD column; any change to
                ' this mapping must also be made where the rows are loaded back.
                _command.Parameters.Add(fcSlabHaikin.PitchU, DbType.Double).Value = TblSlabHaikin(i).ATU
                _command.Parameters.Add(fcSlabHaikin.PitchD, DbType.Double).Value = TblSlabHaikin(i).JYU
                _command.Parameters.Add(fcSlabHaikin.HaikinType, DbType.String).Value = TblSlabHaikin(i).HTyp
                _command.Parameters.Add(fcSlabHaikin.HOKO, DbType.String).Value = TblSlabHaikin(i).HOKO
                'メイン上
                _command.Parameters.Add(fcSlabHaikin.MainTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).MEUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).MEUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainTopPitch, DbType.Double).Value = TblSlabHaikin(i).MEUTEK.PIT
                'メイン下
                _command.Parameters.Add(fcSlabHaikin.MainDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).MEDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).MEDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainDownPitch, DbType.Double).Value = TblSlabHaikin(i).MEDTEK.PIT
                'メイン主筋上
                _command.Parameters.Add(fcSlabHaikin.MainMainTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).MCUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainMainTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).MCUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainMainTopPitch, DbType.Double).Value = TblSlabHaikin(i).MCUTEK.PIT
                'メイン主筋下
                _command.Parameters.Add(fcSlabHaikin.MainMainDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).MCDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainMainDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).MCDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainMainDownPitch, DbType.Double).Value = TblSlabHaikin(i).MCDTEK.PIT
                'メイン配力筋上
                _command.Parameters.Add(fcSlabHaikin.MainAssistTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).MAXUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainAssistTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).MAXUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainAssistTopPitch, DbType.Double).Value = TblSlabHaikin(i).MAXUTEK.PIT
                'メイン配力筋下
                _command.Parameters.Add(fcSlabHaikin.MainAssistDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).MAXDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.MainAssistDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).MAXDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.MainAssistDownPitch, DbType.Double).Value = TblSlabHaikin(i).MAXDTEK.PIT
                'サブ上
                _command.Parameters.Add(fcSlabHaikin.SubTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).SEUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).SEUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubTopPitch, DbType.Double).Value = TblSlabHaikin(i).SEUTEK.PIT
                'サブ下
                _command.Parameters.Add(fcSlabHaikin.SubDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).SEDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).SEDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubDownPitch, DbType.Double).Value = TblSlabHaikin(i).SEDTEK.PIT
                'サブ主筋上
                _command.Parameters.Add(fcSlabHaikin.SubMainTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).SCUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubMainTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).SCUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubMainTopPitch, DbType.Double).Value = TblSlabHaikin(i).SCUTEK.PIT
                'サブ主筋下
                _command.Parameters.Add(fcSlabHaikin.SubMainDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).SCDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubMainDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).SCDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubMainDownPitch, DbType.Double).Value = TblSlabHaikin(i).SCDTEK.PIT
                'サブ配力筋上
                _command.Parameters.Add(fcSlabHaikin.SubAssistTopTekiyo1, DbType.String).Value = TblSlabHaikin(i).SAYUTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubAssistTopTekiyo2, DbType.String).Value = TblSlabHaikin(i).SAYUTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubAssistTopPitch, DbType.Double).Value = TblSlabHaikin(i).SAYUTEK.PIT
                'サブ配力筋下
                _command.Parameters.Add(fcSlabHaikin.SubAssistDownTekiyo1, DbType.String).Value = TblSlabHaikin(i).SAYDTEK.KEI1
                _command.Parameters.Add(fcSlabHaikin.SubAssistDownTekiyo2, DbType.String).Value = TblSlabHaikin(i).SAYDTEK.KEI2
                _command.Parameters.Add(fcSlabHaikin.SubAssistDownPitch, DbType.Double).Value = TblSlabHaikin(i).SAYDTEK.PIT
                'HASU1配力筋直径
                _command.Parameters.Add(fcSlabHaikin.hasu1assistD, DbType.Double).Value = TblSlabHaikin(i).HN1ATU
                'HASU1配力筋長さ
                _command.Parameters.Add(fcSlabHaikin.hasu1assistL, DbType.Double).Value = TblSlabHaikin(i).HN1LNG
                'HASU2配力筋直径
                _command.Parameters.Add(fcSlabHaikin.hasu2assistD, DbType.Double).Value = TblSlabHaikin(i).HN2ATU
                'HASU2配力筋長さ
                _command.Parameters.Add(fcSlabHaikin.hasu2assistL, DbType.Double).Value = TblSlabHaikin(i).HN2LNG

                ' ActiveFlag is bound as Int16, the same type as the two ID parameters.
                _command.Parameters.Add(fcSlab.Activeflag, DbType.Int16).Value = TblSlabHaikin(i).ActiveFlag
                _command.CommandText = SQLStg
                ' A positive row count becomes 0, while zero or negative results are kept. The
                ' loop does not stop on them, so only the last row's result is returned.
                RCd = _command.ExecuteNonQuery
                If RCd > 0 Then
                    RCd = 0
                End If
            Next
        Catch ex As SQLiteException
            ' An exception ends the loop early. This method opens no transaction, so rows inserted
            ' in earlier passes are not undone here.
            RCd = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RCd = 10000
        End Try

        SaveSlabHaikin = RCd

    End Function
End Class
