Option Strict Off
Option Explicit On

Partial Public Class JikuTool
    ''' <summary>
    ''' 通り芯を削除する
    ''' </summary>
    Private Shared Sub DeleteMateRebarRow(ByRef st As JobData.StockData, ByVal nX As Integer)

        ' Removes grid line nX from the first dimension of MateRebarZs and moves every later line
        ' up by one. The second dimension is not touched, so each cell keeps its column index. A
        ' table that was never created is left as Nothing.
        If st.MateRebarZs Is Nothing Then Exit Sub

        ' Index 0 in both dimensions is never read or written here, because the loops start at 1.
        ' Row 0 and column 0 of the rebuilt table stay Nothing.
        Dim maxX As Integer = UBound(st.MateRebarZs, 1)
        ' maxY is read once from the old table and reused for both the buffer and the rebuilt
        ' table, so the column count after a deletion equals the column count before it. With
        ' upper bounds (5, 3) and nX = 2, the buffer gets bounds (5, 3) and the final table gets
        ' bounds (4, 3), which is 5 by 4 slots instead of 6 by 4.
        Dim maxY As Integer = UBound(st.MateRebarZs, 2)
        ' An index past the last line returns with the table untouched, including its size.
        If nX > maxX Then Exit Sub
        ' A two-dimensional array cannot keep its contents while its first dimension shrinks,
        ' because ReDim Preserve only changes the last dimension. The kept rows are therefore
        ' staged here, and a smaller array is built afterwards. The buffer has the old size. Its
        ' last row is never filled once a line has been skipped, and it is never read back.
        Dim bf As FileFormat.MATETKSTDxStructure(,) = New FileFormat.MATETKSTDxStructure(maxX, maxY) {}
        ' XCount is the destination row and only advances for kept rows, which is what closes the
        ' gap. With maxX = 5 and nX = 2, source rows 1, 3, 4 and 5 land in rows 1, 2, 3 and 4.
        Dim XCount As Integer = 0
        ' X is declared once for both passes over the lines, the staging loop and the rebuild
        ' loop. Each For statement resets it at its start, so the value maxX + 1 left behind by
        ' the first loop is never read, and the second loop uses the already reduced maxX as its
        ' limit.
        Dim X As Integer
        ' Lines are visited in ascending order, which keeps the remaining lines in their original
        ' relative order. The destination index in XCount relies on this order.
        For X = 1 To maxX
            ' The deleted line is skipped without advancing XCount, so its cells are dropped
            ' rather than copied.
            If X = nX Then
            Else
                ' XCount is raised before any cell of the line is copied, so the first kept line
                ' lands in row 1 and row 0 of the buffer stays unused, as in the source. When nX
                ' lies between 1 and maxX, XCount ends at maxX - 1, which is the same limit the
                ' rebuild loop reaches after maxX is reduced, so every filled buffer row is read
                ' back.
                XCount += 1
                ' Every column of a kept line is visited, so a line shifts as a whole and never
                ' partly.
                For Y As Integer = 1 To maxY
                    ' An empty cell stays Nothing in the buffer. A line with no settings at some
                    ' column keeps that hole after shifting instead of gaining a default entry.
                    If st.MateRebarZs(X, Y) Is Nothing Then
                    Else
                        ' Each kept cell gets a new object, and only the BarKei and BarMate fields
                        ' listed below are copied into it. Any other field of MATETKSTDxStructure
                        ' is at its default after a deletion. A field added to that type needs a
                        ' copy line here and a matching one in the rebuild loop, under the same
                        ' member group.
                        bf(XCount, Y) = New FileFormat.MATETKSTDxStructure
                        ' BBB holds six entries, MainX, MainY, HokyoX, HokyoY, OtherX and OtherY,
                        ' and each has its own BarKei and BarMate, so this group needs twelve
                        ' assignments. Each field of a pair is written by its own line, and
                        ' dropping one line would carry only half the pair into the shifted cell.
                        bf(XCount, Y).BBB.MainX.BarKei = st.MateRebarZs(X, Y).BBB.MainX.BarKei
                        bf(XCount, Y).BBB.MainX.BarMate = st.MateRebarZs(X, Y).BBB.MainX.BarMate
                        ' The Y entries are copied on their own lines rather than derived from the
                        ' X entries, so a cell whose two directions differ keeps that difference
                        ' after the shift. Nothing here merges, swaps or mirrors the directions.
                        bf(XCount, Y).BBB.MainY.BarKei = st.MateRebarZs(X, Y).BBB.MainY.BarKei
                        bf(XCount, Y).BBB.MainY.BarMate = st.MateRebarZs(X, Y).BBB.MainY.BarMate
                        ' Hokyo entries follow the Main entries and come before Other. The order
                        ' of these lines inside a cell does not change the result, since each one
                        ' writes a different field of the new object.
                        bf(XCount, Y).BBB.HokyoX.BarKei = st.MateRebarZs(X, Y).BBB.HokyoX.BarKei
                        bf(XCount, Y).BBB.HokyoX.BarMate = st.MateRebarZs(X, Y).BBB.HokyoX.BarMate
                        bf(XCount, Y).BBB.HokyoY.BarKei = st.MateRebarZs(X, Y).BBB.HokyoY.BarKei
                        bf(XCount, Y).BBB.HokyoY.BarMate = st.MateRebarZs(X, Y).BBB.HokyoY.BarMate
                        ' Other entries are copied last within each six-entry group. Every entry
                        ' of a group goes to the same destination cell, bf(XCount, Y), so a group
                        ' never straddles two lines.
                        bf(XCount, Y).BBB.OtherX.BarKei = st.MateRebarZs(X, Y).BBB.OtherX.BarKei
                        bf(XCount, Y).BBB.OtherX.BarMate = st.MateRebarZs(X, Y).BBB.OtherX.BarMate
                        bf(XCount, Y).BBB.OtherY.BarKei = st.MateRebarZs(X, Y).BBB.OtherY.BarKei
                        bf(XCount, Y).BBB.OtherY.BarMate = st.MateRebarZs(X, Y).BBB.OtherY.BarMate

                        ' Groups with Main, Hokyo and Other hold one diameter and material per
                        ' role. Groups with X and Y variants hold a separate pair for each
                        ' direction, so both must be copied.
                        bf(XCount, Y).BWW.Main.BarKei = st.MateRebarZs(X, Y).BWW.Main.BarKei
                        bf(XCount, Y).BWW.Main.BarMate = st.MateRebarZs(X, Y).BWW.Main.BarMate
                        bf(XCount, Y).BWW.Hokyo.BarKei = st.MateRebarZs(X, Y).BWW.Hokyo.BarKei
                        bf(XCount, Y).BWW.Hokyo.BarMate = st.MateRebarZs(X, Y).BWW.Hokyo.BarMate
                        bf(XCount, Y).BWW.Other.BarKei = st.MateRebarZs(X, Y).BWW.Other.BarKei
                        bf(XCount, Y).BWW.Other.BarMate = st.MateRebarZs(X, Y).BWW.Other.BarMate

                        ' CBB has the same six-entry layout as BBB, so its block is the BBB block
                        ' with the group name changed. If the layout of a group changes in
                        ' MATETKSTDxStructure, its lines here and in the rebuild loop have to be
                        ' edited together, or the shifted cells stop matching the originals.
                        bf(XCount, Y).CBB.MainX.BarKei = st.MateRebarZs(X, Y).CBB.MainX.BarKei
                        bf(XCount, Y).CBB.MainX.BarMate = st.MateRebarZs(X, Y).CBB.MainX.BarMate
                        bf(XCount, Y).CBB.MainY.BarKei = st.MateRebarZs(X, Y).CBB.MainY.BarKei
                        bf(XCount, Y).CBB.MainY.BarMate = st.MateRebarZs(X, Y).CBB.MainY.BarMate
                        bf(XCount, Y).CBB.HokyoX.BarKei = st.MateRebarZs(X, Y).CBB.HokyoX.BarKei
                        bf(XCount, Y).CBB.HokyoX.BarMate = st.MateRebarZs(X, Y).CBB.HokyoX.BarMate
                        bf(XCount, Y).CBB.HokyoY.BarKei = st.MateRebarZs(X, Y).CBB.HokyoY.BarKei
                        bf(XCount, Y).CBB.HokyoY.BarMate = st.MateRebarZs(X, Y).CBB.HokyoY.BarMate
                        bf(XCount, Y).CBB.OtherX.BarKei = st.MateRebarZs(X, Y).CBB.OtherX.BarKei
                        bf(XCount, Y).CBB.OtherX.BarMate = st.MateRebarZs(X, Y).CBB.OtherX.BarMate
                        bf(XCount, Y).CBB.OtherY.BarKei = st.MateRebarZs(X, Y).CBB.OtherY.BarKei
                        bf(XCount, Y).CBB.OtherY.BarMate = st.MateRebarZs(X, Y).CBB.OtherY.BarMate

                        bf(XCount, Y).CCC.Main.BarKei = st.MateRebarZs(X, Y).CCC.Main.BarKei
                        bf(XCount, Y).CCC.Main.BarMate = st.MateRebarZs(X, Y).CCC.Main.BarMate
                        bf(XCount, Y).CCC.Hokyo.BarKei = st.MateRebarZs(X, Y).CCC.Hokyo.BarKei
                        bf(XCount, Y).CCC.Hokyo.BarMate = st.MateRebarZs(X, Y).CCC.Hokyo.BarMate
                        bf(XCount, Y).CCC.Other.BarKei = st.MateRebarZs(X, Y).CCC.Other.BarKei
                        bf(XCount, Y).CCC.Other.BarMate = st.MateRebarZs(X, Y).CCC.Other.BarMate

                        ' CFB and CFG are both six-entry groups with the same entry names, so a
                        ' line that reads from one group while writing the other would still
                        ' compile. Each line must name the same group on both sides of the
                        ' assignment, and the same holds in the rebuild loop.
                        bf(XCount, Y).CFB.MainX.BarKei = st.MateRebarZs(X, Y).CFB.MainX.BarKei
                        bf(XCount, Y).CFB.MainX.BarMate = st.MateRebarZs(X, Y).CFB.MainX.BarMate
                        bf(XCount, Y).CFB.MainY.BarKei = st.MateRebarZs(X, Y).CFB.MainY.BarKei
                        bf(XCount, Y).CFB.MainY.BarMate = st.MateRebarZs(X, Y).CFB.MainY.BarMate
                        bf(XCount, Y).CFB.HokyoX.BarKei = st.MateRebarZs(X, Y).CFB.HokyoX.BarKei
                        bf(XCount, Y).CFB.HokyoX.BarMate = st.MateRebarZs(X, Y).CFB.HokyoX.BarMate
                        bf(XCount, Y).CFB.HokyoY.BarKei = st.MateRebarZs(X, Y).CFB.HokyoY.BarKei
                        bf(XCount, Y).CFB.HokyoY.BarMate = st.MateRebarZs(X, Y).CFB.HokyoY.BarMate
                        bf(XCount, Y).CFB.OtherX.BarKei = st.MateRebarZs(X, Y).CFB.OtherX.BarKei
                        bf(XCount, Y).CFB.OtherX.BarMate = st.MateRebarZs(X, Y).CFB.OtherX.BarMate
                        bf(XCount, Y).CFB.OtherY.BarKei = st.MateRebarZs(X, Y).CFB.OtherY.BarKei
                        bf(XCount, Y).CFB.OtherY.BarMate = st.MateRebarZs(X, Y).CFB.OtherY.BarMate

                        ' CFG is copied after CFB in both loops. Because the group order is
                        ' identical in the two loops, they can be checked against each other block
                        ' by block.
                        bf(XCount, Y).CFG.MainX.BarKei = st.MateRebarZs(X, Y).CFG.MainX.BarKei
                        bf(XCount, Y).CFG.MainX.BarMate = st.MateRebarZs(X, Y).CFG.MainX.BarMate
                        bf(XCount, Y).CFG.MainY.BarKei = st.MateRebarZs(X, Y).CFG.MainY.BarKei
                        bf(XCount, Y).CFG.MainY.BarMate = st.MateRebarZs(X, Y).CFG.MainY.BarMate
                        bf(XCount, Y).CFG.HokyoX.BarKei = st.MateRebarZs(X, Y).CFG.HokyoX.BarKei
                        bf(XCount, Y).CFG.HokyoX.BarMate = st.MateRebarZs(X, Y).CFG.HokyoX.BarMate
                        bf(XCount, Y).CFG.HokyoY.BarKei = st.MateRebarZs(X, Y).CFG.HokyoY.BarKei
                        bf(XCount, Y).CFG.HokyoY.BarMate = st.MateRebarZs(X, Y).CFG.HokyoY.BarMate
                        bf(XCount, Y).CFG.OtherX.BarKei = st.MateRebarZs(X, Y).CFG.OtherX.BarKei
                        bf(XCount, Y).CFG.OtherX.BarMate = st.MateRebarZs(X, Y).CFG.OtherX.BarMate
                        bf(XCount, Y).CFG.OtherY.BarKei = st.MateRebarZs(X, Y).CFG.OtherY.BarKei
                        bf(XCount, Y).CFG.OtherY.BarMate = st.MateRebarZs(X, Y).CFG.OtherY.BarMate


                        ' CFT is a three-entry group copied in the same Main, Hokyo, Other order
                        ' as CCC. Its values come from the source cell of line X and go to row
                        ' XCount, like every other group in this block.
                        bf(XCount, Y).CFT.Main.BarKei = st.MateRebarZs(X, Y).CFT.Main.BarKei
                        bf(XCount, Y).CFT.Main.BarMate = st.MateRebarZs(X, Y).CFT.Main.BarMate
                        bf(XCount, Y).CFT.Hokyo.BarKei = st.MateRebarZs(X, Y).CFT.Hokyo.BarKei
                        bf(XCount, Y).CFT.Hokyo.BarMate = st.MateRebarZs(X, Y).CFT.Hokyo.BarMate
                        bf(XCount, Y).CFT.Other.BarKei = st.MateRebarZs(X, Y).CFT.Other.BarKei
                        bf(XCount, Y).CFT.Other.BarMate = st.MateRebarZs(X, Y).CFT.Other.BarMate

                        ' CGG is one of eight six-entry groups, together with BBB, CBB, CFB, CFG,
                        ' FBB, FGG and GGG. These eight account for 96 of the fields written for
                        ' each kept cell.
                        bf(XCount, Y).CGG.MainX.BarKei = st.MateRebarZs(X, Y).CGG.MainX.BarKei
                        bf(XCount, Y).CGG.MainX.BarMate = st.MateRebarZs(X, Y).CGG.MainX.BarMate
                        bf(XCount, Y).CGG.MainY.BarKei = st.MateRebarZs(X, Y).CGG.MainY.BarKei
                        bf(XCount, Y).CGG.MainY.BarMate = st.MateRebarZs(X, Y).CGG.MainY.BarMate
                        bf(XCount, Y).CGG.HokyoX.BarKei = st.MateRebarZs(X, Y).CGG.HokyoX.BarKei
                        bf(XCount, Y).CGG.HokyoX.BarMate = st.MateRebarZs(X, Y).CGG.HokyoX.BarMate
                        bf(XCount, Y).CGG.HokyoY.BarKei = st.MateRebarZs(X, Y).CGG.HokyoY.BarKei
                        bf(XCount, Y).CGG.HokyoY.BarMate = st.MateRebarZs(X, Y).CGG.HokyoY.BarMate
                        bf(XCount, Y).CGG.OtherX.BarKei = st.MateRebarZs(X, Y).CGG.OtherX.BarKei
                        bf(XCount, Y).CGG.OtherX.BarMate = st.MateRebarZs(X, Y).CGG.OtherX.BarMate
                        bf(XCount, Y).CGG.OtherY.BarKei = st.MateRebarZs(X, Y).CGG.OtherY.BarKei
                        bf(XCount, Y).CGG.OtherY.BarMate = st.MateRebarZs(X, Y).CGG.OtherY.BarMate

                        ' The groups whose names begin with F come after those beginning with C,
                        ' and the rebuild loop lists them in the same sequence. A new group has to
                        ' be placed at matching positions in both loops.
                        bf(XCount, Y).FBB.MainX.BarKei = st.MateRebarZs(X, Y).FBB.MainX.BarKei
                        bf(XCount, Y).FBB.MainX.BarMate = st.MateRebarZs(X, Y).FBB.MainX.BarMate
                        bf(XCount, Y).FBB.MainY.BarKei = st.MateRebarZs(X, Y).FBB.MainY.BarKei
                        bf(XCount, Y).FBB.MainY.BarMate = st.MateRebarZs(X, Y).FBB.MainY.BarMate
                        bf(XCount, Y).FBB.HokyoX.BarKei = st.MateRebarZs(X, Y).FBB.HokyoX.BarKei
                        bf(XCount, Y).FBB.HokyoX.BarMate = st.MateRebarZs(X, Y).FBB.HokyoX.BarMate
                        bf(XCount, Y).FBB.HokyoY.BarKei = st.MateRebarZs(X, Y).FBB.HokyoY.BarKei
                        bf(XCount, Y).FBB.HokyoY.BarMate = st.MateRebarZs(X, Y).FBB.HokyoY.BarMate
                        bf(XCount, Y).FBB.OtherX.BarKei = st.MateRebarZs(X, Y).FBB.OtherX.BarKei
                        bf(XCount, Y).FBB.OtherX.BarMate = st.MateRebarZs(X, Y).FBB.OtherX.BarMate
                        bf(XCount, Y).FBB.OtherY.BarKei = st.MateRebarZs(X, Y).FBB.OtherY.BarKei
                        bf(XCount, Y).FBB.OtherY.BarMate = st.MateRebarZs(X, Y).FBB.OtherY.BarMate

                        ' FCC and FFF are three-entry groups. Their lines read only the source
                        ' cell and never the buffer, so the copy does not depend on what was
                        ' written to earlier rows of bf.
                        bf(XCount, Y).FCC.Main.BarKei = st.MateRebarZs(X, Y).FCC.Main.BarKei
                        bf(XCount, Y).FCC.Main.BarMate = st.MateRebarZs(X, Y).FCC.Main.BarMate
                        bf(XCount, Y).FCC.Hokyo.BarKei = st.MateRebarZs(X, Y).FCC.Hokyo.BarKei
                        bf(XCount, Y).FCC.Hokyo.BarMate = st.MateRebarZs(X, Y).FCC.Hokyo.BarMate
                        bf(XCount, Y).FCC.Other.BarKei = st.MateRebarZs(X, Y).FCC.Other.BarKei
                        bf(XCount, Y).FCC.Other.BarMate = st.MateRebarZs(X, Y).FCC.Other.BarMate

                        ' FFF takes its three pairs from the same source cell as FCC before it.
                        ' The Y loop finishes every group of one cell before the next column is
                        ' read.
                        bf(XCount, Y).FFF.Main.BarKei = st.MateRebarZs(X, Y).FFF.Main.BarKei
                        bf(XCount, Y).FFF.Main.BarMate = st.MateRebarZs(X, Y).FFF.Main.BarMate
                        bf(XCount, Y).FFF.Hokyo.BarKei = st.MateRebarZs(X, Y).FFF.Hokyo.BarKei
                        bf(XCount, Y).FFF.Hokyo.BarMate = st.MateRebarZs(X, Y).FFF.Hokyo.BarMate
                        bf(XCount, Y).FFF.Other.BarKei = st.MateRebarZs(X, Y).FFF.Other.BarKei
                        bf(XCount, Y).FFF.Other.BarMate = st.MateRebarZs(X, Y).FFF.Other.BarMate

                        ' FGG follows the six-entry layout. A source cell that is Nothing never
                        ' reaches these lines, so the cell itself has already been tested for
                        ' Nothing before any of its groups is read here.
                        bf(XCount, Y).FGG.MainX.BarKei = st.MateRebarZs(X, Y).FGG.MainX.BarKei
                        bf(XCount, Y).FGG.MainX.BarMate = st.MateRebarZs(X, Y).FGG.MainX.BarMate
                        bf(XCount, Y).FGG.MainY.BarKei = st.MateRebarZs(X, Y).FGG.MainY.BarKei
                        bf(XCount, Y).FGG.MainY.BarMate = st.MateRebarZs(X, Y).FGG.MainY.BarMate
                        bf(XCount, Y).FGG.HokyoX.BarKei = st.MateRebarZs(X, Y).FGG.HokyoX.BarKei
                        bf(XCount, Y).FGG.HokyoX.BarMate = st.MateRebarZs(X, Y).FGG.HokyoX.BarMate
                        bf(XCount, Y).FGG.HokyoY.BarKei = st.MateRebarZs(X, Y).FGG.HokyoY.BarKei
                        bf(XCount, Y).FGG.HokyoY.BarMate = st.MateRebarZs(X, Y).FGG.HokyoY.BarMate
                        bf(XCount, Y).FGG.OtherX.BarKei = st.MateRebarZs(X, Y).FGG.OtherX.BarKei
                        bf(XCount, Y).FGG.OtherX.BarMate = st.MateRebarZs(X, Y).FGG.OtherX.BarMate
                        bf(XCount, Y).FGG.OtherY.BarKei = st.MateRebarZs(X, Y).FGG.OtherY.BarKei
                        bf(XCount, Y).FGG.OtherY.BarMate = st.MateRebarZs(X, Y).FGG.OtherY.BarMate

                        ' GGG is the last six-entry group in the copy. After it come only
                        ' three-entry groups and groups that hold a single pair.
                        bf(XCount, Y).GGG.MainX.BarKei = st.MateRebarZs(X, Y).GGG.MainX.BarKei
                        bf(XCount, Y).GGG.MainX.BarMate = st.MateRebarZs(X, Y).GGG.MainX.BarMate
                        bf(XCount, Y).GGG.MainY.BarKei = st.MateRebarZs(X, Y).GGG.MainY.BarKei
                        bf(XCount, Y).GGG.MainY.BarMate = st.MateRebarZs(X, Y).GGG.MainY.BarMate
                        bf(XCount, Y).GGG.HokyoX.BarKei = st.MateRebarZs(X, Y).GGG.HokyoX.BarKei
                        bf(XCount, Y).GGG.HokyoX.BarMate = st.MateRebarZs(X, Y).GGG.HokyoX.BarMate
                        bf(XCount, Y).GGG.HokyoY.BarKei = st.MateRebarZs(X, Y).GGG.HokyoY.BarKei
                        bf(XCount, Y).GGG.HokyoY.BarMate = st.MateRebarZs(X, Y).GGG.HokyoY.BarMate
                        bf(XCount, Y).GGG.OtherX.BarKei = st.MateRebarZs(X, Y).GGG.OtherX.BarKei
                        bf(XCount, Y).GGG.OtherX.BarMate = st.MateRebarZs(X, Y).GGG.OtherX.BarMate
                        bf(XCount, Y).GGG.OtherY.BarKei = st.MateRebarZs(X, Y).GGG.OtherY.BarKei
                        bf(XCount, Y).GGG.OtherY.BarMate = st.MateRebarZs(X, Y).GGG.OtherY.BarMate

                        ' KUI, NNN and PPP are three-entry groups. With BWW, CCC, CFT, FCC, FFF
                        ' and WWW they make nine such groups of six fields each.
                        bf(XCount, Y).KUI.Main.BarKei = st.MateRebarZs(X, Y).KUI.Main.BarKei
                        bf(XCount, Y).KUI.Main.BarMate = st.MateRebarZs(X, Y).KUI.Main.BarMate
                        bf(XCount, Y).KUI.Hokyo.BarKei = st.MateRebarZs(X, Y).KUI.Hokyo.BarKei
                        bf(XCount, Y).KUI.Hokyo.BarMate = st.MateRebarZs(X, Y).KUI.Hokyo.BarMate
                        bf(XCount, Y).KUI.Other.BarKei = st.MateRebarZs(X, Y).KUI.Other.BarKei
                        bf(XCount, Y).KUI.Other.BarMate = st.MateRebarZs(X, Y).KUI.Other.BarMate

                        ' NNN follows the three-entry layout. Like every group here, its values
                        ' are read only while X is a kept line and never while X equals nX.
                        bf(XCount, Y).NNN.Main.BarKei = st.MateRebarZs(X, Y).NNN.Main.BarKei
                        bf(XCount, Y).NNN.Main.BarMate = st.MateRebarZs(X, Y).NNN.Main.BarMate
                        bf(XCount, Y).NNN.Hokyo.BarKei = st.MateRebarZs(X, Y).NNN.Hokyo.BarKei
                        bf(XCount, Y).NNN.Hokyo.BarMate = st.MateRebarZs(X, Y).NNN.Hokyo.BarMate
                        bf(XCount, Y).NNN.Other.BarKei = st.MateRebarZs(X, Y).NNN.Other.BarKei
                        bf(XCount, Y).NNN.Other.BarMate = st.MateRebarZs(X, Y).NNN.Other.BarMate

                        ' PPP is the last three-entry group before the single-pair groups. Like
                        ' the others, its lines run only for cells that were not Nothing in the
                        ' source.
                        bf(XCount, Y).PPP.Main.BarKei = st.MateRebarZs(X, Y).PPP.Main.BarKei
                        bf(XCount, Y).PPP.Main.BarMate = st.MateRebarZs(X, Y).PPP.Main.BarMate
                        bf(XCount, Y).PPP.Hokyo.BarKei = st.MateRebarZs(X, Y).PPP.Hokyo.BarKei
                        bf(XCount, Y).PPP.Hokyo.BarMate = st.MateRebarZs(X, Y).PPP.Hokyo.BarMate
                        bf(XCount, Y).PPP.Other.BarKei = st.MateRebarZs(X, Y).PPP.Other.BarKei
                        bf(XCount, Y).PPP.Other.BarMate = st.MateRebarZs(X, Y).PPP.Other.BarMate

                        ' SSF, SSS and VOID hold a single BarKei and BarMate pair directly, with
                        ' no Main, Hokyo or Other entries.
                        bf(XCount, Y).SSF.BarKei = st.MateRebarZs(X, Y).SSF.BarKei
                        bf(XCount, Y).SSF.BarMate = st.MateRebarZs(X, Y).SSF.BarMate

                        bf(XCount, Y).SSS.BarKei = st.MateRebarZs(X, Y).SSS.BarKei
                        bf(XCount, Y).SSS.BarMate = st.MateRebarZs(X, Y).SSS.BarMate

                        ' VOID closes the single-pair groups. Across all groups, each kept cell
                        ' receives 78 BarKei and BarMate pairs: 96 fields from the six-entry
                        ' groups, 54 from the three-entry groups and 6 from the single-pair
                        ' groups.
                        bf(XCount, Y).VOID.BarKei = st.MateRebarZs(X, Y).VOID.BarKei
                        bf(XCount, Y).VOID.BarMate = st.MateRebarZs(X, Y).VOID.BarMate

                        bf(XCount, Y).BWW.Main.BarKei = st.MateRebarZs(X, Y).BWW.Main.BarKei
                        bf(XCount, Y).BWW.Main.BarMate = st.MateRebarZs(X, Y).BWW.Main.BarMate
                        bf(XCount, Y).BWW.Hokyo.BarKei = st.MateRebarZs(X, Y).BWW.Hokyo.BarKei
                        bf(XCount, Y).BWW.Hokyo.BarMate = st.MateRebarZs(X, Y).BWW.Hokyo.BarMate
                        bf(XCount, Y).BWW.Other.BarKei = st.MateRebarZs(X, Y).BWW.Other.BarKei
                        bf(XCount, Y).BWW.Other.BarMate = st.MateRebarZs(X, Y).BWW.Other.BarMate

                        ' WWW is the last group copied. Once its lines run, the cell at (XCount,
                        ' Y) is complete and the loop moves on to the next column of the same
                        ' source line.
                        bf(XCount, Y).WWW.Main.BarKei = st.MateRebarZs(X, Y).WWW.Main.BarKei
                        bf(XCount, Y).WWW.Main.BarMate = st.MateRebarZs(X, Y).WWW.Main.BarMate
                        bf(XCount, Y).WWW.Hokyo.BarKei = st.MateRebarZs(X, Y).WWW.Hokyo.BarKei
                        bf(XCount, Y).WWW.Hokyo.BarMate = st.MateRebarZs(X, Y).WWW.Hokyo.BarMate
                        bf(XCount, Y).WWW.Other.BarKei = st.MateRebarZs(X, Y).WWW.Other.BarKei
                        bf(XCount, Y).WWW.Other.BarMate = st.MateRebarZs(X, Y).WWW.Other.BarMate
                    End If
                Next Y
            End If
        Next X

        '事後処理
        maxX = maxX - 1
        ' The old array is replaced, not resized. Because st is passed ByRef, the caller's
        ' StockData sees the new array even if StockData is a value type. With maxX = 1 and nX = 1
        ' the result has upper bounds (0, maxY), so only the unused index 0 remains in the first
        ' dimension.
        st.MateRebarZs = New FileFormat.MATETKSTDxStructure(maxX, maxY) {}
        ' maxX now counts only the kept lines, so the buffer's last row is left behind. Cells are
        ' copied into new objects a second time, so the stored table shares no cell objects with
        ' the buffer.
        For X = 1 To maxX
            ' The new array is already in st.MateRebarZs while this loop runs, but the old table
            ' was still in place during staging. An exception raised during staging therefore
            ' leaves st.MateRebarZs as it was, while one raised in this loop leaves the smaller
            ' array with only some rows filled. With maxY = 0 neither loop copies anything, and
            ' the stored table holds only Nothing entries.
            For Y As Integer = 1 To maxY
                ' Holes recorded in the buffer carry over as Nothing at the same shifted position.
                If bf(X, Y) Is Nothing Then
                Else
                    ' This field list has to match the staging copy above line for line. A field
                    ' that is staged but not copied here is lost from the stored table.
                    st.MateRebarZs(X, Y) = New FileFormat.MATETKSTDxStructure
                    ' The shift already took place during staging, so this loop reads bf(X, Y) and
                    ' writes st.MateRebarZs(X, Y) at the same indices. With maxX = 5 and nX = 2
                    ' before the deletion, rows 1 to 4 of the buffer become rows 1 to 4 of the
                    ' stored table.
                    st.MateRebarZs(X, Y).BBB.MainX.BarKei = bf(X, Y).BBB.MainX.BarKei
                    st.MateRebarZs(X, Y).BBB.MainX.BarMate = bf(X, Y).BBB.MainX.BarMate
                    st.MateRebarZs(X, Y).BBB.MainY.BarKei = bf(X, Y).BBB.MainY.BarKei
                    st.MateRebarZs(X, Y).BBB.MainY.BarMate = bf(X, Y).BBB.MainY.BarMate
                    st.MateRebarZs(X, Y).BBB.HokyoX.BarKei = bf(X, Y).BBB.HokyoX.BarKei
                    st.MateRebarZs(X, Y).BBB.HokyoX.BarMate = bf(X, Y).BBB.HokyoX.BarMate
                    st.MateRebarZs(X, Y).BBB.HokyoY.BarKei = bf(X, Y).BBB.HokyoY.BarKei
                    st.MateRebarZs(X, Y).BBB.HokyoY.BarMate = bf(X, Y).BBB.HokyoY.BarMate
                    st.MateRebarZs(X, Y).BBB.OtherX.BarKei = bf(X, Y).BBB.OtherX.BarKei
                    st.MateRebarZs(X, Y).BBB.OtherX.BarMate = bf(X, Y).BBB.OtherX.BarMate
                    st.MateRebarZs(X, Y).BBB.OtherY.BarKei = bf(X, Y).BBB.OtherY.BarKei
                    st.MateRebarZs(X, Y).BBB.OtherY.BarMate = bf(X, Y).BBB.OtherY.BarMate

                    ' BWW is read from the buffer cell and not from the original table. The old
                    ' array is no longer referenced by st at this point, so the buffer is the only
                    ' source for the shifted values.
                    st.MateRebarZs(X, Y).BWW.Main.BarKei = bf(X, Y).BWW.Main.BarKei
                    st.MateRebarZs(X, Y).BWW.Main.BarMate = bf(X, Y).BWW.Main.BarMate
                    st.MateRebarZs(X, Y).BWW.Hokyo.BarKei = bf(X, Y).BWW.Hokyo.BarKei
                    st.MateRebarZs(X, Y).BWW.Hokyo.BarMate = bf(X, Y).BWW.Hokyo.BarMate
                    st.MateRebarZs(X, Y).BWW.Other.BarKei = bf(X, Y).BWW.Other.BarKei
                    st.MateRebarZs(X, Y).BWW.Other.BarMate = bf(X, Y).BWW.Other.BarMate

                    ' Each line here reads a field that the staging loop wrote for this cell,
                    ' because both loops list the same fields. A field read here but not staged
                    ' would only return whatever a newly created cell holds.
                    st.MateRebarZs(X, Y).CBB.MainX.BarKei = bf(X, Y).CBB.MainX.BarKei
                    st.MateRebarZs(X, Y).CBB.MainX.BarMate = bf(X, Y).CBB.MainX.BarMate
                    st.MateRebarZs(X, Y).CBB.MainY.BarKei = bf(X, Y).CBB.MainY.BarKei
                    st.MateRebarZs(X, Y).CBB.MainY.BarMate = bf(X, Y).CBB.MainY.BarMate
                    st.MateRebarZs(X, Y).CBB.HokyoX.BarKei = bf(X, Y).CBB.HokyoX.BarKei
                    st.MateRebarZs(X, Y).CBB.HokyoX.BarMate = bf(X, Y).CBB.HokyoX.BarMate
                    st.MateRebarZs(X, Y).CBB.HokyoY.BarKei = bf(X, Y).CBB.HokyoY.BarKei
                    st.MateRebarZs(X, Y).CBB.HokyoY.BarMate = bf(X, Y).CBB.HokyoY.BarMate
                    st.MateRebarZs(X, Y).CBB.OtherX.BarKei = bf(X, Y).CBB.OtherX.BarKei
                    st.MateRebarZs(X, Y).CBB.OtherX.BarMate = bf(X, Y).CBB.OtherX.BarMate
                    st.MateRebarZs(X, Y).CBB.OtherY.BarKei = bf(X, Y).CBB.OtherY.BarKei
                    st.MateRebarZs(X, Y).CBB.OtherY.BarMate = bf(X, Y).CBB.OtherY.BarMate

                    ' CCC is rebuilt with its three entries. The group order here matches staging,
                    ' so an unmatched line stands out when the two blocks are compared.
                    st.MateRebarZs(X, Y).CCC.Main.BarKei = bf(X, Y).CCC.Main.BarKei
                    st.MateRebarZs(X, Y).CCC.Main.BarMate = bf(X, Y).CCC.Main.BarMate
                    st.MateRebarZs(X, Y).CCC.Hokyo.BarKei = bf(X, Y).CCC.Hokyo.BarKei
                    st.MateRebarZs(X, Y).CCC.Hokyo.BarMate = bf(X, Y).CCC.Hokyo.BarMate
                    st.MateRebarZs(X, Y).CCC.Other.BarKei = bf(X, Y).CCC.Other.BarKei
                    st.MateRebarZs(X, Y).CCC.Other.BarMate = bf(X, Y).CCC.Other.BarMate

                    ' The rebuild creates a second new object per cell, and bf is a local
                    ' variable. The buffer's objects are therefore unreachable once the method
                    ' returns, and only the objects created in this loop remain in the table.
                    st.MateRebarZs(X, Y).CFB.MainX.BarKei = bf(X, Y).CFB.MainX.BarKei
                    st.MateRebarZs(X, Y).CFB.MainX.BarMate = bf(X, Y).CFB.MainX.BarMate
                    st.MateRebarZs(X, Y).CFB.MainY.BarKei = bf(X, Y).CFB.MainY.BarKei
                    st.MateRebarZs(X, Y).CFB.MainY.BarMate = bf(X, Y).CFB.MainY.BarMate
                    st.MateRebarZs(X, Y).CFB.HokyoX.BarKei = bf(X, Y).CFB.HokyoX.BarKei
                    st.MateRebarZs(X, Y).CFB.HokyoX.BarMate = bf(X, Y).CFB.HokyoX.BarMate
                    st.MateRebarZs(X, Y).CFB.HokyoY.BarKei = bf(X, Y).CFB.HokyoY.BarKei
                    st.MateRebarZs(X, Y).CFB.HokyoY.BarMate = bf(X, Y).CFB.HokyoY.BarMate
                    st.MateRebarZs(X, Y).CFB.OtherX.BarKei = bf(X, Y).CFB.OtherX.BarKei
                    st.MateRebarZs(X, Y).CFB.OtherX.BarMate = bf(X, Y).CFB.OtherX.BarMate
                    st.MateRebarZs(X, Y).CFB.OtherY.BarKei = bf(X, Y).CFB.OtherY.BarKei
                    st.MateRebarZs(X, Y).CFB.OtherY.BarMate = bf(X, Y).CFB.OtherY.BarMate

                    ' CFG is rebuilt with MainX and MainY before its Hokyo and Other entries,
                    ' which matches the staging order line for line.
                    st.MateRebarZs(X, Y).CFG.MainX.BarKei = bf(X, Y).CFG.MainX.BarKei
                    st.MateRebarZs(X, Y).CFG.MainX.BarMate = bf(X, Y).CFG.MainX.BarMate
                    st.MateRebarZs(X, Y).CFG.MainY.BarKei = bf(X, Y).CFG.MainY.BarKei
                    st.MateRebarZs(X, Y).CFG.MainY.BarMate = bf(X, Y).CFG.MainY.BarMate
                    st.MateRebarZs(X, Y).CFG.HokyoX.BarKei = bf(X, Y).CFG.HokyoX.BarKei
                    st.MateRebarZs(X, Y).CFG.HokyoX.BarMate = bf(X, Y).CFG.HokyoX.BarMate
                    st.MateRebarZs(X, Y).CFG.HokyoY.BarKei = bf(X, Y).CFG.HokyoY.BarKei
                    st.MateRebarZs(X, Y).CFG.HokyoY.BarMate = bf(X, Y).CFG.HokyoY.BarMate
                    st.MateRebarZs(X, Y).CFG.OtherX.BarKei = bf(X, Y).CFG.OtherX.BarKei
                    st.MateRebarZs(X, Y).CFG.OtherX.BarMate = bf(X, Y).CFG.OtherX.BarMate
                    st.MateRebarZs(X, Y).CFG.OtherY.BarKei = bf(X, Y).CFG.OtherY.BarKei
                    st.MateRebarZs(X, Y).CFG.OtherY.BarMate = bf(X, Y).CFG.OtherY.BarMate

                    st.MateRebarZs(X, Y).CFT.Main.BarKei = bf(X, Y).CFT.Main.BarKei
                    st.MateRebarZs(X, Y).CFT.Main.BarMate = bf(X, Y).CFT.Main.BarMate
                    st.MateRebarZs(X, Y).CFT.Hokyo.BarKei = bf(X, Y).CFT.Hokyo.BarKei
                    st.MateRebarZs(X, Y).CFT.Hokyo.BarMate = bf(X, Y).CFT.Hokyo.BarMate
                    st.MateRebarZs(X, Y).CFT.Other.BarKei = bf(X, Y).CFT.Other.BarKei
                    st.MateRebarZs(X, Y).CFT.Other.BarMate = bf(X, Y).CFT.Other.BarMate

                    ' CGG keeps its place between CFT and FBB in the rebuild, as it does in
                    ' staging.
                    st.MateRebarZs(X, Y).CGG.MainX.BarKei = bf(X, Y).CGG.MainX.BarKei
                    st.MateRebarZs(X, Y).CGG.MainX.BarMate = bf(X, Y).CGG.MainX.BarMate
                    st.MateRebarZs(X, Y).CGG.MainY.BarKei = bf(X, Y).CGG.MainY.BarKei
                    st.MateRebarZs(X, Y).CGG.MainY.BarMate = bf(X, Y).CGG.MainY.BarMate
                    st.MateRebarZs(X, Y).CGG.HokyoX.BarKei = bf(X, Y).CGG.HokyoX.BarKei
                    st.MateRebarZs(X, Y).CGG.HokyoX.BarMate = bf(X, Y).CGG.HokyoX.BarMate
                    st.MateRebarZs(X, Y).CGG.HokyoY.BarKei = bf(X, Y).CGG.HokyoY.BarKei
                    st.MateRebarZs(X, Y).CGG.HokyoY.BarMate = bf(X, Y).CGG.HokyoY.BarMate
                    st.MateRebarZs(X, Y).CGG.OtherX.BarKei = bf(X, Y).CGG.OtherX.BarKei
                    st.MateRebarZs(X, Y).CGG.OtherX.BarMate = bf(X, Y).CGG.OtherX.BarMate
                    st.MateRebarZs(X, Y).CGG.OtherY.BarKei = bf(X, Y).CGG.OtherY.BarKei
                    st.MateRebarZs(X, Y).CGG.OtherY.BarMate = bf(X, Y).CGG.OtherY.BarMate

                    ' From here the F groups are rebuilt in the same order as they were staged:
                    ' FBB, FCC, FFF and FGG.
                    st.MateRebarZs(X, Y).FBB.MainX.BarKei = bf(X, Y).FBB.MainX.BarKei
                    st.MateRebarZs(X, Y).FBB.MainX.BarMate = bf(X, Y).FBB.MainX.BarMate
                    st.MateRebarZs(X, Y).FBB.MainY.BarKei = bf(X, Y).FBB.MainY.BarKei
                    st.MateRebarZs(X, Y).FBB.MainY.BarMate = bf(X, Y).FBB.MainY.BarMate
                    st.MateRebarZs(X, Y).FBB.HokyoX.BarKei = bf(X, Y).FBB.HokyoX.BarKei
                    st.MateRebarZs(X, Y).FBB.HokyoX.BarMate = bf(X, Y).FBB.HokyoX.BarMate
                    st.MateRebarZs(X, Y).FBB.HokyoY.BarKei = bf(X, Y).FBB.HokyoY.BarKei
                    st.MateRebarZs(X, Y).FBB.HokyoY.BarMate = bf(X, Y).FBB.HokyoY.BarMate
                    st.MateRebarZs(X, Y).FBB.OtherX.BarKei = bf(X, Y).FBB.OtherX.BarKei
                    st.MateRebarZs(X, Y).FBB.OtherX.BarMate = bf(X, Y).FBB.OtherX.BarMate
                    st.MateRebarZs(X, Y).FBB.OtherY.BarKei = bf(X, Y).FBB.OtherY.BarKei
                    st.MateRebarZs(X, Y).FBB.OtherY.BarMate = bf(X, Y).FBB.OtherY.BarMate

                    st.MateRebarZs(X, Y).FCC.Main.BarKei = bf(X, Y).FCC.Main.BarKei
                    st.MateRebarZs(X, Y).FCC.Main.BarMate = bf(X, Y).FCC.Main.BarMate
                    st.MateRebarZs(X, Y).FCC.Hokyo.BarKei = bf(X, Y).FCC.Hokyo.BarKei
                    st.MateRebarZs(X, Y).FCC.Hokyo.BarMate = bf(X, Y).FCC.Hokyo.BarMate
                    st.MateRebarZs(X, Y).FCC.Other.BarKei = bf(X, Y).FCC.Other.BarKei
                    st.MateRebarZs(X, Y).FCC.Other.BarMate = bf(X, Y).FCC.Other.BarMate

                    ' FFF is rebuilt from the buffer row that already holds the shifted line. With
                    ' nX = 2, stored row 2 receives what was row 3 before the deletion.
                    st.MateRebarZs(X, Y).FFF.Main.BarKei = bf(X, Y).FFF.Main.BarKei
                    st.MateRebarZs(X, Y).FFF.Main.BarMate = bf(X, Y).FFF.Main.BarMate
                    st.MateRebarZs(X, Y).FFF.Hokyo.BarKei = bf(X, Y).FFF.Hokyo.BarKei
                    st.MateRebarZs(X, Y).FFF.Hokyo.BarMate = bf(X, Y).FFF.Hokyo.BarMate
                    st.MateRebarZs(X, Y).FFF.Other.BarKei = bf(X, Y).FFF.Other.BarKei
                    st.MateRebarZs(X, Y).FFF.Other.BarMate = bf(X, Y).FFF.Other.BarMate

                    st.MateRebarZs(X, Y).FGG.MainX.BarKei = bf(X, Y).FGG.MainX.BarKei
                    st.MateRebarZs(X, Y).FGG.MainX.BarMate = bf(X, Y).FGG.MainX.BarMate
                    st.MateRebarZs(X, Y).FGG.MainY.BarKei = bf(X, Y).FGG.MainY.BarKei
                    st.MateRebarZs(X, Y).FGG.MainY.BarMate = bf(X, Y).FGG.MainY.BarMate
                    st.MateRebarZs(X, Y).FGG.HokyoX.BarKei = bf(X, Y).FGG.HokyoX.BarKei
                    st.MateRebarZs(X, Y).FGG.HokyoX.BarMate = bf(X, Y).FGG.HokyoX.BarMate
                    st.MateRebarZs(X, Y).FGG.HokyoY.BarKei = bf(X, Y).FGG.HokyoY.BarKei
                    st.MateRebarZs(X, Y).FGG.HokyoY.BarMate = bf(X, Y).FGG.HokyoY.BarMate
                    st.MateRebarZs(X, Y).FGG.OtherX.BarKei = bf(X, Y).FGG.OtherX.BarKei
                    st.MateRebarZs(X, Y).FGG.OtherX.BarMate = bf(X, Y).FGG.OtherX.BarMate
                    st.MateRebarZs(X, Y).FGG.OtherY.BarKei = bf(X, Y).FGG.OtherY.BarKei
                    st.MateRebarZs(X, Y).FGG.OtherY.BarMate = bf(X, Y).FGG.OtherY.BarMate

                    ' GGG closes the six-entry groups in the rebuild as it does in staging, with
                    ' twelve lines for its six BarKei and BarMate pairs.
                    st.MateRebarZs(X, Y).GGG.MainX.BarKei = bf(X, Y).GGG.MainX.BarKei
                    st.MateRebarZs(X, Y).GGG.MainX.BarMate = bf(X, Y).GGG.MainX.BarMate
                    st.MateRebarZs(X, Y).GGG.MainY.BarKei = bf(X, Y).GGG.MainY.BarKei
                    st.MateRebarZs(X, Y).GGG.MainY.BarMate = bf(X, Y).GGG.MainY.BarMate
                    st.MateRebarZs(X, Y).GGG.HokyoX.BarKei = bf(X, Y).GGG.HokyoX.BarKei
                    st.MateRebarZs(X, Y).GGG.HokyoX.BarMate = bf(X, Y).GGG.HokyoX.BarMate
                    st.MateRebarZs(X, Y).GGG.HokyoY.BarKei = bf(X, Y).GGG.HokyoY.BarKei
                    st.MateRebarZs(X, Y).GGG.HokyoY.BarMate = bf(X, Y).GGG.HokyoY.BarMate
                    st.MateRebarZs(X, Y).GGG.OtherX.BarKei = bf(X, Y).GGG.OtherX.BarKei
                    st.MateRebarZs(X, Y).GGG.OtherX.BarMate = bf(X, Y).GGG.OtherX.BarMate
                    st.MateRebarZs(X, Y).GGG.OtherY.BarKei = bf(X, Y).GGG.OtherY.BarKei
                    st.MateRebarZs(X, Y).GGG.OtherY.BarMate = bf(X, Y).GGG.OtherY.BarMate

                    ' KUI, NNN and PPP are rebuilt with six lines each. They read only from bf(X,
                    ' Y), whose row X already reflects the shift.
                    st.MateRebarZs(X, Y).KUI.Main.BarKei = bf(X, Y).KUI.Main.BarKei
                    st.MateRebarZs(X, Y).KUI.Main.BarMate = bf(X, Y).KUI.Main.BarMate
                    st.MateRebarZs(X, Y).KUI.Hokyo.BarKei = bf(X, Y).KUI.Hokyo.BarKei
                    st.MateRebarZs(X, Y).KUI.Hokyo.BarMate = bf(X, Y).KUI.Hokyo.BarMate
                    st.MateRebarZs(X, Y).KUI.Other.BarKei = bf(X, Y).KUI.Other.BarKei
                    st.MateRebarZs(X, Y).KUI.Other.BarMate = bf(X, Y).KUI.Other.BarMate

                    st.MateRebarZs(X, Y).NNN.Main.BarKei = bf(X, Y).NNN.Main.BarKei
                    st.MateRebarZs(X, Y).NNN.Main.BarMate = bf(X, Y).NNN.Main.BarMate
                    st.MateRebarZs(X, Y).NNN.Hokyo.BarKei = bf(X, Y).NNN.Hokyo.BarKei
                    st.MateRebarZs(X, Y).NNN.Hokyo.BarMate = bf(X, Y).NNN.Hokyo.BarMate
                    st.MateRebarZs(X, Y).NNN.Other.BarKei = bf(X, Y).NNN.Other.BarKei
                    st.MateRebarZs(X, Y).NNN.Other.BarMate = bf(X, Y).NNN.Other.BarMate

                    st.MateRebarZs(X, Y).PPP.Main.BarKei = bf(X, Y).PPP.Main.BarKei
                    st.MateRebarZs(X, Y).PPP.Main.BarMate = bf(X, Y).PPP.Main.BarMate
                    st.MateRebarZs(X, Y).PPP.Hokyo.BarKei = bf(X, Y).PPP.Hokyo.BarKei
                    st.MateRebarZs(X, Y).PPP.Hokyo.BarMate = bf(X, Y).PPP.Hokyo.BarMate
                    st.MateRebarZs(X, Y).PPP.Other.BarKei = bf(X, Y).PPP.Other.BarKei
                    st.MateRebarZs(X, Y).PPP.Other.BarMate = bf(X, Y).PPP.Other.BarMate

                    ' The single-pair groups are written after PPP here, as in staging, and each
                    ' takes two lines. They supply the last 6 of the 156 fields rebuilt per cell.
                    st.MateRebarZs(X, Y).SSF.BarKei = bf(X, Y).SSF.BarKei
                    st.MateRebarZs(X, Y).SSF.BarMate = bf(X, Y).SSF.BarMate

                    st.MateRebarZs(X, Y).SSS.BarKei = bf(X, Y).SSS.BarKei
                    st.MateRebarZs(X, Y).SSS.BarMate = bf(X, Y).SSS.BarMate

                    ' VOID is handled like any other group. Its pair is shifted with the line and
                    ' has no special meaning in this method.
                    st.MateRebarZs(X, Y).VOID.BarKei = bf(X, Y).VOID.BarKei
                    st.MateRebarZs(X, Y).VOID.BarMate = bf(X, Y).VOID.BarMate

                    st.MateRebarZs(X, Y).BWW.Main.BarKei = bf(X, Y).BWW.Main.BarKei
                    st.MateRebarZs(X, Y).BWW.Main.BarMate = bf(X, Y).BWW.Main.BarMate
                    st.MateRebarZs(X, Y).BWW.Hokyo.BarKei = bf(X, Y).BWW.Hokyo.BarKei
                    st.MateRebarZs(X, Y).BWW.Hokyo.BarMate = bf(X, Y).BWW.Hokyo.BarMate
                    st.MateRebarZs(X, Y).BWW.Other.BarKei = bf(X, Y).BWW.Other.BarKei
                    st.MateRebarZs(X, Y).BWW.Other.BarMate = bf(X, Y).BWW.Other.BarMate

                    ' WWW is the last group rebuilt. After it has been copied for every column of
                    ' every kept line, the method ends, and no member of st other than MateRebarZs
                    ' has been assigned.
                    st.MateRebarZs(X, Y).WWW.Main.BarKei = bf(X, Y).WWW.Main.BarKei
                    st.MateRebarZs(X, Y).WWW.Main.BarMate = bf(X, Y).WWW.Main.BarMate
                    st.MateRebarZs(X, Y).WWW.Hokyo.BarKei = bf(X, Y).WWW.Hokyo.BarKei
                    st.MateRebarZs(X, Y).WWW.Hokyo.BarMate = bf(X, Y).WWW.Hokyo.BarMate
                    st.MateRebarZs(X, Y).WWW.Other.BarKei = bf(X, Y).WWW.Other.BarKei
                    st.MateRebarZs(X, Y).WWW.Other.BarMate = bf(X, Y).WWW.Other.BarMate
                End If
            Next Y
        Next X
    End Sub
End Class
