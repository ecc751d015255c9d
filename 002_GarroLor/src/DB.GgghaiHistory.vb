Partial Public Class DB

    ''' <summary>
    ''' Appends one history entry for each differing property of a beam placement to histories and
    ''' advances historyCount to match. oldData Nothing means an addition and newData Nothing a
    ''' deletion. Machine and user names are read from the environment for every entry at call time.
    ''' </summary>
    Private Function RecordChanges(ByVal updateDate As String, ByVal oldData As FileFormat.GGGHAIxStructure, ByVal newData As FileFormat.GGGHAIxStructure,
                                   ByRef histories() As FileFormat.HISTORYINFOxStructure, ByRef historyCount As Integer) As Integer

        ' Stays -1 when old and new agree in every compared field. Any property difference after
        ' the symbol check sets it back to 0, so a nonzero value from the section comparison is
        ' returned only when the symbol changed and none of the later properties did.
        Dim result As Integer = -1
        ' Start node coordinates are copied into every entry this call writes, and startZ also
        ' appears twice in each section lookup condition. As Integer locals they start at 0 until
        ' GetXYZByNode is called.
        Dim startX As Integer, startY As Integer, startZ As Integer
        ' End node coordinates are copied into every entry in the same way, and endZ fills the
        ' second pair of positions in each section lookup condition.
        Dim endX As Integer, endY As Integer, endZ As Integer

        ' An added beam reads its nodes from newData, so newData must not be Nothing here. Only
        ' the symbol is recorded, as a change from an empty string; the other properties of a new
        ' beam get no entries.
        If oldData Is Nothing Then
            '新規追加
            GetXYZByNode(newData.SNodeID, startX, startY, startZ)
            ' Both node lookups read newData in this branch, so an addition records the positions
            ' of the placement being added.
            GetXYZByNode(newData.ENodeID, endX, endY, endZ)
            ' ReDim Preserve resizes the array to historyCount + 1 elements, so historyCount must
            ' equal the number of filled entries on entry. A longer array is cut back to that size
            ' and loses its extra entries. Example: with historyCount = 3 the array keeps indices
            ' 0 to 3, the new entry goes into index 3, and historyCount becomes 4.
            ReDim Preserve histories(historyCount)
            ' Table, column and comment come from the same three SqlQueryText calls as the
            ' deletion entry and the symbol change entry. Additions, deletions and symbol changes
            ' therefore share one column and differ only in which contents side is empty.
            histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.Έδ(), .Comment = SqlQueryText.λµ(), .UpdateDate = updateDate,
                .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = "", .NewContents = newData.Fugo}
            ' The count is advanced right after each write so the next ReDim adds a slot instead
            ' of overwriting this entry.
            historyCount += 1
            ' An addition returns 0 after this single entry. AppendChangeHistory is not called, so
            ' no section entries are written for a new beam.
            result = 0

        ElseIf oldData IsNot Nothing And newData Is Nothing Then
            '削除
            GetXYZByNode(oldData.SNodeID, startX, startY, startZ)
            ' newData is Nothing here, so both node lookups read oldData and the entry records
            ' where the removed beam was.
            GetXYZByNode(oldData.ENodeID, endX, endY, endZ)
            ' ReDim Preserve also accepts a histories array that is still Nothing, so with
            ' historyCount = 0 the first entry creates a one-element array.
            ReDim Preserve histories(historyCount)
            ' This mirrors the addition entry with the sides swapped: GID comes from oldData,
            ' OldContents holds the removed symbol and NewContents is empty.
            histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                .GID = oldData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.Έδ(), .Comment = SqlQueryText.λµ(), .UpdateDate = updateDate,
                .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = oldData.Fugo, .NewContents = ""}
            ' After this increment historyCount again equals the number of filled slots, which the
            ' next ReDim Preserve, here or in a later call, relies on.
            historyCount += 1
            ' A deletion also returns 0 after one entry, and no other field and no section list is
            ' recorded for the removed beam.
            result = 0

        Else
            '変更
            GetXYZByNode(newData.SNodeID, startX, startY, startZ)
            ' Every entry written in this branch, and the coordinates passed to
            ' AppendChangeHistory, come from newData's nodes, so when a node moved its old
            ' position is not recorded.
            GetXYZByNode(newData.ENodeID, endX, endY, endZ)

            ' The VB string <> operator treats Nothing and an empty string as equal, so a switch
            ' between the two records no entry and runs no section lookup.
            If oldData.Fugo <> newData.Fugo Then
                ' The symbol entry is written before either section lookup, so it stays in
                ' histories and counts in historyCount even if a lookup later fails.
                ReDim Preserve histories(historyCount)
                ' GID is taken from newData for this and every later entry in this branch. GID
                ' itself is never compared, so a differing GID gets no entry of its own.
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.Έδ(), .Comment = SqlQueryText.λµ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = oldData.Fugo, .NewContents = newData.Fugo}
                ' historyCount now includes the symbol entry, and this is the value
                ' AppendChangeHistory later receives along with histories.
                historyCount += 1

                '符号変更前の断面リスト
                Dim condition As String = SqlQueryText.jhh() & If(oldData.Fugo, "").Replace(SqlQueryText.ΐШ(), SqlQueryText.ibg()) & SqlQueryText.jhi() & CStr(startZ) & SqlQueryText.jhj() & CStr(startZ) & SqlQueryText.jhk() & CStr(endZ) & SqlQueryText.jhj() & CStr(endZ)
                ' Only index 1 of this two-element array is used afterwards; it is the side passed
                ' to AppendChangeHistory.
                Dim oldStas(1) As FileFormat.GGGSTAxStructure
                ' The condition is built from the old symbol and the Z values of newData's nodes,
                ' with startZ and endZ each used twice. The new-symbol condition differs only in
                ' the symbol, so both section lists are read for the same heights.
                ' If(oldData.Fugo, "") is needed because the <> test above passes when one side is
                ' Nothing and the other is not empty, and Replace cannot be called on Nothing.
                result = ReadGGGSTA(0, oldStas, condition)
                ' A result of 10000 still lets the comparison run, with this side cleared to
                ' Nothing instead of holding a row.
                If result = 10000 Then
                    ' For any result other than 0 or 10000, oldStas(1) is left as ReadGGGSTA left
                    ' it, but the comparison below is skipped, so it is never read.
                    oldStas(1) = Nothing
                End If
                ' This second check tests the same unchanged result and makes the same assignment,
                ' so it leaves oldStas(1) as the first check did.
                If result = 10000 Then
                    oldStas(1) = Nothing
                End If

                '符号変更後の断面リスト
                condition = SqlQueryText.jhh() & If(newData.Fugo, "").Replace(SqlQueryText.ΐШ(), SqlQueryText.ibg()) & SqlQueryText.jhi() & CStr(startZ) & SqlQueryText.jhj() & CStr(startZ) & SqlQueryText.jhk() & CStr(endZ) & SqlQueryText.jhj() & CStr(endZ)
                ' This array is separate from oldStas, so a row read for the old symbol cannot
                ' carry over into the new side.
                Dim newStas(1) As FileFormat.GGGSTAxStructure
                ' Example: the old read returns 10000 and the new read returns 0. oldStas(1) has
                ' been cleared while newStas(1) holds a row, so AppendChangeHistory receives
                ' Nothing on the old side and a row on the new side.
                If result = 0 Or result = 10000 Then result = ReadGGGSTA(0, newStas, condition)
                ' result is now the new read's value, so this clears only the new side; a 10000
                ' from the old read alone leaves newStas(1) as read.
                If result = 10000 Then
                    newStas(1) = Nothing
                End If
                ' This repeats the same test and the same assignment on the unchanged result, with
                ' no further effect on newStas(1).
                If result = 10000 Then
                    newStas(1) = Nothing
                End If

                ' The new-symbol read runs only after a successful old-symbol read, so a failed old
                ' read keeps its result and the section lists are not compared.
                If result = 0 Or result = 10000 Then
                    ' It receives the same histories and historyCount as the direct entries, so
                    ' its entries follow the symbol entry. Its return value replaces result.
                    result = AppendChangeHistory(SqlQueryText.Β(), updateDate, oldStas(1), newStas(1), histories, historyCount, newData.GID, startX, startY, startZ, endX, endY, endZ)
                End If
            End If

            ' Each property below is checked on its own and adds at most one entry, so the entries
            ' come out in the order of these checks. A new property needs its own block with a
            ' matching column and comment.
            If oldData.SUIHEIRC.S <> newData.SUIHEIRC.S Then
                ' The symbol check does not return early, so this block and every block below run
                ' whether or not the symbol differed. Example: with the same symbol and only
                ' DeLengRC and OffsetRC.SX differing, two entries are appended in that order,
                ' historyCount grows by 2, and 0 is returned.
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λº(), .Comment = SqlQueryText.jhl(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.SUIHEIRC.S), .NewContents = CStr(newData.SUIHEIRC.S)}
                ' In each block the increment follows the write directly, so any block can be
                ' moved without two entries sharing a slot, though the entry order moves with it.
                historyCount += 1
                ' Setting 0 replaces whatever ReadGGGSTA or AppendChangeHistory returned, so once
                ' any field after the symbol differs, a failed section read no longer shows in the
                ' return value.
                result = 0
            End If

            ' The .E member of the same field is compared apart from .S, so when both differ two
            ' entries are appended, the .S entry first.
            If oldData.SUIHEIRC.E <> newData.SUIHEIRC.E Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.jhm(), .Comment = SqlQueryText.jhn(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.SUIHEIRC.E), .NewContents = CStr(newData.SUIHEIRC.E)}
                historyCount += 1
                result = 0
            End If

            ' Example: with DeLengRC 100 on the old side and 120 on the new, CStr turns them into
            ' "100" and "120" for OldContents and NewContents, under the column from
            ' SqlQueryText.jho().
            If oldData.DeLengRC <> newData.DeLengRC Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.jho(), .Comment = SqlQueryText.jhp(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.DeLengRC), .NewContents = CStr(newData.DeLengRC)}
                ' Example: a change call starts with historyCount = 5 and an unchanged symbol, and
                ' SUIHEIRC.S and DeLengRC differ. Their entries land in slots 5 and 6, and
                ' historyCount ends at 7.
                historyCount += 1
                result = 0
            End If

            ' The six OffsetRC members are compared in the order SX, SY, SZ, EX, EY, EZ, each with
            ' its own column and comment calls, so a change in all six appends six entries in that
            ' order.
            If oldData.OffsetRC.SX <> newData.OffsetRC.SX Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιμ(), .Comment = SqlQueryText.λΈ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.SX), .NewContents = CStr(newData.OffsetRC.SX)}
                historyCount += 1
                ' result is set inside each block rather than once after all checks. The value
                ' becomes 0 as soon as one block writes and stays 0, since no later step assigns
                ' anything else.
                result = 0
            End If

            If oldData.OffsetRC.SY <> newData.OffsetRC.SY Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιν(), .Comment = SqlQueryText.λΉ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.SY), .NewContents = CStr(newData.OffsetRC.SY)}
                historyCount += 1
                result = 0
            End If

            If oldData.OffsetRC.SZ <> newData.OffsetRC.SZ Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιξ(), .Comment = SqlQueryText.λΊ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.SZ), .NewContents = CStr(newData.OffsetRC.SZ)}
                historyCount += 1
                result = 0
            End If

            ' From here the OffsetRC checks move to the .E members. Each one still takes its
            ' column and comment from its own SqlQueryText calls, so the SX and EX entries come
            ' from different calls.
            If oldData.OffsetRC.EX <> newData.OffsetRC.EX Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιο(), .Comment = SqlQueryText.λΌ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.EX), .NewContents = CStr(newData.OffsetRC.EX)}
                historyCount += 1
                result = 0
            End If

            If oldData.OffsetRC.EY <> newData.OffsetRC.EY Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιπ(), .Comment = SqlQueryText.λΎ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.EY), .NewContents = CStr(newData.OffsetRC.EY)}
                historyCount += 1
                result = 0
            End If

            ' EZ closes the OffsetRC group, so a beam whose offsets all changed has six
            ' consecutive entries ending here, after any SUIHEIRC and DeLengRC entries.
            If oldData.OffsetRC.EZ <> newData.OffsetRC.EZ Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ιρ(), .Comment = SqlQueryText.λΏ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.OffsetRC.EZ), .NewContents = CStr(newData.OffsetRC.EZ)}
                historyCount += 1
                result = 0
            End If

            ' Cutoff.S and Cutoff.E follow the same pattern, and both pass through CStr, so their
            ' entries hold text like the fields above.
            If oldData.Cutoff.S <> newData.Cutoff.S Then
                ReDim Preserve histories(historyCount)
                ' Each entry repeats the same GID, positions, table, date and environment names,
                ' and only column, comment and contents differ between the blocks of one call.
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΐ(), .Comment = SqlQueryText.λΑ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Cutoff.S), .NewContents = CStr(newData.Cutoff.S)}
                historyCount += 1
                result = 0
            End If

            If oldData.Cutoff.E <> newData.Cutoff.E Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΒ(), .Comment = SqlQueryText.λΓ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Cutoff.E), .NewContents = CStr(newData.Cutoff.E)}
                historyCount += 1
                result = 0
            End If

            ' These values are stored as they are, without CStr, unlike the numeric properties
            ' around them.
            If oldData.OutIn.S <> newData.OutIn.S Then
                ' Without CStr, the raw values go straight into OldContents and NewContents, so
                ' the entry holds them in whatever form the OutIn members have.
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΔ(), .Comment = SqlQueryText.λΕ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = oldData.OutIn.S, .NewContents = newData.OutIn.S}
                historyCount += 1
                result = 0
            End If

            ' Like OutIn.S, the .E member is compared and stored without conversion, and it has
            ' its own column and comment calls.
            If oldData.OutIn.E <> newData.OutIn.E Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΖ(), .Comment = SqlQueryText.λΗ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = oldData.OutIn.E, .NewContents = newData.OutIn.E}
                historyCount += 1
                result = 0
            End If

            ' The four Fks members are checked in the order LW, DW, RW, UW, each with its own
            ' column and comment calls, so their entries keep that order.
            If oldData.Fks.LW <> newData.Fks.LW Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ις(), .Comment = SqlQueryText.λΘ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Fks.LW), .NewContents = CStr(newData.Fks.LW)}
                historyCount += 1
                ' Fks values go through CStr like the offsets, unlike the OutIn values just above.
                result = 0
            End If

            If oldData.Fks.DW <> newData.Fks.DW Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.θе(), .Comment = SqlQueryText.λΙ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Fks.DW), .NewContents = CStr(newData.Fks.DW)}
                historyCount += 1
                result = 0
            End If

            ' Example: if only RW and UW differ, an RW entry and then a UW entry are appended and
            ' historyCount grows by 2.
            If oldData.Fks.RW <> newData.Fks.RW Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ισ(), .Comment = SqlQueryText.λΚ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Fks.RW), .NewContents = CStr(newData.Fks.RW)}
                historyCount += 1
                result = 0
            End If

            If oldData.Fks.UW <> newData.Fks.UW Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.θд(), .Comment = SqlQueryText.λΛ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Fks.UW), .NewContents = CStr(newData.Fks.UW)}
                historyCount += 1
                result = 0
            End If

            ' SUIHEIS is compared separately from SUIHEIRC above and uses different column and
            ' comment calls, so a change in both produces separate entries.
            If oldData.SUIHEIS.S <> newData.SUIHEIS.S Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΜ(), .Comment = SqlQueryText.λΞ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.SUIHEIS.S), .NewContents = CStr(newData.SUIHEIS.S)}
                historyCount += 1
                result = 0
            End If

            If oldData.SUIHEIS.E <> newData.SUIHEIS.E Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΟ(), .Comment = SqlQueryText.λΠ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.SUIHEIS.E), .NewContents = CStr(newData.SUIHEIS.E)}
                historyCount += 1
                result = 0
            End If

            ' DeLengS likewise has its own entry apart from DeLengRC. Both are compared on every
            ' change call, and each adds at most one entry.
            If oldData.DeLengS <> newData.DeLengS Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΡ(), .Comment = SqlQueryText.λΣ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.DeLengS), .NewContents = CStr(newData.DeLengS)}
                historyCount += 1
                result = 0
            End If

            ' The four Joint members are checked in the order SF, SL, EF, EL, and each appends its
            ' own entry with its value passed through CStr.
            If oldData.Joint.SF <> newData.Joint.SF Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΤ(), .Comment = SqlQueryText.λΥ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Joint.SF), .NewContents = CStr(newData.Joint.SF)}
                historyCount += 1
                result = 0
            End If

            If oldData.Joint.SL <> newData.Joint.SL Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΦ(), .Comment = SqlQueryText.λΧ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Joint.SL), .NewContents = CStr(newData.Joint.SL)}
                historyCount += 1
                result = 0
            End If

            If oldData.Joint.EF <> newData.Joint.EF Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΨ(), .Comment = SqlQueryText.λΩ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Joint.EF), .NewContents = CStr(newData.Joint.EF)}
                historyCount += 1
                result = 0
            End If

            ' EL is the last Joint member, so up to four Joint entries can be appended, one for
            ' each differing member.
            If oldData.Joint.EL <> newData.Joint.EL Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.λΪ(), .Comment = SqlQueryText.λΫ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Joint.EL), .NewContents = CStr(newData.Joint.EL)}
                historyCount += 1
                result = 0
            End If

            ' Sigu.S and Sigu.E are the last pair compared, so their entries come after the
            ' entries for every other field from the same call.
            If oldData.Sigu.S <> newData.Sigu.S Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.Έң(), .Comment = SqlQueryText.λά(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Sigu.S), .NewContents = CStr(newData.Sigu.S)}
                historyCount += 1
                result = 0
            End If

            If oldData.Sigu.E <> newData.Sigu.E Then
                ReDim Preserve histories(historyCount)
                histories(historyCount) = New FileFormat.HISTORYINFOxStructure With {
                    .GID = newData.GID, .STX = startX, .STY = startY, .STZ = startZ, .ENX = endX, .ENY = endY, .ENZ = endZ,
                    .TableName = SqlQueryText.Β(), .ColumnName = SqlQueryText.ΈҮ(), .Comment = SqlQueryText.λέ(), .UpdateDate = updateDate,
                    .PcName = Environment.MachineName, .NickName = Environment.UserName, .OldContents = CStr(oldData.Sigu.E), .NewContents = CStr(newData.Sigu.E)}
                historyCount += 1
                ' This is the last assignment to result, so when any field after the symbol
                ' differed the return is 0 regardless of the section comparison.
                result = 0
            End If
        End If

        ' 0 means at least one property after the symbol changed, or the addition or deletion was
        ' recorded. -1 means nothing differed. Any other value comes from the section read or the
        ' comparison.
        Return result

    End Function

End Class
