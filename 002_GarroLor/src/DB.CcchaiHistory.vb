Option Strict Off
Option Explicit On

Partial Public Class DB

    '********************************************************************
    '機能：CCCHAIxの変更前後のデータを比較し、変更履歴情報を作成する関数
    '機能説明：入力：更新日時、変更前データ、変更後データ
    '          出力：変更履歴情報配列、変更履歴件数
    'return：0 変更あり　-1 変更なし
    '********************************************************************
    Private Function CollectChangeHistory(ByVal updateDate As String, ByVal oldData As FileFormat.CCCHAIxStructure, ByVal newData As FileFormat.CCCHAIxStructure, ByRef historyInfo() As FileFormat.HISTORYINFOxStructure, ByRef historyCount As Integer) As Integer
        ' Result starts at -1, meaning "no change". Every path that appends an entry sets it to 0,
        ' except the mark change, which hands result to the part lookups.
        Dim result As Integer = -1
        ' The six coordinates are Integer locals, so each one starts at 0. Every branch passes
        ' them to two GetXYZByNode calls before it builds any entry. Every entry of the call
        ' copies the same six values, so all rows appended by one call share one start point and
        ' one end point.
        Dim startX, startY, startZ, endX, endY, endZ As Integer

        '更新で追加した場合
        If oldData Is Nothing Then
            '変更管理テーブル用座標取得
            GetXYZByNode(newData.BNodeID, startX, startY, startZ)
            ' The start point is looked up from BNodeID and the end point from TNodeID. This
            ' branch reads newData without a check, so when oldData is Nothing the caller has to
            ' supply a newData record. If both were Nothing, reading newData.BNodeID would throw a
            ' NullReferenceException.
            GetXYZByNode(newData.TNodeID, endX, endY, endZ)

            '配列追加
            ReDim Preserve historyInfo(historyCount)
            ' Every entry in this function uses the same TableName from ang(). Each property has
            ' its own ColumnName and Comment pair. Only an addition takes its GID from newData
            ' without oldData existing.
            historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                .GID = newData.GID,
                .STX = startX,
                .STY = startY,
                .STZ = startZ,
                .ENX = endX,
                .ENY = endY,
                .ENZ = endZ,
                .TableName = ab.SqlQueryText.ang(),
                .ColumnName = ab.SqlQueryText.Έδ(),
                .Comment = ab.SqlQueryText.μц(),
                .UpdateDate = updateDate,
                .PcName = Environment.MachineName,
                .NickName = Environment.UserName,
                .OldContents = "",
                .NewContents = newData.Fugo
            }
            ' The count is raised only after the entry is written, so the next append lands in the
            ' next free slot.
            historyCount = historyCount + 1

            ' An addition always appends exactly one entry and returns 0. Only the mark, the GID
            ' and the node positions of newData are recorded; its other properties are neither
            ' compared nor stored. Example: if historyCount arrives as 4, the entry lands in slot
            ' 4 and historyCount leaves as 5.
            result = 0

            '更新でデータが削除された場合
        ElseIf oldData IsNot Nothing And newData Is Nothing Then
            '変更管理テーブル用座標取得
            GetXYZByNode(oldData.BNodeID, startX, startY, startZ)
            ' This branch is reached only when oldData exists and newData is Nothing, so the
            ' positions come from oldData's BNodeID and TNodeID. The branch test uses And rather
            ' than AndAlso, so both Nothing checks are evaluated. Neither check dereferences a
            ' record, so the outcome is the same either way.
            GetXYZByNode(oldData.TNodeID, endX, endY, endZ)

            '配列追加
            ReDim Preserve historyInfo(historyCount)
            ' This entry mirrors the addition entry: GID and OldContents come from oldData and
            ' NewContents is "". An addition therefore shows as "" to mark and a deletion as mark
            ' to "". Both use the same column and comment texts as a mark change in the third
            ' branch.
            historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                .GID = oldData.GID,
                .STX = startX,
                .STY = startY,
                .STZ = startZ,
                .ENX = endX,
                .ENY = endY,
                .ENZ = endZ,
                .TableName = ab.SqlQueryText.ang(),
                .ColumnName = ab.SqlQueryText.Έδ(),
                .Comment = ab.SqlQueryText.μц(),
                .UpdateDate = updateDate,
                .PcName = Environment.MachineName,
                .NickName = Environment.UserName,
                .OldContents = oldData.Fugo,
                .NewContents = ""
            }
            historyCount = historyCount + 1

            ' Result 0 ends the deletion case and the third branch is not reached. For an addition
            ' or a deletion, ReadCCCSTA and AppendHistoryChanges are therefore never called and no
            ' other property is compared.
            result = 0

            '更新でデータを変更した場合
        Else
            '変更管理テーブル用座標取得
            GetXYZByNode(newData.BNodeID, startX, startY, startZ)
            ' Both records exist here, because the two earlier tests catch oldData Nothing and
            ' newData Nothing. Positions come from newData's nodes, so a member moved to other
            ' nodes is recorded at its new position only. Strings compared with <> follow VB
            ' rules, where Nothing equals "". A mark going from Nothing to "" therefore adds no
            ' entry and does not start the part lookups.
            GetXYZByNode(newData.TNodeID, endX, endY, endZ)

            ' The mark is compared first, so its entry and any part entries come before the
            ' property entries in the array. Apart from part entries, one call can add at most 39
            ' rows: mark 1, angle 1, offsets 6, thickness 5, main bars 9, secondary bars 6, cover
            ' 5, AngleS 2, joint 2 and Sigu 2.
            If oldData.Fugo <> newData.Fugo Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' ReDim Preserve with the upper bound historyCount resizes the array to
                ' historyCount + 1 slots and keeps the existing slots up to that bound. Example:
                ' historyCount 3 gives slots 0 to 3, the entry goes into slot 3, and the count
                ' becomes 4. This holds only while historyCount equals the number of filled slots;
                ' a longer array passed with a smaller count loses its slots past the new bound. A
                ' Nothing historyInfo is created by ReDim Preserve, and every append copies the
                ' array.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.Έδ(),
                    .Comment = ab.SqlQueryText.μц(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fugo,
                    .NewContents = newData.Fugo
                }
                ' Unlike every property entry below, the mark entry does not set result to 0.
                ' Result is left to the part lookups that follow, so it can end up holding their
                ' status.
                historyCount = historyCount + 1

                '符号部品
                Dim wkBuhin As String = ab.SqlQueryText.ken() & If(oldData.Fugo, "").Replace(ab.SqlQueryText.ΐШ(), ab.SqlQueryText.ibg()) & ab.SqlQueryText.jhi() & startZ & ab.SqlQueryText.jhj() & startZ & ab.SqlQueryText.jhk() & endZ & ab.SqlQueryText.jhj() & endZ
                ' The key built just above joins fixed SqlQueryText pieces, the old mark with
                ' every occurrence of one SqlQueryText string replaced by another, and startZ and
                ' endZ each written twice. A Nothing mark becomes "" through If, so Replace is
                ' never called on Nothing. The & operator writes integers as decimal text: startZ
                ' 3 and endZ 12 put 3, 3, 12 and 12 into the key in that order. tmpCCCSTA holds
                ' only slot 0 before the read.
                Dim tmpCCCSTA(0) As FileFormat.CCCSTAxStructure
                ' Only slot 1 of the filled array is used afterwards, as the old-mark side of the
                ' part comparison. Slot 0 is never read here.
                result = ReadCCCSTA(tmpCCCSTA, wkBuhin)
                ' A status of 10000 is treated as "no part record found". Slot 1 is set to Nothing
                ' so AppendHistoryChanges sees the old-mark side as empty instead of whatever the
                ' read left there.
                If result = 10000 Then
                    ' Only status 10000 clears the slot. Any other non-zero status leaves slot 1
                    ' as the read left it. That same status also stops the new-mark read and the
                    ' part comparison, so that content is never used.
                    tmpCCCSTA(1) = Nothing
                End If

                ' This key uses the same pieces and the same Z values as the old-mark key. The two
                ' lookups therefore differ only in the mark text.
                wkBuhin = ab.SqlQueryText.ken() & If(newData.Fugo, "").Replace(ab.SqlQueryText.ΐШ(), ab.SqlQueryText.ibg()) & ab.SqlQueryText.jhi() & startZ & ab.SqlQueryText.jhj() & startZ & ab.SqlQueryText.jhk() & endZ & ab.SqlQueryText.jhj() & endZ
                ' A second array keeps the new-mark read from overwriting tmpCCCSTA(1), which has
                ' to stay intact until both records are handed to AppendHistoryChanges together.
                ' Like the first array, it holds only slot 0 before the read.
                Dim tmpCCCSTB(0) As FileFormat.CCCSTAxStructure
                ' The new mark's parts are read only after a successful old-mark read, so a failed
                ' old read keeps its status and the part differences are not appended.
                If result = 0 Or result = 10000 Then result = ReadCCCSTA(tmpCCCSTB, wkBuhin)
                ' Traced by status: old 0 and new 0 pass two records, old 10000 and new 0 pass
                ' Nothing and a record, old 0 and new 10000 pass a record and Nothing, and 10000
                ' on both passes two Nothing values. If the old read returns another status, the
                ' new read is skipped. If the new read returns another status, that status stays
                ' in result. In both of those cases the part comparison below is skipped.
                If result = 10000 Then
                    tmpCCCSTB(1) = Nothing
                End If

                ' Part differences are appended only when both lookups returned 0 or 10000.
                ' Any other status stays in result and the part comparison is skipped. The mark
                ' entry added above stays in the array either way, so an entry can exist while
                ' result is not 0.
                If result = 0 Or result = 10000 Then
                    ' This call gets the table name, both part records (either may be Nothing
                    ' after a 10000 status), the shared array and its current count, and the new
                    ' member's coordinates. Any entries it adds carry the same position as the
                    ' mark entry. Its return value replaces result.
                    result = AppendHistoryChanges(ab.SqlQueryText.ang(), updateDate, tmpCCCSTA(1), tmpCCCSTB(1), historyInfo, historyCount, newData.GID, startX, startY, startZ, endX, endY, endZ)
                End If

            End If

            ' Each property check below is independent. Every differing property adds exactly one
            ' entry, in this fixed order, and sets result to 0. The old and new values are written
            ' into OldContents and NewContents by implicit conversion, which relies on Option
            ' Strict Off.
            If oldData.AngleRC <> newData.AngleRC Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' GID itself is never compared. Every row in this branch takes newData.GID, so if
                ' the two records held different GIDs, only the new one would appear in the
                ' history.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЊ(),
                    .Comment = ab.SqlQueryText.μш(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.AngleRC,
                    .NewContents = newData.AngleRC
                }
                ' When the mark is equal and no part rows were added, the AngleRC row is the first
                ' row of the call and takes the slot numbered by historyCount as it was passed in.
                historyCount = historyCount + 1
                ' Setting result to 0 here, and in each later block, overwrites any status left by
                ' the part lookups. A later property change therefore makes the whole call report
                ' 0.
                result = 0
            End If
            ' The six OffsetRC components TX, TY, TZ, BX, BY and BZ are compared one by one. Each
            ' has its own column and comment text, so moving the member along one axis records
            ' only that component.
            If oldData.OffsetRC.TX <> newData.OffsetRC.TX Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' Worked case: with OffsetRC.TX 0 in oldData and 50 in newData and the other five
                ' components equal, this block adds one row holding 0 and 50, and the next five
                ' blocks add nothing. A change along two components, say TX and BZ, adds two rows
                ' with TX first.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЎ(),
                    .Comment = ab.SqlQueryText.μщ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.TX,
                    .NewContents = newData.OffsetRC.TX
                }
                historyCount = historyCount + 1
                ' If AngleRC already changed, result is 0 and setting it again changes nothing.
                ' The returned value depends only on whether any block from AngleRC onward ran; if
                ' none ran, it comes from the mark path.
                result = 0
            End If
            ' The test is plain inequality of the stored values with no tolerance, so any
            ' difference at all, however small, produces a row.
            If oldData.OffsetRC.TY <> newData.OffsetRC.TY Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' PcName and NickName are read from Environment.MachineName and
                ' Environment.UserName while each row is built. They name the computer and account
                ' running this process, not whoever produced the stored data.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЏ(),
                    .Comment = ab.SqlQueryText.μъ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.TY,
                    .NewContents = newData.OffsetRC.TY
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' Trace: if historyCount is 5 when this block is reached and TZ differs, the row takes
            ' slot 5 and the count becomes 6. A changed BX in the next block then takes slot 6. A
            ' row's slot index depends on how many earlier blocks fired, not on which field it
            ' records.
            If oldData.OffsetRC.TZ <> newData.OffsetRC.TZ Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' UpdateDate is copied from the updateDate argument as the same string for every
                ' row. It is not parsed or checked here, so its format is whatever the caller
                ' passes.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μА(),
                    .Comment = ab.SqlQueryText.μы(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.TZ,
                    .NewContents = newData.OffsetRC.TZ
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' The B components follow the T components, so the offset rows always come in TX, TY,
            ' TZ, BX, BY, BZ order, whichever of them changed.
            If oldData.OffsetRC.BX <> newData.OffsetRC.BX Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μБ(),
                    .Comment = ab.SqlQueryText.μь(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.BX,
                    .NewContents = newData.OffsetRC.BX
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.OffsetRC.BY <> newData.OffsetRC.BY Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μВ(),
                    .Comment = ab.SqlQueryText.μэ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.BY,
                    .NewContents = newData.OffsetRC.BY
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.OffsetRC.BZ <> newData.OffsetRC.BZ Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μГ(),
                    .Comment = ab.SqlQueryText.μю(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.OffsetRC.BZ,
                    .NewContents = newData.OffsetRC.BZ
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' The Thickness values LW, DW, RW, UW and MW are compared separately, giving up to
            ' five entries.
            If oldData.Fks.LW <> newData.Fks.LW Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' Thickness rows follow all offset rows. If BZ and LW both changed, BZ goes into
                ' slot n and LW into slot n + 1, where n is historyCount when the BZ block starts.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.ις(),
                    .Comment = ab.SqlQueryText.μя(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.LW,
                    .NewContents = newData.Fks.LW
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.DW <> newData.Fks.DW Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.θе(),
                    .Comment = ab.SqlQueryText.μё(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.DW,
                    .NewContents = newData.Fks.DW
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.RW <> newData.Fks.RW Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.ισ(),
                    .Comment = ab.SqlQueryText.μђ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.RW,
                    .NewContents = newData.Fks.RW
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.UW <> newData.Fks.UW Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.θд(),
                    .Comment = ab.SqlQueryText.μѓ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.UW,
                    .NewContents = newData.Fks.UW
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.MW <> newData.Fks.MW Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.θд(),
                    .Comment = ab.SqlQueryText.μє(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.MW,
                    .NewContents = newData.Fks.MW
                }
                ' When every thickness field differs, five rows are added in LW, DW, RW, UW, MW
                ' order, starting at the slot after the last offset row.
                historyCount = historyCount + 1
                result = 0
            End If
            ' Each bar group (TekM1 to TekM3, then TekS1 to TekS2) compares KEI, NUM and LENG
            ' separately. One group can therefore yield up to three entries, and the five groups
            ' up to fifteen.
            If oldData.Fks.TekM1.KEI <> newData.Fks.TekM1.KEI Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' The three fields of a bar group are compared independently. A change to TekM1's
                ' NUM alone adds one row, and a change to all three adds three rows in KEI, NUM,
                ' LENG order. Only these three fields of each group are compared, not the group as
                ' a whole.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λЕ(),
                    .Comment = ab.SqlQueryText.μѕ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM1.KEI,
                    .NewContents = newData.Fks.TekM1.KEI
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM1.NUM <> newData.Fks.TekM1.NUM Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λЖ(),
                    .Comment = ab.SqlQueryText.μі(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM1.NUM,
                    .NewContents = newData.Fks.TekM1.NUM
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM1.LENG <> newData.Fks.TekM1.LENG Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λЗ(),
                    .Comment = ab.SqlQueryText.μї(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM1.LENG,
                    .NewContents = newData.Fks.TekM1.LENG
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' TekM2 repeats the TekM1 pattern with its own column and comment texts. Block order
            ' fixes slot order, so a newly compared field needs its own block placed where its row
            ' should appear.
            If oldData.Fks.TekM2.KEI <> newData.Fks.TekM2.KEI Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λИ(),
                    .Comment = ab.SqlQueryText.μј(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM2.KEI,
                    .NewContents = newData.Fks.TekM2.KEI
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM2.NUM <> newData.Fks.TekM2.NUM Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λЙ(),
                    .Comment = ab.SqlQueryText.μљ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM2.NUM,
                    .NewContents = newData.Fks.TekM2.NUM
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM2.LENG <> newData.Fks.TekM2.LENG Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λК(),
                    .Comment = ab.SqlQueryText.μњ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM2.LENG,
                    .NewContents = newData.Fks.TekM2.LENG
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' TekM3 closes the main-bar rows. With every main-bar field changed, nine rows follow
            ' in TekM1, TekM2, TekM3 order, each group in KEI, NUM, LENG order.
            If oldData.Fks.TekM3.KEI <> newData.Fks.TekM3.KEI Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λЛ(),
                    .Comment = ab.SqlQueryText.μћ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM3.KEI,
                    .NewContents = newData.Fks.TekM3.KEI
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM3.NUM <> newData.Fks.TekM3.NUM Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λМ(),
                    .Comment = ab.SqlQueryText.μќ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM3.NUM,
                    .NewContents = newData.Fks.TekM3.NUM
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekM3.LENG <> newData.Fks.TekM3.LENG Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λН(),
                    .Comment = ab.SqlQueryText.μў(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekM3.LENG,
                    .NewContents = newData.Fks.TekM3.LENG
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' The TekS groups follow the TekM groups and keep the same KEI, NUM, LENG order within
            ' each group.
            If oldData.Fks.TekS1.KEI <> newData.Fks.TekS1.KEI Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' TekS1 and TekS2 are compared after all three TekM groups, so within one call a
                ' secondary-bar row never comes before a main-bar row.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λО(),
                    .Comment = ab.SqlQueryText.μџ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS1.KEI,
                    .NewContents = newData.Fks.TekS1.KEI
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekS1.NUM <> newData.Fks.TekS1.NUM Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λП(),
                    .Comment = ab.SqlQueryText.μҐ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS1.NUM,
                    .NewContents = newData.Fks.TekS1.NUM
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekS1.LENG <> newData.Fks.TekS1.LENG Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λР(),
                    .Comment = ab.SqlQueryText.μґ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS1.LENG,
                    .NewContents = newData.Fks.TekS1.LENG
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' Each field is read through the same path on both records, so a value moved between
            ' groups shows as one row per group. Example: a NUM swapped between TekS1 and TekS2
            ' yields a TekS1 NUM row and then a TekS2 NUM row.
            If oldData.Fks.TekS2.KEI <> newData.Fks.TekS2.KEI Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λС(),
                    .Comment = ab.SqlQueryText.μҒ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS2.KEI,
                    .NewContents = newData.Fks.TekS2.KEI
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekS2.NUM <> newData.Fks.TekS2.NUM Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λТ(),
                    .Comment = ab.SqlQueryText.μғ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS2.NUM,
                    .NewContents = newData.Fks.TekS2.NUM
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Fks.TekS2.LENG <> newData.Fks.TekS2.LENG Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.λУ(),
                    .Comment = ab.SqlQueryText.μҖ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Fks.TekS2.LENG,
                    .NewContents = newData.Fks.TekS2.LENG
                }
                historyCount = historyCount + 1
                ' Result is 0 at this point whenever any block from AngleRC to TekS2.LENG found a
                ' difference. The blocks that follow can only keep it at 0.
                result = 0
            End If
            ' The five Cover sides L, D, R, U and M are compared separately, each producing its
            ' own entry.
            If oldData.Kbr.L <> newData.Kbr.L Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' Cover rows follow the bar rows. Sides are compared by value only, so if the L
                ' and R values swap, an L row is added and then an R row, with no D row between
                ' them unless D also differs.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μҗ(),
                    .Comment = ab.SqlQueryText.μҚ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Kbr.L,
                    .NewContents = newData.Kbr.L
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Kbr.D <> newData.Kbr.D Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μқ(),
                    .Comment = ab.SqlQueryText.μҜ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Kbr.D,
                    .NewContents = newData.Kbr.D
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Kbr.R <> newData.Kbr.R Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μҝ(),
                    .Comment = ab.SqlQueryText.μҢ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Kbr.R,
                    .NewContents = newData.Kbr.R
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Kbr.U <> newData.Kbr.U Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μң(),
                    .Comment = ab.SqlQueryText.μҮ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Kbr.U,
                    .NewContents = newData.Kbr.U
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Kbr.M <> newData.Kbr.M Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μү(),
                    .Comment = ab.SqlQueryText.μҰ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Kbr.M,
                    .NewContents = newData.Kbr.M
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' The AngleS X and Y components are recorded as separate entries, independent of the
            ' AngleRC entry above.
            If oldData.AngleS.X <> newData.AngleS.X Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' A call in which AngleRC, AngleS.X and AngleS.Y all differ adds three rows. The
                ' AngleRC row comes right after any mark and part rows, and the two AngleS rows
                ' come after any cover rows.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μД(),
                    .Comment = ab.SqlQueryText.μұ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.AngleS.X,
                    .NewContents = newData.AngleS.X
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.AngleS.Y <> newData.AngleS.Y Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЕ(),
                    .Comment = ab.SqlQueryText.μҲ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.AngleS.Y,
                    .NewContents = newData.AngleS.Y
                }
                historyCount = historyCount + 1
                ' No block in this branch ever sets result back to -1. Once a property block has
                ' set 0, the call returns 0.
                result = 0
            End If
            ' Joint Flag and Pos are compared separately. A change of Flag alone records only the
            ' Flag entry, even if Pos then has no meaning.
            If oldData.Joint.Flag <> newData.Joint.Flag Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μҳ(),
                    .Comment = ab.SqlQueryText.μҸ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Joint.Flag,
                    .NewContents = newData.Joint.Flag
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Joint.Pos <> newData.Joint.Pos Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' Pos is compared whatever Flag holds, so a Pos difference is recorded even when
                ' Flag is the same on both records.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μҹ(),
                    .Comment = ab.SqlQueryText.μҺ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Joint.Pos,
                    .NewContents = newData.Joint.Pos
                }
                historyCount = historyCount + 1
                result = 0
            End If
            ' Sigu T and B are the last properties compared, so their entries always come at the
            ' end of the rows appended in this call.
            If oldData.Sigu.T <> newData.Sigu.T Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                ' If every compared property differs and no part rows are added, historyCount
                ' rises by 39 in this call. For example, it goes from 10 to 49, with the Sigu.T
                ' row in slot 47 and the Sigu.B row in slot 48.
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЋ(),
                    .Comment = ab.SqlQueryText.μһ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Sigu.T,
                    .NewContents = newData.Sigu.T
                }
                historyCount = historyCount + 1
                result = 0
            End If
            If oldData.Sigu.B <> newData.Sigu.B Then
                '配列追加
                ReDim Preserve historyInfo(historyCount)
                historyInfo(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID,
                    .STX = startX,
                    .STY = startY,
                    .STZ = startZ,
                    .ENX = endX,
                    .ENY = endY,
                    .ENZ = endZ,
                    .TableName = ab.SqlQueryText.ang(),
                    .ColumnName = ab.SqlQueryText.μЌ(),
                    .Comment = ab.SqlQueryText.μӘ(),
                    .UpdateDate = updateDate,
                    .PcName = Environment.MachineName,
                    .NickName = Environment.UserName,
                    .OldContents = oldData.Sigu.B,
                    .NewContents = newData.Sigu.B
                }
                historyCount = historyCount + 1
                ' This is the last assignment of result, so a changed Sigu.B makes the call return
                ' 0 whatever status came before. If nothing differs in this branch, including the
                ' mark, result keeps its initial -1. In that case no ReDim runs, and historyInfo
                ' and historyCount come back untouched.
                result = 0
            End If
        End If

        ' Returns -1 when no property differs. Returns 0 when the last block that recorded a
        ' change set it. If the mark changed but no later property did, the value is the status
        ' left by ReadCCCSTA or AppendHistoryChanges, which can be neither 0 nor -1.
        Return result
    End Function

End Class
