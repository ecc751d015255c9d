' Loads every drawing element linked to one PROP ID from five SQLite tables (lines, circles,
' texts, sunpo and seko tag blocks) into one output structure, then fills each seko tag block's
' items through ReadFuseJikuPropTagItems. Each table is read in its own Try block through the
' shared _command field and a single reader variable, so an error in one table does not stop the
' later tables from being read. Error codes from every step are merged into one return value with
' Or. If that value is nonzero at the end, the output is replaced by an empty structure and
' _succeeded is cleared, so the caller gets either all of the data or none of it.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' JIKU連結PROPデータ取得
    ''' </summary>
    ''' <param name="PropID">[IN]PROP-ID</param>
    ''' <param name="DrawData">[OUT]連結JIKU(複数)</param>
    Public Function ReadFuseJikuPropDrawData(ByVal PropID As Integer, ByRef DrawData As FileFormat.FuseJikuPropDrawDataxStructure) As Integer

        ' Holds the error bits from all five table reads and from every tag item read; it stays 0
        ' only when none of them reported a failure. Because codes are merged with Or, a nonzero
        ' result shows that something failed but not which table, and two different codes can
        ' blend their bits.
        Dim intRet As Integer = 0
        Dim strSQL As String
        ' One reader variable serves all five reads; each Finally block closes it before the next
        ' ExecuteReader assigns a new reader.
        Dim adoRs As SQLiteDataReader = Nothing

        ' DrawData is ByRef and is replaced before any reading, so items from whatever the caller
        ' passed in never carry over; every later block appends to this new instance.
        DrawData = New FileFormat.FuseJikuPropDrawDataxStructure
        Try
            ' Line segments come first; the same select-and-map pattern repeats below for circles,
            ' texts, sunpo and seko tag blocks.
            Dim tablename2 As String = Queries.SqlQueryText.FuseJikuPropLineTable
            ' レコードの選択コマンドを作成
            strSQL = Queries.SqlQueryText.SelectAllFrom & tablename2
            ' The query is built by joining constant fragments and the ID as text, for example
            ' table name, then the WherePropIdEquals fragment, then "12" for PropID 12; PropID is
            ' an Integer, so the appended part is always a plain number.
            strSQL = strSQL & Queries.SqlQueryText.WherePropIdEquals & CStr(PropID)
            ' _command is class-level state, and each block overwrites its CommandText, so the
            ' order of the five blocks matters only in that each one must set its own text before
            ' executing.
            _command.CommandText = strSQL

            ' テーブルを選択して、リーダーオブジェクトを取得する
            adoRs = _command.ExecuteReader()

            ' Each pass turns the current row into one new item and appends it to the matching
            ' list in DrawData.
            Do
                adoRs.Read()
                If adoRs.HasRows = False Then
                    Exit Do
                End If

                Dim LineItem As New FileFormat.FuseJikuPropLinexStructure

                Dim ColCnt As Integer
                ' Columns are matched by name, not by position, so column order in the table does
                ' not matter and columns without a matching Case are ignored. A NULL column is
                ' skipped and leaves the field at the value the new item was created with.
                For ColCnt = 0 To adoRs.FieldCount - 1
                    If adoRs.IsDBNull(ColCnt) = True Then
                        Continue For
                    End If
                    '項目名で分岐
                    Select Case adoRs.GetName(ColCnt)
                        Case Queries.SqlQueryText.ColLayerId
                            ' CInt rounds half to even if the column holds a fractional number,
                            ' for example 2.5 becomes 2 and 3.5 becomes 4; a text value that
                            ' cannot be converted raises an exception that ends this table's read.
                            LineItem.LayerID = CInt(adoRs(Queries.SqlQueryText.ColLayerId))
                        Case Queries.SqlQueryText.ColLineNo
                            LineItem.LineNo = CInt(adoRs(Queries.SqlQueryText.ColLineNo))
                        Case Queries.SqlQueryText.ColLineWidth
                            LineItem.LineWidth = CInt(adoRs(Queries.SqlQueryText.ColLineWidth))
                        Case Queries.SqlQueryText.ColX1
                            ' Coordinates and scale are converted with CDbl, so fractional values
                            ' are kept as read.
                            LineItem.X1 = CDbl(adoRs(Queries.SqlQueryText.ColX1))
                        Case Queries.SqlQueryText.ColY1
                            LineItem.Y1 = CDbl(adoRs(Queries.SqlQueryText.ColY1))
                        Case Queries.SqlQueryText.ColX2
                            LineItem.X2 = CDbl(adoRs(Queries.SqlQueryText.ColX2))
                        Case Queries.SqlQueryText.ColY2
                            LineItem.Y2 = CDbl(adoRs(Queries.SqlQueryText.ColY2))
                        Case Queries.SqlQueryText.ColScale
                            LineItem.Scale = CDbl(adoRs(Queries.SqlQueryText.ColScale))
                        Case Queries.SqlQueryText.ColTagId
                            LineItem.TagID = CInt(adoRs(Queries.SqlQueryText.ColTagId))
                    End Select
                Next
                ' The item is appended only after all of its columns have been examined, so each
                ' row yields exactly one list entry.
                DrawData.LineItem.Add(LineItem)
            Loop
            ' The reader is closed here on the normal path; the Finally block closes it only when
            ' an exception left it open, and the IsClosed check keeps it from being closed twice.
            adoRs.Close()
        Catch ex As SQLiteException
            ' A SQLite error merges its code into the result and execution moves on to the next
            ' table; unlike the general handler below, no message is stored.
            intRet = intRet Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Any other error, such as a failed conversion, stores its message and merges 10000
            ' into the result. A later failure overwrites _lastErrorMessage, so only the last
            ' message survives.
            intRet = intRet Or 10000
        Finally
            If adoRs IsNot Nothing AndAlso Not adoRs.IsClosed Then
                adoRs.Close()
            End If
        End Try


        Try
            ' Circle records add a type, a center, a radius and start and end angles to the shared
            ' layer, line and scale fields.
            Dim tablename2 As String = Queries.SqlQueryText.FuseJikuPropCircleTable
            ' レコードの選択コマンドを作成
            strSQL = Queries.SqlQueryText.SelectAllFrom & tablename2
            strSQL = strSQL & Queries.SqlQueryText.WherePropIdEquals & CStr(PropID)
            _command.CommandText = strSQL

            ' テーブルを選択して、リーダーオブジェクトを取得する
            adoRs = _command.ExecuteReader()

            Do
                adoRs.Read()
                If adoRs.HasRows = False Then
                    Exit Do
                End If

                Dim CircleItem As New FileFormat.FuseJikuPropCirclexStructure

                Dim ColCnt As Integer
                For ColCnt = 0 To adoRs.FieldCount - 1
                    If adoRs.IsDBNull(ColCnt) = True Then
                        Continue For
                    End If
                    '項目名で分岐
                    Select Case adoRs.GetName(ColCnt)
                        Case Queries.SqlQueryText.ColLayerId
                            CircleItem.LayerID = CInt(adoRs(Queries.SqlQueryText.ColLayerId))
                        Case Queries.SqlQueryText.ColLineNo
                            CircleItem.LineNo = CInt(adoRs(Queries.SqlQueryText.ColLineNo))
                        Case Queries.SqlQueryText.ColLineWidth
                            CircleItem.LineWidth = CInt(adoRs(Queries.SqlQueryText.ColLineWidth))
                        Case Queries.SqlQueryText.ColCircleType
                            ' CircleType is read as an integer, while the center, radius and both
                            ' angles below are read as doubles.
                            CircleItem.CircleType = CInt(adoRs(Queries.SqlQueryText.ColCircleType))
                        Case Queries.SqlQueryText.ColCx
                            CircleItem.Cx = CDbl(adoRs(Queries.SqlQueryText.ColCx))
                        Case Queries.SqlQueryText.ColCy
                            CircleItem.Cy = CDbl(adoRs(Queries.SqlQueryText.ColCy))
                        Case Queries.SqlQueryText.ColRadius
                            CircleItem.Radius = CDbl(adoRs(Queries.SqlQueryText.ColRadius))
                        Case Queries.SqlQueryText.ColAngleS
                            CircleItem.AngleS = CDbl(adoRs(Queries.SqlQueryText.ColAngleS))
                        Case Queries.SqlQueryText.ColAngleE
                            CircleItem.AngleE = CDbl(adoRs(Queries.SqlQueryText.ColAngleE))
                        Case Queries.SqlQueryText.ColScale
                            CircleItem.Scale = CDbl(adoRs(Queries.SqlQueryText.ColScale))
                        Case Queries.SqlQueryText.ColTagId
                            CircleItem.TagID = CInt(adoRs(Queries.SqlQueryText.ColTagId))

                    End Select
                Next
                DrawData.CircleItem.Add(CircleItem)
            Loop
            adoRs.Close()
        Catch ex As SQLiteException
            intRet = intRet Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            intRet = intRet Or 10000
        Finally
            If adoRs IsNot Nothing AndAlso Not adoRs.IsClosed Then
                adoRs.Close()
            End If
        End Try

        Try
            ' Text records carry a position, an angle, a character height and the string itself.
            Dim tablename2 As String = Queries.SqlQueryText.FuseJikuPropTextTable
            ' レコードの選択コマンドを作成
            strSQL = Queries.SqlQueryText.SelectAllFrom & tablename2
            strSQL = strSQL & Queries.SqlQueryText.WherePropIdEquals & CStr(PropID)
            _command.CommandText = strSQL

            ' テーブルを選択して、リーダーオブジェクトを取得する
            adoRs = _command.ExecuteReader()

            Do
                adoRs.Read()
                If adoRs.HasRows = False Then
                    Exit Do
                End If

                Dim TextItem As New FileFormat.FuseJikuPropTextxStructure

                Dim ColCnt As Integer
                For ColCnt = 0 To adoRs.FieldCount - 1
                    If adoRs.IsDBNull(ColCnt) = True Then
                        Continue For
                    End If
                    '項目名で分岐
                    Select Case adoRs.GetName(ColCnt)
                        Case Queries.SqlQueryText.ColLayerId
                            TextItem.LayerID = CInt(adoRs(Queries.SqlQueryText.ColLayerId))
                        Case Queries.SqlQueryText.ColPos
                            TextItem.Pos = CInt(adoRs(Queries.SqlQueryText.ColPos))
                        Case Queries.SqlQueryText.ColPx
                            TextItem.Px = CDbl(adoRs(Queries.SqlQueryText.ColPx))
                        Case Queries.SqlQueryText.ColPy
                            TextItem.Py = CDbl(adoRs(Queries.SqlQueryText.ColPy))
                        Case Queries.SqlQueryText.ColDeg  '角度
                            TextItem.Deg = CDbl(adoRs(Queries.SqlQueryText.ColDeg))
                        Case Queries.SqlQueryText.ColMojiHeight  '文字高さ
                            TextItem.MojiHeight = CDbl(adoRs(Queries.SqlQueryText.ColMojiHeight))
                        Case Queries.SqlQueryText.ColTxt  '文字列
                            ' The string column is converted with CStr; if it is NULL the skip
                            ' above leaves Txt as the new item holds it.
                            TextItem.Txt = CStr(adoRs(Queries.SqlQueryText.ColTxt))

                        Case Queries.SqlQueryText.ColScale
                            TextItem.Scale = CDbl(adoRs(Queries.SqlQueryText.ColScale))
                        Case Queries.SqlQueryText.ColTagId
                            TextItem.TagID = CInt(adoRs(Queries.SqlQueryText.ColTagId))
                    End Select
                Next
                DrawData.TextItem.Add(TextItem)
            Loop
            adoRs.Close()
        Catch ex As SQLiteException
            intRet = intRet Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            intRet = intRet Or 10000
        Finally
            If adoRs IsNot Nothing AndAlso Not adoRs.IsClosed Then
                adoRs.Close()
            End If
        End Try

        Try
            ' The sunpo table uses separate line and text layer IDs instead of a single LayerId,
            ' and it has no TagId case, so a TagId column in this table would be ignored.
            Dim tablename2 As String = Queries.SqlQueryText.FuseJikuPropSunpoTable
            ' レコードの選択コマンドを作成
            strSQL = Queries.SqlQueryText.SelectAllFrom & tablename2
            strSQL = strSQL & Queries.SqlQueryText.WherePropIdEquals & CStr(PropID)
            _command.CommandText = strSQL

            ' テーブルを選択して、リーダーオブジェクトを取得する
            adoRs = _command.ExecuteReader()

            Do
                adoRs.Read()
                If adoRs.HasRows = False Then
                    Exit Do
                End If

                Dim SunpoItem As New FileFormat.FuseJikuPropSunpoxStructure

                Dim ColCnt As Integer
                For ColCnt = 0 To adoRs.FieldCount - 1
                    If adoRs.IsDBNull(ColCnt) = True Then
                        Continue For
                    End If
                    '項目名で分岐
                    Select Case adoRs.GetName(ColCnt)
                        Case Queries.SqlQueryText.ColLineLayerId
                            SunpoItem.LineLayerID = CInt(adoRs(Queries.SqlQueryText.ColLineLayerId))
                        Case Queries.SqlQueryText.ColMojiLayerId
                            SunpoItem.MojiLayerID = CInt(adoRs(Queries.SqlQueryText.ColMojiLayerId))
                        Case Queries.SqlQueryText.ColLineNo
                            SunpoItem.LineNo = CInt(adoRs(Queries.SqlQueryText.ColLineNo))
                        Case Queries.SqlQueryText.ColLineWidth
                            SunpoItem.LineWidth = CInt(adoRs(Queries.SqlQueryText.ColLineWidth))
                        Case Queries.SqlQueryText.ColX1
                            SunpoItem.X1 = CDbl(adoRs(Queries.SqlQueryText.ColX1))
                        Case Queries.SqlQueryText.ColY1
                            SunpoItem.Y1 = CDbl(adoRs(Queries.SqlQueryText.ColY1))
                        Case Queries.SqlQueryText.ColX2
                            SunpoItem.X2 = CDbl(adoRs(Queries.SqlQueryText.ColX2))
                        Case Queries.SqlQueryText.ColY2
                            SunpoItem.Y2 = CDbl(adoRs(Queries.SqlQueryText.ColY2))
                        Case Queries.SqlQueryText.ColAssistSFlag
                            ' The start and end assist values each come as a flag read as an
                            ' integer and a point read as two doubles, mapped one column at a time
                            ' like the rest.
                            SunpoItem.AssistSflag = CInt(adoRs(Queries.SqlQueryText.ColAssistSFlag))
                        Case Queries.SqlQueryText.ColAssistSX
                            SunpoItem.AssistSx = CDbl(adoRs(Queries.SqlQueryText.ColAssistSX))
                        Case Queries.SqlQueryText.ColAssistSY
                            SunpoItem.AssistSy = CDbl(adoRs(Queries.SqlQueryText.ColAssistSY))
                        Case Queries.SqlQueryText.ColAssistEFlag
                            SunpoItem.AssistEflag = CInt(adoRs(Queries.SqlQueryText.ColAssistEFlag))
                        Case Queries.SqlQueryText.ColAssistEX
                            SunpoItem.AssistEx = CDbl(adoRs(Queries.SqlQueryText.ColAssistEX))
                        Case Queries.SqlQueryText.ColAssistEY
                            SunpoItem.AssistEy = CDbl(adoRs(Queries.SqlQueryText.ColAssistEY))
                        Case Queries.SqlQueryText.ColPos
                            SunpoItem.Pos = CInt(adoRs(Queries.SqlQueryText.ColPos))
                        Case Queries.SqlQueryText.ColOffset
                            SunpoItem.Offset = CDbl(adoRs(Queries.SqlQueryText.ColOffset))
                        Case Queries.SqlQueryText.ColMojiHeight  '文字高さ
                            SunpoItem.MojiHeight = CDbl(adoRs(Queries.SqlQueryText.ColMojiHeight))
                        Case Queries.SqlQueryText.ColTxt  '文字列
                            SunpoItem.Txt = CStr(adoRs(Queries.SqlQueryText.ColTxt))

                        Case Queries.SqlQueryText.ColScale
                            SunpoItem.Scale = CDbl(adoRs(Queries.SqlQueryText.ColScale))

                    End Select
                Next
                DrawData.SunpoItem.Add(SunpoItem)
            Loop
            adoRs.Close()
        Catch ex As SQLiteException
            intRet = intRet Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            intRet = intRet Or 10000
        Finally
            If adoRs IsNot Nothing AndAlso Not adoRs.IsClosed Then
                adoRs.Close()
            End If
        End Try

        Try
            ' Seko tag block rows also hold start and end record numbers for lines, circles and
            ' texts, read below as plain integers.
            Dim tablename2 As String = Queries.SqlQueryText.FuseJikuPropSekoTagTable
            ' レコードの選択コマンドを作成
            strSQL = Queries.SqlQueryText.SelectAllFrom & tablename2
            strSQL = strSQL & Queries.SqlQueryText.WherePropIdEquals & CStr(PropID)
            _command.CommandText = strSQL

            ' テーブルを選択して、リーダーオブジェクトを取得する
            adoRs = _command.ExecuteReader()

            Do
                adoRs.Read()
                If adoRs.HasRows = False Then
                    Exit Do
                End If

                Dim SekoTagBlockItem As New FileFormat.FuseJikuPropSekoTagxStructure

                Dim ColCnt As Integer
                For ColCnt = 0 To adoRs.FieldCount - 1
                    If adoRs.IsDBNull(ColCnt) = True Then
                        Continue For
                    End If
                    '項目名で分岐
                    Select Case adoRs.GetName(ColCnt)
                        Case Queries.SqlQueryText.ColLayerId
                            SekoTagBlockItem.LayerID = CInt(adoRs(Queries.SqlQueryText.ColLayerId))
                        Case Queries.SqlQueryText.ColPos
                            SekoTagBlockItem.Pos = CInt(adoRs(Queries.SqlQueryText.ColPos))
                        Case Queries.SqlQueryText.ColX
                            SekoTagBlockItem.X = CDbl(adoRs(Queries.SqlQueryText.ColX))
                        Case Queries.SqlQueryText.ColY
                            SekoTagBlockItem.Y = CDbl(adoRs(Queries.SqlQueryText.ColY))
                        Case Queries.SqlQueryText.ColVecX
                            SekoTagBlockItem.VecX = CDbl(adoRs(Queries.SqlQueryText.ColVecX))
                        Case Queries.SqlQueryText.ColVecY
                            SekoTagBlockItem.VecY = CDbl(adoRs(Queries.SqlQueryText.ColVecY))
                        Case Queries.SqlQueryText.ColItemNum
                            ' ItemNum is stored as read here, but the loop after this table passes
                            ' each block's list position plus one instead of this value.
                            SekoTagBlockItem.ItemNum = CInt(adoRs(Queries.SqlQueryText.ColItemNum))
                        Case Queries.SqlQueryText.ColRecLineS
                            SekoTagBlockItem.RecLineS = CInt(adoRs(Queries.SqlQueryText.ColRecLineS))
                        Case Queries.SqlQueryText.ColRecLineE
                            SekoTagBlockItem.RecLineE = CInt(adoRs(Queries.SqlQueryText.ColRecLineE))
                        Case Queries.SqlQueryText.ColRecCircleS
                            SekoTagBlockItem.RecCircleS = CInt(adoRs(Queries.SqlQueryText.ColRecCircleS))
                        Case Queries.SqlQueryText.ColRecCircleE
                            SekoTagBlockItem.RecCircleE = CInt(adoRs(Queries.SqlQueryText.ColRecCircleE))
                        Case Queries.SqlQueryText.ColRecTextS
                            SekoTagBlockItem.RecTextS = CInt(adoRs(Queries.SqlQueryText.ColRecTextS))
                        Case Queries.SqlQueryText.ColRecTextE
                            SekoTagBlockItem.RecTextE = CInt(adoRs(Queries.SqlQueryText.ColRecTextE))
                        Case Queries.SqlQueryText.ColScale
                            SekoTagBlockItem.Scale = CDbl(adoRs(Queries.SqlQueryText.ColScale))

                    End Select
                Next
                DrawData.SekoTagBlock.Add(SekoTagBlockItem)
            Loop
            ' The reader is closed before the per-block loop, so no reader from this table remains
            ' open while ReadFuseJikuPropTagItems runs.
            adoRs.Close()

            ' Blocks are numbered by their order in the list, starting at 1: the third block read
            ' gets ItemNum 3 whatever its own ItemNum column holds.
            For i As Integer = 0 To DrawData.SekoTagBlock.Count - 1
                Dim ItemNum As Integer = i + 1
                ' Each call's return code is merged into the result, and the loop continues after
                ' a nonzero code. If a call throws instead, the remaining blocks are skipped and
                ' the Catch below handles the exception.
                intRet = intRet Or ReadFuseJikuPropTagItems(PropID, ItemNum, DrawData.SekoTagBlock(i))
            Next
        Catch ex As SQLiteException
            intRet = intRet Or ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            intRet = intRet Or 10000
        Finally
            If adoRs IsNot Nothing AndAlso Not adoRs.IsClosed Then
                adoRs.Close()
            End If
        End Try

        ' Any nonzero bit from any table or tag item discards all of the data read so far, so the
        ' caller never receives partial lists. _succeeded is only ever set to False here.
        If intRet <> 0 Then
            DrawData = New FileFormat.FuseJikuPropDrawDataxStructure
            _succeeded = False
        End If

        ' Returns 0 on full success; otherwise SQLite error codes, the value 10000, or codes from
        ' ReadFuseJikuPropTagItems, combined with Or.
        Return intRet
    End Function


End Class
