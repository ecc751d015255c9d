Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Appends change-history rows to a caller-owned array by comparing an old and a new
    ''' GGGSTAxStructure entry, and gives 0 as its result on every path that completes. When oldstr
    ''' is Nothing it writes one row for an added entry, and when newstr is Nothing it writes one
    ''' row for a removed entry. When both are present it writes a key row, then one row for each of
    ''' the 100 compared members whose values differ. Each row is built the same way: the ByRef
    ''' array grows by one slot, a fresh HISTORYINFOxStructure is stored there, the values shared by
    ''' the whole call are copied (gid, the six coordinates, table, date, machine and user), and
    ''' column and comment come from a Queries.SqlQueryText pair. historycnt is advanced last, so
    ''' the caller must pass it equal to the number of filled slots and can reuse one array across
    ''' calls to collect rows for many entries.
    ''' </summary>
    Private Function AppendChangeHistory(ByVal tablename As String, ByVal updatedate As String, ByVal oldstr As FileFormat.GGGSTAxStructure, ByVal newstr As FileFormat.GGGSTAxStructure, ByRef history() As FileFormat.HISTORYINFOxStructure, ByRef historycnt As Integer, Optional ByVal gid As Integer = 0, Optional ByVal sx As Integer = 0, Optional ByVal sy As Integer = 0, Optional ByVal sz As Integer = 0, Optional ByVal ex As Integer = 0, Optional ByVal ey As Integer = 0, Optional ByVal ez As Integer = 0) As Integer

        ' stz and enz hold the entry's Bkai and Tkai. They are used only as the
        ' fallback values for sz and ez.
        Dim stz, enz As Integer

        ' This is the added-entry case. newstr is read here without a check, so callers must not
        ' pass Nothing for both entries. When both are Nothing this branch is still taken, and
        ' reading newstr.Bkai fails.
        If oldstr Is Nothing Then
            ' With no old entry, the fallback z values can only come from newstr. Bkai and Tkai
            ' are read unconditionally, even when the caller supplies both sz and ez, so newstr
            ' must be non-Nothing on this path whatever coordinates are passed. For example, Bkai
            ' 7, Tkai 12, sz 0 and ez 5 give STZ 7 and ENZ 5, because only the parameter that is 0
            ' is replaced.
            stz = newstr.Bkai
            ' enz follows the same rule as stz. Apart from Fugo below, Bkai and Tkai are the only
            ' members of the new entry this branch ever reads, so nothing else about an added
            ' entry can affect the row.
            enz = newstr.Tkai
            ' A zero sz or ez stands for "not supplied" and is replaced by the entry's Bkai
            ' or Tkai. For example, sz = 0 with Bkai 7 gives STZ 7, while sz = 4 gives
            ' STZ 4 whatever Bkai is. As a result, a real z coordinate of 0 cannot be
            ' recorded through these parameters. sx, sy, ex and ey have no such fallback and stay
            ' 0 when omitted.
            If sz = 0 Then sz = stz
            ' Only an exact 0 triggers the fallback. A negative ez such as -3 is kept as -3 and
            ' written to ENZ unchanged. sz and ez are tested separately, so one can come from the
            ' entry and the other from the caller. For example, sz 0 and ez 9 with Bkai 7 and Tkai
            ' 12 give STZ 7 but ENZ 9.
            If ez = 0 Then ez = enz
            ' ReDim Preserve to upper bound historycnt gives historycnt + 1 slots and keeps the
            ' existing ones, so the new row goes in the last slot. For example, historycnt = 4
            ' resizes to slots 0..4, the row is written at index 4, and the count becomes 5. When
            ' history is Nothing and historycnt is 0, this creates a one-slot array. The same
            ' grow-by-one step is repeated before every row, so after the call the upper bound is
            ' always historycnt - 1.
            ReDim Preserve history(historycnt)
            ' A fresh instance is stored before any field is set. The slot then starts from
            ' default values and never carries data from another row. If the type is a class, this
            ' also replaces the Nothing that ReDim leaves in a new slot, which would otherwise
            ' fail on the next assignment.
            history(historycnt) = New FileFormat.HISTORYINFOxStructure
            ' gid is copied as given. When the caller omits it, every row carries 0.
            history(historycnt).GID = gid
            ' sx and sy are copied without any fallback, unlike sz, so an omitted value stays 0 on
            ' the row.
            history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
            ' ex and ey, like sx and sy, pass through untouched, while ENZ receives ez after the
            ' substitution above. All three branches assign the six coordinate fields the same
            ' way, and every row of one call gets the same six values. A row's coordinates
            ' therefore never show which member changed or which branch produced the row.
            history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
            ' The key column and comment pair marks this as a record-level row, not a row about a
            ' single member. UpdateDate is the caller's string and is the same on every row of one
            ' call, so all rows from one comparison share one timestamp. MachineName and UserName
            ' are read from the running process for each row, so the change is credited to whoever
            ' runs this code, not to anything stored in the entries.
            history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyName() : history(historycnt).Comment = Queries.SqlQueryText.KeyComment() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
            ' For an added entry only NewContents carries a value. The entry's Fugo is its label
            ' in the history.
            history(historycnt).OldContents = ""
            ' Fugo is the only member of a newly added entry that reaches the history. The field
            ' comparisons never run for an added entry, so this call records no starting value for
            ' ST, KIND or any other compared member. A reader who needs those values must look at
            ' the entry itself.
            history(historycnt).NewContents = newstr.Fugo
            ' historycnt is advanced only after every field of the row is set, so a failure
            ' part-way through a row leaves the count pointing at that slot.
            historycnt += 1
            ' 0 is the only value this function ever assigns to its result, so the return carries
            ' no information about what was written. Callers learn how many rows were added by
            ' comparing historycnt before and after the call. For an added entry the difference is
            ' always exactly 1, for example 4 before and 5 after.
            AppendChangeHistory = 0
            ' Field comparisons need both entries. Leaving here means an added entry always yields
            ' exactly one row.
            Exit Function
        ElseIf oldstr IsNot Nothing And newstr Is Nothing Then
            ' oldstr is already known to be non-Nothing here, so this branch is reached exactly
            ' when newstr is Nothing, which is the removed-entry case. The z fallbacks are taken
            ' from the entry that still exists.
            stz = oldstr.Bkai
            ' The ElseIf above uses And, which evaluates both operands without short-circuiting.
            ' Both operands are plain Is Nothing tests with no side effects, so the branch chosen
            ' is the same as it would be with AndAlso. The fallbacks for a removed entry are read
            ' from oldstr, the only entry that remains.
            enz = oldstr.Tkai
            ' Here too Bkai and Tkai are read unconditionally. With Bkai 3 and Tkai 8, and sz and
            ' ez both 0, the removed-entry row gets STZ 3 and ENZ 8. With sz 5 and ez 0, it gets
            ' STZ 5 and ENZ 8.
            If sz = 0 Then sz = stz
            If ez = 0 Then ez = enz
            ' ReDim Preserve sets the upper bound to exactly historycnt, which can shrink the
            ' array as well as grow it. If the caller passes an array with upper bound 9 but
            ' historycnt 3, the array is cut to slots 0..3 and the old slots 4..9 are lost. So
            ' historycnt must equal the count of filled slots. A negative historycnt gives an
            ' array that the next line cannot index, so it must also be 0 or more.
            ReDim Preserve history(historycnt)
            history(historycnt) = New FileFormat.HISTORYINFOxStructure
            history(historycnt).GID = gid
            history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
            history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
            ' Added, removed and key rows all use the KeyName column and KeyComment comment, so
            ' only their contents tell them apart. An empty OldContents marks an added entry, an
            ' empty NewContents a removed one, and both filled marks the key row of an update. If
            ' Fugo itself converts to an empty string, these three forms can no longer be told
            ' apart by their contents.
            history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyName() : history(historycnt).Comment = Queries.SqlQueryText.KeyComment() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
            ' For a removed entry the old Fugo is kept as the only record of which entry went
            ' away.
            history(historycnt).OldContents = oldstr.Fugo
            ' An empty string, not Nothing, is stored as the new value. This mirrors the
            ' added-entry row, where OldContents is likewise an empty string, so both contents
            ' fields always hold a string on these rows.
            history(historycnt).NewContents = ""
            historycnt += 1
            ' As on the added path, historycnt has moved by exactly 1 and the result is 0. The
            ' count alone therefore cannot separate an added entry from a removed one. Only the
            ' empty contents field can.
            AppendChangeHistory = 0
            ' As with an added entry, a removed entry always yields exactly one row, and the field
            ' blocks below are never reached.
            Exit Function
        Else
            ' In the both-present case the z fallbacks come from oldstr, not newstr. For example,
            ' if old Bkai is 2, new Bkai is 3 and sz is 0, STZ is 2 on every row of
            ' this call. sz and ez are ByVal, so the substitution stays local to this call. It is
            ' made once here and then applies to the key row and to every field row below.
            stz = oldstr.Bkai
            ' newstr's Bkai and Tkai are never read in this branch, and no block below compares
            ' Bkai or Tkai. A change to only those two members therefore produces just the key
            ' row, and the new values appear nowhere in the history. If sz or ez is 0, the rows
            ' show the old Bkai or Tkai as STZ or ENZ.
            enz = oldstr.Tkai
            If sz = 0 Then sz = stz
            If ez = 0 Then ez = enz
            ' In the both-present case the key row is written unconditionally, even when no member
            ' differs. Every update call therefore adds at least one row, and callers cannot tell
            ' "changed" from "unchanged" by whether historycnt moved. They would need to check
            ' whether it moved by more than one. The key row comes first, so the field rows for
            ' this entry always follow it directly in the array.
            ReDim Preserve history(historycnt)
            ' The key row is built exactly like the added and removed rows. Together with the
            ' increment below, this makes it the first row of every update. For example, a caller
            ' arriving with historycnt 10 always finds the key row at index 10, with any field
            ' rows starting at 11 in the order of the checks below.
            history(historycnt) = New FileFormat.HISTORYINFOxStructure
            history(historycnt).GID = gid
            history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
            history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
            history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyName() : history(historycnt).Comment = Queries.SqlQueryText.KeyComment() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
            ' Fugo goes into both OldContents and NewContents of the key row. It has no field
            ' block of its own, so this key row is the only place a Fugo change appears.
            history(historycnt).OldContents = oldstr.Fugo
            ' When Fugo is unchanged, the key row's OldContents and NewContents hold the same
            ' value. When Fugo changed, the two values sit side by side on this one row. No other
            ' row of the update shows Fugo.
            history(historycnt).NewContents = newstr.Fugo
            ' After this increment historycnt is at least one more than on entry. The field blocks
            ' below can add at most 100 more rows, one for each compared member. A single update
            ' call therefore moves historycnt by 1 to 101, for example from 5 to anywhere between
            ' 6 and 106.
            historycnt += 1
            ' The return value is set here, before any field comparison, and nothing later changes
            ' it, so the result stays 0 however many field rows follow. history and historycnt are
            ' both ByRef, and each ReDim and increment reaches the caller's variables at once. If
            ' a comparison below throws, for example while reading a nested member that is not
            ' set, the rows already appended stay in the caller's array and count.
            AppendChangeHistory = 0

            ' Each field block below follows the same order: grow the array, store a fresh
            ' instance, copy gid and the coordinates, set the table, column, comment, date,
            ' machine and user, set the old and new values, and only then increment historycnt.
            ' Keeping the increment last means the slot at historycnt is always the one being
            ' filled. Column and comment come from a per-member pair in Queries.SqlQueryText, and
            ' the pair must stay matched to the member being compared, or rows are filed under the
            ' wrong column. Stage is stored under KeyST with comment KeyComFor. Under Option
            ' Strict Off, the <> comparison and the assignments compile for any member type, so a
            ' type change in GGGSTAxStructure is not flagged here. For a String member, VB treats
            ' Nothing and an empty string as equal, so that change writes no row. For a
            ' floating-point member the comparison is exact, so any difference in the last bit
            ' writes a row.
            If oldstr.ST <> newstr.ST Then
                ' Each ReDim Preserve allocates a new array and copies every existing slot into
                ' it, so each append costs time in proportion to the current size. For example,
                ' going from historycnt 10 to 13 copies 10, then 11, then 12 slots. Across
                ' repeated calls that append to the same array, the total copying grows with the
                ' square of the number of rows.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                ' The colon-separated assignments run left to right. If one of them throws, the
                ' slot keeps the fields set so far, historycnt is not advanced, and the
                ' half-filled instance stays in the caller's array at index historycnt. A later
                ' call on the same array grows it to that same index and stores a fresh instance
                ' there, which overwrites the half-filled one.
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyST() : history(historycnt).Comment = Queries.SqlQueryText.KeyComFor() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                ' The member value reaches OldContents and NewContents through an implicit
                ' conversion under Option Strict Off. If those fields are Strings and the member
                ' is numeric, the text follows the current culture's number format, so the same
                ' value can read differently on machines with different regional settings.
                history(historycnt).OldContents = oldstr.ST
                ' OldContents always takes the value from oldstr and NewContents the value from
                ' newstr. Every field block keeps this old-then-new order, so a reader can treat
                ' OldContents as the earlier state on every row.
                history(historycnt).NewContents = newstr.ST
                ' Both the ReDim and this increment sit inside the If, so an unchanged ST writes
                ' no row and leaves no empty slot. The array grows only when a row is actually
                ' written.
                historycnt += 1
            End If
            ' KIND is filed under KeyKIND with comment key KeyComMemb, so the comment key does not
            ' follow the member name.
            If oldstr.KIND <> newstr.KIND Then
                ' KIND is read from both entries for the comparison before the array is resized.
                ' If the comparison itself throws, the array keeps its size and historycnt is
                ' unchanged. Only an exception after this ReDim can leave a partly built slot
                ' behind.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                ' Within one call, the KIND row and every other field row carry the same table,
                ' date, gid and coordinates as the key row. They differ in ColumnName, Comment and
                ' the two contents fields. Machine and user names are also read again for each row
                ' rather than reused.
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyKIND() : history(historycnt).Comment = Queries.SqlQueryText.KeyComMemb() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.KIND
                history(historycnt).NewContents = newstr.KIND
                historycnt += 1
            End If

            ' Widths and depths are compared left, center, right, with width before depth on each
            ' side, and the rows come out in that order.
            If oldstr.LBB <> newstr.LBB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLBB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLBB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LBB
                history(historycnt).NewContents = newstr.LBB
                historycnt += 1
            End If

            ' LDD is checked whether or not LBB changed. These blocks are separate Ifs with no
            ' Else, so any combination of them can fire in one call, and each adds its own row.
            If oldstr.LDD <> newstr.LDD Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLDD() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLDD() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LDD
                history(historycnt).NewContents = newstr.LDD
                historycnt += 1
            End If

            ' CBB and CDD follow the same grow, fill and count pattern. Only the member that is
            ' read and the KeyCBB or KeyCDD pair differ. A block copied to add a member must
            ' change the member in the condition, the member in both contents assignments, and
            ' both key calls together. Otherwise a row pairs one member's values with another
            ' member's column.
            If oldstr.CBB <> newstr.CBB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCBB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCBB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CBB
                history(historycnt).NewContents = newstr.CBB
                historycnt += 1
            End If

            If oldstr.CDD <> newstr.CDD Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCDD() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCDD() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CDD
                history(historycnt).NewContents = newstr.CDD
                historycnt += 1
            End If

            If oldstr.RBB <> newstr.RBB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRBB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRBB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RBB
                history(historycnt).NewContents = newstr.RBB
                historycnt += 1
            End If

            ' RDD is the last of these six checks. When rows for them are written, they always sit
            ' after any KIND row and before any LLLRC row in the array.
            If oldstr.RDD <> newstr.RDD Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRDD() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRDD() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RDD
                history(historycnt).NewContents = newstr.RDD
                historycnt += 1
            End If

            ' The left ratio maps to KeyLLLRC and the right ratio to KeyRLLRC. There is no center
            ' ratio block between them.
            If oldstr.LLLRC <> newstr.LLLRC Then
                ' LLLRC and RLLRC each have their own key pair, so a change on one side never
                ' writes a row for the other. If both changed and historycnt is 20 when LLLRC is
                ' checked, LLLRC's row lands at 20 and RLLRC's at 21.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLLLRC() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLLLRC() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LLLRC
                history(historycnt).NewContents = newstr.LLLRC
                historycnt += 1
            End If

            If oldstr.RLLRC <> newstr.RLLRC Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRLLRC() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRLLRC() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RLLRC
                history(historycnt).NewContents = newstr.RLLRC
                historycnt += 1
            End If

            ' The LTEK block compares 14 members in a fixed order. FKEI is filed under the bare
            ' KeyLTEK pair and HKEI under KeyLTEKH. Then come u1, u2 and u3, followed by d1, d2
            ' and d3, each with futo before hoso, filed under keys that shorten these to fu and
            ' ho. Both entries' LTEK members are read directly, so LTEK must be set on both
            ' whenever both entries are present.
            If oldstr.LTEK.FKEI <> newstr.LTEK.FKEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                ' FKEI uses KeyLTEK, the key that also names the group. Every other LTEK member
                ' passes its own key call, so only the FKEI row carries the KeyLTEK column.
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEK() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEK() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.FKEI
                history(historycnt).NewContents = newstr.LTEK.FKEI
                historycnt += 1
            End If
            ' HKEI uses the H-suffixed key, while FKEI above uses the bare group key. Keep this
            ' pairing when adding members to the group.
            If oldstr.LTEK.HKEI <> newstr.LTEK.HKEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.HKEI
                history(historycnt).NewContents = newstr.LTEK.HKEI
                historycnt += 1
            End If
            ' Within each numbered pair, futo is compared before hoso, so a change to both writes
            ' the futo row first.
            If oldstr.LTEK.u1futo <> newstr.LTEK.u1futo Then
                ' Rows within LTEK follow the order of the Ifs, and unchanged members leave no
                ' gaps. For example, a change to u1futo, u3hoso and d1futo, with historycnt 30 at
                ' the start of LTEK, puts u1futo at 30, u3hoso at 31 and d1futo at 32, and leaves
                ' historycnt at 33.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u1futo
                history(historycnt).NewContents = newstr.LTEK.u1futo
                historycnt += 1
            End If
            If oldstr.LTEK.u1hoso <> newstr.LTEK.u1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u1hoso
                history(historycnt).NewContents = newstr.LTEK.u1hoso
                historycnt += 1
            End If
            If oldstr.LTEK.u2futo <> newstr.LTEK.u2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u2futo
                history(historycnt).NewContents = newstr.LTEK.u2futo
                historycnt += 1
            End If
            If oldstr.LTEK.u2hoso <> newstr.LTEK.u2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u2hoso
                history(historycnt).NewContents = newstr.LTEK.u2hoso
                historycnt += 1
            End If
            If oldstr.LTEK.u3futo <> newstr.LTEK.u3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u3futo
                history(historycnt).NewContents = newstr.LTEK.u3futo
                historycnt += 1
            End If
            If oldstr.LTEK.u3hoso <> newstr.LTEK.u3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKu3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKu3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.u3hoso
                history(historycnt).NewContents = newstr.LTEK.u3hoso
                historycnt += 1
            End If
            If oldstr.LTEK.d1futo <> newstr.LTEK.d1futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d1futo
                history(historycnt).NewContents = newstr.LTEK.d1futo
                historycnt += 1
            End If
            If oldstr.LTEK.d1hoso <> newstr.LTEK.d1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d1hoso
                history(historycnt).NewContents = newstr.LTEK.d1hoso
                historycnt += 1
            End If
            If oldstr.LTEK.d2futo <> newstr.LTEK.d2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d2futo
                history(historycnt).NewContents = newstr.LTEK.d2futo
                historycnt += 1
            End If
            If oldstr.LTEK.d2hoso <> newstr.LTEK.d2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d2hoso
                history(historycnt).NewContents = newstr.LTEK.d2hoso
                historycnt += 1
            End If
            If oldstr.LTEK.d3futo <> newstr.LTEK.d3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d3futo
                history(historycnt).NewContents = newstr.LTEK.d3futo
                historycnt += 1
            End If
            If oldstr.LTEK.d3hoso <> newstr.LTEK.d3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLTEKd3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLTEKd3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LTEK.d3hoso
                history(historycnt).NewContents = newstr.LTEK.d3hoso
                historycnt += 1
            End If

            ' The CTEK block has the same 14 members in the same order as LTEK, using the matching
            ' KeyCTEK pairs. A change to any one of them writes one row under its own key,
            ' independent of the LTEK and RTEK rows.
            If oldstr.CTEK.FKEI <> newstr.CTEK.FKEI Then
                ' All 14 LTEK checks run before any CTEK check. For example, if LTEK.d3hoso and
                ' CTEK.FKEI both changed and historycnt is 40 before LTEK.d3hoso, the LTEK row
                ' lands at 40 under KeyLTEKd3ho and the CTEK row at 41 under KeyCTEK.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEK() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEK() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.FKEI
                history(historycnt).NewContents = newstr.CTEK.FKEI
                historycnt += 1
            End If
            ' CTEK.HKEI takes the H-suffixed KeyCTEKH pair, mirroring LTEK. Each CTEK block names
            ' CTEK five times: twice in the condition, once in each key call, and once in each
            ' contents assignment. If any of these is left as LTEK, the block compares or records
            ' the wrong group under a CTEK key.
            If oldstr.CTEK.HKEI <> newstr.CTEK.HKEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.HKEI
                history(historycnt).NewContents = newstr.CTEK.HKEI
                historycnt += 1
            End If
            If oldstr.CTEK.u1futo <> newstr.CTEK.u1futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u1futo
                history(historycnt).NewContents = newstr.CTEK.u1futo
                historycnt += 1
            End If
            If oldstr.CTEK.u1hoso <> newstr.CTEK.u1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u1hoso
                history(historycnt).NewContents = newstr.CTEK.u1hoso
                historycnt += 1
            End If
            If oldstr.CTEK.u2futo <> newstr.CTEK.u2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u2futo
                history(historycnt).NewContents = newstr.CTEK.u2futo
                historycnt += 1
            End If
            If oldstr.CTEK.u2hoso <> newstr.CTEK.u2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u2hoso
                history(historycnt).NewContents = newstr.CTEK.u2hoso
                historycnt += 1
            End If
            If oldstr.CTEK.u3futo <> newstr.CTEK.u3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u3futo
                history(historycnt).NewContents = newstr.CTEK.u3futo
                historycnt += 1
            End If
            If oldstr.CTEK.u3hoso <> newstr.CTEK.u3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKu3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKu3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.u3hoso
                history(historycnt).NewContents = newstr.CTEK.u3hoso
                historycnt += 1
            End If
            If oldstr.CTEK.d1futo <> newstr.CTEK.d1futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d1futo
                history(historycnt).NewContents = newstr.CTEK.d1futo
                historycnt += 1
            End If
            If oldstr.CTEK.d1hoso <> newstr.CTEK.d1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d1hoso
                history(historycnt).NewContents = newstr.CTEK.d1hoso
                historycnt += 1
            End If
            If oldstr.CTEK.d2futo <> newstr.CTEK.d2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d2futo
                history(historycnt).NewContents = newstr.CTEK.d2futo
                historycnt += 1
            End If
            If oldstr.CTEK.d2hoso <> newstr.CTEK.d2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d2hoso
                history(historycnt).NewContents = newstr.CTEK.d2hoso
                historycnt += 1
            End If
            If oldstr.CTEK.d3futo <> newstr.CTEK.d3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d3futo
                history(historycnt).NewContents = newstr.CTEK.d3futo
                historycnt += 1
            End If
            ' CTEK.d3hoso is the last CTEK member checked. Its row, when written, always comes
            ' directly before any RTEK row from the same call.
            If oldstr.CTEK.d3hoso <> newstr.CTEK.d3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCTEKd3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCTEKd3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CTEK.d3hoso
                history(historycnt).NewContents = newstr.CTEK.d3hoso
                historycnt += 1
            End If

            ' The RTEK block has the same 14 members and order again, using the KeyRTEK pairs.
            ' CTEK must be set on both entries whenever both are present, as with LTEK above.
            If oldstr.RTEK.FKEI <> newstr.RTEK.FKEI Then
                ' RTEK is the last of the three 14-member groups, so the three groups together can
                ' add at most 42 rows. Adding the 10 top-level checks before them, at most 52
                ' field rows can exist by the time the LSTP checks begin.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEK() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEK() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.FKEI
                history(historycnt).NewContents = newstr.RTEK.FKEI
                historycnt += 1
            End If
            If oldstr.RTEK.HKEI <> newstr.RTEK.HKEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.HKEI
                history(historycnt).NewContents = newstr.RTEK.HKEI
                historycnt += 1
            End If
            If oldstr.RTEK.u1futo <> newstr.RTEK.u1futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u1futo
                history(historycnt).NewContents = newstr.RTEK.u1futo
                historycnt += 1
            End If
            If oldstr.RTEK.u1hoso <> newstr.RTEK.u1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u1hoso
                history(historycnt).NewContents = newstr.RTEK.u1hoso
                historycnt += 1
            End If
            If oldstr.RTEK.u2futo <> newstr.RTEK.u2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u2futo
                history(historycnt).NewContents = newstr.RTEK.u2futo
                historycnt += 1
            End If
            If oldstr.RTEK.u2hoso <> newstr.RTEK.u2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u2hoso
                history(historycnt).NewContents = newstr.RTEK.u2hoso
                historycnt += 1
            End If
            If oldstr.RTEK.u3futo <> newstr.RTEK.u3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u3futo
                history(historycnt).NewContents = newstr.RTEK.u3futo
                historycnt += 1
            End If
            If oldstr.RTEK.u3hoso <> newstr.RTEK.u3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKu3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKu3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.u3hoso
                history(historycnt).NewContents = newstr.RTEK.u3hoso
                historycnt += 1
            End If
            If oldstr.RTEK.d1futo <> newstr.RTEK.d1futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd1fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd1fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d1futo
                history(historycnt).NewContents = newstr.RTEK.d1futo
                historycnt += 1
            End If
            If oldstr.RTEK.d1hoso <> newstr.RTEK.d1hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd1ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd1ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d1hoso
                history(historycnt).NewContents = newstr.RTEK.d1hoso
                historycnt += 1
            End If
            If oldstr.RTEK.d2futo <> newstr.RTEK.d2futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd2fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd2fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d2futo
                history(historycnt).NewContents = newstr.RTEK.d2futo
                historycnt += 1
            End If
            If oldstr.RTEK.d2hoso <> newstr.RTEK.d2hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd2ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd2ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d2hoso
                history(historycnt).NewContents = newstr.RTEK.d2hoso
                historycnt += 1
            End If
            If oldstr.RTEK.d3futo <> newstr.RTEK.d3futo Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd3fu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd3fu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d3futo
                history(historycnt).NewContents = newstr.RTEK.d3futo
                historycnt += 1
            End If
            If oldstr.RTEK.d3hoso <> newstr.RTEK.d3hoso Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRTEKd3ho() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRTEKd3ho() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RTEK.d3hoso
                history(historycnt).NewContents = newstr.RTEK.d3hoso
                historycnt += 1
            End If

            ' Each side's stiffener block is compared in the order KEI, NUM, TYPS, PIT, filed
            ' under KeyLSTP, KeyLSTPC, KeyLSTPT and KeyLSTPP. The center and right blocks use the
            ' same letter pattern with C and R. LSTP must be set on both entries whenever
            ' both are present, because its members are read directly.
            If oldstr.LSTP.KEI <> newstr.LSTP.KEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                ' The first member of the TEK, STP and Shape groups takes the group's unsuffixed
                ' key: FKEI uses KeyLTEK, KEI here uses KeyLSTP, and KEI in LShape uses KeyLShape.
                ' The Kbr groups below do not follow this rule.
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLSTP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLSTP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LSTP.KEI
                history(historycnt).NewContents = newstr.LSTP.KEI
                historycnt += 1
            End If
            ' The per-side NUM is compared on its own here. STPS below is a separate
            ' member with its own row, so a change that touches both produces two rows.
            If oldstr.LSTP.NUM <> newstr.LSTP.NUM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLSTPC() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLSTPC() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LSTP.NUM
                history(historycnt).NewContents = newstr.LSTP.NUM
                historycnt += 1
            End If
            If oldstr.LSTP.TYPS <> newstr.LSTP.TYPS Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLSTPT() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLSTPT() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LSTP.TYPS
                history(historycnt).NewContents = newstr.LSTP.TYPS
                historycnt += 1
            End If
            If oldstr.LSTP.PIT <> newstr.LSTP.PIT Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLSTPP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLSTPP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LSTP.PIT
                history(historycnt).NewContents = newstr.LSTP.PIT
                historycnt += 1
            End If
            ' Group order is fixed, so every LSTP row comes before every CSTP row, and every CSTP
            ' row before every RSTP row. For example, a change to LSTP.PIT, CSTP.KEI and RSTP.NUM,
            ' with historycnt 50 before LSTP.PIT, puts rows at 50, 51 and 52 under KeyLSTPP,
            ' KeyCSTP and KeyRSTPC.
            If oldstr.CSTP.KEI <> newstr.CSTP.KEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCSTP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCSTP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CSTP.KEI
                history(historycnt).NewContents = newstr.CSTP.KEI
                historycnt += 1
            End If
            If oldstr.CSTP.NUM <> newstr.CSTP.NUM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCSTPC() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCSTPC() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CSTP.NUM
                history(historycnt).NewContents = newstr.CSTP.NUM
                historycnt += 1
            End If
            If oldstr.CSTP.TYPS <> newstr.CSTP.TYPS Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCSTPT() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCSTPT() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CSTP.TYPS
                history(historycnt).NewContents = newstr.CSTP.TYPS
                historycnt += 1
            End If
            If oldstr.CSTP.PIT <> newstr.CSTP.PIT Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCSTPP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCSTPP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CSTP.PIT
                history(historycnt).NewContents = newstr.CSTP.PIT
                historycnt += 1
            End If
            If oldstr.RSTP.KEI <> newstr.RSTP.KEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRSTP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRSTP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RSTP.KEI
                history(historycnt).NewContents = newstr.RSTP.KEI
                historycnt += 1
            End If
            If oldstr.RSTP.NUM <> newstr.RSTP.NUM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRSTPC() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRSTPC() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RSTP.NUM
                history(historycnt).NewContents = newstr.RSTP.NUM
                historycnt += 1
            End If
            If oldstr.RSTP.TYPS <> newstr.RSTP.TYPS Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRSTPT() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRSTPT() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RSTP.TYPS
                history(historycnt).NewContents = newstr.RSTP.TYPS
                historycnt += 1
            End If
            If oldstr.RSTP.PIT <> newstr.RSTP.PIT Then
                ' RSTP.PIT is the last of the 12 STP checks. With the 52 possible rows before
                ' them, at most 64 field rows can precede the HARD check.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRSTPP() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRSTPP() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RSTP.PIT
                history(historycnt).NewContents = newstr.RSTP.PIT
                historycnt += 1
            End If
            ' HARD and HARK are separate members with separate keys. A change to both writes two
            ' rows in this order.
            If oldstr.HARD <> newstr.HARD Then
                ' HARD, HARK, STPS, SCUTOFF, ECUTOFF and TypeS are top-level members, read without
                ' going through a nested group. They need only oldstr and newstr themselves to be
                ' set, and this branch guarantees that, because it is reached only when neither is
                ' Nothing. If HARD and HARK both changed with historycnt 66, their rows land at 66
                ' and 67.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyHARD() : history(historycnt).Comment = Queries.SqlQueryText.KeyComHARD() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.HARD
                history(historycnt).NewContents = newstr.HARD
                historycnt += 1
            End If
            If oldstr.HARK <> newstr.HARK Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyHARK() : history(historycnt).Comment = Queries.SqlQueryText.KeyComHARK() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.HARK
                history(historycnt).NewContents = newstr.HARK
                historycnt += 1
            End If
            ' STPS is filed under KeySTPS and KeyComSTPS, not under a key built from its
            ' own name.
            If oldstr.STPS <> newstr.STPS Then
                ' STPS is checked once for the whole entry, after all three STP groups. Its row
                ' therefore always follows any KeyLSTPC, KeyCSTPC or KeyRSTPC row from the same
                ' call.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeySTPS() : history(historycnt).Comment = Queries.SqlQueryText.KeyComSTPS() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.STPS
                history(historycnt).NewContents = newstr.STPS
                historycnt += 1
            End If
            ' SCUTOFF is compared before ECUTOFF, and each has its own key pair.
            If oldstr.SCUTOFF <> newstr.SCUTOFF Then
                ' SCUTOFF and ECUTOFF are checked separately. If their values are swapped, so that
                ' the old SCUTOFF equals the new ECUTOFF and the reverse, two rows are written,
                ' one per member, each showing that member's own old and new value.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeySCUTOFF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComSCUTOFF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.SCUTOFF
                history(historycnt).NewContents = newstr.SCUTOFF
                historycnt += 1
            End If
            If oldstr.ECUTOFF <> newstr.ECUTOFF Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyECUTOFF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComECUTOFF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.ECUTOFF
                history(historycnt).NewContents = newstr.ECUTOFF
                historycnt += 1
            End If
            ' TypeS is filed under KeyKazu and KeyComKazu. A search for a TypeS-named key in
            ' Queries.SqlQueryText finds nothing for this row.
            If oldstr.TypeS <> newstr.TypeS Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyKazu() : history(historycnt).Comment = Queries.SqlQueryText.KeyComKazu() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.TypeS
                history(historycnt).NewContents = newstr.TypeS
                historycnt += 1
            End If
            ' Each shape block compares seven members in the order KEI, HH, BB, TW, TF, RR, MM.
            ' KEI uses the bare KeyLShape pair. HH, BB, RR and MM are filed under single-letter
            ' suffixes (H, B, R, M), while TW and TF keep their names. The center and right shape
            ' blocks repeat this pattern with CShape and RShape.
            If oldstr.LShape.KEI <> newstr.LShape.KEI Then
                ' The three Shape groups add 21 checks, seven per group, and come after TypeS. Any
                ' Shape row therefore sits after a KeyKazu row from the same call.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShape() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShape() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.KEI
                history(historycnt).NewContents = newstr.LShape.KEI
                historycnt += 1
            End If
            ' HH maps to KeyLShapeH, not to a doubled-letter key. The same single-letter rule
            ' applies to BB, RR and MM in every shape block.
            If oldstr.LShape.HH <> newstr.LShape.HH Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.HH
                history(historycnt).NewContents = newstr.LShape.HH
                historycnt += 1
            End If
            If oldstr.LShape.BB <> newstr.LShape.BB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.BB
                history(historycnt).NewContents = newstr.LShape.BB
                historycnt += 1
            End If
            If oldstr.LShape.TW <> newstr.LShape.TW Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeTW() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeTW() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.TW
                history(historycnt).NewContents = newstr.LShape.TW
                historycnt += 1
            End If
            If oldstr.LShape.TF <> newstr.LShape.TF Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeTF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeTF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.TF
                history(historycnt).NewContents = newstr.LShape.TF
                historycnt += 1
            End If
            If oldstr.LShape.RR <> newstr.LShape.RR Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeR() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeR() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.RR
                history(historycnt).NewContents = newstr.LShape.RR
                historycnt += 1
            End If
            ' MM is the last LShape check. For example, if only HH and MM changed in LShape and
            ' historycnt is 60 when HH is checked, HH's row lands at 60 and MM's at 61, with the
            ' KeyLShapeH and KeyLShapeM columns.
            If oldstr.LShape.MM <> newstr.LShape.MM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLShapeM() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLShapeM() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LShape.MM
                history(historycnt).NewContents = newstr.LShape.MM
                historycnt += 1
            End If
            ' The CShape block mirrors LShape exactly. Keep the seven blocks in the same order as
            ' the left and right groups so that rows for the three sides line up in the history.
            If oldstr.CShape.KEI <> newstr.CShape.KEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShape() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShape() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.KEI
                history(historycnt).NewContents = newstr.CShape.KEI
                historycnt += 1
            End If
            If oldstr.CShape.HH <> newstr.CShape.HH Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.HH
                history(historycnt).NewContents = newstr.CShape.HH
                historycnt += 1
            End If
            If oldstr.CShape.BB <> newstr.CShape.BB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.BB
                history(historycnt).NewContents = newstr.CShape.BB
                historycnt += 1
            End If
            If oldstr.CShape.TW <> newstr.CShape.TW Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeTW() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeTW() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.TW
                history(historycnt).NewContents = newstr.CShape.TW
                historycnt += 1
            End If
            If oldstr.CShape.TF <> newstr.CShape.TF Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeTF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeTF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.TF
                history(historycnt).NewContents = newstr.CShape.TF
                historycnt += 1
            End If
            If oldstr.CShape.RR <> newstr.CShape.RR Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeR() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeR() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.RR
                history(historycnt).NewContents = newstr.CShape.RR
                historycnt += 1
            End If
            If oldstr.CShape.MM <> newstr.CShape.MM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCShapeM() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCShapeM() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CShape.MM
                history(historycnt).NewContents = newstr.CShape.MM
                historycnt += 1
            End If
            ' The RShape block mirrors LShape and CShape. RShape must be set on both entries
            ' whenever both are present.
            If oldstr.RShape.KEI <> newstr.RShape.KEI Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShape() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShape() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.KEI
                history(historycnt).NewContents = newstr.RShape.KEI
                historycnt += 1
            End If
            If oldstr.RShape.HH <> newstr.RShape.HH Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeH() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeH() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.HH
                history(historycnt).NewContents = newstr.RShape.HH
                historycnt += 1
            End If
            If oldstr.RShape.BB <> newstr.RShape.BB Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeB() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeB() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.BB
                history(historycnt).NewContents = newstr.RShape.BB
                historycnt += 1
            End If
            If oldstr.RShape.TW <> newstr.RShape.TW Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeTW() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeTW() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.TW
                history(historycnt).NewContents = newstr.RShape.TW
                historycnt += 1
            End If
            If oldstr.RShape.TF <> newstr.RShape.TF Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeTF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeTF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.TF
                history(historycnt).NewContents = newstr.RShape.TF
                historycnt += 1
            End If
            If oldstr.RShape.RR <> newstr.RShape.RR Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeR() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeR() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.RR
                history(historycnt).NewContents = newstr.RShape.RR
                historycnt += 1
            End If
            ' After RShape.MM, 91 of the 100 field checks have run. The remaining nine are LLLS,
            ' RLLS, the six Kbr values and ActiveFlag.
            If oldstr.RShape.MM <> newstr.RShape.MM Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRShapeM() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRShapeM() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RShape.MM
                history(historycnt).NewContents = newstr.RShape.MM
                historycnt += 1
            End If
            ' Span members are filed under KeyLLLS and KeyRLLS. These are separate from the ratio
            ' members compared earlier under KeyLLLRC and KeyRLLRC, so a change to a span and to
            ' its ratio produces two rows.
            If oldstr.LLLS <> newstr.LLLS Then
                ' A change to both LLLRC and LLLS writes two rows that need not be adjacent. Their
                ' order follows the sequence of the Ifs, so any TEK, STP, top-level or Shape rows
                ' written in between separate them.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLLLS() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLLLS() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LLLS
                history(historycnt).NewContents = newstr.LLLS
                historycnt += 1
            End If
            If oldstr.RLLS <> newstr.RLLS Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRLLS() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRLLS() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RLLS
                history(historycnt).NewContents = newstr.RLLS
                historycnt += 1
            End If
            ' The end values are compared as e1 then e2 for the left, center and right sides in
            ' turn, filed under the KeyLKbre, KeyCKbre and KeyRKbre pairs with the matching digit.
            If oldstr.LKbr.e1 <> newstr.LKbr.e1 Then
                ' Unlike the TEK, STP and Shape groups, the first member of each Kbr group does
                ' not take a bare group key. e1 goes to KeyLKbre1, and no KeyLKbr call appears.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLKbre1() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLKbre1() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LKbr.e1
                history(historycnt).NewContents = newstr.LKbr.e1
                historycnt += 1
            End If
            If oldstr.LKbr.e2 <> newstr.LKbr.e2 Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyLKbre2() : history(historycnt).Comment = Queries.SqlQueryText.KeyComLKbre2() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.LKbr.e2
                history(historycnt).NewContents = newstr.LKbr.e2
                historycnt += 1
            End If
            ' Each Kbr group checks only e1 and e2, so the three groups add at most six rows. If
            ' all six changed and historycnt is 90 at LKbr.e1, rows land at 90 through 95 in the
            ' order left e1, left e2, center e1, center e2, right e1, right e2.
            If oldstr.CKbr.e1 <> newstr.CKbr.e1 Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCKbre1() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCKbre1() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CKbr.e1
                history(historycnt).NewContents = newstr.CKbr.e1
                historycnt += 1
            End If
            If oldstr.CKbr.e2 <> newstr.CKbr.e2 Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyCKbre2() : history(historycnt).Comment = Queries.SqlQueryText.KeyComCKbre2() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.CKbr.e2
                history(historycnt).NewContents = newstr.CKbr.e2
                historycnt += 1
            End If
            If oldstr.RKbr.e1 <> newstr.RKbr.e1 Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRKbre1() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRKbre1() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RKbr.e1
                history(historycnt).NewContents = newstr.RKbr.e1
                historycnt += 1
            End If
            If oldstr.RKbr.e2 <> newstr.RKbr.e2 Then
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyRKbre2() : history(historycnt).Comment = Queries.SqlQueryText.KeyComRKbre2() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.RKbr.e2
                history(historycnt).NewContents = newstr.RKbr.e2
                historycnt += 1
            End If
            ' ActiveFlag is compared last, so its row is always the final one for this entry.
            ' Toggling it writes an ordinary field row. The added and removed forms above are
            ' produced only when an entry itself is Nothing.
            If oldstr.ActiveFlag <> newstr.ActiveFlag Then
                ' ActiveFlag is filed under KeyActiveF. A change to ActiveFlag alone, starting
                ' from historycnt 0, yields two rows: the key row at 0 and this row at 1, which
                ' leaves historycnt at 2.
                ReDim Preserve history(historycnt)
                history(historycnt) = New FileFormat.HISTORYINFOxStructure
                history(historycnt).GID = gid
                history(historycnt).STX = sx : history(historycnt).STY = sy : history(historycnt).STZ = sz
                history(historycnt).ENX = ex : history(historycnt).ENY = ey : history(historycnt).ENZ = ez
                history(historycnt).TableName = tablename : history(historycnt).ColumnName = Queries.SqlQueryText.KeyActiveF() : history(historycnt).Comment = Queries.SqlQueryText.KeyComActiveF() : history(historycnt).UpdateDate = updatedate : history(historycnt).PcName = System.Environment.MachineName : history(historycnt).NickName = System.Environment.UserName
                history(historycnt).OldContents = oldstr.ActiveFlag
                history(historycnt).NewContents = newstr.ActiveFlag
                ' This is the last statement on the update path, and the result is still the 0 set
                ' after the key row. If every one of the 100 compared members differed, this
                ' increment leaves historycnt 101 above its value on entry.
                historycnt += 1
            End If
        End If
    End Function

End Class
