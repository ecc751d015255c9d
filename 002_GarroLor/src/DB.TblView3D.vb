' Reads and writes two single-record settings tables in the SQLite table file: the 3D view
' settings and the data-check flags. Each public method first points DBname at BasicTool.TableFile
' when it is empty or lacks the table file name. It then opens the connection when AutoAccess is
' set and closes it again before returning. Public methods report an Integer status where 0 means
' success, SQLite errors pass their ErrorCode through and other failures give 10000; any nonzero
' status also clears _succeeded. All commands go through the shared _command object, so each call
' overwrites its CommandText.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    '   プライベート変数　ここから

    Public Function ReadTblView3D(ByRef VIEW3Ddata As FileFormat.VIEW3DxStructure) As Integer
        ' Fills VIEW3Ddata from the 3D view table. The structure is replaced only after the table
        ' is known to hold a record, so for an empty table the caller's value is left as it was.
        Dim ast As Integer                      '実行ステータス(0で正常終了)
        Dim SQLcom As String

        ast = 0

        ' DBname is redirected to the table file whenever it is empty or names some other file, so
        ' the reads and writes here always target the table file whatever the instance held
        ' before.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.TableFileName()) = False Then
            DBname = BasicTool.TableFile
        End If

        If Me.AutoAccess = True Then
            Me.Open()
        End If

        Dim tCount As Integer
        ' Counting first lets an empty table return before any reader is opened.
        tCount = GetRecordNumber(Queries.SqlQueryText.View3DTableName(), "")
        If tCount < 1 Then
            If Me.AutoAccess = True Then
                Me.Close()
            End If
            ' False converts to 0 for the Integer return, so an empty table yields the same status
            ' as a successful read. The connection is closed here because this path skips the
            ' close at the end.
            Return False
        End If

        ' A fresh structure means fields whose columns are NULL or not selected keep the
        ' structure's defaults rather than values from an earlier read.
        VIEW3Ddata = New FileFormat.VIEW3DxStructure

        SQLcom = Queries.SqlQueryText.View3DSelectSql()

        Dim dr As SQLiteDataReader = Nothing

        Try

            _command.CommandText = SQLcom
            dr = _command.ExecuteReader
            ' tCount is reused as a row counter starting at 1; after one row has been processed it
            ' is 2, which the check after the loop relies on.
            tCount = 1
            Do
                dr.Read()
                If dr.HasRows = False Then
                    Exit Do
                End If

                ' Columns are matched by name rather than position, so column order in the select
                ' does not matter and unmatched columns are ignored. If several rows come back,
                ' later rows overwrite earlier values, but only for their non-NULL columns.
                For i As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) = False Then
                        Dim dbn As String
                        dbn = dr.GetName(i)

                        Select Case dbn
                            Case Queries.SqlQueryText.ViewApp()
                                ' dr.Item returns Object, and with Option Strict Off the
                                ' assignment converts it implicitly to each field's type. A value
                                ' that cannot convert throws and lands in the generic catch with
                                ' status 10000.
                                VIEW3Ddata.ViewApp = dr.Item(Queries.SqlQueryText.ViewApp())
                            Case Queries.SqlQueryText.ViewArea()
                                VIEW3Ddata.ViewArea = dr.Item(Queries.SqlQueryText.ViewArea())
                            Case Queries.SqlQueryText.ViewXs()
                                VIEW3Ddata.ViewXs = dr.Item(Queries.SqlQueryText.ViewXs())
                            Case Queries.SqlQueryText.ViewXe()
                                VIEW3Ddata.ViewXe = dr.Item(Queries.SqlQueryText.ViewXe())
                            Case Queries.SqlQueryText.ViewYs()
                                VIEW3Ddata.ViewYs = dr.Item(Queries.SqlQueryText.ViewYs())
                            Case Queries.SqlQueryText.ViewYe()
                                VIEW3Ddata.ViewYe = dr.Item(Queries.SqlQueryText.ViewYe())
                            Case Queries.SqlQueryText.ViewZs()
                                VIEW3Ddata.ViewZs = dr.Item(Queries.SqlQueryText.ViewZs())
                            Case Queries.SqlQueryText.ViewZe()
                                VIEW3Ddata.ViewZe = dr.Item(Queries.SqlQueryText.ViewZe())
                            Case Queries.SqlQueryText.DrawFlagTori()
                                VIEW3Ddata.DrawFlagTori = dr.Item(Queries.SqlQueryText.DrawFlagTori())
                            Case Queries.SqlQueryText.DrawFlagRC()
                                VIEW3Ddata.DrawFlagRC = dr.Item(Queries.SqlQueryText.DrawFlagRC())
                            Case Queries.SqlQueryText.DrawFlagS()
                                VIEW3Ddata.DrawFlagS = dr.Item(Queries.SqlQueryText.DrawFlagS())
                            Case Queries.SqlQueryText.DrawFlagTekkin()
                                VIEW3Ddata.DrawFlagTekkin = dr.Item(Queries.SqlQueryText.DrawFlagTekkin())
                            Case Queries.SqlQueryText.DrawFlagPlateBolt()
                                VIEW3Ddata.DrawFlagPlateBolt = dr.Item(Queries.SqlQueryText.DrawFlagPlateBolt())
                            Case Queries.SqlQueryText.SegFlagRC()
                                VIEW3Ddata.SegFlagRC = dr.Item(Queries.SqlQueryText.SegFlagRC())
                            Case Queries.SqlQueryText.SegFlagS()
                                VIEW3Ddata.SegFlagS = dr.Item(Queries.SqlQueryText.SegFlagS())
                            Case Queries.SqlQueryText.SegFlagTekkin()
                                VIEW3Ddata.SegFlagTekkin = dr.Item(Queries.SqlQueryText.SegFlagTekkin())
                            Case Queries.SqlQueryText.DrawFlagSinTekkin()
                                VIEW3Ddata.DrawFlagSinTekkin = dr.Item(Queries.SqlQueryText.DrawFlagSinTekkin())
                            Case Queries.SqlQueryText.UseFlagMechRebar()
                                VIEW3Ddata.UseFlagMechRebar = dr.Item(Queries.SqlQueryText.UseFlagMechRebar())
                            Case Queries.SqlQueryText.DrawFlagMechRebar()
                                VIEW3Ddata.DrawFlagMechRebar = dr.Item(Queries.SqlQueryText.DrawFlagMechRebar())
                            Case Queries.SqlQueryText.SegFlagPlateBolt()
                                VIEW3Ddata.SegFlagPlateBolt = dr.Item(Queries.SqlQueryText.SegFlagPlateBolt())
                            Case Queries.SqlQueryText.TransparentRC()
                                VIEW3Ddata.TransparentRC = dr.Item(Queries.SqlQueryText.TransparentRC())
                            Case Queries.SqlQueryText.TransparentWall()
                                VIEW3Ddata.TransparentWall = dr.Item(Queries.SqlQueryText.TransparentWall())
                            Case Queries.SqlQueryText.TransparentSlab()
                                VIEW3Ddata.TransparentSlab = dr.Item(Queries.SqlQueryText.TransparentSlab())
                            Case Queries.SqlQueryText.RateKui()
                                VIEW3Ddata.RateKui = dr.Item(Queries.SqlQueryText.RateKui())
                            Case Queries.SqlQueryText.RateTekkin()
                                VIEW3Ddata.RateTekkin = dr.Item(Queries.SqlQueryText.RateTekkin())
                            Case Queries.SqlQueryText.XvlApp()
                                VIEW3Ddata.XvlApp = dr.Item(Queries.SqlQueryText.XvlApp())
                            Case Queries.SqlQueryText.XvlCircleDiv()
                                VIEW3Ddata.XvlCircleDiv = dr.Item(Queries.SqlQueryText.XvlCircleDiv())
                            Case Queries.SqlQueryText.FileNameVRML()
                                VIEW3Ddata.FileNameVRML = dr.Item(Queries.SqlQueryText.FileNameVRML())
                            Case Queries.SqlQueryText.FileNameXVL()
                                VIEW3Ddata.FileNameXVL = dr.Item(Queries.SqlQueryText.FileNameXVL())
                            Case Queries.SqlQueryText.FileNameSCviewer()
                                VIEW3Ddata.FileNameSCviewer = dr.Item(Queries.SqlQueryText.FileNameSCviewer())
                            Case Queries.SqlQueryText.FileName3DDXF()
                                VIEW3Ddata.FileName3DDXF = dr.Item(Queries.SqlQueryText.FileName3DDXF())
                        End Select
                    End If  'If .IsDBNull(i) = False Then
                Next i
                tCount = tCount + 1
            Loop

            ' tCount still at 1 means no row passed through the loop. That case is reported as
            ' 10000 even though the count check found records.
            If tCount < 2 Then
                ast = 10000
            End If

            dr.Close()

        Catch ex As SQLite.SQLiteException
            ' SQLite failures report the provider's ErrorCode as the status instead of 10000, and
            ' _lastErrorMessage is not updated on this path.
            ast = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ast = 10000
        Finally
            ' Closing in Finally releases the reader when Read or a field conversion throws. The
            ' IsClosed check avoids a second close after the normal path has already closed it.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If ast <> 0 Then
            ' Within these methods _succeeded is only ever cleared, never set back to true, so it
            ' acts as a sticky failure flag across calls.
            _succeeded = False
        End If

        If Me.AutoAccess = True Then
            Me.Close()
        End If

        Return ast
    End Function

    ''' <summary>
    ''' Creates the 3D view table from 32 concatenated DDL fragments, executed as one command. It
    ''' returns False only if execution throws; the exception is swallowed without touching
    ''' _lastErrorMessage or _succeeded.
    ''' </summary>
    Private Function CreateTable3() As Boolean
        Dim result As Boolean = True
        Dim SQLcom As String
        Dim tw As Integer
        SQLcom = Queries.SqlQueryText.View3DCreateSql01()
        SQLcom += Queries.SqlQueryText.View3DCreateSql02()
        SQLcom += Queries.SqlQueryText.View3DCreateSql03()
        SQLcom += Queries.SqlQueryText.View3DCreateSql04()
        SQLcom += Queries.SqlQueryText.View3DCreateSql05()
        SQLcom += Queries.SqlQueryText.View3DCreateSql06()
        SQLcom += Queries.SqlQueryText.View3DCreateSql07()
        SQLcom += Queries.SqlQueryText.View3DCreateSql08()
        SQLcom += Queries.SqlQueryText.View3DCreateSql09()
        SQLcom += Queries.SqlQueryText.View3DCreateSql10()
        SQLcom += Queries.SqlQueryText.View3DCreateSql11()
        SQLcom += Queries.SqlQueryText.View3DCreateSql12()
        SQLcom += Queries.SqlQueryText.View3DCreateSql13()
        SQLcom += Queries.SqlQueryText.View3DCreateSql14()
        SQLcom += Queries.SqlQueryText.View3DCreateSql15()
        SQLcom += Queries.SqlQueryText.View3DCreateSql16()
        SQLcom += Queries.SqlQueryText.View3DCreateSql17()
        SQLcom += Queries.SqlQueryText.View3DCreateSql18()
        SQLcom += Queries.SqlQueryText.View3DCreateSql19()
        SQLcom += Queries.SqlQueryText.View3DCreateSql20()
        SQLcom += Queries.SqlQueryText.View3DCreateSql21()
        SQLcom += Queries.SqlQueryText.View3DCreateSql22()
        SQLcom += Queries.SqlQueryText.View3DCreateSql23()
        SQLcom += Queries.SqlQueryText.View3DCreateSql24()
        SQLcom += Queries.SqlQueryText.View3DCreateSql25()
        SQLcom += Queries.SqlQueryText.View3DCreateSql26()
        SQLcom += Queries.SqlQueryText.View3DCreateSql27()
        SQLcom += Queries.SqlQueryText.View3DCreateSql28()
        SQLcom += Queries.SqlQueryText.View3DCreateSql29()
        SQLcom += Queries.SqlQueryText.View3DCreateSql30()
        SQLcom += Queries.SqlQueryText.View3DCreateSql31()
        SQLcom += Queries.SqlQueryText.View3DCreateSql32()

        Try
            _command.CommandText = SQLcom

            tw = _command.ExecuteNonQuery()
            ' A negative result from ExecuteNonQuery makes DeleteFrom empty the view table, and
            ' the method still returns True.
            If tw < 0 Then
                DeleteFrom(Queries.SqlQueryText.View3DTableName())
            End If

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Inserts one data-check record built from four flags. The create helper runs before the
    ''' Nothing check, so the table is created even when there is nothing to write. Nothing input
    ''' returns 0 without writing anything.
    ''' </summary>
    Public Function WriteTblDataCheck(TblDataCheckData As FileFormat.DataCheckxStructure) As Integer
        Dim ast As Integer                      '実行ステータス(0で正常終了)
        Dim SQLcom As String

        ast = 0

        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.TableFileName()) = False Then
            DBname = BasicTool.TableFile
        End If

        If Me.AutoAccess = True Then                    'AutoAccess =true
            Me.Open()
        End If

        ' The helper's Boolean result is not inspected here, so a create failure only shows up if
        ' the insert below then fails.
        CreateDataCheckTable2()

        If TblDataCheckData Is Nothing Then
            If Me.AutoAccess = True Then
                Me.Close()
            End If
            Return ast
        End If

        SQLcom = Queries.SqlQueryText.DataCheckWriteSql01()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql02()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql03()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql04()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql05()
        ' ValuesSqlPart sits between fragments 05 and 06, joining the column-list part of the
        ' insert to the part that carries the four parameter names bound below.
        SQLcom += Queries.SqlQueryText.ValuesSqlPart()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql06()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql07()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql08()
        SQLcom += Queries.SqlQueryText.DataCheckWriteSql09()


        Try
            ' Clearing first matters because _command is shared, so parameters bound by an earlier
            ' call would otherwise remain on the command.
            _command.Parameters.Clear()                                           'パラメータは初期化し設定する
            ' Each flag is bound as DbType.Int16, so its value must fit in the Int16 range when
            ' the provider converts it.
            _command.Parameters.Add(Queries.SqlQueryText.DataCheck_CheckExportParam(), DbType.Int16).Value = TblDataCheckData.CheckExport
            _command.Parameters.Add(Queries.SqlQueryText.DataCheck_Check3DParam(), DbType.Int16).Value = TblDataCheckData.Check3D
            _command.Parameters.Add(Queries.SqlQueryText.DataCheck_CheckDrawParam(), DbType.Int16).Value = TblDataCheckData.CheckDraw
            _command.Parameters.Add(Queries.SqlQueryText.DataCheck_CheckEstmParam(), DbType.Int16).Value = TblDataCheckData.CheckEstm
            _command.CommandText = SQLcom                                        '文の設定

            ' ExecuteNonQuery returns the affected row count. For example, one inserted row gives
            ' 1, which is mapped to the success status 0. A count of 0 also stays 0.
            ast = _command.ExecuteNonQuery()                      'ＤＢへの書き込み
            If ast > 0 Then
                ast = 0
            End If

        Catch ex As SQLite.SQLiteException
            ast = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ast = 10000
        End Try

        If ast <> 0 Then
            _succeeded = False
        End If

        If Me.AutoAccess = True Then                'AutoAccess =true
            Me.Close()
        End If

        Return ast
    End Function

    ''' <summary>
    ''' Reads the data-check flags. Unlike ReadTblView3D, the output is replaced with a new
    ''' structure before anything else, so the caller always gets a fresh object back, even when the
    ''' table is empty or the read fails.
    ''' </summary>
    Public Function ReadTblDataCheck(ByRef TblDataCheckData As FileFormat.DataCheckxStructure) As Integer
        Dim i As Integer
        Dim ast As Integer                      '実行ステータス(0で正常終了)
        Dim SQLcom As String

        ast = 0
        TblDataCheckData = New FileFormat.DataCheckxStructure

        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.TableFileName()) = False Then
            DBname = BasicTool.TableFile
        End If

        If Me.AutoAccess = True Then                        'AutoAccess =true
            Me.Open()
        End If

        ' The count decides the early return below. After that, readnum is reused as the row
        ' counter.
        Dim readnum As Integer = GetRecordNumber(Queries.SqlQueryText.DataCheckTableName(), "")

        If readnum < 1 Then
            If Me.AutoAccess = True Then                    'AutoAccess =true
                Me.Close()
            End If
            ' This is the same early return as the view read: False becomes 0, so an empty table
            ' reads as success with all-default flags.
            Return False
        End If

        SQLcom = Queries.SqlQueryText.DataCheckSelectSql()                  'TblDataCheckデータをＤＢから取得

        Dim dr As SQLiteDataReader = Nothing 'データリーダー

        Try

            _command.CommandText = SQLcom
            dr = _command.ExecuteReader
            ' Starting at 1 means readnum is 2 once a row has been processed, and the check after
            ' the loop depends on that.
            readnum = 1
            Do
                dr.Read()
                If dr.HasRows = False Then
                    Exit Do
                End If

                For i = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) = False Then
                        Dim dbn As String
                        dbn = dr.GetName(i)


                        ' Only the four flag columns are copied, matched by column name. NULL
                        ' columns leave the new structure's defaults in place.
                        Select Case dbn
                            Case Queries.SqlQueryText.DataCheck_CheckExport()
                                TblDataCheckData.CheckExport = dr.Item(Queries.SqlQueryText.DataCheck_CheckExport())
                            Case Queries.SqlQueryText.DataCheck_Check3D()
                                TblDataCheckData.Check3D = dr.Item(Queries.SqlQueryText.DataCheck_Check3D())
                            Case Queries.SqlQueryText.DataCheck_CheckDraw()
                                TblDataCheckData.CheckDraw = dr.Item(Queries.SqlQueryText.DataCheck_CheckDraw())
                            Case Queries.SqlQueryText.DataCheck_CheckEstm()
                                TblDataCheckData.CheckEstm = dr.Item(Queries.SqlQueryText.DataCheck_CheckEstm())
                        End Select
                    End If  'If .IsDBNull(i) = False Then
                Next i
                readnum = readnum + 1
            Loop

            ' A readnum of 1 means the loop processed no row, which gives status 10000.
            If readnum < 2 Then
                ast = 10000
            End If

            dr.Close()

        Catch ex As SQLite.SQLiteException
            ' As in the view read, the SQLite ErrorCode becomes the status, and only the generic
            ' catch records a message.
            ast = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ast = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If ast <> 0 Then
            _succeeded = False
        End If

        If Me.AutoAccess = True Then                    'AutoAccess =true
            Me.Close()
        End If

        Return ast
    End Function

    ''' <summary>
    ''' Builds the data-check table DDL from five fragments, and each write calls it before
    ''' inserting. It returns False only when execution throws; the error itself is discarded.
    ''' </summary>
    Private Function CreateDataCheckTable2() As Boolean
        Dim result As Boolean = True
        Dim SQLcom As String
        Dim tw As Integer
        SQLcom = Queries.SqlQueryText.DataCheckCreateSql1()
        SQLcom += Queries.SqlQueryText.DataCheckCreateSql2()
        SQLcom += Queries.SqlQueryText.DataCheckCreateSql3()
        SQLcom += Queries.SqlQueryText.DataCheckCreateSql4()
        SQLcom += Queries.SqlQueryText.DataCheckCreateSql5()

        Try
            _command.CommandText = SQLcom

            tw = _command.ExecuteNonQuery()
            ' A negative result from ExecuteNonQuery makes DeleteFrom empty the data-check table
            ' before the method returns True.
            If tw < 0 Then
                DeleteFrom(Queries.SqlQueryText.DataCheckTableName())
            End If

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
End Class
