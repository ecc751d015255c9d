' Saves an array of concrete quantity elements to the database, then gathers every element's
' opening records and overlap-deduction records into two flat arrays and passes them to
' SaveEstmConcOpenxs and SaveEstmConcDupFxs. The main rows use one parameterized statement that is
' built once and executed per element. Each later stage runs only if the stages before it returned
' 0, and UpdateJobInfo runs only after all three succeed. All arrays here are 1-based, with slot 0
' unused. The returned code is 0 on success, or else an SQLite error code, 10000, or whatever a
' child save returns.
Imports System.Data.SQLite

Partial Public Class DB

    '-----------------------------------------------------------------------------------------------
    '　機能：コンクリート数量要素データコマンドの書き込み
    '　引数：
    '　　　　Byval wdata() As EstmConcxStructure　： コンクリート数量要素の配列
    '　戻値：エラーコード(=0:正常終了, <>0:異常終了)
    '-----------------------------------------------------------------------------------------------
    Public Function WriteEstmConc(ByVal wdata() As FileFormat.EstmConcxStructure) As Integer

        ' Error code carried through every stage; each later stage checks it and runs only while
        ' it is still 0.
        Dim result As Integer = 0
        Dim table As String = Tbname.estmconc
        Dim i As Integer
        Dim num As Integer
        Dim str As String

        ' With AutoAccess the method manages its own connection; otherwise the caller must have
        ' opened it before calling.
        If Me.AutoAccess = True Then
            Me.Open()
        End If
        ' These two table-creation calls run before the empty-input check, so they happen even
        ' when there is nothing to write.
        Me.CreateConcDupTable()
        Me.CreateEstmRebarTable()

        ' Index 0 is never written, so an array whose upper bound is 0 counts as empty, like
        ' Nothing. The method then closes any connection it opened and returns 0 without updating
        ' the job info.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            '対象データなし

            If Me.AutoAccess = True Then
                Me.Close()
            End If
            WriteEstmConc = result
            Exit Function

        End If

        '書き込み文の作成

        str = dbf.replace + table + dbf.open

        str = str + DBx.ColID                          'ID
        str = str + dbf.comma + DBx.ColType            'Type
        str = str + dbf.comma + DBx.ColFugo            'Fugo
        str = str + dbf.comma + DBx.ColKai             'Kai
        str = str + dbf.comma + DBx.ColX1              'X1
        str = str + dbf.comma + DBx.ColY1              'Y1
        str = str + dbf.comma + DBx.ColX2              'X2
        str = str + dbf.comma + DBx.ColY2              'Y2
        str = str + dbf.comma + DBx.ColOffsetX1        'OffsetX1
        str = str + dbf.comma + DBx.ColOffsetY1        'OffsetY1
        str = str + dbf.comma + DBx.ColOffsetX2        'OffsetX2
        str = str + dbf.comma + DBx.ColOffsetY2        'OffsetY2
        str = str + dbf.comma + DBx.ColBB              'BB
        str = str + dbf.comma + DBx.ColDD              'DD
        str = str + dbf.comma + DBx.ColHH1             'HH1
        str = str + dbf.comma + DBx.ColHH2             'HH2
        str = str + dbf.comma + DBx.ColLeng            'Leng
        str = str + dbf.comma + DBx.ColLengHan         'LengHan
        str = str + dbf.comma + DBx.ColLengDeltaGGG    'LengDeltaGGG
        str = str + dbf.comma + DBx.ColAREA            'AREA
        str = str + dbf.comma + DBx.ColVolumeFks       'VolumeFks
        str = str + dbf.comma + DBx.ColVolumeHan       'VolumeHan
        str = str + dbf.comma + DBx.ColVolumeDeltCFT   'VolumeDeltCFT
        str = str + dbf.comma + DBx.ColVolumeDupFFFNum 'VolumeDupFFFNum
        str = str + dbf.comma + DBx.ColVolumeDeltFGG   'VolumeDeltFGG
        str = str + dbf.comma + DBx.ColOpenArea        'OpenArea
        str = str + dbf.comma + DBx.ColOpenNum         'OpenNum
        str = str + dbf.comma + DBx.ColVolume          'Volume
        str = str + dbf.comma + DBx.ColKatawakuL       'KatawakuL
        str = str + dbf.comma + DBx.ColKatawakuH       'KatawakuH
        str = str + dbf.comma + DBx.ColKatawakuDeltFFF 'KatawakuDeltFFF
        str = str + dbf.comma + DBx.ColKatawakuDeltCCC 'KatawakuDeltCCC
        str = str + dbf.comma + DBx.ColKatawakuGGGt1   'KatawakuGGGt1
        str = str + dbf.comma + DBx.ColKatawakuGGGt2   'KatawakuGGGt2
        str = str + dbf.comma + DBx.ColKatawakuDeltGGG 'KatawakuDeltGGG
        str = str + dbf.comma + DBx.ColKatawakuGLD     'KatawakuGLD
        str = str + dbf.comma + DBx.ColKatawakuGLB     'KatawakuGLB
        str = str + dbf.comma + DBx.ColKatawakuHan     'KatawakuHan
        str = str + dbf.comma + DBx.ColKatawakuArea    'KatawakuArea
        str = str + dbf.comma + DBx.ColFc              'Fc

        ' dbf.values separates the column list from the placeholder list that follows.
        str = str + dbf.values

        str = str + DBx.ParamID                          'ID
        str = str + dbf.comma + DBx.ParamType            'Type
        str = str + dbf.comma + DBx.ParamFugo            'Fugo
        str = str + dbf.comma + DBx.ParamKai             'Kai
        str = str + dbf.comma + DBx.ParamX1              'X1
        str = str + dbf.comma + DBx.ParamY1              'Y1
        str = str + dbf.comma + DBx.ParamX2              'X2
        str = str + dbf.comma + DBx.ParamY2              'Y2
        str = str + dbf.comma + DBx.ParamOffsetX1        'OffsetX1
        str = str + dbf.comma + DBx.ParamOffsetY1        'OffsetY1
        str = str + dbf.comma + DBx.ParamOffsetX2        'OffsetX2
        str = str + dbf.comma + DBx.ParamOffsetY2        'OffsetY2
        str = str + dbf.comma + DBx.ParamBB              'BB
        str = str + dbf.comma + DBx.ParamDD              'DD
        str = str + dbf.comma + DBx.ParamHH1             'HH1
        str = str + dbf.comma + DBx.ParamHH2             'HH2
        str = str + dbf.comma + DBx.ParamLeng            'Leng
        str = str + dbf.comma + DBx.ParamLengHan         'LengHan
        str = str + dbf.comma + DBx.ParamLengDeltaGGG    'LengDeltaGGG
        str = str + dbf.comma + DBx.ParamAREA            'AREA
        str = str + dbf.comma + DBx.ParamVolumeFks       'VolumeFks
        str = str + dbf.comma + DBx.ParamVolumeHan       'VolumeHan
        str = str + dbf.comma + DBx.ParamVolumeDeltCFT   'VolumeDeltCFT
        str = str + dbf.comma + DBx.ParamVolumeDupFFFNum 'VolumeDupFFFNum
        str = str + dbf.comma + DBx.ParamVolumeDeltFGG   'VolumeDeltFGG
        str = str + dbf.comma + DBx.ParamOpenArea        'OpenArea
        str = str + dbf.comma + DBx.ParamOpenNum         'OpenNum
        str = str + dbf.comma + DBx.ParamVolume          'Volume
        str = str + dbf.comma + DBx.ParamKatawakuL       'KatawakuL
        str = str + dbf.comma + DBx.ParamKatawakuH       'KatawakuH
        str = str + dbf.comma + DBx.ParamKatawakuDeltFFF 'KatawakuDeltFFF
        str = str + dbf.comma + DBx.ParamKatawakuDeltCCC 'KatawakuDeltCCC
        str = str + dbf.comma + DBx.ParamKatawakuGGGt1   'KatawakuGGGt1
        str = str + dbf.comma + DBx.ParamKatawakuGGGt2   'KatawakuGGGt2
        str = str + dbf.comma + DBx.ParamKatawakuDeltGGG 'KatawakuDeltGGG
        str = str + dbf.comma + DBx.ParamKatawakuGLD     'KatawakuGLD
        str = str + dbf.comma + DBx.ParamKatawakuGLB     'KatawakuGLB
        str = str + dbf.comma + DBx.ParamKatawakuHan     'KatawakuHan
        str = str + dbf.comma + DBx.ParamKatawakuArea    'KatawakuArea
        ' dbf.close ends the placeholder list and completes the statement that is reused for every
        ' element.
        str = str + dbf.comma + DBx.ParamFc + dbf.close  'Fc

        Try

            ' num is kept after the Try because the opening and overlap loops below walk the same
            ' elements from 1 to num.
            num = UBound(wdata)

            For i = 1 To num

                ' Parameters are cleared and re-added for each element so the command carries only
                ' the current element's values; without the Clear, a new set of parameters would
                ' accumulate on every pass.
                _command.Parameters.Clear()

                ' IDs bind as Int32; type, floor, grid coordinates and counts as Int16;
                ' measurements as Double; the mark and concrete strength as String. Offset,
                ' Volume_ and Katawaku are nested sub-structures of each element.
                _command.Parameters.Add(DBx.ParamID, Data.DbType.Int32).Value = wdata(i).ID
                _command.Parameters.Add(DBx.ParamType, Data.DbType.Int16).Value = wdata(i).BuzaiType
                _command.Parameters.Add(DBx.ParamFugo, Data.DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(DBx.ParamKai, Data.DbType.Int16).Value = wdata(i).Floor
                _command.Parameters.Add(DBx.ParamX1, Data.DbType.Int16).Value = wdata(i).X1
                _command.Parameters.Add(DBx.ParamY1, Data.DbType.Int16).Value = wdata(i).Y1
                _command.Parameters.Add(DBx.ParamX2, Data.DbType.Int16).Value = wdata(i).X2
                _command.Parameters.Add(DBx.ParamY2, Data.DbType.Int16).Value = wdata(i).Y2
                _command.Parameters.Add(DBx.ParamOffsetX1, Data.DbType.Double).Value = wdata(i).Offset.X1
                _command.Parameters.Add(DBx.ParamOffsetY1, Data.DbType.Double).Value = wdata(i).Offset.Y1
                _command.Parameters.Add(DBx.ParamOffsetX2, Data.DbType.Double).Value = wdata(i).Offset.X2
                _command.Parameters.Add(DBx.ParamOffsetY2, Data.DbType.Double).Value = wdata(i).Offset.Y2
                _command.Parameters.Add(DBx.ParamBB, Data.DbType.Double).Value = wdata(i).Width5
                _command.Parameters.Add(DBx.ParamDD, Data.DbType.Double).Value = wdata(i).Depth
                _command.Parameters.Add(DBx.ParamHH1, Data.DbType.Double).Value = wdata(i).Height1
                _command.Parameters.Add(DBx.ParamHH2, Data.DbType.Double).Value = wdata(i).Height2
                _command.Parameters.Add(DBx.ParamLeng, Data.DbType.Double).Value = wdata(i).Leng
                _command.Parameters.Add(DBx.ParamLengHan, Data.DbType.Double).Value = wdata(i).LengHan
                _command.Parameters.Add(DBx.ParamLengDeltaGGG, Data.DbType.Double).Value = wdata(i).LengDeltGGG
                _command.Parameters.Add(DBx.ParamAREA, Data.DbType.Double).Value = wdata(i).AREA
                _command.Parameters.Add(DBx.ParamVolumeFks, Data.DbType.Double).Value = wdata(i).Volume_.Fks
                _command.Parameters.Add(DBx.ParamVolumeHan, Data.DbType.Double).Value = wdata(i).Volume_.Han
                _command.Parameters.Add(DBx.ParamVolumeDeltCFT, Data.DbType.Double).Value = wdata(i).Volume_.DeltCFT
                _command.Parameters.Add(DBx.ParamVolumeDupFFFNum, Data.DbType.Int16).Value = wdata(i).Volume_.DupFFFNum
                _command.Parameters.Add(DBx.ParamVolumeDeltFGG, Data.DbType.Double).Value = wdata(i).Volume_.DeltFGG
                _command.Parameters.Add(DBx.ParamOpenArea, Data.DbType.Double).Value = wdata(i).OpenArea
                _command.Parameters.Add(DBx.ParamOpenNum, Data.DbType.Int16).Value = wdata(i).OpenNum
                _command.Parameters.Add(DBx.ParamVolume, Data.DbType.Double).Value = wdata(i).Volume
                _command.Parameters.Add(DBx.ParamKatawakuL, Data.DbType.Double).Value = wdata(i).Katawaku.L
                _command.Parameters.Add(DBx.ParamKatawakuH, Data.DbType.Double).Value = wdata(i).Katawaku.H
                _command.Parameters.Add(DBx.ParamKatawakuDeltFFF, Data.DbType.Double).Value = wdata(i).Katawaku.DeltFFFG
                _command.Parameters.Add(DBx.ParamKatawakuDeltCCC, Data.DbType.Double).Value = wdata(i).Katawaku.DeltCCC
                _command.Parameters.Add(DBx.ParamKatawakuGGGt1, Data.DbType.Double).Value = wdata(i).Katawaku.GGGt1
                _command.Parameters.Add(DBx.ParamKatawakuGGGt2, Data.DbType.Double).Value = wdata(i).Katawaku.GGGt2
                _command.Parameters.Add(DBx.ParamKatawakuDeltGGG, Data.DbType.Double).Value = wdata(i).Katawaku.DeltGGG
                _command.Parameters.Add(DBx.ParamKatawakuGLD, Data.DbType.Double).Value = wdata(i).Katawaku.GGGLD
                _command.Parameters.Add(DBx.ParamKatawakuGLB, Data.DbType.Double).Value = wdata(i).Katawaku.GGGLB
                _command.Parameters.Add(DBx.ParamKatawakuHan, Data.DbType.Double).Value = wdata(i).Katawaku.Han
                _command.Parameters.Add(DBx.ParamKatawakuArea, Data.DbType.Double).Value = wdata(i).KatawakuArea
                _command.Parameters.Add(DBx.ParamFc, Data.DbType.String).Value = wdata(i).ConcreteStrength

                _command.CommandText = str

                ' ExecuteNonQuery returns the affected row count, and any positive count is
                ' success. A count of 0 is mapped to 10000 and stops the loop at that element,
                ' while elements before it have already been executed.
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                Else
                    result = 10000  'STR_ERR_No_10000 = "その他エラー"
                End If
                If result <> 0 Then Exit For

            Next

        Catch ex As SQLiteException

            ' SQLite failures return the provider's error code directly and leave
            ' _lastErrorMessage unset; other exceptions record the message and return 10000.
            result = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            result = 10000  'STR_ERR_No_10000 = "その他エラー"

        End Try

        ' _succeeded is only cleared here and never set to True. Failures in the child saves below
        ' do not touch it.
        If result <> 0 Then
            _succeeded = False '設定なし
        End If

        ' The connection opened above is closed before the child-table saves run, so those saves
        ' run after this method's own access has ended.
        If Me.AutoAccess = True Then
            Me.Close()
        End If

        ' The per-element Open arrays are copied into one flat 1-based array. For example, if
        ' element 1 has OpenNum 2 and element 3 has OpenNum 1, opd ends with upper bound 3:
        ' element 1's openings fill slots 1–2 and element 3's fills slot 3.
        If result = 0 Then
            '開口情報テーブルへ書き込み

            Dim opw As Integer = 0                      '開口情報の個数
            Dim opd() As FileFormat.EstmConcOpenxStructure 'ワーク配列

            ' Slot 0 stays empty so opd follows the same 1-based convention. If no element has
            ' openings, opd is still passed to SaveEstmConcOpenxs with upper bound 0.
            ReDim opd(0)

            For i = 1 To num

                ' An Open array whose upper bound is 0 holds only the unused slot, so it is
                ' treated like Nothing.
                If wdata(i).Open Is Nothing OrElse UBound(wdata(i).Open) = 0 Then

                    '開口なし

                Else

                    ' The copy count is OpenNum, not the array bound, so OpenNum must not exceed
                    ' UBound(Open). This loop is outside the Try, so an out-of-range index raises
                    ' an exception to the caller.
                    For j As Integer = 1 To wdata(i).OpenNum
                        opw = opw + 1
                        ' ReDim Preserve grows the work array by one slot per opening and keeps
                        ' the entries already copied.
                        ReDim Preserve opd(opw)
                        ' Clone puts a copy of each opening into the work array instead of the
                        ' element held in wdata.
                        opd(opw) = wdata(i).Open(j).Clone()
                    Next

                End If

            Next

            result = Me.SaveEstmConcOpenxs(opd)

        End If

        ' Overlap deductions are gathered the same way as the openings: the records come from
        ' Volume_.DupFFF and the count from Volume_.DupFFFNum, the same count written to the
        ' VolumeDupFFFNum column.
        If result = 0 Then
            '重複差引き数量のテーブルへの書き込み

            Dim dpw As Integer = 0                          '重複差引き数量の個数
            Dim dpd() As FileFormat.EstmConcDupFxStructure  'ワーク配列

            ReDim dpd(0)

            For i = 1 To num

                If wdata(i).Volume_.DupFFF Is Nothing OrElse UBound(wdata(i).Volume_.DupFFF) = 0 Then

                    '重複差引き数量なし

                Else

                    ' As with the openings, DupFFFNum must not exceed UBound(DupFFF), and this
                    ' loop is also outside the Try.
                    For j As Integer = 1 To wdata(i).Volume_.DupFFFNum
                        dpw = dpw + 1
                        ReDim Preserve dpd(dpw)
                        dpd(dpw) = wdata(i).Volume_.DupFFF(j).Clone()
                    Next

                End If

            Next

            ' The result of this save decides whether the job info is updated below.
            result = Me.SaveEstmConcDupFxs(dpd)

        End If

        ' UpdateJobInfo runs only when the main rows, the openings and the overlap deductions all
        ' returned 0.
        If result = 0 Then
            '書き込むべきテーブルが有った場合は更新時間を更新

            Call UpdateJobInfo()

        End If

        ' A failing stage skips the later ones, so a nonzero return is the code from the first
        ' stage that failed.
        WriteEstmConc = result

    End Function

End Class
