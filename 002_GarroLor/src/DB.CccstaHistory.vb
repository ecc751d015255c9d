Imports Queries

Partial Public Class DB

    ''' <summary>
    ''' Turns one save of a CCCSTAx record into change-history entries appended to History. Which
    ''' arguments are Nothing picks the mode. If oldData is Nothing, the save is an addition. If
    ''' ReggData is Nothing, it is a removal. If both are present, it is an edit, which logs a
    ''' whole-record entry and then one entry for each compared field that differs. Rn is a shared
    ''' cursor. On entry it must be the index of the first free slot, which equals the number of
    ''' entries already held. On return it points one past the last entry written. Passing the same
    ''' History and Rn to several calls builds one list across many records.
    ''' </summary>
    Private Function AppendHistoryChanges(ByVal TableName As String, ByVal UpdateDate As String,
                                         ByVal oldData As FileFormat.CCCSTAxStructure, ByVal ReggData As FileFormat.CCCSTAxStructure,
                                         ByRef History() As FileFormat.HISTORYINFOxStructure, ByRef Rn As Integer,
                                         Optional ByVal GID As Integer = 0, Optional ByVal STX As Integer = 0, Optional ByVal STY As Integer = 0,
                                         Optional ByVal STZ As Integer = 0, Optional ByVal ENX As Integer = 0, Optional ByVal ENY As Integer = 0,
                                         Optional ByVal ENZ As Integer = 0) As Integer


        ' Stays -1 unless one of the three whole-record entries is written. A call for the DomInfo
        ' table with both records present returns -1 even after appending field entries.
        Dim ret As Integer = -1
        ' Filled from whichever record is present, ReggData for a new record and oldData
        ' otherwise. These are used only to default STZ and ENZ, never compared.
        Dim BKAI As Integer, TKAI As Integer     '最小解体 , 最大解体

        '変更記録

        If oldData Is Nothing Then
            ' New record: only ReggData exists, so the defaults for STZ and ENZ come from it. If
            ' ReggData is also Nothing, reading it here throws before anything is appended.
            BKAI = ReggData.Bkai
            ' TKAI is read together with BKAI whether or not the caller passed STZ and ENZ, so the
            ' read happens even when its value goes unused. Example: with STZ 6 and ENZ 9 passed,
            ' Bkai and Tkai are still taken from ReggData, yet the entry carries 6 and 9. The
            ' removal and edit branches follow the same pattern, taking the values from oldData
            ' instead.
            TKAI = ReggData.Tkai

            ' Zero stands for "not given". Example: with STZ and ENZ omitted, ReggData.Bkai 2 and
            ' Tkai 5 give an entry with STZ 2 and ENZ 5. A caller passing STZ 4 keeps 4, and only
            ' ENZ becomes 5.
            If STZ = 0 Then STZ = BKAI
            ' STZ and ENZ default independently, and only exactly 0 counts as omitted. A negative
            ' value such as -1 is stored as passed. Example: STZ 0 and ENZ 12, with Bkai 2 and
            ' Tkai 5, give STZ 2 and ENZ 12. Both parameters are ByVal, so this defaulting never
            ' changes the caller's variables, and the next call starts again from whatever the
            ' caller passes.
            If ENZ = 0 Then ENZ = TKAI

            ' The array grows by one slot per entry, to upper bound Rn, and each growth
            ' reallocates and copies the existing entries. Example: Rn = 3 makes History hold
            ' indexes 0 to 3, and the new entry goes into slot 3. The ReDim must come before the
            ' writes to History(Rn), and Rn may be incremented only after them; otherwise the
            ' index falls outside the array or the entry lands one slot too far.
            ReDim Preserve History(Rn)
            ' The slot added by ReDim holds only a default value. A fresh instance is assigned
            ' before any field is written, and every entry in this function does the same.
            History(Rn) = New FileFormat.HISTORYINFOxStructure
            ' GID, STX, STY, ENX and ENY get no default in any branch, so an omitted argument is
            ' stored as 0 in every entry of the call. Only the two Z values are tied to the
            ' record, through its Bkai and Tkai. Example: a call that passes only GID 12 produces
            ' entries with GID 12, with STX, STY, ENX and ENY at 0, and with STZ and ENZ taken
            ' from the record.
            History(Rn).GID = GID
            History(Rn).STX = STX
            History(Rn).STY = STY
            History(Rn).STZ = STZ
            History(Rn).ENX = ENX
            History(Rn).ENY = ENY
            History(Rn).ENZ = ENZ
            ' TableName is copied verbatim. It changes the logic in only one place: the DomInfo
            ' test in the branch where both records exist. An addition or removal in the DomInfo
            ' table therefore still gets its whole-record entry, its STZ and ENZ defaults and a
            ' result of 0, exactly like any other table.
            History(Rn).TableName = TableName

            ' The whole-record entry uses the Name column and its comment accessor in all three
            ' cases. Field entries below use the accessor pair that belongs to their field.
            History(Rn).ColumnName = ColumnNames.ColumnNumName()
            ' The name accessor and its comment accessor are called again for every entry rather
            ' than once per call. So each entry stores whatever those two calls return at the
            ' moment the entry is written.
            History(Rn).Comment = ColumnNames.ColumnNumNameT()
            ' UpdateDate is stored as the caller's string with no parsing or check, so an empty or
            ' badly formed value reaches the entry unchanged. This method never reads a clock.
            ' Entries from separate calls carry the same date only when their callers pass the
            ' same string.
            History(Rn).UpdateDate = UpdateDate
            ' Machine name and user name are read as each entry is written, not once per call.
            ' UpdateDate is the caller's string and is identical for every entry from one call.
            History(Rn).PcName = System.Environment.MachineName
            ' The audit fields describe the process running this code, not the records.
            ' MachineName and UserName come from the environment, so two users who save identical
            ' changes produce entries that differ only in PcName and NickName.
            History(Rn).NickName = System.Environment.UserName
            ' Empty old contents mark the entry as an addition. The removal entry below mirrors
            ' this with empty new contents.
            History(Rn).OldContents = ""                       '旧内容
            ' ReggData.Fugo is the only value from the new record that reaches an addition entry.
            ' None of the record's other fields are compared or stored. Example: adding a record
            ' whose Fugo is A1 gives one entry with empty OldContents and NewContents A1, and Rn
            ' grows by exactly 1. A new record with many filled fields still takes only one slot.
            History(Rn).NewContents = ReggData.Fugo            '新内容
            ' Rn now indexes the next free slot, and the caller sees the new value through ByRef.
            Rn = Rn + 1
            ' ret is set only after Rn has advanced. In the addition and removal branches, a
            ' result of 0 therefore always comes with exactly one appended entry, and Rn has grown
            ' by exactly 1 since the call began.
            ret = 0

        ElseIf Not oldData Is Nothing And ReggData Is Nothing Then

            ' Reached only when oldData exists and ReggData is Nothing. ReggData is never read in
            ' this branch, and no field comparison runs.
            BKAI = oldData.Bkai
            ' Because BKAI and TKAI come from oldData, a removal entry carries the Z range the
            ' record had before it was removed, unless the caller passed a nonzero STZ or ENZ.
            ' ReggData is Nothing here, so it cannot supply them.
            TKAI = oldData.Tkai

            ' Same defaulting as for a new record, taken from the removed record's Bkai and Tkai.
            If STZ = 0 Then STZ = BKAI
            ' Example: with STZ and ENZ omitted, oldData.Bkai 1 and Tkai 4 give an entry with STZ
            ' 1 and ENZ 4. If ENZ 8 is passed, the entry keeps ENZ 8 and only STZ becomes 1.
            If ENZ = 0 Then ENZ = TKAI

            ' ReDim Preserve keeps elements 0 to Rn-1 and sets the upper bound to Rn. If Rn is
            ' below the array's current upper bound, the array shrinks and the later elements are
            ' dropped. If History is Nothing and Rn is 0, a one-element array is created. Example:
            ' History with upper bound 4 and Rn 5 grows to bound 5, but with Rn 2 it becomes bound
            ' 2 and slots 3 and 4 are lost. When Rn equals the used count on entry, no element is
            ' ever dropped.
            ReDim Preserve History(Rn)
            History(Rn) = New FileFormat.HISTORYINFOxStructure
            History(Rn).GID = GID
            History(Rn).STX = STX
            History(Rn).STY = STY
            History(Rn).STZ = STZ
            History(Rn).ENX = ENX
            History(Rn).ENY = ENY
            History(Rn).ENZ = ENZ
            History(Rn).TableName = TableName

            History(Rn).ColumnName = ColumnNames.ColumnNumName()
            History(Rn).Comment = ColumnNames.ColumnNumNameT()
            History(Rn).UpdateDate = UpdateDate
            History(Rn).PcName = System.Environment.MachineName
            History(Rn).NickName = System.Environment.UserName
            ' oldData.Fugo is the only field of the removed record that is logged. A removal
            ' produces exactly one entry however many fields the record held, and none of the
            ' per-field checks further down run for it.
            History(Rn).OldContents = oldData.Fugo       '旧内容
            ' Empty new contents mark the entry as a removal of the whole record.
            History(Rn).NewContents = ""                       '新内容
            Rn = Rn + 1
            ' After this line Rn has grown by exactly 1 and the result is 0, the same outcome as
            ' an addition. The two cases differ only in which side of the entry is empty.
            ret = 0
        Else

            ' Both records are present here. For every table except the one named by
            ' TableNameA_DomInfo, this appends a whole-record entry holding old and new Fugo, and
            ' sets the result to 0. That entry is written even when Fugo and every compared field
            ' are unchanged. For the DomInfo table, three things are skipped: this entry, the
            ' result of 0, and the STZ/ENZ defaulting. Field entries for that table then carry STZ
            ' and ENZ exactly as passed, 0 when omitted, and the function returns -1 however many
            ' field entries it appends.
            If Not TableName = ColumnNames.TableNameA_DomInfo() Then
                '断面図情報以外なら
                BKAI = oldData.Bkai
                ' BKAI and TKAI are assigned only inside this test, so for a DomInfo edit they
                ' keep their initial 0. Nothing reads them on that path, because the STZ and ENZ
                ' defaulting sits inside the same test.
                TKAI = oldData.Tkai

                ' With both records present, the defaults come from oldData, not ReggData.
                ' Example: old Bkai 3 and Tkai 7, new Bkai 4 and Tkai 8, with STZ and ENZ omitted.
                ' This entry and every field entry below then carry STZ 3 and ENZ 7. STZ and ENZ
                ' are ByVal locals, so the values settled here carry into all the field entries
                ' that follow.
                If STZ = 0 Then STZ = BKAI
                If ENZ = 0 Then ENZ = TKAI

                ' The whole-record entry is appended before any field check. For a non-DomInfo
                ' edit it therefore always sits at the Rn the caller passed in, and field entries
                ' start one slot later. Example: entering with Rn 10, this entry takes slot 10 and
                ' the first differing field takes slot 11. For a DomInfo edit, the first differing
                ' field takes slot 10 itself.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ
                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumName()
                History(Rn).Comment = ColumnNames.ColumnNumNameT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.Fugo       '旧内容
                ' Example: take a non-DomInfo edit that changes only DX, with Fugo B2 on both
                ' sides. It yields two entries in this order: B2 to B2 under the Name pair, then
                ' the old and new DX under the DX pair.
                History(Rn).NewContents = ReggData.Fugo            '新内容
                Rn = Rn + 1
                ' In the both-present case this is the only place the result becomes 0. None of
                ' the field checks below touch ret, so the return value never tells whether any
                ' field differed.
                ret = 0
            End If


            '■鋼断面左始端部
            If Not oldData.ST = ReggData.ST Then

                ' From here each field is compared between oldData and ReggData, and one entry is
                ' appended only when it differs. Nothing is appended for equal fields. Entries
                ' follow the order of these checks, after the whole-record entry when there is
                ' one. Fugo, Bkai and Tkai are not among the compared fields. They appear only in
                ' the whole-record entry, so a Bkai or Tkai change adds no entry of its own, and
                ' the DomInfo table gets no record of them at all. Every entry from this call
                ' shares the same GID, position values, TableName and UpdateDate.
                ReDim Preserve History(Rn)
                ' Not binds more loosely than =, so this condition reads as Not (old = new) and
                ' holds only when the two values differ. Every check written this way is exact.
                ' The only checks that allow a margin are the Math.Abs tests on shape dimensions
                ' further down. Every Not ... = ... condition below reads the same way.
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ      '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ      '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' ST is the first field that can be logged. Worked positions: entering with Rn 4
                ' in a non-DomInfo edit, the whole-record entry takes slot 4 and an ST change
                ' takes slot 5. In a DomInfo edit, the ST change takes slot 4, because no
                ' whole-record entry comes first.
                History(Rn).ColumnName = ColumnNames.ColumnNumST()
                History(Rn).Comment = ColumnNames.ColumnNumSTt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.ST       '旧内容
                ' In every field entry, OldContents comes from oldData and NewContents from
                ' ReggData. If the two arguments were passed the other way round, every pair would
                ' be reversed. The set of entries would stay the same, because the exact checks
                ' and the Math.Abs checks are both symmetric.
                History(Rn).NewContents = ReggData.ST            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面左形状前端文字
            If Not oldData.KEIJYO = ReggData.KEIJYO Then
                ' KEIJYO is compared exactly; a difference in any position of it adds one entry.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ      '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ      '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' If KEIJYO is a String, VB's = operator treats Nothing and an empty string as
                ' equal, so a change between those two values adds no entry.
                History(Rn).ColumnName = ColumnNames.ColumnNumKEIJYO()
                History(Rn).Comment = ColumnNames.ColumnNumKEIJYOt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.KEIJYO       '旧内容
                History(Rn).NewContents = ReggData.KEIJYO            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面左X位置
            If Not oldData.DX = ReggData.DX Then
                ' DX and DY are compared exactly, with no tolerance, unlike the shape dimensions
                ' further down.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ      '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ      '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' DX is compared with no margin. Example: if the member holds fractional values,
                ' an old value of 100 and a new value of 100.5 add an entry here. The same
                ' difference on a shape dimension such as TXShape.HH adds nothing.
                History(Rn).ColumnName = ColumnNames.ColumnNumDX()
                History(Rn).Comment = ColumnNames.ColumnNumDXt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.DX       '旧内容
                History(Rn).NewContents = ReggData.DX            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面左Y位置
            If Not oldData.DY = ReggData.DY Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ      '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ      '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' DX and DY are separate checks with nothing between them. A move in both
                ' directions therefore adds two adjacent entries, DX first and DY next. Example:
                ' in a DomInfo edit entered with Rn 6, changes to ST, DX and DY give entries at
                ' slots 6, 7 and 8.
                History(Rn).ColumnName = ColumnNames.ColumnNumDY()
                History(Rn).Comment = ColumnNames.ColumnNumDYt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.DY       '旧内容
                History(Rn).NewContents = ReggData.DY            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面_左資材配置種別
            If Not oldData.TypeRC = ReggData.TypeRC Then
                ' TypeRC is compared exactly and logged under the RCTYPE column pair.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ      '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ      '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumRCTYPE()
                History(Rn).Comment = ColumnNames.ColumnNumRCTYPEt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TypeRC       '旧内容
                History(Rn).NewContents = ReggData.TypeRC            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面左（F側上側鉄筋文字）
            If Not oldData.TKIN.FKEI = ReggData.TKIN.FKEI Then
                ' TKIN is read on both records with no Nothing check. The same holds for BKIN,
                ' THOOP, BHOOP, TSIN, BSIN, THABA, BHABA, TXShape, TYShape, BXShape, BYShape, TKbr
                ' and BKbr below. Each of them must be readable on both oldData and ReggData
                ' before this branch runs.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TKIN.FKEI is logged under ColumnNum1kei, and TKIN.HKEI next under ColumnNum2kei.
                ' These numbered names set the top group apart from BKIN, whose F and H members
                ' use ColumnNumFKEI and ColumnNumHKEI.
                History(Rn).ColumnName = ColumnNames.ColumnNum1kei()
                History(Rn).Comment = ColumnNames.ColumnNum1keit()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.FKEI       '旧内容
                History(Rn).NewContents = ReggData.TKIN.FKEI            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面左（H側上側鉄筋文字）
            If Not oldData.TKIN.HKEI = ReggData.TKIN.HKEI Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' HKEI is checked directly after FKEI. If both change, the 1kei entry comes first
                ' and the 2kei entry sits in the very next slot.
                History(Rn).ColumnName = ColumnNames.ColumnNum2kei()
                History(Rn).Comment = ColumnNames.ColumnNum2keit()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.HKEI       '旧内容
                History(Rn).NewContents = ReggData.TKIN.HKEI            '新内容
                Rn = Rn + 1
            End If

            '■X1上部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.TKIN.x1futo = ReggData.TKIN.x1futo Then
                ' The eight x and y members of TKIN follow FKEI and HKEI in a fixed order: x1, x2,
                ' y1, y2, each with futo before hoso. Ten TKIN members in all, each adding its own
                ' entry when it differs.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' The TKIN members are compared one at a time, so editing x1futo alone adds one
                ' entry here and the other nine checks stay silent. Example: entering the group
                ' with Rn 7 and changing x1futo and y2hoso gives entries at slots 7 and 8, with
                ' nothing between them, even though six checks lie between the two members.
                History(Rn).ColumnName = ColumnNames.ColumnNumX1fu()
                History(Rn).Comment = ColumnNames.ColumnNumX1fut()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.x1futo       '旧内容
                History(Rn).NewContents = ReggData.TKIN.x1futo            '新内容
                Rn = Rn + 1
            End If

            '■X1鉄筋_内側始端〜終端部寸法
            If Not oldData.TKIN.x1hoso = ReggData.TKIN.x1hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumX1ho()
                History(Rn).Comment = ColumnNames.ColumnNumX1hot()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.x1hoso       '旧内容
                History(Rn).NewContents = ReggData.TKIN.x1hoso            '新内容
                Rn = Rn + 1
            End If

            '■X2上部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.TKIN.x2futo = ReggData.TKIN.x2futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' x2futo and x2hoso use the X2fu and X2ho pairs. Each member has a fixed pair, so
                ' an entry's ColumnName identifies the member that changed even though OldContents
                ' and NewContents carry no member name.
                History(Rn).ColumnName = ColumnNames.ColumnNumX2fu()
                History(Rn).Comment = ColumnNames.ColumnNumX2fut()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.x2futo       '旧内容
                History(Rn).NewContents = ReggData.TKIN.x2futo            '新内容
                Rn = Rn + 1
            End If

            '■X2鉄筋_内側始端〜終端部寸法
            If Not oldData.TKIN.x2hoso = ReggData.TKIN.x2hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumX2ho()
                History(Rn).Comment = ColumnNames.ColumnNumX2hot()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.x2hoso       '旧内容
                History(Rn).NewContents = ReggData.TKIN.x2hoso            '新内容
                Rn = Rn + 1
            End If

            '■Y1上部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.TKIN.y1futo = ReggData.TKIN.y1futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Each TKIN dimension is compared exactly. Example: if the member holds fractional
                ' values, a change of 0.5 adds an entry here, although the same change on a shape
                ' dimension further down would be ignored.
                History(Rn).ColumnName = ColumnNames.ColumnNumY1fu()
                History(Rn).Comment = ColumnNames.ColumnNumY1fut()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.y1futo       '旧内容
                History(Rn).NewContents = ReggData.TKIN.y1futo            '新内容
                Rn = Rn + 1
            End If

            '■Y1鉄筋_内側始端〜終端部寸法
            If Not oldData.TKIN.y1hoso = ReggData.TKIN.y1hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumY1ho()
                History(Rn).Comment = ColumnNames.ColumnNumY1hot()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.y1hoso       '旧内容
                History(Rn).NewContents = ReggData.TKIN.y1hoso            '新内容
                Rn = Rn + 1
            End If

            '■Y2上部_内側鉄筋始端〜終端部寸法
            If Not oldData.TKIN.y2futo = ReggData.TKIN.y2futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumY2fu()
                History(Rn).Comment = ColumnNames.ColumnNumY2fut()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.y2futo       '旧内容
                History(Rn).NewContents = ReggData.TKIN.y2futo            '新内容
                Rn = Rn + 1
            End If

            '■Y2鉄筋_内側始端〜終端部寸法
            If Not oldData.TKIN.y2hoso = ReggData.TKIN.y2hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' y2hoso closes the TKIN group. Across its ten checks, Rn grows by between 0 and
                ' 10, one for each member that differs.
                History(Rn).ColumnName = ColumnNames.ColumnNumY2ho()
                History(Rn).Comment = ColumnNames.ColumnNumY2hot()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKIN.y2hoso       '旧内容
                History(Rn).NewContents = ReggData.TKIN.y2hoso            '新内容
                Rn = Rn + 1
            End If

            '■底面F側
            If Not oldData.BKIN.FKEI = ReggData.BKIN.FKEI Then
                ' BKIN is checked on the same ten members as TKIN, in the same order. Its column
                ' accessors are FKEI, HKEI and the d-suffixed x and y variants, so TKIN and BKIN
                ' entries never share a column name.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumFKEI()
                History(Rn).Comment = ColumnNames.ColumnNumFKEIT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.FKEI       '旧内容
                History(Rn).NewContents = ReggData.BKIN.FKEI            '新内容
                Rn = Rn + 1
            End If

            '■底面H側
            If Not oldData.BKIN.HKEI = ReggData.BKIN.HKEI Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumHKEI()
                History(Rn).Comment = ColumnNames.ColumnNumHKEIT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.HKEI       '旧内容
                History(Rn).NewContents = ReggData.BKIN.HKEI            '新内容
                Rn = Rn + 1
            End If

            '■X1下部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.BKIN.x1futo = ReggData.BKIN.x1futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Worked order: an edit that changes x1futo in both TKIN and BKIN adds the X1fu
                ' entry during the top group and the X1fud entry in the bottom group, ten checks
                ' later. Any other TKIN or BKIN change lands between them in check order, so the
                ' two entries are adjacent only when nothing else in between changed.
                History(Rn).ColumnName = ColumnNames.ColumnNumX1fud()
                History(Rn).Comment = ColumnNames.ColumnNumX1fudt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.x1futo       '旧内容
                History(Rn).NewContents = ReggData.BKIN.x1futo            '新内容
                Rn = Rn + 1
            End If

            '■X1下部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.BKIN.x1hoso = ReggData.BKIN.x1hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumX1hod()
                History(Rn).Comment = ColumnNames.ColumnNumX1hodt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.x1hoso       '旧内容
                History(Rn).NewContents = ReggData.BKIN.x1hoso            '新内容
                Rn = Rn + 1
            End If

            '■X2下部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.BKIN.x2futo = ReggData.BKIN.x2futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumX2fud()
                History(Rn).Comment = ColumnNames.ColumnNumX2fudt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.x2futo       '旧内容
                History(Rn).NewContents = ReggData.BKIN.x2futo            '新内容
                Rn = Rn + 1
            End If

            '■X2下部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.BKIN.x2hoso = ReggData.BKIN.x2hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumX2hod()
                History(Rn).Comment = ColumnNames.ColumnNumX2hodt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.x2hoso       '旧内容
                History(Rn).NewContents = ReggData.BKIN.x2hoso            '新内容
                Rn = Rn + 1
            End If

            '■Y1下部_内側鉄筋始端〜終端部からの寸法
            If Not oldData.BKIN.y1futo = ReggData.BKIN.y1futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumY1fud()
                History(Rn).Comment = ColumnNames.ColumnNumY1fudt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.y1futo       '旧内容
                History(Rn).NewContents = ReggData.BKIN.y1futo            '新内容
                Rn = Rn + 1
            End If

            '■Y1下部_内側鉄筋始端〜終端部寸法
            If Not oldData.BKIN.y1hoso = ReggData.BKIN.y1hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumY1hod()
                History(Rn).Comment = ColumnNames.ColumnNumY1hodt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.y1hoso       '旧内容
                History(Rn).NewContents = ReggData.BKIN.y1hoso            '新内容
                Rn = Rn + 1
            End If

            '■Y2下部_内側鉄筋始端〜終端部寸法
            If Not oldData.BKIN.y2futo = ReggData.BKIN.y2futo Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.ColumnNumY2fud()
                History(Rn).Comment = ColumnNames.ColumnNumY2fudt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.y2futo       '旧内容
                History(Rn).NewContents = ReggData.BKIN.y2futo            '新内容
                Rn = Rn + 1
            End If

            '■Y2下部鉄筋_内側始端〜終端部寸法
            If Not oldData.BKIN.y2hoso = ReggData.BKIN.y2hoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' y2hoso ends the BKIN group. TKIN and BKIN together can add up to 20 entries to
                ' one edit, the most that any top-and-bottom pair of groups contributes.
                History(Rn).ColumnName = ColumnNames.ColumnNumY2hod()
                History(Rn).Comment = ColumnNames.ColumnNumY2hodt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKIN.y2hoso       '旧内容
                History(Rn).NewContents = ReggData.BKIN.y2hoso            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束上部F側
            If Not oldData.THOOP.KEI = ReggData.THOOP.KEI Then
                ' THOOP is checked on KEI, XNUM, YNUM, TYPS and PIT, each as its own entry.
                ' Changing all five adds five entries under one UpdateDate.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' THOOP's five members map to the ChainEndF2, ChainEndX, ChainEndY, ChainShape and
                ' ChainPitch accessors, each with the _U2 suffix. BHOOP uses the same names with
                ' _D2, so a change to KEI on both sides appears twice, under the two suffixes.
                History(Rn).ColumnName = ColumnNames.Column_ChainEndF2_U2()
                History(Rn).Comment = ColumnNames.Column_ChainEndF2_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THOOP.KEI       '旧内容
                History(Rn).NewContents = ReggData.THOOP.KEI            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束上部X本数
            If Not oldData.THOOP.XNUM = ReggData.THOOP.XNUM Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' XNUM and YNUM are separate exact comparisons. Example: XNUM changing from 4 to 5
                ' while YNUM stays at 3 adds one entry holding 4 and 5 under the ChainEndX pair
                ' and nothing for YNUM.
                History(Rn).ColumnName = ColumnNames.Column_ChainEndX_U2()
                History(Rn).Comment = ColumnNames.Column_ChainEndX_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THOOP.XNUM       '旧内容
                History(Rn).NewContents = ReggData.THOOP.XNUM            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束上部Y本数
            If Not oldData.THOOP.YNUM = ReggData.THOOP.YNUM Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' YNUM maps to ChainEndY_U2 and follows XNUM with no check between them, so when
                ' both counts change, their entries sit in consecutive slots.
                History(Rn).ColumnName = ColumnNames.Column_ChainEndY_U2()
                History(Rn).Comment = ColumnNames.Column_ChainEndY_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THOOP.YNUM       '旧内容
                History(Rn).NewContents = ReggData.THOOP.YNUM            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束上部鉄筋タイプ
            If Not oldData.THOOP.TYPS = ReggData.THOOP.TYPS Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TYPS maps to ChainShape_U2 and is compared exactly, like the counts before it.
                History(Rn).ColumnName = ColumnNames.Column_ChainShape_U2()
                History(Rn).Comment = ColumnNames.Column_ChainShape_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THOOP.TYPS       '旧内容
                History(Rn).NewContents = ReggData.THOOP.TYPS            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束上部鉄筋ピッチ
            If Not oldData.THOOP.PIT = ReggData.THOOP.PIT Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' PIT uses exact equality rather than the shape margin, so a pitch change of any
                ' size is logged. It is the last of the five THOOP checks.
                History(Rn).ColumnName = ColumnNames.Column_ChainPitch_U2()
                History(Rn).Comment = ColumnNames.Column_ChainPitch_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THOOP.PIT       '旧内容
                History(Rn).NewContents = ReggData.THOOP.PIT            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束下部F側
            If Not oldData.BHOOP.KEI = ReggData.BHOOP.KEI Then
                ' BHOOP is checked on the same five members as THOOP, in the same order, under the
                ' D2 column accessors instead of U2.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BHOOP mirrors THOOP, so the two hoop groups add at most ten entries together.
                History(Rn).ColumnName = ColumnNames.Column_ChainEndF2_D2()
                History(Rn).Comment = ColumnNames.Column_ChainEndF2_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHOOP.KEI       '旧内容
                History(Rn).NewContents = ReggData.BHOOP.KEI            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束下部X本数
            If Not oldData.BHOOP.XNUM = ReggData.BHOOP.XNUM Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ChainEndX_D2()
                History(Rn).Comment = ColumnNames.Column_ChainEndX_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHOOP.XNUM       '旧内容
                History(Rn).NewContents = ReggData.BHOOP.XNUM            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束下部Y本数
            If Not oldData.BHOOP.YNUM = ReggData.BHOOP.YNUM Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ChainEndY_D2()
                History(Rn).Comment = ColumnNames.Column_ChainEndY_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHOOP.YNUM       '旧内容
                History(Rn).NewContents = ReggData.BHOOP.YNUM            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束下部鉄筋タイプ
            If Not oldData.BHOOP.TYPS = ReggData.BHOOP.TYPS Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ChainShape_D2()
                History(Rn).Comment = ColumnNames.Column_ChainShape_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHOOP.TYPS       '旧内容
                History(Rn).NewContents = ReggData.BHOOP.TYPS            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束下部鉄筋ピッチ
            If Not oldData.BHOOP.PIT = ReggData.BHOOP.PIT Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ChainPitch_D2()
                History(Rn).Comment = ColumnNames.Column_ChainPitch_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHOOP.PIT       '旧内容
                History(Rn).NewContents = ReggData.BHOOP.PIT            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部F側
            If Not oldData.TSIN.FKEI = ReggData.TSIN.FKEI Then
                ' TSIN contributes up to eight entries: FKEI, HKEI, xfuto, xhoso, yfuto, yhoso,
                ' Dsx and Dsy, all compared exactly.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TSIN's eight members map to SideHoopF, SideHoopH, SideHoopExtentX,
                ' SideHoopC_StartX, SideHoopExtentY, SideHoopC_StartY, SideHoopD_StartX and
                ' SideHoopD_StartY, each with the _U2 suffix.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopF_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopF_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.FKEI       '旧内容
                History(Rn).NewContents = ReggData.TSIN.FKEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部H側
            If Not oldData.TSIN.HKEI = ReggData.TSIN.HKEI Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopH_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopH_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.HKEI       '旧内容
                History(Rn).NewContents = ReggData.TSIN.HKEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部外形x寸法
            If Not oldData.TSIN.xfuto = ReggData.TSIN.xfuto Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopExtentX_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopExtentX_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.xfuto       '旧内容
                History(Rn).NewContents = ReggData.TSIN.xfuto            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部X始端〜終端距離
            If Not oldData.TSIN.xhoso = ReggData.TSIN.xhoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' The x members come before the y members: xfuto, xhoso, then yfuto, yhoso. An
                ' edit that changes xhoso and yfuto therefore logs xhoso first, whatever order the
                ' values were changed in.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopC_StartX_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopC_StartX_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.xhoso       '旧内容
                History(Rn).NewContents = ReggData.TSIN.xhoso            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部外形y寸法
            If Not oldData.TSIN.yfuto = ReggData.TSIN.yfuto Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopExtentY_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopExtentY_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.yfuto       '旧内容
                History(Rn).NewContents = ReggData.TSIN.yfuto            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部y始端〜終端距離
            If Not oldData.TSIN.yhoso = ReggData.TSIN.yhoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopC_StartY_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopC_StartY_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.yhoso       '旧内容
                History(Rn).NewContents = ReggData.TSIN.yhoso            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部h
            If Not oldData.TSIN.Dsx = ReggData.TSIN.Dsx Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Dsx and Dsy are the last two TSIN checks, and both are exact. Example: entering
                ' TSIN with Rn 20 and changing only Dsy puts its entry at slot 20, because the
                ' seven earlier TSIN checks appended nothing.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopD_StartX_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopD_StartX_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.Dsx       '旧内容
                History(Rn).NewContents = ReggData.TSIN.Dsx            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋上部v
            If Not oldData.TSIN.Dsy = ReggData.TSIN.Dsy Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopD_StartY_U2()
                History(Rn).Comment = ColumnNames.Column_SideHoopD_StartY_U2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TSIN.Dsy       '旧内容
                History(Rn).NewContents = ReggData.TSIN.Dsy            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部F側
            If Not oldData.BSIN.FKEI = ReggData.BSIN.FKEI Then
                ' BSIN is checked on the same eight members as TSIN, in the same order, under the
                ' D2 column accessors.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BSIN uses the same eight SideHoop names with the _D2 suffix. TSIN and BSIN
                ' together can add up to 16 entries.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopF_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopF_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.FKEI       '旧内容
                History(Rn).NewContents = ReggData.BSIN.FKEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部H側
            If Not oldData.BSIN.HKEI = ReggData.BSIN.HKEI Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopH_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopH_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.HKEI       '旧内容
                History(Rn).NewContents = ReggData.BSIN.HKEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部外形x寸法
            If Not oldData.BSIN.xfuto = ReggData.BSIN.xfuto Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Worked order for BSIN: an edit that changes FKEI and Dsy appends two entries,
                ' SideHoopF_D2 and then SideHoopD_StartY_D2. The checks are six apart, but the
                ' entries sit in adjacent slots because nothing between them differed.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopExtentX_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopExtentX_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.xfuto       '旧内容
                History(Rn).NewContents = ReggData.BSIN.xfuto            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部x始端〜終端距離
            If Not oldData.BSIN.xhoso = ReggData.BSIN.xhoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopC_StartX_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopC_StartX_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.xhoso       '旧内容
                History(Rn).NewContents = ReggData.BSIN.xhoso            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部外形y寸法
            If Not oldData.BSIN.yfuto = ReggData.BSIN.yfuto Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopExtentY_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopExtentY_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.yfuto       '旧内容
                History(Rn).NewContents = ReggData.BSIN.yfuto            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部y始端〜終端距離
            If Not oldData.BSIN.yhoso = ReggData.BSIN.yhoso Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopC_StartY_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopC_StartY_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.yhoso       '旧内容
                History(Rn).NewContents = ReggData.BSIN.yhoso            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部h
            If Not oldData.BSIN.Dsx = ReggData.BSIN.Dsx Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopD_StartX_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopD_StartX_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.Dsx       '旧内容
                History(Rn).NewContents = ReggData.BSIN.Dsx            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋下部v
            If Not oldData.BSIN.Dsy = ReggData.BSIN.Dsy Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopD_StartY_D2()
                History(Rn).Comment = ColumnNames.Column_SideHoopD_StartY_D2T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BSIN.Dsy       '旧内容
                History(Rn).NewContents = ReggData.BSIN.Dsy            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋前タイプ
            If Not oldData.THABA.KEI = ReggData.THABA.KEI Then
                ' THABA and BHABA are each checked on KEI and PIT, giving up to four entries.
                ' THABA uses the F accessors and BHABA the B accessors.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' THABA maps to Column_SideHoopShape_F and Column_SideHoopPitch_F. Its KEI and PIT
                ' checks are independent, so a shape change with an unchanged pitch adds only the
                ' first of the two entries.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopShape_F()
                History(Rn).Comment = ColumnNames.Column_SideHoopShape_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THABA.KEI       '旧内容
                History(Rn).NewContents = ReggData.THABA.KEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋前ピッチ
            If Not oldData.THABA.PIT = ReggData.THABA.PIT Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' THABA.PIT is compared exactly, like the hoop pitches above, and only the shape
                ' dimensions further down use a margin.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopPitch_F()
                History(Rn).Comment = ColumnNames.Column_SideHoopPitch_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.THABA.PIT       '旧内容
                History(Rn).NewContents = ReggData.THABA.PIT            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋後タイプ
            If Not oldData.BHABA.KEI = ReggData.BHABA.KEI Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BHABA's KEI and PIT come after THABA's two checks, so entries are appended in
                ' the order THABA KEI, THABA PIT, BHABA KEI, BHABA PIT, skipping any member that
                ' did not change.
                History(Rn).ColumnName = ColumnNames.Column_SideHoopShape_B()
                History(Rn).Comment = ColumnNames.Column_SideHoopShape_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHABA.KEI       '旧内容
                History(Rn).NewContents = ReggData.BHABA.KEI            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋後ピッチ
            If Not oldData.BHABA.PIT = ReggData.BHABA.PIT Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_SideHoopPitch_B()
                History(Rn).Comment = ColumnNames.Column_SideHoopPitch_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BHABA.PIT       '旧内容
                History(Rn).NewContents = ReggData.BHABA.PIT            '新内容
                Rn = Rn + 1
            End If

            '■鋼断面タイプ
            If Not oldData.TypeS = ReggData.TypeS Then
                ' TypeS is compared exactly and logged under the SteelShapeS_1 column pair.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TypeS is checked separately from TypeRC near the start. An edit that changes
                ' both therefore adds two entries far apart in the list, with every differing
                ' reinforcement member between them.
                History(Rn).ColumnName = ColumnNames.Column_SteelShapeS_1()
                History(Rn).Comment = ColumnNames.Column_SteelShapeS_1T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TypeS       '旧内容
                History(Rn).NewContents = ReggData.TypeS            '新内容
                Rn = Rn + 1

            End If

            '■ピース断面−鋼材配置種別
            If Not oldData.TPat = ReggData.TPat Then
                ' TPat here and BPat further down are logged under the S1 and S2 column pairs
                ' respectively. Each is compared exactly.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TPat is checked right after TypeS and before TCFT. BPat is checked only after
                ' the TYShape group, so changes to the top and bottom patterns do not land next to
                ' each other unless nothing between them changed.
                History(Rn).ColumnName = ColumnNames.ColumnNumS1()
                History(Rn).Comment = ColumnNames.ColumnNumS1t()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TPat       '旧内容
                History(Rn).NewContents = ReggData.TPat            '新内容
                Rn = Rn + 1
            End If


            '■i_左断面コンクリート編集フラグ
            If Not oldData.TCFT = ReggData.TCFT Then
                ' TCFT here and BCFT further down are separate exact comparisons, logged under the
                ' Ecft and Rcft column pairs.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TCFT's Ecft entry is the last one before the TXShape group. BCFT's Rcft entry
                ' likewise comes just before the BXShape group.
                History(Rn).ColumnName = ColumnNames.Column_Ecft()
                History(Rn).Comment = ColumnNames.Column_Ecft_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TCFT       '旧内容
                History(Rn).NewContents = ReggData.TCFT            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状記号（前）
            If Not oldData.TXShape.KEI = ReggData.TXShape.KEI Then
                ' TXShape.KEI is compared exactly, unlike HH, BB, TW, TF and RR of TXShape that
                ' follow, which use a more-than-1 tolerance.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TXShape opens four shape groups of seven checks each. TXShape and TYShape use
                ' the ConcShape accessors, and BXShape and BYShape the RConcShape ones. Of the 28
                ' checks in these groups, the 8 on KEI and MM are exact and the other 20 use the
                ' margin.
                History(Rn).ColumnName = ColumnNames.Column_ConcShape_FKEI()
                History(Rn).Comment = ColumnNames.Column_ConcShape_FKEI_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.KEI       '旧内容
                History(Rn).NewContents = ReggData.TXShape.KEI            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）h
            If Math.Abs(oldData.TXShape.HH - ReggData.TXShape.HH) > 1 Then
                ' HH, BB, TW, TF and RR of each shape record an entry only when old and new differ
                ' by more than 1. The absolute difference is used, so direction does not matter.
                ' Example: 300 to 301 or 301 to 300 appends nothing; 300 to 302 appends one entry.
                ' The stored old and new contents are the raw values, not rounded ones.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Each edit is compared only with the record it replaces, so a series of small
                ' steps is never logged. Example: changing HH from 250 to 251, and in a later save
                ' from 251 to 252, adds no entry either time, even though the total change is 2.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_H_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_H_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.HH       '旧内容
                History(Rn).NewContents = ReggData.TXShape.HH            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）B
            If Math.Abs(oldData.TXShape.BB - ReggData.TXShape.BB) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BB uses the same margin as HH. Example: if the member holds fractional values,
                ' an old value of 400 and a new value of 398.9 differ by 1.1, which is more than
                ' 1, so both raw values are stored.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_B_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_B_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.BB      '旧内容
                History(Rn).NewContents = ReggData.TXShape.BB           '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）Tw
            If Math.Abs(oldData.TXShape.TW - ReggData.TXShape.TW) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' The margin applies to each dimension on its own. Changing TW by 1 and TF by 1 in
                ' the same edit adds no entry for either, because each difference is exactly 1 and
                ' the test needs more than 1.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_Tw_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_Tw_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.TW       '旧内容
                History(Rn).NewContents = ReggData.TXShape.TW            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）TF
            If Math.Abs(oldData.TXShape.TF - ReggData.TXShape.TF) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TF comes after TW in the order of appends. If both change by 3, TW takes slot Rn
                ' and TF takes slot Rn + 1.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_Tf_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_Tf_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.TF       '旧内容
                History(Rn).NewContents = ReggData.TXShape.TF            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）R
            If Math.Abs(oldData.TXShape.RR - ReggData.TXShape.RR) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' RR is the last of the five margin checks in TXShape. At most five entries in
                ' this group come from Math.Abs tests; the other two come from the exact KEI and
                ' MM checks.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_R_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_R_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.RR       '旧内容
                History(Rn).NewContents = ReggData.TXShape.RR            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（前）mm
            If Not oldData.TXShape.MM = ReggData.TXShape.MM Then
                ' TXShape.MM is compared exactly, like the MM checks of TYShape, BXShape and
                ' BYShape further down.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Example: MM changing from 2 to 3 in the same edit as HH changing from 300 to 301
                ' adds only the MM entry. MM is compared exactly, and HH's difference of 1 stays
                ' within the margin.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_mm_F()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_mm_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TXShape.MM       '旧内容
                History(Rn).NewContents = ReggData.TXShape.MM            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状記号（後）
            If Not oldData.TYShape.KEI = ReggData.TYShape.KEI Then
                ' TYShape.KEI is compared exactly. It opens the TYShape group of seven checks, in
                ' the same member order as TXShape.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TYShape uses the ConcShape accessors with B in their names (BKEI and the _B
                ' suffix), while TXShape uses the F versions, so entries from the two groups never
                ' share a column name.
                History(Rn).ColumnName = ColumnNames.Column_ConcShape_BKEI()
                History(Rn).Comment = ColumnNames.Column_ConcShape_BKEI_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.KEI       '旧内容
                History(Rn).NewContents = ReggData.TYShape.KEI            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）h
            If Math.Abs(oldData.TYShape.HH - ReggData.TYShape.HH) > 1 Then
                ' TYShape HH, BB, TW, TF and RR use the same more-than-1 tolerance as TXShape.
                ' Example: 120 to 121.5 appends an entry, 120 to 121 does not.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TYShape.HH is compared only with TYShape.HH of the other record. If a value
                ' moves between TXShape and TYShape, it is logged as two separate changes when
                ' each side differs by more than 1.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_H_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_H_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.HH       '旧内容
                History(Rn).NewContents = ReggData.TYShape.HH            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）B
            If Math.Abs(oldData.TYShape.BB - ReggData.TYShape.BB) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_B_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_B_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.BB       '旧内容
                History(Rn).NewContents = ReggData.TYShape.BB            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）Tw
            If Math.Abs(oldData.TYShape.TW - ReggData.TYShape.TW) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_Tw_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_Tw_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.TW       '旧内容
                History(Rn).NewContents = ReggData.TYShape.TW            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）TF
            If Math.Abs(oldData.TYShape.TF - ReggData.TYShape.TF) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_Tf_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_Tf_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.TF       '旧内容
                History(Rn).NewContents = ReggData.TYShape.TF            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）R
            If Math.Abs(oldData.TYShape.RR - ReggData.TYShape.RR) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' RR ends the margin checks of TYShape. Only the exact MM check follows before
                ' BPat.
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_R_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_R_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.RR       '旧内容
                History(Rn).NewContents = ReggData.TYShape.RR            '新内容
                Rn = Rn + 1
            End If

            '■左コンクリート形状寸法（後）mm
            If Not oldData.TYShape.MM = ReggData.TYShape.MM Then
                ' TYShape.MM is compared exactly, like TXShape.MM and unlike the other TYShape
                ' dimensions, which ignore differences of 1 or less. Any difference here, however
                ' small, appends an entry.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_ConcShapeMM_mm_B()
                History(Rn).Comment = ColumnNames.Column_ConcShapeMM_mm_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TYShape.MM       '旧内容
                History(Rn).NewContents = ReggData.TYShape.MM            '新内容
                Rn = Rn + 1
            End If

            '■鋼材配置（後）
            If Not oldData.BPat = ReggData.BPat Then
                ' BPat is compared exactly. Its entry falls between the TYShape and BCFT entries
                ' in the order of appends.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BPat logs under ColumnNumS2, the partner of TPat's ColumnNumS1. Each pattern is
                ' compared on its own, so changing only one of them adds one entry.
                History(Rn).ColumnName = ColumnNames.ColumnNumS2()
                History(Rn).Comment = ColumnNames.ColumnNumS2t()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BPat       '旧内容
                History(Rn).NewContents = ReggData.BPat            '新内容
                Rn = Rn + 1
            End If

            '■i_右断面コンクリート編集フラグ
            If Not oldData.BCFT = ReggData.BCFT Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BCFT's Rcft entry sits between BPat and the BXShape group. TCFT and BCFT are
                ' independent: a change to both adds an Ecft entry much earlier and this Rcft
                ' entry here.
                History(Rn).ColumnName = ColumnNames.Column_Rcft()
                History(Rn).Comment = ColumnNames.Column_Rcft_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BCFT       '旧内容
                History(Rn).NewContents = ReggData.BCFT            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状記号（前）
            If Not oldData.BXShape.KEI = ReggData.BXShape.KEI Then
                ' BXShape.KEI is compared exactly. BXShape is checked on the same seven members as
                ' TXShape, under the RConcShape column accessors.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BXShape uses the RConcShape accessors with F names (FKEI and _F), and BYShape
                ' the same accessors with B names. This mirrors how TXShape and TYShape split the
                ' ConcShape accessors.
                History(Rn).ColumnName = ColumnNames.Column_RConcShape_FKEI()
                History(Rn).Comment = ColumnNames.Column_RConcShape_FKEI_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.KEI       '旧内容
                History(Rn).NewContents = ReggData.BXShape.KEI            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）h
            If Math.Abs(oldData.BXShape.HH - ReggData.BXShape.HH) > 1 Then
                ' BXShape HH, BB, TW, TF and RR use the more-than-1 tolerance; only the KEI and MM
                ' checks of BXShape are exact.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_H_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_H_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.HH       '旧内容
                History(Rn).NewContents = ReggData.BXShape.HH            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）B
            If Math.Abs(oldData.BXShape.BB - ReggData.BXShape.BB) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_B_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_B_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.BB      '旧内容
                History(Rn).NewContents = ReggData.BXShape.BB           '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）Tw
            If Math.Abs(oldData.BXShape.TW - ReggData.BXShape.TW) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' Worked margin for BXShape.TW: a change from 9 to 11 differs by 2 and is logged
                ' with the raw values 9 and 11. A change from 9 to 10 differs by 1 and is not
                ' logged.
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_Tw_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_Tw_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.TW       '旧内容
                History(Rn).NewContents = ReggData.BXShape.TW            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）TF
            If Math.Abs(oldData.BXShape.TF - ReggData.BXShape.TF) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_Tf_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_Tf_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.TF       '旧内容
                History(Rn).NewContents = ReggData.BXShape.TF            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）R
            If Math.Abs(oldData.BXShape.RR - ReggData.BXShape.RR) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_R_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_R_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.RR       '旧内容
                History(Rn).NewContents = ReggData.BXShape.RR            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（前）mm
            If Not oldData.BXShape.MM = ReggData.BXShape.MM Then
                ' BXShape.MM is compared exactly, while HH, BB, TW, TF and RR of BXShape above
                ' ignore differences of 1 or less.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_mm_F()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_mm_FT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BXShape.MM       '旧内容
                History(Rn).NewContents = ReggData.BXShape.MM            '新内容
                Rn = Rn + 1
            End If


            '■右コンクリート形状記号（後）
            If Not oldData.BYShape.KEI = ReggData.BYShape.KEI Then
                ' BYShape.KEI is compared exactly. BYShape is checked on the same seven members as
                ' TYShape, under the RConcShape column accessors.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BYShape.KEI opens the last shape group. After its seven checks, up to 28 entries
                ' can have come from the four shape groups together.
                History(Rn).ColumnName = ColumnNames.Column_RConcShape_BKEI()
                History(Rn).Comment = ColumnNames.Column_RConcShape_BKEI_T()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.KEI       '旧内容
                History(Rn).NewContents = ReggData.BYShape.KEI            '新内容
                Rn = Rn + 1
            End If


            '■右コンクリート形状寸法（後）h
            If Math.Abs(oldData.BYShape.HH - ReggData.BYShape.HH) > 1 Then
                ' BYShape HH, BB, TW, TF and RR use the more-than-1 tolerance; KEI and MM of
                ' BYShape are exact.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_H_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_H_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.HH       '旧内容
                History(Rn).NewContents = ReggData.BYShape.HH            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（後）B
            If Math.Abs(oldData.BYShape.BB - ReggData.BYShape.BB) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BYShape.BB is compared only with the bottom-right shape of the other record. A
                ' change of 1.5 is logged and a change of 1 is not, whichever direction the value
                ' moved.
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_B_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_B_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.BB       '旧内容
                History(Rn).NewContents = ReggData.BYShape.BB            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（後）Tw
            If Math.Abs(oldData.BYShape.TW - ReggData.BYShape.TW) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_Tw_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_Tw_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.TW       '旧内容
                History(Rn).NewContents = ReggData.BYShape.TW            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（後）TF
            If Math.Abs(oldData.BYShape.TF - ReggData.BYShape.TF) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_Tf_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_Tf_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.TF       '旧内容
                History(Rn).NewContents = ReggData.BYShape.TF            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（後）R
            If Math.Abs(oldData.BYShape.RR - ReggData.BYShape.RR) > 1 Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' RR is the last margin test in the method. Every check after it is exact.
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_R_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_R_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.RR       '旧内容
                History(Rn).NewContents = ReggData.BYShape.RR            '新内容
                Rn = Rn + 1
            End If

            '■右コンクリート形状寸法（後）mm
            If Not oldData.BYShape.MM = ReggData.BYShape.MM Then
                ' BYShape.MM is compared exactly, like TXShape.MM, TYShape.MM and BXShape.MM.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_RConcShapeMM_mm_B()
                History(Rn).Comment = ColumnNames.Column_RConcShapeMM_mm_BT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BYShape.MM       '旧内容
                History(Rn).NewContents = ReggData.BYShape.MM            '新内容
                Rn = Rn + 1
            End If

            '■目視確認対象項目
            If Not oldData.TOSI = ReggData.TOSI Then
                ' TOSI is compared exactly and logged under the TCHK column pair.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TOSI is checked after every shape group and before the TKbr and BKbr groups, so
                ' its entry, when present, follows all shape entries of the same edit.
                History(Rn).ColumnName = ColumnNames.ColumnNumTCHK()
                History(Rn).Comment = ColumnNames.ColumnNumTCHKt()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TOSI       '旧内容
                History(Rn).NewContents = ReggData.TOSI            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束主鉄筋_枚数(始端:B,H)
            If Not oldData.TKbr.WX = ReggData.TKbr.WX Then
                ' TKbr is checked on WX, FX, WY and FY in that order, each as its own entry, so
                ' one edit touching all four adds four entries.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' TKbr maps WX to KbrMAIN_StartX, FX to KbrMAIN_START_FX, WY to KbrHEAD_StartY and
                ' FY to KbrHEAD_START_FY. Example: WX changing from 2 to 3 and FY from 10 to 12
                ' adds two entries, with WX first.
                History(Rn).ColumnName = ColumnNames.Column_KbrMAIN_StartX()
                History(Rn).Comment = ColumnNames.Column_KbrMAIN_StartXT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKbr.WX       '旧内容
                History(Rn).NewContents = ReggData.TKbr.WX            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束主鉄筋_間隔10(始端:B,H)
            If Not oldData.TKbr.FX = ReggData.TKbr.FX Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_KbrMAIN_START_FX()
                History(Rn).Comment = ColumnNames.Column_KbrMAIN_START_FXT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKbr.FX       '旧内容
                History(Rn).NewContents = ReggData.TKbr.FX            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束頭部鉄筋_枚数(始端:B,H)
            If Not oldData.TKbr.WY = ReggData.TKbr.WY Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' WY and FY are checked after WX and FX, so changes to the head members always
                ' follow changes to the main members within TKbr.
                History(Rn).ColumnName = ColumnNames.Column_KbrHEAD_StartY()
                History(Rn).Comment = ColumnNames.Column_KbrHEAD_StartYT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKbr.WY       '旧内容
                History(Rn).NewContents = ReggData.TKbr.WY            '新内容
                Rn = Rn + 1
            End If

            '■鉄筋束頭部鉄筋_間隔10(始端:B,H)
            If Not oldData.TKbr.FY = ReggData.TKbr.FY Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_KbrHEAD_START_FY()
                History(Rn).Comment = ColumnNames.Column_KbrHEAD_START_FYT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.TKbr.FY       '旧内容
                History(Rn).NewContents = ReggData.TKbr.FY            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋主鉄筋_枚数(始端:B,H)
            If Not oldData.BKbr.WX = ReggData.BKbr.WX Then
                ' BKbr is checked on the same four members as TKbr, in the same order, under the
                ' Bkbr column accessors.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BKbr uses the same four names with Bkbr in place of Kbr. TKbr and BKbr together
                ' add at most eight entries.
                History(Rn).ColumnName = ColumnNames.Column_BkbrMAIN_StartX()
                History(Rn).Comment = ColumnNames.Column_BkbrMAIN_StartXT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKbr.WX       '旧内容
                History(Rn).NewContents = ReggData.BKbr.WX            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋主鉄筋_間隔10(始端:B,H)
            If Not oldData.BKbr.FX = ReggData.BKbr.FX Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_BkbrMAIN_START_FX()
                History(Rn).Comment = ColumnNames.Column_BkbrMAIN_START_FXT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKbr.FX       '旧内容
                History(Rn).NewContents = ReggData.BKbr.FX            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋頭部鉄筋_枚数(始端:B,H)
            If Not oldData.BKbr.WY = ReggData.BKbr.WY Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' BKbr.WY maps to Column_BkbrHEAD_StartY. Like every member of this group, it is
                ' compared exactly.
                History(Rn).ColumnName = ColumnNames.Column_BkbrHEAD_StartY()
                History(Rn).Comment = ColumnNames.Column_BkbrHEAD_StartYT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKbr.WY       '旧内容
                History(Rn).NewContents = ReggData.BKbr.WY            '新内容
                Rn = Rn + 1
            End If

            '■帯鉄筋頭部鉄筋_間隔10(始端:B,H)
            If Not oldData.BKbr.FY = ReggData.BKbr.FY Then
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                '20120713追加対応
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                History(Rn).ColumnName = ColumnNames.Column_BkbrHEAD_START_FY()
                History(Rn).Comment = ColumnNames.Column_BkbrHEAD_START_FYT()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.BKbr.FY       '旧内容
                History(Rn).NewContents = ReggData.BKbr.FY            '新内容
                Rn = Rn + 1
            End If

            '■ピース無効化 2013-01-31
            If Not oldData.ActiveFlag = ReggData.ActiveFlag Then
                ' A change of ActiveFlag is logged as an ordinary field entry under the record's
                ' STZ and ENZ. An entry with empty new contents comes only from ReggData being
                ' Nothing, never from this flag.
                ReDim Preserve History(Rn)
                History(Rn) = New FileFormat.HISTORYINFOxStructure
                History(Rn).GID = GID
                History(Rn).STX = STX
                History(Rn).STY = STY
                History(Rn).STZ = STZ          '解体で比較する為に必要
                History(Rn).ENX = ENX
                History(Rn).ENY = ENY
                History(Rn).ENZ = ENZ          '解体で比較する為に必要

                History(Rn).TableName = TableName
                ' ActiveFlag is the last of the 98 field checks, so its entry, when present, is
                ' always the final one written by the call.
                History(Rn).ColumnName = ColumnNames.Column_ActiveFlag()
                History(Rn).Comment = ColumnNames.Column_ActiveFlag_Comment()
                History(Rn).UpdateDate = UpdateDate
                History(Rn).PcName = System.Environment.MachineName
                History(Rn).NickName = System.Environment.UserName
                History(Rn).OldContents = oldData.ActiveFlag       '旧内容
                History(Rn).NewContents = ReggData.ActiveFlag            '新内容
                ' After this line Rn is one past the last entry written. If this call appended
                ' anything, History's upper bound now equals Rn - 1, which is the state the next
                ' call expects.
                Rn = Rn + 1
            End If
        End If

        ' ret tells only which path ran: 0 for an addition, a removal or a non-DomInfo edit, and
        ' -1 for a DomInfo edit. One call can add at most 99 entries: the whole-record entry plus
        ' 98 field checks. Starting from Rn 0 with all 99 appended, the repeated ReDim Preserve
        ' copies 0 + 1 + ... + 98 = 4851 elements in total, so each append costs more as the array
        ' grows.
        Return ret
    End Function

End Class
