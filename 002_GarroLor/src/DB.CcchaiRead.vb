' Reads rows of the CCCHAI table from SQLite into an array of FileFormat.CCCHAIxStructure, as part
' of the partial DB class. ReadCCCHAI opens the connection when AutoAccess is set and sizes a
' 1-based array from GetRecordNumber. It runs the supplied SQL through the shared _command and
' maps each non-null column by name onto a field of the structure. Status comes back as the return
' code and through the shared _succeeded and _lastErrorMessage fields, and the connection is
' closed again under AutoAccess.
Imports System.Data.SQLite
Imports Queries

Partial Public Class DB


  ''' <summary>
  ''' whereinfo is run verbatim as the whole command text, so callers pass a complete SELECT, not
  ''' just a WHERE clause. The result is 0 on success or on an empty table, the SQLiteException's
  ''' ErrorCode on a provider failure, and 10000 when no row is read or any other exception occurs.
  ''' Results start at index 1 and index 0 is left unused.
  ''' </summary>
  Public Function ReadCCCHAI(ByRef rdata() As FileFormat.CCCHAIxStructure, Optional whereinfo As String = "SELECT * FROM CCCHAI") As Integer
    Dim err As Integer = 0
    Dim rc As Integer
    Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
    Dim sqlstr As String
    ' Resets the caller's array, so the early return below leaves a single empty slot rather than
    ' the caller's previous data.
    ReDim rdata(0)

    ' Under AutoAccess each call opens and closes the connection itself; otherwise the connection
    ' and _command must already be usable.
    If AutoAccess = True Then Open()
    ' The count comes from GetRecordNumber for ColumnNames.四角クリアランス and does not depend on
    ' whereinfo, so the array is sized for that count even when the query filters rows.
    Dim RecN As Integer = GetRecordNumber(ColumnNames.四角クリアランス, "") 'レコード本数
    ' With no records the query is never run and 0 is returned, after closing to balance the Open
    ' above.
    If RecN < 1 Then
      If AutoAccess = True Then Close()
      Return 0
    End If


    Dim loopI As Integer

    ' An upper bound of RecN gives RecN+1 slots, and every slot from 1 to RecN gets a new
    ' structure, so fields the query never sets keep their constructor defaults.
    ReDim rdata(RecN)
    For loopI = 1 To RecN
      rdata(loopI) = New FileFormat.CCCHAIxStructure
    Next

    sqlstr = whereinfo

    Try
      _command.CommandText = sqlstr
      reader = _command.ExecuteReader()

      ' The row counter starts at 1 to match the 1-based layout, and each row read fills
      ' rdata(loopI).
      loopI = 1
      Do
        reader.Read()
        If reader.HasRows = False Then
          Exit Do
        End If

        '**********************
        For rc = 0 To reader.FieldCount - 1
          ' A NULL column is skipped, leaving that field at its default from the constructor.
          If reader.IsDBNull(rc) = True Then Continue For
          ' Matching by column name rather than by position means the column order in the query
          ' does not matter, and unlisted columns fall through to Case Else.
          Select Case reader.GetName(rc) '列名に応じて処理する
 
            Case ColumnNames.ＧＩＤ
              rdata(loopI).GID = reader(ColumnNames.ＧＩＤ)

            Case ColumnNames.始点節点ID
              rdata(loopI).TNodeID = reader(ColumnNames.始点節点ID)
            Case ColumnNames.終点節点ID
              rdata(loopI).BNodeID = reader(ColumnNames.終点節点ID)

            Case ColumnNames.符号
              rdata(loopI).Fugo = reader(ColumnNames.符号)
            Case ColumnNames.クリアランス開き角度
              rdata(loopI).AngleRC = reader(ColumnNames.クリアランス開き角度)
            Case ColumnNames.オフセット始点Ｘ
              rdata(loopI).OffsetRC.TX = reader(ColumnNames.オフセット始点Ｘ)
              ' Offset start X also sets YoriRC.Fx to AxAngleDirect.BX and copies the value into
              ' YoriRC.TX. The same pattern repeats for start Y and end X/Y, so YoriRC mirrors
              ' OffsetRC in X and Y.
              rdata(loopI).YoriRC.Fx = FileFormat.AxAngleDirect.BX
              rdata(loopI).YoriRC.TX = rdata(loopI).OffsetRC.TX
            Case ColumnNames.オフセット始点Ｙ
              rdata(loopI).OffsetRC.TY = reader(ColumnNames.オフセット始点Ｙ)
              rdata(loopI).YoriRC.Fy = FileFormat.AxAngleDirect.BX
              rdata(loopI).YoriRC.TY = rdata(loopI).OffsetRC.TY
            Case ColumnNames.オフセット始点Ｚ
              ' Z offsets are stored only in OffsetRC; no YoriRC field is set for them.
              rdata(loopI).OffsetRC.TZ = reader(ColumnNames.オフセット始点Ｚ)
            Case ColumnNames.オフセット終点Ｘ
              rdata(loopI).OffsetRC.BX = reader(ColumnNames.オフセット終点Ｘ)
              rdata(loopI).YoriRC.Fx = FileFormat.AxAngleDirect.BX
              rdata(loopI).YoriRC.BX = rdata(loopI).OffsetRC.BX
            Case ColumnNames.オフセット終点Ｙ
              rdata(loopI).OffsetRC.BY = reader(ColumnNames.オフセット終点Ｙ)
              rdata(loopI).YoriRC.Fy = FileFormat.AxAngleDirect.BX
              rdata(loopI).YoriRC.BY = rdata(loopI).OffsetRC.BY
            Case ColumnNames.オフセット終点Ｚ
              rdata(loopI).OffsetRC.BZ = reader(ColumnNames.オフセット終点Ｚ)

            Case ColumnNames.先端Ｌ幅
              rdata(loopI).Fks.LW = reader(ColumnNames.先端Ｌ幅)
            Case ColumnNames.先端Ｄ幅
              rdata(loopI).Fks.DW = reader(ColumnNames.先端Ｄ幅)
            Case ColumnNames.先端Ｒ幅
              rdata(loopI).Fks.RW = reader(ColumnNames.先端Ｒ幅)
            Case ColumnNames.先端ｕ幅
              rdata(loopI).Fks.UW = reader(ColumnNames.先端ｕ幅)
            Case ColumnNames.先端Ｍ幅
              rdata(loopI).Fks.MW = reader(ColumnNames.先端Ｍ幅)
            Case ColumnNames.先端Ｍ１記号
              ' TekM1 to TekM3, TekS1 and TekS2 each take one KEI, one NUM and one LENG column.
              rdata(loopI).Fks.TekM1.KEI = reader(ColumnNames.先端Ｍ１記号)
            Case ColumnNames.先端Ｍ１本数
              rdata(loopI).Fks.TekM1.NUM = reader(ColumnNames.先端Ｍ１本数)
            Case ColumnNames.先端Ｍ１長さ
              rdata(loopI).Fks.TekM1.LENG = reader(ColumnNames.先端Ｍ１長さ)
            Case ColumnNames.先端Ｍ２記号
              rdata(loopI).Fks.TekM2.KEI = reader(ColumnNames.先端Ｍ２記号)
            Case ColumnNames.先端Ｍ２本数
              rdata(loopI).Fks.TekM2.NUM = reader(ColumnNames.先端Ｍ２本数)
            Case ColumnNames.先端Ｍ２長さ
              rdata(loopI).Fks.TekM2.LENG = reader(ColumnNames.先端Ｍ２長さ)
            Case ColumnNames.先端Ｍ３記号
              rdata(loopI).Fks.TekM3.KEI = reader(ColumnNames.先端Ｍ３記号)
            Case ColumnNames.先端Ｍ３本数
              rdata(loopI).Fks.TekM3.NUM = reader(ColumnNames.先端Ｍ３本数)
            Case ColumnNames.先端Ｍ３長さ
              rdata(loopI).Fks.TekM3.LENG = reader(ColumnNames.先端Ｍ３長さ)
            Case ColumnNames.先端Ｓ１記号
              rdata(loopI).Fks.TekS1.KEI = reader(ColumnNames.先端Ｓ１記号)
            Case ColumnNames.先端Ｓ１本数
              rdata(loopI).Fks.TekS1.NUM = reader(ColumnNames.先端Ｓ１本数)
            Case ColumnNames.先端Ｓ１長さ
              rdata(loopI).Fks.TekS1.LENG = reader(ColumnNames.先端Ｓ１長さ)
            Case ColumnNames.先端Ｓ２記号
              rdata(loopI).Fks.TekS2.KEI = reader(ColumnNames.先端Ｓ２記号)
            Case ColumnNames.先端Ｓ２本数
              rdata(loopI).Fks.TekS2.NUM = reader(ColumnNames.先端Ｓ２本数)
            Case ColumnNames.先端Ｓ２長さ
              rdata(loopI).Fks.TekS2.LENG = reader(ColumnNames.先端Ｓ２長さ)

            Case ColumnNames.台付Ｌ幅
              rdata(loopI).Kbr.L = reader(ColumnNames.台付Ｌ幅)
            Case ColumnNames.台付Ｄ幅
              rdata(loopI).Kbr.D = reader(ColumnNames.台付Ｄ幅)
            Case ColumnNames.台付Ｒ幅
              rdata(loopI).Kbr.R = reader(ColumnNames.台付Ｒ幅)
            Case ColumnNames.台付Ｕ幅
              rdata(loopI).Kbr.U = reader(ColumnNames.台付Ｕ幅)
            Case ColumnNames.台付Ｍ幅
              rdata(loopI).Kbr.M = reader(ColumnNames.台付Ｍ幅)

            Case ColumnNames.着色グラフィック記号上段
              ' Teichaku.Top and Teichaku.Btm are filled from parallel sets of ten columns each,
              ' the 上段 names going to Top and the 下段 names going to Btm.
              rdata(loopI).Teichaku.Top.KEI = reader(ColumnNames.着色グラフィック記号上段)
            Case ColumnNames.着色グラフィック円上段
              rdata(loopI).Teichaku.Top.EN = reader(ColumnNames.着色グラフィック円上段)
            Case ColumnNames.着色グラフィック上上段
              rdata(loopI).Teichaku.Top.U1 = reader(ColumnNames.着色グラフィック上上段)
            Case ColumnNames.着色グラフィック下上段
              rdata(loopI).Teichaku.Top.U2 = reader(ColumnNames.着色グラフィック下上段)
            Case ColumnNames.着色グラフィックＬ上段
              rdata(loopI).Teichaku.Top.D1 = reader(ColumnNames.着色グラフィックＬ上段)
            Case ColumnNames.着色グラフィックＲ上段
              rdata(loopI).Teichaku.Top.D2 = reader(ColumnNames.着色グラフィックＲ上段)
            Case ColumnNames.着色グラフィック左上段
              rdata(loopI).Teichaku.Top.L1 = reader(ColumnNames.着色グラフィック左上段)
            Case ColumnNames.着色グラフィック右上段
              rdata(loopI).Teichaku.Top.L2 = reader(ColumnNames.着色グラフィック右上段)
            Case ColumnNames.着色グラフィックＲ１上段
              rdata(loopI).Teichaku.Top.R1 = reader(ColumnNames.着色グラフィックＲ１上段)
            Case ColumnNames.着色グラフィックＲ２上段
              rdata(loopI).Teichaku.Top.R2 = reader(ColumnNames.着色グラフィックＲ２上段)

            Case ColumnNames.着色グラフィック記号下段
              rdata(loopI).Teichaku.Btm.KEI = reader(ColumnNames.着色グラフィック記号下段)
            Case ColumnNames.着色グラフィック円下段
              rdata(loopI).Teichaku.Btm.EN = reader(ColumnNames.着色グラフィック円下段)
            Case ColumnNames.着色グラフィック上下段
              rdata(loopI).Teichaku.Btm.U1 = reader(ColumnNames.着色グラフィック上下段)
            Case ColumnNames.着色グラフィック下下段
              rdata(loopI).Teichaku.Btm.U2 = reader(ColumnNames.着色グラフィック下下段)
            Case ColumnNames.着色グラフィックＬ下段
              rdata(loopI).Teichaku.Btm.D1 = reader(ColumnNames.着色グラフィックＬ下段)
            Case ColumnNames.着色グラフィックＲ下段
              rdata(loopI).Teichaku.Btm.D2 = reader(ColumnNames.着色グラフィックＲ下段)
            Case ColumnNames.着色グラフィック左下段
              rdata(loopI).Teichaku.Btm.L1 = reader(ColumnNames.着色グラフィック左下段)
            Case ColumnNames.着色グラフィック右下段
              rdata(loopI).Teichaku.Btm.L2 = reader(ColumnNames.着色グラフィック右下段)
            Case ColumnNames.着色グラフィックＲ１下段
              rdata(loopI).Teichaku.Btm.R1 = reader(ColumnNames.着色グラフィックＲ１下段)
            Case ColumnNames.着色グラフィックＲ２下段
              rdata(loopI).Teichaku.Btm.R2 = reader(ColumnNames.着色グラフィックＲ２下段)

            Case ColumnNames.回転角度Ｘ
              rdata(loopI).AngleS.X = reader(ColumnNames.回転角度Ｘ)
            Case ColumnNames.回転角度Ｙ
              rdata(loopI).AngleS.Y = reader(ColumnNames.回転角度Ｙ)
            Case ColumnNames.継手キー
              rdata(loopI).Joint.Flag = reader(ColumnNames.継手キー)
            Case ColumnNames.継手キー位置
              rdata(loopI).Joint.Pos = reader(ColumnNames.継手キー位置)

            Case ColumnNames.準位置指定キーＴ
              rdata(loopI).Sigu.T = reader(ColumnNames.準位置指定キーＴ)
            Case ColumnNames.準位置指定キーＢ
              rdata(loopI).Sigu.B = reader(ColumnNames.準位置指定キーＢ)


            Case ColumnNames.ヒューズ符号上キー
              rdata(loopI).FugoPos.FuseU.Flag = reader(ColumnNames.ヒューズ符号上キー)
            Case ColumnNames.ヒューズ符号上Ｘ
              rdata(loopI).FugoPos.FuseU.Xpos = reader(ColumnNames.ヒューズ符号上Ｘ)
            Case ColumnNames.ヒューズ符号上Ｙ
              rdata(loopI).FugoPos.FuseU.Ypos = reader(ColumnNames.ヒューズ符号上Ｙ)

            Case ColumnNames.ヒューズ符号下キー
              rdata(loopI).FugoPos.FuseD.Flag = reader(ColumnNames.ヒューズ符号下キー)
            Case ColumnNames.ヒューズ符号下Ｘ
              rdata(loopI).FugoPos.FuseD.Xpos = reader(ColumnNames.ヒューズ符号下Ｘ)
            Case ColumnNames.ヒューズ符号下Ｙ
              rdata(loopI).FugoPos.FuseD.Ypos = reader(ColumnNames.ヒューズ符号下Ｙ)


            Case ColumnNames.軸記号Ｘキー
              rdata(loopI).FugoPos.JikuX.Flag = reader(ColumnNames.軸記号Ｘキー)
            Case ColumnNames.軸記号Ｘ座標
              rdata(loopI).FugoPos.JikuX.Xpos = reader(ColumnNames.軸記号Ｘ座標)
            Case ColumnNames.軸記号Ｙ座標
              rdata(loopI).FugoPos.JikuX.Ypos = reader(ColumnNames.軸記号Ｙ座標)

            Case ColumnNames.軸記号Ｙキー
              rdata(loopI).FugoPos.JikuY.Flag = reader(ColumnNames.軸記号Ｙキー)
            Case ColumnNames.軸記号Ｙ座標Ｘ
              rdata(loopI).FugoPos.JikuY.Xpos = reader(ColumnNames.軸記号Ｙ座標Ｘ)
            Case ColumnNames.軸記号Ｙ座標Ｙ
              rdata(loopI).FugoPos.JikuY.Ypos = reader(ColumnNames.軸記号Ｙ座標Ｙ)


            Case ColumnNames.GUID
              rdata(loopI).GUID = reader(ColumnNames.GUID)


              '自動設定
            Case ColumnNames.着色自動設定Ｔ
              ' The two auto-setting flags are read like the other columns, so a NULL leaves them
              ' at their default.
              rdata(loopI).AutoFlagT = reader(ColumnNames.着色自動設定Ｔ)
            Case ColumnNames.着色自動設定Ｂ
              rdata(loopI).AutoFlagB = reader(ColumnNames.着色自動設定Ｂ)

            ' Any column not named in a Case above is ignored without error.
            Case Else
              'Do Nothing
          End Select
        Next rc
        '**********************

        loopI = loopI + 1
      Loop
      ' loopI still at 1 means the first Read gave no row even though RecN was positive, and this
      ' is reported as 10000.
      If loopI < 2 Then
        err = 10000
      Else
        ' Trims the array to the last filled row. For example, with RecN 5 and 3 rows read, loopI
        ' ends at 4 and the array becomes rdata(0..3).
        ReDim Preserve rdata(loopI - 1)
      End If
      reader.Close()

    Catch ex As SQLiteException
      ' SQLite failures return the provider's ErrorCode instead of 10000, and _lastErrorMessage is
      ' not updated on this path.
      err = ex.ErrorCode
    Catch ex As Exception
      _lastErrorMessage = ex.Message
      ' Any other exception, such as an index past RecN when the query returns more rows than were
      ' counted, records its message and yields 10000.
      err = 10000
    Finally
      ' The reader is closed on every path, including after the Close already done inside Try.
      If reader IsNot Nothing Then reader.Close()
    End Try

    ' Any nonzero result clears _succeeded; a successful call does not set it back to True.
    If err <> 0 Then _succeeded = False
    ' The connection is closed after error handling, so it is released even when the query failed.
    If AutoAccess = True Then Close()
    Return err

  End Function


End Class
