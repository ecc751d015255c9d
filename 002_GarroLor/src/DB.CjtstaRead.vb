' Reads every record of the member joint table from the SQLite database into a 1-based array of
' FileFormat.CJTSTAxStructure and returns an error code, with 0 for both success and an empty
' table. It first asks GetRecordNumber how many records exist and sizes the array to that count.
' It then runs the table's SELECT statement and copies each non-null column into the matching
' member of the current element by comparing column names. When AutoAccess is set, the connection
' is opened at the start and closed on every exit path. Failures are recorded in _succeeded and,
' for non-SQLite exceptions, in _lastErrorMessage.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    '*******************************************************
    '部材接手テーブルからを読み込む
    '
    '[引き数]
    'CJTSTAdata() : 取得したデータを返す
    '
    '[戻り値]
    'エラーコード (データがない場合はゼロ）
    '*******************************************************
    Public Function ReadCJTSTA(ByRef CJTSTAdata() As FileFormat.CJTSTAxStructure) As Integer
        ' Stays 0 unless no row is stored or an exception is caught; the same value is returned at
        ' the end and decides whether _succeeded is cleared.
        Dim rtn As Integer = 0
        Dim SelectSql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim numOfMaxRecord As Integer
        Dim cn As Integer

        ' Runs before any early return, so the caller always gets at least a one-element array and
        ' never the array it passed in, even when the table is empty.
        ReDim CJTSTAdata(0)
        If AutoAccess Then Open()

        ' The record count is taken in a separate query before the SELECT runs, so the array size
        ' depends on the table not changing between the two queries.
        numOfMaxRecord = GetRecordNumber(ЗG.部材接手テーブルA名, "")
        ' An empty table is not treated as an error: the method returns 0 with the one-element
        ' array from the earlier ReDim and leaves _succeeded untouched.
        If numOfMaxRecord < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ' VB array bounds are inclusive, so a count of 3 gives slots 0 to 3; rows are stored in 1
        ' to 3 and slot 0 is never filled.
        ReDim CJTSTAdata(numOfMaxRecord)
        ' Every used slot holds a new instance before any column value is assigned to it,
        ' including the nested members such as XFlange and XWebH3.
        For cn = 1 To numOfMaxRecord
            CJTSTAdata(cn) = New FileFormat.CJTSTAxStructure
        Next cn

        ' The SELECT text comes from ЗG, so the columns it returns decide which of the Case
        ' branches below can ever match.
        SelectSql = ЗG.部材接手テーブルA構文()
        Try
            '-----------------------------------------------------
            '実行コマンドを設定してSQL文を実行しデータリーダーを取得
            '-----------------------------------------------------
            _command.CommandText = SelectSql
            ' Runs on the shared _command, so it uses whatever connection that command is bound
            ' to, including the one opened above when AutoAccess is set.
            reader = _command.ExecuteReader

            '-----------------------------------------------------
            '取得されたレコードを順に取り出す
            '-----------------------------------------------------
            numOfMaxRecord = 1
            ' numOfMaxRecord now works as the index of the slot being filled, starting at 1. For
            ' example, with three rows stored, it ends at 4.
            Do
                reader.Read()
                ' The loop can leave only through this check on HasRows. The return value of
                ' Read() is not used.
                If reader.HasRows = False Then Exit Do

                '------------------------------------------------
                'フィールドが取り得る値すべてをチェックしてデータを取得
                '------------------------------------------------
                For i As Integer = 0 To reader.FieldCount - 1
                    ' A null column is skipped, so the matching member keeps the value it was
                    ' given when the slot was constructed.
                    If reader.IsDBNull(i) Then Continue For
                    Dim tst As String = reader.GetName(i)
                    ' Columns are matched by name, not by position, so column order in the SELECT
                    ' does not matter. A column with no matching Case is ignored. If two constants
                    ' held the same name, only the first Case would match.
                    Select Case tst

                        Case ЗG.部材接手テーブルA.符号

                            ' The value is fetched again by name and assigned as an Object. Option
                            ' Strict Off lets the conversion to the member's type happen at run
                            ' time, and a value that cannot be converted throws and is reported as
                            ' 10000 by the general Catch.
                            CJTSTAdata(numOfMaxRecord).Fugo = reader(ЗG.部材接手テーブルA.符号)

                        Case ЗG.部材接手テーブルA.形式

                            CJTSTAdata(numOfMaxRecord).Type = reader(ЗG.部材接手テーブルA.形式)

                        Case ЗG.部材接手テーブルA.ボルトK

                            CJTSTAdata(numOfMaxRecord).BoltKEI = reader(ЗG.部材接手テーブルA.ボルトK)

                        Case ЗG.部材接手テーブルA.ボルト材料記号

                            CJTSTAdata(numOfMaxRecord).BoltMate = reader(ЗG.部材接手テーブルA.ボルト材料記号)

                        Case ЗG.部材接手テーブルA.板寸法

                            CJTSTAdata(numOfMaxRecord).PlateMM = reader(ЗG.部材接手テーブルA.板寸法)

                        Case ЗG.部材接手テーブルA.x方向幅H

                            CJTSTAdata(numOfMaxRecord).ShapeHX = reader(ЗG.部材接手テーブルA.x方向幅H)

                        Case ЗG.部材接手テーブルA.y方向幅H

                            CJTSTAdata(numOfMaxRecord).ShapeHY = reader(ЗG.部材接手テーブルA.y方向幅H)

                        Case ЗG.部材接手テーブルA.すき間

                            CJTSTAdata(numOfMaxRecord).ShapeClearance = reader(ЗG.部材接手テーブルA.すき間)

                        Case ЗG.部材接手テーブルA.フランジXジグザグ

                            ' The X flange group fills isZigzag, nf, mf, KubiL, g1, g2, pitch and
                            ' e1, then the outside and inside plate thickness, width and length.
                            ' Note that フランジX縁端 goes to g1 and フランジXエンドピッチ goes to e1.
                            CJTSTAdata(numOfMaxRecord).XFlange.isZigzag = reader(ЗG.部材接手テーブルA.フランジXジグザグ)

                        Case ЗG.部材接手テーブルA.フランジXｎg

                            CJTSTAdata(numOfMaxRecord).XFlange.nf = reader(ЗG.部材接手テーブルA.フランジXｎg)

                        Case ЗG.部材接手テーブルA.フランジXｍg

                            CJTSTAdata(numOfMaxRecord).XFlange.mf = reader(ЗG.部材接手テーブルA.フランジXｍg)

                        Case ЗG.部材接手テーブルA.フランジX母数

                            CJTSTAdata(numOfMaxRecord).XFlange.KubiL = reader(ЗG.部材接手テーブルA.フランジX母数)

                        Case ЗG.部材接手テーブルA.フランジX縁端

                            CJTSTAdata(numOfMaxRecord).XFlange.g1 = reader(ЗG.部材接手テーブルA.フランジX縁端)

                        Case ЗG.部材接手テーブルA.フランジXゲージ

                            CJTSTAdata(numOfMaxRecord).XFlange.g2 = reader(ЗG.部材接手テーブルA.フランジXゲージ)

                        Case ЗG.部材接手テーブルA.フランジXピッチ

                            CJTSTAdata(numOfMaxRecord).XFlange.pitch = reader(ЗG.部材接手テーブルA.フランジXピッチ)

                        Case ЗG.部材接手テーブルA.フランジXエンドピッチ

                            CJTSTAdata(numOfMaxRecord).XFlange.e1 = reader(ЗG.部材接手テーブルA.フランジXエンドピッチ)

                        Case ЗG.部材接手テーブルA.XF外板T

                            CJTSTAdata(numOfMaxRecord).XFlange.OutsideThickness = reader(ЗG.部材接手テーブルA.XF外板T)

                        Case ЗG.部材接手テーブルA.XF外板W

                            CJTSTAdata(numOfMaxRecord).XFlange.OutsideWidth = reader(ЗG.部材接手テーブルA.XF外板W)

                        Case ЗG.部材接手テーブルA.XF外板L

                            CJTSTAdata(numOfMaxRecord).XFlange.OutsideLength = reader(ЗG.部材接手テーブルA.XF外板L)

                        Case ЗG.部材接手テーブルA.XF添板T

                            CJTSTAdata(numOfMaxRecord).XFlange.InsideThickness = reader(ЗG.部材接手テーブルA.XF添板T)

                        Case ЗG.部材接手テーブルA.XF添板W

                            CJTSTAdata(numOfMaxRecord).XFlange.InsideWidth = reader(ЗG.部材接手テーブルA.XF添板W)

                        Case ЗG.部材接手テーブルA.XF添板L

                            CJTSTAdata(numOfMaxRecord).XFlange.InsideLength = reader(ЗG.部材接手テーブルA.XF添板L)


                        ' The web groups use a different member set from the flanges: mw, nw,
                        ' KubiL, pC, pL and e1, plus a single plate's thickness, width and length.
                        ' Here the 縁端 column goes to e1, not g1.
                        Case ЗG.部材接手テーブルA.ウェブX高さ３ｍｗ

                            CJTSTAdata(numOfMaxRecord).XWebH3.mw = reader(ЗG.部材接手テーブルA.ウェブX高さ３ｍｗ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ３ｎｗ

                            CJTSTAdata(numOfMaxRecord).XWebH3.nw = reader(ЗG.部材接手テーブルA.ウェブX高さ３ｎｗ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ３母数

                            CJTSTAdata(numOfMaxRecord).XWebH3.KubiL = reader(ЗG.部材接手テーブルA.ウェブX高さ３母数)

                        Case ЗG.部材接手テーブルA.ウェブX高さ３ＰＣ

                            CJTSTAdata(numOfMaxRecord).XWebH3.pC = reader(ЗG.部材接手テーブルA.ウェブX高さ３ＰＣ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ３ピッチ

                            CJTSTAdata(numOfMaxRecord).XWebH3.pL = reader(ЗG.部材接手テーブルA.ウェブX高さ３ピッチ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ３縁端

                            CJTSTAdata(numOfMaxRecord).XWebH3.e1 = reader(ЗG.部材接手テーブルA.ウェブX高さ３縁端)

                        Case ЗG.部材接手テーブルA.XW高さ３外板t

                            CJTSTAdata(numOfMaxRecord).XWebH3.PlateThickness = reader(ЗG.部材接手テーブルA.XW高さ３外板t)

                        Case ЗG.部材接手テーブルA.XW高さ３外板w

                            CJTSTAdata(numOfMaxRecord).XWebH3.PlateWidth = reader(ЗG.部材接手テーブルA.XW高さ３外板w)

                        Case ЗG.部材接手テーブルA.XW高さ３外板L

                            CJTSTAdata(numOfMaxRecord).XWebH3.PlateLength = reader(ЗG.部材接手テーブルA.XW高さ３外板L)


                        ' This group uses the same layout as XWebH3, with the 高さ４ columns going
                        ' into XWebH4.
                        Case ЗG.部材接手テーブルA.ウェブX高さ４ｍｗ

                            CJTSTAdata(numOfMaxRecord).XWebH4.mw = reader(ЗG.部材接手テーブルA.ウェブX高さ４ｍｗ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ４ｎｗ

                            CJTSTAdata(numOfMaxRecord).XWebH4.nw = reader(ЗG.部材接手テーブルA.ウェブX高さ４ｎｗ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ４母数

                            CJTSTAdata(numOfMaxRecord).XWebH4.KubiL = reader(ЗG.部材接手テーブルA.ウェブX高さ４母数)

                        Case ЗG.部材接手テーブルA.ウェブX高さ４ＰＣ

                            CJTSTAdata(numOfMaxRecord).XWebH4.pC = reader(ЗG.部材接手テーブルA.ウェブX高さ４ＰＣ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ４ピッチ

                            CJTSTAdata(numOfMaxRecord).XWebH4.pL = reader(ЗG.部材接手テーブルA.ウェブX高さ４ピッチ)

                        Case ЗG.部材接手テーブルA.ウェブX高さ４縁端

                            CJTSTAdata(numOfMaxRecord).XWebH4.e1 = reader(ЗG.部材接手テーブルA.ウェブX高さ４縁端)

                        Case ЗG.部材接手テーブルA.XW高さ４外板t

                            CJTSTAdata(numOfMaxRecord).XWebH4.PlateThickness = reader(ЗG.部材接手テーブルA.XW高さ４外板t)

                        Case ЗG.部材接手テーブルA.XW高さ４外板w

                            CJTSTAdata(numOfMaxRecord).XWebH4.PlateWidth = reader(ЗG.部材接手テーブルA.XW高さ４外板w)

                        Case ЗG.部材接手テーブルA.XW高さ４外板L

                            CJTSTAdata(numOfMaxRecord).XWebH4.PlateLength = reader(ЗG.部材接手テーブルA.XW高さ４外板L)

                        ' The Y flange group mirrors the X flange mapping member for member,
                        ' including 縁端 going to g1 and エンドピッチ going to e1.
                        Case ЗG.部材接手テーブルA.フランジYジグザグ

                            CJTSTAdata(numOfMaxRecord).YFlange.isZigzag = reader(ЗG.部材接手テーブルA.フランジYジグザグ)

                        Case ЗG.部材接手テーブルA.フランジYｎg

                            CJTSTAdata(numOfMaxRecord).YFlange.nf = reader(ЗG.部材接手テーブルA.フランジYｎg)

                        Case ЗG.部材接手テーブルA.フランジYｍg

                            CJTSTAdata(numOfMaxRecord).YFlange.mf = reader(ЗG.部材接手テーブルA.フランジYｍg)

                        Case ЗG.部材接手テーブルA.フランジY母数

                            CJTSTAdata(numOfMaxRecord).YFlange.KubiL = reader(ЗG.部材接手テーブルA.フランジY母数)

                        Case ЗG.部材接手テーブルA.フランジY縁端

                            CJTSTAdata(numOfMaxRecord).YFlange.g1 = reader(ЗG.部材接手テーブルA.フランジY縁端)

                        Case ЗG.部材接手テーブルA.フランジYゲージ

                            CJTSTAdata(numOfMaxRecord).YFlange.g2 = reader(ЗG.部材接手テーブルA.フランジYゲージ)

                        Case ЗG.部材接手テーブルA.フランジYピッチ

                            CJTSTAdata(numOfMaxRecord).YFlange.pitch = reader(ЗG.部材接手テーブルA.フランジYピッチ)

                        Case ЗG.部材接手テーブルA.フランジYエンドピッチ

                            CJTSTAdata(numOfMaxRecord).YFlange.e1 = reader(ЗG.部材接手テーブルA.フランジYエンドピッチ)

                        Case ЗG.部材接手テーブルA.YF外板T

                            CJTSTAdata(numOfMaxRecord).YFlange.OutsideThickness = reader(ЗG.部材接手テーブルA.YF外板T)

                        Case ЗG.部材接手テーブルA.YF外板W

                            CJTSTAdata(numOfMaxRecord).YFlange.OutsideWidth = reader(ЗG.部材接手テーブルA.YF外板W)

                        Case ЗG.部材接手テーブルA.YF外板L

                            CJTSTAdata(numOfMaxRecord).YFlange.OutsideLength = reader(ЗG.部材接手テーブルA.YF外板L)

                        Case ЗG.部材接手テーブルA.YF添板T

                            CJTSTAdata(numOfMaxRecord).YFlange.InsideThickness = reader(ЗG.部材接手テーブルA.YF添板T)

                        Case ЗG.部材接手テーブルA.YF添板W

                            CJTSTAdata(numOfMaxRecord).YFlange.InsideWidth = reader(ЗG.部材接手テーブルA.YF添板W)

                        Case ЗG.部材接手テーブルA.YF添板L

                            CJTSTAdata(numOfMaxRecord).YFlange.InsideLength = reader(ЗG.部材接手テーブルA.YF添板L)


                        ' YWebH3 and, below, YWebH4 mirror the X web groups field for field.
                        Case ЗG.部材接手テーブルA.ウェブY高さ３ｍｗ

                            CJTSTAdata(numOfMaxRecord).YWebH3.mw = reader(ЗG.部材接手テーブルA.ウェブY高さ３ｍｗ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ３ｎｗ

                            CJTSTAdata(numOfMaxRecord).YWebH3.nw = reader(ЗG.部材接手テーブルA.ウェブY高さ３ｎｗ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ３母数

                            CJTSTAdata(numOfMaxRecord).YWebH3.KubiL = reader(ЗG.部材接手テーブルA.ウェブY高さ３母数)

                        Case ЗG.部材接手テーブルA.ウェブY高さ３ＰＣ

                            CJTSTAdata(numOfMaxRecord).YWebH3.pC = reader(ЗG.部材接手テーブルA.ウェブY高さ３ＰＣ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ３ピッチ

                            CJTSTAdata(numOfMaxRecord).YWebH3.pL = reader(ЗG.部材接手テーブルA.ウェブY高さ３ピッチ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ３縁端

                            CJTSTAdata(numOfMaxRecord).YWebH3.e1 = reader(ЗG.部材接手テーブルA.ウェブY高さ３縁端)

                        Case ЗG.部材接手テーブルA.YW高さ３外板t

                            CJTSTAdata(numOfMaxRecord).YWebH3.PlateThickness = reader(ЗG.部材接手テーブルA.YW高さ３外板t)

                        Case ЗG.部材接手テーブルA.YW高さ３外板w

                            CJTSTAdata(numOfMaxRecord).YWebH3.PlateWidth = reader(ЗG.部材接手テーブルA.YW高さ３外板w)

                        Case ЗG.部材接手テーブルA.YW高さ３外板L

                            CJTSTAdata(numOfMaxRecord).YWebH3.PlateLength = reader(ЗG.部材接手テーブルA.YW高さ３外板L)


                        Case ЗG.部材接手テーブルA.ウェブY高さ４ｍｗ

                            CJTSTAdata(numOfMaxRecord).YWebH4.mw = reader(ЗG.部材接手テーブルA.ウェブY高さ４ｍｗ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ４ｎｗ

                            CJTSTAdata(numOfMaxRecord).YWebH4.nw = reader(ЗG.部材接手テーブルA.ウェブY高さ４ｎｗ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ４母数

                            CJTSTAdata(numOfMaxRecord).YWebH4.KubiL = reader(ЗG.部材接手テーブルA.ウェブY高さ４母数)

                        Case ЗG.部材接手テーブルA.ウェブY高さ４ＰＣ

                            CJTSTAdata(numOfMaxRecord).YWebH4.pC = reader(ЗG.部材接手テーブルA.ウェブY高さ４ＰＣ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ４ピッチ

                            CJTSTAdata(numOfMaxRecord).YWebH4.pL = reader(ЗG.部材接手テーブルA.ウェブY高さ４ピッチ)

                        Case ЗG.部材接手テーブルA.ウェブY高さ４縁端

                            CJTSTAdata(numOfMaxRecord).YWebH4.e1 = reader(ЗG.部材接手テーブルA.ウェブY高さ４縁端)

                        Case ЗG.部材接手テーブルA.YW高さ４外板t

                            CJTSTAdata(numOfMaxRecord).YWebH4.PlateThickness = reader(ЗG.部材接手テーブルA.YW高さ４外板t)

                        Case ЗG.部材接手テーブルA.YW高さ４外板w

                            CJTSTAdata(numOfMaxRecord).YWebH4.PlateWidth = reader(ЗG.部材接手テーブルA.YW高さ４外板w)

                        Case ЗG.部材接手テーブルA.YW高さ４外板L

                            CJTSTAdata(numOfMaxRecord).YWebH4.PlateLength = reader(ЗG.部材接手テーブルA.YW高さ４外板L)


                        ' ActiveFlag is the only top-level member here besides Fugo through
                        ' ShapeClearance; it is converted from the stored value like the other
                        ' columns.
                        Case ЗG.部材接手テーブルA.有効フラグ

                            CJTSTAdata(numOfMaxRecord).ActiveFlag = reader(ЗG.部材接手テーブルA.有効フラグ)

                    End Select
                Next i

                '------------------------------------------------
                'カウンタをインクリメント
                '------------------------------------------------
                numOfMaxRecord += 1

            Loop

            '-----------------------------------------------------
            'データリーダーを閉じる
            '-----------------------------------------------------
            If numOfMaxRecord < 2 Then
                ' If the counter is still 1, no row was stored, so the read counts as failed even
                ' though the count query reported records.
                rtn = 10000
            End If
            ' The reader is closed here on the normal path; the Finally block covers the paths
            ' where an exception interrupted the loop.
            reader.Close()

        Catch ex As SQLiteException
            '-----------------------------------------------------
            'データベース例外
            '-----------------------------------------------------
            rtn = ex.ErrorCode

        Catch ex As Exception
            '-----------------------------------------------------
            'その他の例外
            '-----------------------------------------------------
            _lastErrorMessage = ex.Message
            ' Non-SQLite exceptions, such as a failed type conversion or an index outside the
            ' array, all come back as the single code 10000, with the detail only in
            ' _lastErrorMessage.
            rtn = 10000
        Finally
            ' IsClosed prevents a second Close on a reader that was already closed on the normal
            ' path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Only a failure changes _succeeded; a successful read does not set it back to True.
        If rtn <> 0 Then _succeeded = False
        ' The close is paired with the open at the top and runs after the reader is released, so
        ' the connection is not closed while the reader still holds it.
        If AutoAccess Then Close()
        ' Whatever was stored in the array before an error is still returned through the ByRef
        ' argument, so callers should check this code before using the array.
        Return (rtn)
    End Function

End Class
