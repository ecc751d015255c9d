Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SBIMtool.ToolMain
Imports SBIMtool.ModelTool
Imports SBIMtool.ColorSet
Imports SBIMtool.ModPublic
Imports SBIMtool.ModJitoku
Imports SBIMtool.ModJigen

Partial Public Class JikuTool

    ''' <summary>
    ''' Grows Stock.MateRebarZs by one row, duplicating row j. The copy of row j goes at index j and
    ''' at j + 1, and old rows after j move down one place. For example, old rows 1..3 = A, B, C
    ''' with j = 2 become new rows 1..4 = A, B, B, C. The column count n does not change.
    ''' </summary>
    Private Shared Sub DuplicateMateRebarRow(ByRef Stock As JobData.StockData, ByVal j As Integer, ByVal d As Double)

        ' m first holds the row upper bound of the table as it is on entry. The snapshot is sized
        ' and filled with that value. After the snapshot it is raised by one, and the final fill
        ' loop runs to the raised value, so code placed between the two points must check which
        ' meaning it gets.
        Dim m As Integer
        ' n is the column upper bound. It is read once and used unchanged for the snapshot, for
        ' the regrown table and for every column loop. That single value is why the column count
        ' is the same before and after the call.
        Dim n As Integer

        ' A table that was never dimensioned is left as Nothing, and nothing is added.
        If (Stock.MateRebarZs Is Nothing) = False Then

            ' Both loops below start at 1, so index 0 in either dimension is never copied. After
            ' the call, row 0 and column 0 are always Nothing.
            m = UBound(Stock.MateRebarZs, 1)
            ' UBound with a dimension argument of 2 raises an exception if the table has only one
            ' dimension, so the table must always be two-dimensional here. When the table has only
            ' row 0 (m = 0), only a j of zero or less gets past the test below.
            n = UBound(Stock.MateRebarZs, 2)

            ' A j beyond the last row leaves the table untouched. With j = m, the last row is
            ' duplicated and becomes rows m and m + 1.
            If j <= m Then

                ' The snapshot is needed because the ReDim below drops every cell without
                ' Preserve. ReDim Preserve cannot be used here, because it can only resize the
                ' last dimension and this grows the first.
                Dim MateRebarZs(m, n) As FileFormat.MATETKSTDxStructure


                ' The snapshot covers old rows 1 to m, which are all the rows the later fill loops
                ' read. The largest source row they use is j1 - 1 with j1 at the raised m, and
                ' that is old row m.
                For j1 = 1 To m
                    ' With n = 0, this loop and every later column loop run zero times. The call
                    ' then only adds a row, and every cell of the regrown table is Nothing.
                    For j2 = 1 To n
                        ' Empty cells stay Nothing in the snapshot, and later in the grown table
                        ' too.
                        If Stock.MateRebarZs(j1, j2) Is Nothing = False Then

                            ' Each snapshot cell is a new instance that receives only the BarKei
                            ' and BarMate of the members listed. Any other field keeps whatever
                            ' the constructor gives it. A field added to MATETKSTDxStructure must
                            ' be added to all four copy blocks in this method, or it is lost on
                            ' insertion.
                            MateRebarZs(j1, j2) = New FileFormat.MATETKSTDxStructure

                            ' BBB has six parts: MainX, MainY, HokyoX, HokyoY, OtherX and OtherY.
                            ' Each part takes one BarKei and one BarMate write, so the group needs
                            ' twelve lines. Every write goes through the instance just created, so
                            ' these parts must already be usable after New. This method never
                            ' creates them itself.
                            MateRebarZs(j1, j2).BBB.MainX.BarKei = Stock.MateRebarZs(j1, j2).BBB.MainX.BarKei
                            ' Each target field is written only from its matching source field,
                            ' and no line reads a target written earlier. The order of the lines
                            ' within a group, and the order of the groups, can therefore change
                            ' without changing the result.
                            MateRebarZs(j1, j2).BBB.MainX.BarMate = Stock.MateRebarZs(j1, j2).BBB.MainX.BarMate
                            ' MainY follows the same BarKei and BarMate pairing as MainX. If only
                            ' one field of a pair were written, the other would keep the
                            ' constructor's value in the snapshot, and through the snapshot in
                            ' every row built from it.
                            MateRebarZs(j1, j2).BBB.MainY.BarKei = Stock.MateRebarZs(j1, j2).BBB.MainY.BarKei
                            MateRebarZs(j1, j2).BBB.MainY.BarMate = Stock.MateRebarZs(j1, j2).BBB.MainY.BarMate
                            MateRebarZs(j1, j2).BBB.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarKei
                            MateRebarZs(j1, j2).BBB.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarMate
                            MateRebarZs(j1, j2).BBB.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarKei
                            MateRebarZs(j1, j2).BBB.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarMate
                            MateRebarZs(j1, j2).BBB.OtherX.BarKei = Stock.MateRebarZs(j1, j2).BBB.OtherX.BarKei
                            MateRebarZs(j1, j2).BBB.OtherX.BarMate = Stock.MateRebarZs(j1, j2).BBB.OtherX.BarMate
                            MateRebarZs(j1, j2).BBB.OtherY.BarKei = Stock.MateRebarZs(j1, j2).BBB.OtherY.BarKei
                            MateRebarZs(j1, j2).BBB.OtherY.BarMate = Stock.MateRebarZs(j1, j2).BBB.OtherY.BarMate

                            ' BWW is one of the three-part groups, with only Main, Hokyo and
                            ' Other, so it takes six writes instead of twelve. Adding a part to a
                            ' group of this shape needs two new lines here and two in each of the
                            ' other copy blocks.
                            MateRebarZs(j1, j2).BWW.Main.BarKei = Stock.MateRebarZs(j1, j2).BWW.Main.BarKei
                            MateRebarZs(j1, j2).BWW.Main.BarMate = Stock.MateRebarZs(j1, j2).BWW.Main.BarMate
                            MateRebarZs(j1, j2).BWW.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei
                            MateRebarZs(j1, j2).BWW.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate
                            MateRebarZs(j1, j2).BWW.Other.BarKei = Stock.MateRebarZs(j1, j2).BWW.Other.BarKei
                            MateRebarZs(j1, j2).BWW.Other.BarMate = Stock.MateRebarZs(j1, j2).BWW.Other.BarMate

                            ' CBB has the six-part shape again. For one non-empty source cell,
                            ' this block sets both fields of every listed part. The snapshot cell
                            ' therefore matches the source in all listed BarKei and BarMate
                            ' values, and anything unlisted keeps its constructor default.
                            MateRebarZs(j1, j2).CBB.MainX.BarKei = Stock.MateRebarZs(j1, j2).CBB.MainX.BarKei
                            MateRebarZs(j1, j2).CBB.MainX.BarMate = Stock.MateRebarZs(j1, j2).CBB.MainX.BarMate
                            MateRebarZs(j1, j2).CBB.MainY.BarKei = Stock.MateRebarZs(j1, j2).CBB.MainY.BarKei
                            MateRebarZs(j1, j2).CBB.MainY.BarMate = Stock.MateRebarZs(j1, j2).CBB.MainY.BarMate
                            MateRebarZs(j1, j2).CBB.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarKei
                            MateRebarZs(j1, j2).CBB.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarMate
                            MateRebarZs(j1, j2).CBB.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarKei
                            MateRebarZs(j1, j2).CBB.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarMate
                            MateRebarZs(j1, j2).CBB.OtherX.BarKei = Stock.MateRebarZs(j1, j2).CBB.OtherX.BarKei
                            MateRebarZs(j1, j2).CBB.OtherX.BarMate = Stock.MateRebarZs(j1, j2).CBB.OtherX.BarMate
                            MateRebarZs(j1, j2).CBB.OtherY.BarKei = Stock.MateRebarZs(j1, j2).CBB.OtherY.BarKei
                            MateRebarZs(j1, j2).CBB.OtherY.BarMate = Stock.MateRebarZs(j1, j2).CBB.OtherY.BarMate

                            ' CCC is a three-part group. Like every read in this block, it takes
                            ' its value from Stock.MateRebarZs(j1, j2) before the ReDim further
                            ' down. That is the last point where Stock still holds the old table,
                            ' and the snapshot is the only place the old values survive afterward.
                            MateRebarZs(j1, j2).CCC.Main.BarKei = Stock.MateRebarZs(j1, j2).CCC.Main.BarKei
                            MateRebarZs(j1, j2).CCC.Main.BarMate = Stock.MateRebarZs(j1, j2).CCC.Main.BarMate
                            MateRebarZs(j1, j2).CCC.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarKei
                            MateRebarZs(j1, j2).CCC.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarMate
                            MateRebarZs(j1, j2).CCC.Other.BarKei = Stock.MateRebarZs(j1, j2).CCC.Other.BarKei
                            MateRebarZs(j1, j2).CCC.Other.BarMate = Stock.MateRebarZs(j1, j2).CCC.Other.BarMate

                            ' CFB has six parts. Like every snapshot write, these lines target
                            ' only the local array, so nothing in Stock changes until the ReDim
                            ' replaces its table.
                            MateRebarZs(j1, j2).CFB.MainX.BarKei = Stock.MateRebarZs(j1, j2).CFB.MainX.BarKei
                            MateRebarZs(j1, j2).CFB.MainX.BarMate = Stock.MateRebarZs(j1, j2).CFB.MainX.BarMate
                            MateRebarZs(j1, j2).CFB.MainY.BarKei = Stock.MateRebarZs(j1, j2).CFB.MainY.BarKei
                            MateRebarZs(j1, j2).CFB.MainY.BarMate = Stock.MateRebarZs(j1, j2).CFB.MainY.BarMate
                            MateRebarZs(j1, j2).CFB.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarKei
                            MateRebarZs(j1, j2).CFB.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarMate
                            MateRebarZs(j1, j2).CFB.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarKei
                            MateRebarZs(j1, j2).CFB.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarMate
                            MateRebarZs(j1, j2).CFB.OtherX.BarKei = Stock.MateRebarZs(j1, j2).CFB.OtherX.BarKei
                            MateRebarZs(j1, j2).CFB.OtherX.BarMate = Stock.MateRebarZs(j1, j2).CFB.OtherX.BarMate
                            MateRebarZs(j1, j2).CFB.OtherY.BarKei = Stock.MateRebarZs(j1, j2).CFB.OtherY.BarKei
                            MateRebarZs(j1, j2).CFB.OtherY.BarMate = Stock.MateRebarZs(j1, j2).CFB.OtherY.BarMate

                            ' CFG also has six parts. The row and column indices are the same on
                            ' both sides of every line in this block, so snapshot cell (r, c)
                            ' holds old cell (r, c). The one-row shift happens only when the grown
                            ' table is filled from the snapshot.
                            MateRebarZs(j1, j2).CFG.MainX.BarKei = Stock.MateRebarZs(j1, j2).CFG.MainX.BarKei
                            MateRebarZs(j1, j2).CFG.MainX.BarMate = Stock.MateRebarZs(j1, j2).CFG.MainX.BarMate
                            MateRebarZs(j1, j2).CFG.MainY.BarKei = Stock.MateRebarZs(j1, j2).CFG.MainY.BarKei
                            MateRebarZs(j1, j2).CFG.MainY.BarMate = Stock.MateRebarZs(j1, j2).CFG.MainY.BarMate
                            MateRebarZs(j1, j2).CFG.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarKei
                            MateRebarZs(j1, j2).CFG.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarMate
                            MateRebarZs(j1, j2).CFG.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarKei
                            MateRebarZs(j1, j2).CFG.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarMate
                            MateRebarZs(j1, j2).CFG.OtherX.BarKei = Stock.MateRebarZs(j1, j2).CFG.OtherX.BarKei
                            MateRebarZs(j1, j2).CFG.OtherX.BarMate = Stock.MateRebarZs(j1, j2).CFG.OtherX.BarMate
                            MateRebarZs(j1, j2).CFG.OtherY.BarKei = Stock.MateRebarZs(j1, j2).CFG.OtherY.BarKei
                            MateRebarZs(j1, j2).CFG.OtherY.BarMate = Stock.MateRebarZs(j1, j2).CFG.OtherY.BarMate

                            ' CFT is a three-part group. Each non-empty cell gets one instance
                            ' here and one or two more in the regrown table. Example: in a 3 by 2
                            ' table with all six cells set and j = 2, the snapshot creates six
                            ' instances and the grown table eight, because row 2 appears twice.
                            ' That is fourteen new instances in all.
                            MateRebarZs(j1, j2).CFT.Main.BarKei = Stock.MateRebarZs(j1, j2).CFT.Main.BarKei
                            MateRebarZs(j1, j2).CFT.Main.BarMate = Stock.MateRebarZs(j1, j2).CFT.Main.BarMate
                            MateRebarZs(j1, j2).CFT.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarKei
                            MateRebarZs(j1, j2).CFT.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarMate
                            MateRebarZs(j1, j2).CFT.Other.BarKei = Stock.MateRebarZs(j1, j2).CFT.Other.BarKei
                            MateRebarZs(j1, j2).CFT.Other.BarMate = Stock.MateRebarZs(j1, j2).CFT.Other.BarMate

                            ' CGG has six parts. Every row of the grown table is rebuilt from the
                            ' snapshot, including rows before j, which keep their index. A group
                            ' left out of this block is therefore lost in every row, not only in
                            ' the rows that move.
                            MateRebarZs(j1, j2).CGG.MainX.BarKei = Stock.MateRebarZs(j1, j2).CGG.MainX.BarKei
                            MateRebarZs(j1, j2).CGG.MainX.BarMate = Stock.MateRebarZs(j1, j2).CGG.MainX.BarMate
                            MateRebarZs(j1, j2).CGG.MainY.BarKei = Stock.MateRebarZs(j1, j2).CGG.MainY.BarKei
                            MateRebarZs(j1, j2).CGG.MainY.BarMate = Stock.MateRebarZs(j1, j2).CGG.MainY.BarMate
                            MateRebarZs(j1, j2).CGG.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarKei
                            MateRebarZs(j1, j2).CGG.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarMate
                            MateRebarZs(j1, j2).CGG.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarKei
                            MateRebarZs(j1, j2).CGG.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarMate
                            MateRebarZs(j1, j2).CGG.OtherX.BarKei = Stock.MateRebarZs(j1, j2).CGG.OtherX.BarKei
                            MateRebarZs(j1, j2).CGG.OtherX.BarMate = Stock.MateRebarZs(j1, j2).CGG.OtherX.BarMate
                            MateRebarZs(j1, j2).CGG.OtherY.BarKei = Stock.MateRebarZs(j1, j2).CGG.OtherY.BarKei
                            MateRebarZs(j1, j2).CGG.OtherY.BarMate = Stock.MateRebarZs(j1, j2).CGG.OtherY.BarMate

                            ' FBB has six parts. The Is Nothing test runs per cell, so a row may
                            ' be partly filled. Each column keeps either Nothing or a fresh
                            ' instance on its own, and this group is written only for the filled
                            ' ones.
                            MateRebarZs(j1, j2).FBB.MainX.BarKei = Stock.MateRebarZs(j1, j2).FBB.MainX.BarKei
                            MateRebarZs(j1, j2).FBB.MainX.BarMate = Stock.MateRebarZs(j1, j2).FBB.MainX.BarMate
                            MateRebarZs(j1, j2).FBB.MainY.BarKei = Stock.MateRebarZs(j1, j2).FBB.MainY.BarKei
                            MateRebarZs(j1, j2).FBB.MainY.BarMate = Stock.MateRebarZs(j1, j2).FBB.MainY.BarMate
                            MateRebarZs(j1, j2).FBB.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarKei
                            MateRebarZs(j1, j2).FBB.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarMate
                            MateRebarZs(j1, j2).FBB.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarKei
                            MateRebarZs(j1, j2).FBB.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarMate
                            MateRebarZs(j1, j2).FBB.OtherX.BarKei = Stock.MateRebarZs(j1, j2).FBB.OtherX.BarKei
                            MateRebarZs(j1, j2).FBB.OtherX.BarMate = Stock.MateRebarZs(j1, j2).FBB.OtherX.BarMate
                            MateRebarZs(j1, j2).FBB.OtherY.BarKei = Stock.MateRebarZs(j1, j2).FBB.OtherY.BarKei
                            MateRebarZs(j1, j2).FBB.OtherY.BarMate = Stock.MateRebarZs(j1, j2).FBB.OtherY.BarMate

                            ' FCC is a three-part group. The whole cell is rebuilt field by field
                            ' here, which is what lets the regrown table end up with no cell
                            ' shared with the old one.
                            MateRebarZs(j1, j2).FCC.Main.BarKei = Stock.MateRebarZs(j1, j2).FCC.Main.BarKei
                            MateRebarZs(j1, j2).FCC.Main.BarMate = Stock.MateRebarZs(j1, j2).FCC.Main.BarMate
                            MateRebarZs(j1, j2).FCC.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarKei
                            MateRebarZs(j1, j2).FCC.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarMate
                            MateRebarZs(j1, j2).FCC.Other.BarKei = Stock.MateRebarZs(j1, j2).FCC.Other.BarKei
                            MateRebarZs(j1, j2).FCC.Other.BarMate = Stock.MateRebarZs(j1, j2).FCC.Other.BarMate

                            ' FFF is a three-part group. Its values travel old cell, then snapshot
                            ' cell, then new cell, so each value passes through two field-by-field
                            ' writes before it reaches its final row.
                            MateRebarZs(j1, j2).FFF.Main.BarKei = Stock.MateRebarZs(j1, j2).FFF.Main.BarKei
                            MateRebarZs(j1, j2).FFF.Main.BarMate = Stock.MateRebarZs(j1, j2).FFF.Main.BarMate
                            MateRebarZs(j1, j2).FFF.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarKei
                            MateRebarZs(j1, j2).FFF.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarMate
                            MateRebarZs(j1, j2).FFF.Other.BarKei = Stock.MateRebarZs(j1, j2).FFF.Other.BarKei
                            MateRebarZs(j1, j2).FFF.Other.BarMate = Stock.MateRebarZs(j1, j2).FFF.Other.BarMate

                            ' FGG has six parts. The snapshot visits every cell of rows 1 to m
                            ' once, so the work here grows with m times n even when j is near the
                            ' end and only one row actually moves.
                            MateRebarZs(j1, j2).FGG.MainX.BarKei = Stock.MateRebarZs(j1, j2).FGG.MainX.BarKei
                            MateRebarZs(j1, j2).FGG.MainX.BarMate = Stock.MateRebarZs(j1, j2).FGG.MainX.BarMate
                            MateRebarZs(j1, j2).FGG.MainY.BarKei = Stock.MateRebarZs(j1, j2).FGG.MainY.BarKei
                            MateRebarZs(j1, j2).FGG.MainY.BarMate = Stock.MateRebarZs(j1, j2).FGG.MainY.BarMate
                            MateRebarZs(j1, j2).FGG.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarKei
                            MateRebarZs(j1, j2).FGG.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarMate
                            MateRebarZs(j1, j2).FGG.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarKei
                            MateRebarZs(j1, j2).FGG.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarMate
                            MateRebarZs(j1, j2).FGG.OtherX.BarKei = Stock.MateRebarZs(j1, j2).FGG.OtherX.BarKei
                            MateRebarZs(j1, j2).FGG.OtherX.BarMate = Stock.MateRebarZs(j1, j2).FGG.OtherX.BarMate
                            MateRebarZs(j1, j2).FGG.OtherY.BarKei = Stock.MateRebarZs(j1, j2).FGG.OtherY.BarKei
                            MateRebarZs(j1, j2).FGG.OtherY.BarMate = Stock.MateRebarZs(j1, j2).FGG.OtherY.BarMate

                            ' GGG has six parts and is the last of the six-part groups written for
                            ' a cell. Any group written after it has either three parts or no
                            ' parts at all.
                            MateRebarZs(j1, j2).GGG.MainX.BarKei = Stock.MateRebarZs(j1, j2).GGG.MainX.BarKei
                            MateRebarZs(j1, j2).GGG.MainX.BarMate = Stock.MateRebarZs(j1, j2).GGG.MainX.BarMate
                            MateRebarZs(j1, j2).GGG.MainY.BarKei = Stock.MateRebarZs(j1, j2).GGG.MainY.BarKei
                            MateRebarZs(j1, j2).GGG.MainY.BarMate = Stock.MateRebarZs(j1, j2).GGG.MainY.BarMate
                            MateRebarZs(j1, j2).GGG.HokyoX.BarKei = Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarKei
                            MateRebarZs(j1, j2).GGG.HokyoX.BarMate = Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarMate
                            MateRebarZs(j1, j2).GGG.HokyoY.BarKei = Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarKei
                            MateRebarZs(j1, j2).GGG.HokyoY.BarMate = Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarMate
                            MateRebarZs(j1, j2).GGG.OtherX.BarKei = Stock.MateRebarZs(j1, j2).GGG.OtherX.BarKei
                            MateRebarZs(j1, j2).GGG.OtherX.BarMate = Stock.MateRebarZs(j1, j2).GGG.OtherX.BarMate
                            MateRebarZs(j1, j2).GGG.OtherY.BarKei = Stock.MateRebarZs(j1, j2).GGG.OtherY.BarKei
                            MateRebarZs(j1, j2).GGG.OtherY.BarMate = Stock.MateRebarZs(j1, j2).GGG.OtherY.BarMate

                            ' KUI is a three-part group. Because the snapshot array is local, its
                            ' cells are unreachable once the method returns. Only the instances
                            ' built into Stock.MateRebarZs outlive the call.
                            MateRebarZs(j1, j2).KUI.Main.BarKei = Stock.MateRebarZs(j1, j2).KUI.Main.BarKei
                            MateRebarZs(j1, j2).KUI.Main.BarMate = Stock.MateRebarZs(j1, j2).KUI.Main.BarMate
                            MateRebarZs(j1, j2).KUI.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarKei
                            MateRebarZs(j1, j2).KUI.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarMate
                            MateRebarZs(j1, j2).KUI.Other.BarKei = Stock.MateRebarZs(j1, j2).KUI.Other.BarKei
                            MateRebarZs(j1, j2).KUI.Other.BarMate = Stock.MateRebarZs(j1, j2).KUI.Other.BarMate

                            ' NNN is a three-part group. The same six lines appear in the row-j
                            ' block and in both branches of the final fill loop, each time with a
                            ' different row index on the source side.
                            MateRebarZs(j1, j2).NNN.Main.BarKei = Stock.MateRebarZs(j1, j2).NNN.Main.BarKei
                            MateRebarZs(j1, j2).NNN.Main.BarMate = Stock.MateRebarZs(j1, j2).NNN.Main.BarMate
                            MateRebarZs(j1, j2).NNN.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarKei
                            MateRebarZs(j1, j2).NNN.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarMate
                            MateRebarZs(j1, j2).NNN.Other.BarKei = Stock.MateRebarZs(j1, j2).NNN.Other.BarKei
                            MateRebarZs(j1, j2).NNN.Other.BarMate = Stock.MateRebarZs(j1, j2).NNN.Other.BarMate

                            ' PPP is a three-part group and the last one before the members that
                            ' carry BarKei and BarMate directly.
                            MateRebarZs(j1, j2).PPP.Main.BarKei = Stock.MateRebarZs(j1, j2).PPP.Main.BarKei
                            MateRebarZs(j1, j2).PPP.Main.BarMate = Stock.MateRebarZs(j1, j2).PPP.Main.BarMate
                            MateRebarZs(j1, j2).PPP.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarKei
                            MateRebarZs(j1, j2).PPP.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarMate
                            MateRebarZs(j1, j2).PPP.Other.BarKei = Stock.MateRebarZs(j1, j2).PPP.Other.BarKei
                            MateRebarZs(j1, j2).PPP.Other.BarMate = Stock.MateRebarZs(j1, j2).PPP.Other.BarMate

                            ' SSF, SSS and VOID hold BarKei and BarMate directly rather than
                            ' through Main, Hokyo or Other parts, so each takes just two writes.
                            MateRebarZs(j1, j2).SSF.BarKei = Stock.MateRebarZs(j1, j2).SSF.BarKei
                            MateRebarZs(j1, j2).SSF.BarMate = Stock.MateRebarZs(j1, j2).SSF.BarMate
                            ' SSS uses the same direct pairing as SSF. Changing either member to a
                            ' grouped shape would need matching edits in all the copy blocks,
                            ' because each block names the members explicitly.
                            MateRebarZs(j1, j2).SSS.BarKei = Stock.MateRebarZs(j1, j2).SSS.BarKei
                            MateRebarZs(j1, j2).SSS.BarMate = Stock.MateRebarZs(j1, j2).SSS.BarMate
                            ' VOID is the last directly held pair. Its writes follow the same rule
                            ' as every other member: only when the source cell is not Nothing.
                            MateRebarZs(j1, j2).VOID.BarKei = Stock.MateRebarZs(j1, j2).VOID.BarKei
                            MateRebarZs(j1, j2).VOID.BarMate = Stock.MateRebarZs(j1, j2).VOID.BarMate

                            MateRebarZs(j1, j2).BWW.Main.BarKei = Stock.MateRebarZs(j1, j2).BWW.Main.BarKei
                            MateRebarZs(j1, j2).BWW.Main.BarMate = Stock.MateRebarZs(j1, j2).BWW.Main.BarMate
                            MateRebarZs(j1, j2).BWW.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei
                            MateRebarZs(j1, j2).BWW.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate
                            MateRebarZs(j1, j2).BWW.Other.BarKei = Stock.MateRebarZs(j1, j2).BWW.Other.BarKei
                            MateRebarZs(j1, j2).BWW.Other.BarMate = Stock.MateRebarZs(j1, j2).BWW.Other.BarMate


                            ' WWW is a three-part group and the last member written for a snapshot
                            ' cell. After its writes, the cell holds every value this method
                            ' carries across the insertion.
                            MateRebarZs(j1, j2).WWW.Main.BarKei = Stock.MateRebarZs(j1, j2).WWW.Main.BarKei
                            MateRebarZs(j1, j2).WWW.Main.BarMate = Stock.MateRebarZs(j1, j2).WWW.Main.BarMate
                            MateRebarZs(j1, j2).WWW.Hokyo.BarKei = Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarKei
                            MateRebarZs(j1, j2).WWW.Hokyo.BarMate = Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarMate
                            MateRebarZs(j1, j2).WWW.Other.BarKei = Stock.MateRebarZs(j1, j2).WWW.Other.BarKei
                            MateRebarZs(j1, j2).WWW.Other.BarMate = Stock.MateRebarZs(j1, j2).WWW.Other.BarMate

                        End If
                    Next j2
                Next j1

                ' From here on, m is the new last row index (old m + 1).
                m = m + 1

                ' This creates a new array with every cell Nothing and stores it in Stock. Any
                ' other reference to the old array keeps the old size and contents.
                ReDim Stock.MateRebarZs(m, n)

                ' k is declared inside the j <= m branch, so it is set and used only when the
                ' table actually grows.
                Dim k As Integer

                ' k is the inserted row. It equals j, so the tests j1 < k and j1 > j below leave
                ' exactly row j for this block.
                k = j

                ' A negative j passes the j <= m test, but the snapshot read below then falls
                ' outside its bounds and raises an exception. With j = 0, snapshot row 0 is always
                ' Nothing, so nothing is written here. The rows-after branch then moves every old
                ' row down by one and leaves new row 1 empty.
                For j2 = 1 To n

                    ' The new row j is built from the snapshot's row j. The new row j + 1 is built
                    ' from the same source in the loop below, but as a separate instance, so later
                    ' edits to one row do not reach the other.
                    If MateRebarZs(j, j2) Is Nothing = False Then

                        ' The instance is created only when the snapshot cell is set. An empty
                        ' column in old row j therefore stays empty in both new rows j and j + 1,
                        ' and a filled one becomes two separate instances.
                        Stock.MateRebarZs(k, j2) = New FileFormat.MATETKSTDxStructure

                        ' The target is row k and the source is snapshot row j. With k equal to j,
                        ' both indices name the same row number, but the source is the snapshot
                        ' and the target is the freshly created table, so no value is read from
                        ' the array being written.
                        Stock.MateRebarZs(k, j2).BBB.MainX.BarKei = MateRebarZs(j, j2).BBB.MainX.BarKei
                        Stock.MateRebarZs(k, j2).BBB.MainX.BarMate = MateRebarZs(j, j2).BBB.MainX.BarMate
                        Stock.MateRebarZs(k, j2).BBB.MainY.BarKei = MateRebarZs(j, j2).BBB.MainY.BarKei
                        Stock.MateRebarZs(k, j2).BBB.MainY.BarMate = MateRebarZs(j, j2).BBB.MainY.BarMate
                        Stock.MateRebarZs(k, j2).BBB.HokyoX.BarKei = MateRebarZs(j, j2).BBB.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).BBB.HokyoX.BarMate = MateRebarZs(j, j2).BBB.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).BBB.HokyoY.BarKei = MateRebarZs(j, j2).BBB.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).BBB.HokyoY.BarMate = MateRebarZs(j, j2).BBB.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).BBB.OtherX.BarKei = MateRebarZs(j, j2).BBB.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).BBB.OtherX.BarMate = MateRebarZs(j, j2).BBB.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).BBB.OtherY.BarKei = MateRebarZs(j, j2).BBB.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).BBB.OtherY.BarMate = MateRebarZs(j, j2).BBB.OtherY.BarMate

                        ' BWW here must list the same parts as the rows-after branch below.
                        ' Otherwise the two copies of row j, at j and j + 1, would differ in that
                        ' group.
                        Stock.MateRebarZs(k, j2).BWW.Main.BarKei = MateRebarZs(j, j2).BWW.Main.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Main.BarMate = MateRebarZs(j, j2).BWW.Main.BarMate
                        Stock.MateRebarZs(k, j2).BWW.Hokyo.BarKei = MateRebarZs(j, j2).BWW.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Hokyo.BarMate = MateRebarZs(j, j2).BWW.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).BWW.Other.BarKei = MateRebarZs(j, j2).BWW.Other.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Other.BarMate = MateRebarZs(j, j2).BWW.Other.BarMate

                        ' CBB has the six-part shape. The source is fixed at row j, so every
                        ' column of the inserted row draws on the same old row, column by column.
                        Stock.MateRebarZs(k, j2).CBB.MainX.BarKei = MateRebarZs(j, j2).CBB.MainX.BarKei
                        Stock.MateRebarZs(k, j2).CBB.MainX.BarMate = MateRebarZs(j, j2).CBB.MainX.BarMate
                        Stock.MateRebarZs(k, j2).CBB.MainY.BarKei = MateRebarZs(j, j2).CBB.MainY.BarKei
                        Stock.MateRebarZs(k, j2).CBB.MainY.BarMate = MateRebarZs(j, j2).CBB.MainY.BarMate
                        Stock.MateRebarZs(k, j2).CBB.HokyoX.BarKei = MateRebarZs(j, j2).CBB.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).CBB.HokyoX.BarMate = MateRebarZs(j, j2).CBB.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).CBB.HokyoY.BarKei = MateRebarZs(j, j2).CBB.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).CBB.HokyoY.BarMate = MateRebarZs(j, j2).CBB.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).CBB.OtherX.BarKei = MateRebarZs(j, j2).CBB.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).CBB.OtherX.BarMate = MateRebarZs(j, j2).CBB.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).CBB.OtherY.BarKei = MateRebarZs(j, j2).CBB.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).CBB.OtherY.BarMate = MateRebarZs(j, j2).CBB.OtherY.BarMate

                        ' CCC is a three-part group. Only j2 varies in this block, so one pass
                        ' over columns 1 to n fills the whole inserted row. With n = 4, at most
                        ' four instances are created here.
                        Stock.MateRebarZs(k, j2).CCC.Main.BarKei = MateRebarZs(j, j2).CCC.Main.BarKei
                        Stock.MateRebarZs(k, j2).CCC.Main.BarMate = MateRebarZs(j, j2).CCC.Main.BarMate
                        Stock.MateRebarZs(k, j2).CCC.Hokyo.BarKei = MateRebarZs(j, j2).CCC.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).CCC.Hokyo.BarMate = MateRebarZs(j, j2).CCC.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).CCC.Other.BarKei = MateRebarZs(j, j2).CCC.Other.BarKei
                        Stock.MateRebarZs(k, j2).CCC.Other.BarMate = MateRebarZs(j, j2).CCC.Other.BarMate

                        Stock.MateRebarZs(k, j2).CFB.MainX.BarKei = MateRebarZs(j, j2).CFB.MainX.BarKei
                        Stock.MateRebarZs(k, j2).CFB.MainX.BarMate = MateRebarZs(j, j2).CFB.MainX.BarMate
                        Stock.MateRebarZs(k, j2).CFB.MainY.BarKei = MateRebarZs(j, j2).CFB.MainY.BarKei
                        Stock.MateRebarZs(k, j2).CFB.MainY.BarMate = MateRebarZs(j, j2).CFB.MainY.BarMate
                        Stock.MateRebarZs(k, j2).CFB.HokyoX.BarKei = MateRebarZs(j, j2).CFB.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).CFB.HokyoX.BarMate = MateRebarZs(j, j2).CFB.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).CFB.HokyoY.BarKei = MateRebarZs(j, j2).CFB.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).CFB.HokyoY.BarMate = MateRebarZs(j, j2).CFB.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).CFB.OtherX.BarKei = MateRebarZs(j, j2).CFB.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).CFB.OtherX.BarMate = MateRebarZs(j, j2).CFB.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).CFB.OtherY.BarKei = MateRebarZs(j, j2).CFB.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).CFB.OtherY.BarMate = MateRebarZs(j, j2).CFB.OtherY.BarMate

                        ' CFG has six parts. Nothing else in the method writes to row k after this
                        ' block, because the final fill loop skips that row.
                        Stock.MateRebarZs(k, j2).CFG.MainX.BarKei = MateRebarZs(j, j2).CFG.MainX.BarKei
                        Stock.MateRebarZs(k, j2).CFG.MainX.BarMate = MateRebarZs(j, j2).CFG.MainX.BarMate
                        Stock.MateRebarZs(k, j2).CFG.MainY.BarKei = MateRebarZs(j, j2).CFG.MainY.BarKei
                        Stock.MateRebarZs(k, j2).CFG.MainY.BarMate = MateRebarZs(j, j2).CFG.MainY.BarMate
                        Stock.MateRebarZs(k, j2).CFG.HokyoX.BarKei = MateRebarZs(j, j2).CFG.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).CFG.HokyoX.BarMate = MateRebarZs(j, j2).CFG.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).CFG.HokyoY.BarKei = MateRebarZs(j, j2).CFG.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).CFG.HokyoY.BarMate = MateRebarZs(j, j2).CFG.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).CFG.OtherX.BarKei = MateRebarZs(j, j2).CFG.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).CFG.OtherX.BarMate = MateRebarZs(j, j2).CFG.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).CFG.OtherY.BarKei = MateRebarZs(j, j2).CFG.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).CFG.OtherY.BarMate = MateRebarZs(j, j2).CFG.OtherY.BarMate

                        Stock.MateRebarZs(k, j2).CFT.Main.BarKei = MateRebarZs(j, j2).CFT.Main.BarKei
                        Stock.MateRebarZs(k, j2).CFT.Main.BarMate = MateRebarZs(j, j2).CFT.Main.BarMate
                        Stock.MateRebarZs(k, j2).CFT.Hokyo.BarKei = MateRebarZs(j, j2).CFT.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).CFT.Hokyo.BarMate = MateRebarZs(j, j2).CFT.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).CFT.Other.BarKei = MateRebarZs(j, j2).CFT.Other.BarKei
                        Stock.MateRebarZs(k, j2).CFT.Other.BarMate = MateRebarZs(j, j2).CFT.Other.BarMate

                        ' CGG has six parts. If row j was Nothing in every column, this block
                        ' creates nothing, and rows j and j + 1 of the grown table are both empty.
                        Stock.MateRebarZs(k, j2).CGG.MainX.BarKei = MateRebarZs(j, j2).CGG.MainX.BarKei
                        Stock.MateRebarZs(k, j2).CGG.MainX.BarMate = MateRebarZs(j, j2).CGG.MainX.BarMate
                        Stock.MateRebarZs(k, j2).CGG.MainY.BarKei = MateRebarZs(j, j2).CGG.MainY.BarKei
                        Stock.MateRebarZs(k, j2).CGG.MainY.BarMate = MateRebarZs(j, j2).CGG.MainY.BarMate
                        Stock.MateRebarZs(k, j2).CGG.HokyoX.BarKei = MateRebarZs(j, j2).CGG.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).CGG.HokyoX.BarMate = MateRebarZs(j, j2).CGG.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).CGG.HokyoY.BarKei = MateRebarZs(j, j2).CGG.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).CGG.HokyoY.BarMate = MateRebarZs(j, j2).CGG.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).CGG.OtherX.BarKei = MateRebarZs(j, j2).CGG.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).CGG.OtherX.BarMate = MateRebarZs(j, j2).CGG.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).CGG.OtherY.BarKei = MateRebarZs(j, j2).CGG.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).CGG.OtherY.BarMate = MateRebarZs(j, j2).CGG.OtherY.BarMate

                        ' FBB has six parts. In the row-j block these lines run at most n times in
                        ' total, once per filled column, no matter how many rows the table has.
                        Stock.MateRebarZs(k, j2).FBB.MainX.BarKei = MateRebarZs(j, j2).FBB.MainX.BarKei
                        Stock.MateRebarZs(k, j2).FBB.MainX.BarMate = MateRebarZs(j, j2).FBB.MainX.BarMate
                        Stock.MateRebarZs(k, j2).FBB.MainY.BarKei = MateRebarZs(j, j2).FBB.MainY.BarKei
                        Stock.MateRebarZs(k, j2).FBB.MainY.BarMate = MateRebarZs(j, j2).FBB.MainY.BarMate
                        Stock.MateRebarZs(k, j2).FBB.HokyoX.BarKei = MateRebarZs(j, j2).FBB.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).FBB.HokyoX.BarMate = MateRebarZs(j, j2).FBB.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).FBB.HokyoY.BarKei = MateRebarZs(j, j2).FBB.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).FBB.HokyoY.BarMate = MateRebarZs(j, j2).FBB.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).FBB.OtherX.BarKei = MateRebarZs(j, j2).FBB.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).FBB.OtherX.BarMate = MateRebarZs(j, j2).FBB.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).FBB.OtherY.BarKei = MateRebarZs(j, j2).FBB.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).FBB.OtherY.BarMate = MateRebarZs(j, j2).FBB.OtherY.BarMate

                        Stock.MateRebarZs(k, j2).FCC.Main.BarKei = MateRebarZs(j, j2).FCC.Main.BarKei
                        Stock.MateRebarZs(k, j2).FCC.Main.BarMate = MateRebarZs(j, j2).FCC.Main.BarMate
                        Stock.MateRebarZs(k, j2).FCC.Hokyo.BarKei = MateRebarZs(j, j2).FCC.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).FCC.Hokyo.BarMate = MateRebarZs(j, j2).FCC.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).FCC.Other.BarKei = MateRebarZs(j, j2).FCC.Other.BarKei
                        Stock.MateRebarZs(k, j2).FCC.Other.BarMate = MateRebarZs(j, j2).FCC.Other.BarMate

                        ' FFF is a three-part group. The value written here and the one written
                        ' for row j + 1 come from the same snapshot field, so right after the call
                        ' they are equal in every copied member.
                        Stock.MateRebarZs(k, j2).FFF.Main.BarKei = MateRebarZs(j, j2).FFF.Main.BarKei
                        Stock.MateRebarZs(k, j2).FFF.Main.BarMate = MateRebarZs(j, j2).FFF.Main.BarMate
                        Stock.MateRebarZs(k, j2).FFF.Hokyo.BarKei = MateRebarZs(j, j2).FFF.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).FFF.Hokyo.BarMate = MateRebarZs(j, j2).FFF.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).FFF.Other.BarKei = MateRebarZs(j, j2).FFF.Other.BarKei
                        Stock.MateRebarZs(k, j2).FFF.Other.BarMate = MateRebarZs(j, j2).FFF.Other.BarMate

                        Stock.MateRebarZs(k, j2).FGG.MainX.BarKei = MateRebarZs(j, j2).FGG.MainX.BarKei
                        Stock.MateRebarZs(k, j2).FGG.MainX.BarMate = MateRebarZs(j, j2).FGG.MainX.BarMate
                        Stock.MateRebarZs(k, j2).FGG.MainY.BarKei = MateRebarZs(j, j2).FGG.MainY.BarKei
                        Stock.MateRebarZs(k, j2).FGG.MainY.BarMate = MateRebarZs(j, j2).FGG.MainY.BarMate
                        Stock.MateRebarZs(k, j2).FGG.HokyoX.BarKei = MateRebarZs(j, j2).FGG.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).FGG.HokyoX.BarMate = MateRebarZs(j, j2).FGG.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).FGG.HokyoY.BarKei = MateRebarZs(j, j2).FGG.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).FGG.HokyoY.BarMate = MateRebarZs(j, j2).FGG.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).FGG.OtherX.BarKei = MateRebarZs(j, j2).FGG.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).FGG.OtherX.BarMate = MateRebarZs(j, j2).FGG.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).FGG.OtherY.BarKei = MateRebarZs(j, j2).FGG.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).FGG.OtherY.BarMate = MateRebarZs(j, j2).FGG.OtherY.BarMate

                        ' GGG has six parts. Changing which fields are copied for the inserted row
                        ' without changing the other blocks would make row j differ from the old
                        ' row it duplicates.
                        Stock.MateRebarZs(k, j2).GGG.MainX.BarKei = MateRebarZs(j, j2).GGG.MainX.BarKei
                        Stock.MateRebarZs(k, j2).GGG.MainX.BarMate = MateRebarZs(j, j2).GGG.MainX.BarMate
                        Stock.MateRebarZs(k, j2).GGG.MainY.BarKei = MateRebarZs(j, j2).GGG.MainY.BarKei
                        Stock.MateRebarZs(k, j2).GGG.MainY.BarMate = MateRebarZs(j, j2).GGG.MainY.BarMate
                        Stock.MateRebarZs(k, j2).GGG.HokyoX.BarKei = MateRebarZs(j, j2).GGG.HokyoX.BarKei
                        Stock.MateRebarZs(k, j2).GGG.HokyoX.BarMate = MateRebarZs(j, j2).GGG.HokyoX.BarMate
                        Stock.MateRebarZs(k, j2).GGG.HokyoY.BarKei = MateRebarZs(j, j2).GGG.HokyoY.BarKei
                        Stock.MateRebarZs(k, j2).GGG.HokyoY.BarMate = MateRebarZs(j, j2).GGG.HokyoY.BarMate
                        Stock.MateRebarZs(k, j2).GGG.OtherX.BarKei = MateRebarZs(j, j2).GGG.OtherX.BarKei
                        Stock.MateRebarZs(k, j2).GGG.OtherX.BarMate = MateRebarZs(j, j2).GGG.OtherX.BarMate
                        Stock.MateRebarZs(k, j2).GGG.OtherY.BarKei = MateRebarZs(j, j2).GGG.OtherY.BarKei
                        Stock.MateRebarZs(k, j2).GGG.OtherY.BarMate = MateRebarZs(j, j2).GGG.OtherY.BarMate

                        ' KUI is a three-part group, written for the inserted row the same way the
                        ' snapshot block wrote it.
                        Stock.MateRebarZs(k, j2).KUI.Main.BarKei = MateRebarZs(j, j2).KUI.Main.BarKei
                        Stock.MateRebarZs(k, j2).KUI.Main.BarMate = MateRebarZs(j, j2).KUI.Main.BarMate
                        Stock.MateRebarZs(k, j2).KUI.Hokyo.BarKei = MateRebarZs(j, j2).KUI.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).KUI.Hokyo.BarMate = MateRebarZs(j, j2).KUI.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).KUI.Other.BarKei = MateRebarZs(j, j2).KUI.Other.BarKei
                        Stock.MateRebarZs(k, j2).KUI.Other.BarMate = MateRebarZs(j, j2).KUI.Other.BarMate

                        Stock.MateRebarZs(k, j2).NNN.Main.BarKei = MateRebarZs(j, j2).NNN.Main.BarKei
                        Stock.MateRebarZs(k, j2).NNN.Main.BarMate = MateRebarZs(j, j2).NNN.Main.BarMate
                        Stock.MateRebarZs(k, j2).NNN.Hokyo.BarKei = MateRebarZs(j, j2).NNN.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).NNN.Hokyo.BarMate = MateRebarZs(j, j2).NNN.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).NNN.Other.BarKei = MateRebarZs(j, j2).NNN.Other.BarKei
                        Stock.MateRebarZs(k, j2).NNN.Other.BarMate = MateRebarZs(j, j2).NNN.Other.BarMate

                        Stock.MateRebarZs(k, j2).PPP.Main.BarKei = MateRebarZs(j, j2).PPP.Main.BarKei
                        Stock.MateRebarZs(k, j2).PPP.Main.BarMate = MateRebarZs(j, j2).PPP.Main.BarMate
                        Stock.MateRebarZs(k, j2).PPP.Hokyo.BarKei = MateRebarZs(j, j2).PPP.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).PPP.Hokyo.BarMate = MateRebarZs(j, j2).PPP.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).PPP.Other.BarKei = MateRebarZs(j, j2).PPP.Other.BarKei
                        Stock.MateRebarZs(k, j2).PPP.Other.BarMate = MateRebarZs(j, j2).PPP.Other.BarMate

                        ' SSF, SSS and VOID are the directly held pairs, two writes each, read
                        ' here from snapshot row j.
                        Stock.MateRebarZs(k, j2).SSF.BarKei = MateRebarZs(j, j2).SSF.BarKei
                        Stock.MateRebarZs(k, j2).SSF.BarMate = MateRebarZs(j, j2).SSF.BarMate
                        Stock.MateRebarZs(k, j2).SSS.BarKei = MateRebarZs(j, j2).SSS.BarKei
                        Stock.MateRebarZs(k, j2).SSS.BarMate = MateRebarZs(j, j2).SSS.BarMate
                        Stock.MateRebarZs(k, j2).VOID.BarKei = MateRebarZs(j, j2).VOID.BarKei
                        Stock.MateRebarZs(k, j2).VOID.BarMate = MateRebarZs(j, j2).VOID.BarMate

                        Stock.MateRebarZs(k, j2).BWW.Main.BarKei = MateRebarZs(j, j2).BWW.Main.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Main.BarMate = MateRebarZs(j, j2).BWW.Main.BarMate
                        Stock.MateRebarZs(k, j2).BWW.Hokyo.BarKei = MateRebarZs(j, j2).BWW.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Hokyo.BarMate = MateRebarZs(j, j2).BWW.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).BWW.Other.BarKei = MateRebarZs(j, j2).BWW.Other.BarKei
                        Stock.MateRebarZs(k, j2).BWW.Other.BarMate = MateRebarZs(j, j2).BWW.Other.BarMate

                        ' WWW is the last group written for the inserted row. When this column
                        ' loop ends, row k is complete.
                        Stock.MateRebarZs(k, j2).WWW.Main.BarKei = MateRebarZs(j, j2).WWW.Main.BarKei
                        Stock.MateRebarZs(k, j2).WWW.Main.BarMate = MateRebarZs(j, j2).WWW.Main.BarMate
                        Stock.MateRebarZs(k, j2).WWW.Hokyo.BarKei = MateRebarZs(j, j2).WWW.Hokyo.BarKei
                        Stock.MateRebarZs(k, j2).WWW.Hokyo.BarMate = MateRebarZs(j, j2).WWW.Hokyo.BarMate
                        Stock.MateRebarZs(k, j2).WWW.Other.BarKei = MateRebarZs(j, j2).WWW.Other.BarKei
                        Stock.MateRebarZs(k, j2).WWW.Other.BarMate = MateRebarZs(j, j2).WWW.Other.BarMate

                    End If

                Next j2

                ' Each new row is filled from the snapshot, never from Stock.MateRebarZs, which is
                ' empty at this point. Row j is skipped here because it was filled above.
                For j1 = 1 To m
                    ' For j1 = k, neither branch below runs, so row k keeps what the block above
                    ' wrote. The two tests compare against k and j, which are equal, so exactly
                    ' one row is skipped.
                    For j2 = 1 To n
                        ' Rows before the insertion point keep their index.
                        If j1 < k Then
                            ' This branch handles rows before the insertion point. With j = 3, new
                            ' rows 1 and 2 come from snapshot rows 1 and 2, and with j = 1 this
                            ' branch never runs.
                            If MateRebarZs(j1, j2) Is Nothing = False Then

                                ' Rows that keep their index still get a new instance. Any
                                ' reference held elsewhere to an old cell of these rows no longer
                                ' points into Stock.MateRebarZs after the call.
                                Stock.MateRebarZs(j1, j2) = New FileFormat.MATETKSTDxStructure

                                ' Source and target use the same index j1 here, unlike the
                                ' rows-after branch, which reads j1 - 1. The two branches differ
                                ' only in that source row.
                                Stock.MateRebarZs(j1, j2).BBB.MainX.BarKei = MateRebarZs(j1, j2).BBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.MainX.BarMate = MateRebarZs(j1, j2).BBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.MainY.BarKei = MateRebarZs(j1, j2).BBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.MainY.BarMate = MateRebarZs(j1, j2).BBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarKei = MateRebarZs(j1, j2).BBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarMate = MateRebarZs(j1, j2).BBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarKei = MateRebarZs(j1, j2).BBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarMate = MateRebarZs(j1, j2).BBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.OtherX.BarKei = MateRebarZs(j1, j2).BBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.OtherX.BarMate = MateRebarZs(j1, j2).BBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.OtherY.BarKei = MateRebarZs(j1, j2).BBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.OtherY.BarMate = MateRebarZs(j1, j2).BBB.OtherY.BarMate

                                ' BWW is a three-part group. Its values in unshifted rows are
                                ' unchanged, since source and target share the same row and
                                ' column.
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarKei = MateRebarZs(j1, j2).BWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarMate = MateRebarZs(j1, j2).BWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei = MateRebarZs(j1, j2).BWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate = MateRebarZs(j1, j2).BWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarKei = MateRebarZs(j1, j2).BWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarMate = MateRebarZs(j1, j2).BWW.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CBB.MainX.BarKei = MateRebarZs(j1, j2).CBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.MainX.BarMate = MateRebarZs(j1, j2).CBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.MainY.BarKei = MateRebarZs(j1, j2).CBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.MainY.BarMate = MateRebarZs(j1, j2).CBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarKei = MateRebarZs(j1, j2).CBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarMate = MateRebarZs(j1, j2).CBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarKei = MateRebarZs(j1, j2).CBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarMate = MateRebarZs(j1, j2).CBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.OtherX.BarKei = MateRebarZs(j1, j2).CBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.OtherX.BarMate = MateRebarZs(j1, j2).CBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.OtherY.BarKei = MateRebarZs(j1, j2).CBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.OtherY.BarMate = MateRebarZs(j1, j2).CBB.OtherY.BarMate

                                ' CCC is a three-part group. Because the source is the snapshot
                                ' and not Stock, the fill loop could run in any row order without
                                ' reading a cell it had already written.
                                Stock.MateRebarZs(j1, j2).CCC.Main.BarKei = MateRebarZs(j1, j2).CCC.Main.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Main.BarMate = MateRebarZs(j1, j2).CCC.Main.BarMate
                                Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarKei = MateRebarZs(j1, j2).CCC.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarMate = MateRebarZs(j1, j2).CCC.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).CCC.Other.BarKei = MateRebarZs(j1, j2).CCC.Other.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Other.BarMate = MateRebarZs(j1, j2).CCC.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CFB.MainX.BarKei = MateRebarZs(j1, j2).CFB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.MainX.BarMate = MateRebarZs(j1, j2).CFB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.MainY.BarKei = MateRebarZs(j1, j2).CFB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.MainY.BarMate = MateRebarZs(j1, j2).CFB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarKei = MateRebarZs(j1, j2).CFB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarMate = MateRebarZs(j1, j2).CFB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarKei = MateRebarZs(j1, j2).CFB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarMate = MateRebarZs(j1, j2).CFB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.OtherX.BarKei = MateRebarZs(j1, j2).CFB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.OtherX.BarMate = MateRebarZs(j1, j2).CFB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.OtherY.BarKei = MateRebarZs(j1, j2).CFB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.OtherY.BarMate = MateRebarZs(j1, j2).CFB.OtherY.BarMate

                                ' CFG has six parts. These writes run once for each filled cell in
                                ' rows 1 to j - 1, so a j of 1 skips them entirely.
                                Stock.MateRebarZs(j1, j2).CFG.MainX.BarKei = MateRebarZs(j1, j2).CFG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.MainX.BarMate = MateRebarZs(j1, j2).CFG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.MainY.BarKei = MateRebarZs(j1, j2).CFG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.MainY.BarMate = MateRebarZs(j1, j2).CFG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarKei = MateRebarZs(j1, j2).CFG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarMate = MateRebarZs(j1, j2).CFG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarKei = MateRebarZs(j1, j2).CFG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarMate = MateRebarZs(j1, j2).CFG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.OtherX.BarKei = MateRebarZs(j1, j2).CFG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.OtherX.BarMate = MateRebarZs(j1, j2).CFG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.OtherY.BarKei = MateRebarZs(j1, j2).CFG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.OtherY.BarMate = MateRebarZs(j1, j2).CFG.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).CFT.Main.BarKei = MateRebarZs(j1, j2).CFT.Main.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Main.BarMate = MateRebarZs(j1, j2).CFT.Main.BarMate
                                Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarKei = MateRebarZs(j1, j2).CFT.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarMate = MateRebarZs(j1, j2).CFT.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).CFT.Other.BarKei = MateRebarZs(j1, j2).CFT.Other.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Other.BarMate = MateRebarZs(j1, j2).CFT.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CGG.MainX.BarKei = MateRebarZs(j1, j2).CGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.MainX.BarMate = MateRebarZs(j1, j2).CGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.MainY.BarKei = MateRebarZs(j1, j2).CGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.MainY.BarMate = MateRebarZs(j1, j2).CGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarKei = MateRebarZs(j1, j2).CGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarMate = MateRebarZs(j1, j2).CGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarKei = MateRebarZs(j1, j2).CGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarMate = MateRebarZs(j1, j2).CGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.OtherX.BarKei = MateRebarZs(j1, j2).CGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.OtherX.BarMate = MateRebarZs(j1, j2).CGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.OtherY.BarKei = MateRebarZs(j1, j2).CGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.OtherY.BarMate = MateRebarZs(j1, j2).CGG.OtherY.BarMate

                                ' FBB has six parts. The rows-before branch keeps each row's own
                                ' data, so an edit here changes those rows without touching the
                                ' inserted or shifted ones.
                                Stock.MateRebarZs(j1, j2).FBB.MainX.BarKei = MateRebarZs(j1, j2).FBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.MainX.BarMate = MateRebarZs(j1, j2).FBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.MainY.BarKei = MateRebarZs(j1, j2).FBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.MainY.BarMate = MateRebarZs(j1, j2).FBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarKei = MateRebarZs(j1, j2).FBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarMate = MateRebarZs(j1, j2).FBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarKei = MateRebarZs(j1, j2).FBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarMate = MateRebarZs(j1, j2).FBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.OtherX.BarKei = MateRebarZs(j1, j2).FBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.OtherX.BarMate = MateRebarZs(j1, j2).FBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.OtherY.BarKei = MateRebarZs(j1, j2).FBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.OtherY.BarMate = MateRebarZs(j1, j2).FBB.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).FCC.Main.BarKei = MateRebarZs(j1, j2).FCC.Main.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Main.BarMate = MateRebarZs(j1, j2).FCC.Main.BarMate
                                Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarKei = MateRebarZs(j1, j2).FCC.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarMate = MateRebarZs(j1, j2).FCC.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).FCC.Other.BarKei = MateRebarZs(j1, j2).FCC.Other.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Other.BarMate = MateRebarZs(j1, j2).FCC.Other.BarMate

                                Stock.MateRebarZs(j1, j2).FFF.Main.BarKei = MateRebarZs(j1, j2).FFF.Main.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Main.BarMate = MateRebarZs(j1, j2).FFF.Main.BarMate
                                Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarKei = MateRebarZs(j1, j2).FFF.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarMate = MateRebarZs(j1, j2).FFF.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).FFF.Other.BarKei = MateRebarZs(j1, j2).FFF.Other.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Other.BarMate = MateRebarZs(j1, j2).FFF.Other.BarMate

                                Stock.MateRebarZs(j1, j2).FGG.MainX.BarKei = MateRebarZs(j1, j2).FGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.MainX.BarMate = MateRebarZs(j1, j2).FGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.MainY.BarKei = MateRebarZs(j1, j2).FGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.MainY.BarMate = MateRebarZs(j1, j2).FGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarKei = MateRebarZs(j1, j2).FGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarMate = MateRebarZs(j1, j2).FGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarKei = MateRebarZs(j1, j2).FGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarMate = MateRebarZs(j1, j2).FGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.OtherX.BarKei = MateRebarZs(j1, j2).FGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.OtherX.BarMate = MateRebarZs(j1, j2).FGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.OtherY.BarKei = MateRebarZs(j1, j2).FGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.OtherY.BarMate = MateRebarZs(j1, j2).FGG.OtherY.BarMate

                                ' GGG has six parts and the same member list as the other blocks.
                                ' A difference between blocks would show up only in rows before j.
                                Stock.MateRebarZs(j1, j2).GGG.MainX.BarKei = MateRebarZs(j1, j2).GGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.MainX.BarMate = MateRebarZs(j1, j2).GGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.MainY.BarKei = MateRebarZs(j1, j2).GGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.MainY.BarMate = MateRebarZs(j1, j2).GGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarKei = MateRebarZs(j1, j2).GGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarMate = MateRebarZs(j1, j2).GGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarKei = MateRebarZs(j1, j2).GGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarMate = MateRebarZs(j1, j2).GGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.OtherX.BarKei = MateRebarZs(j1, j2).GGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.OtherX.BarMate = MateRebarZs(j1, j2).GGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.OtherY.BarKei = MateRebarZs(j1, j2).GGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.OtherY.BarMate = MateRebarZs(j1, j2).GGG.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).KUI.Main.BarKei = MateRebarZs(j1, j2).KUI.Main.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Main.BarMate = MateRebarZs(j1, j2).KUI.Main.BarMate
                                Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarKei = MateRebarZs(j1, j2).KUI.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarMate = MateRebarZs(j1, j2).KUI.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).KUI.Other.BarKei = MateRebarZs(j1, j2).KUI.Other.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Other.BarMate = MateRebarZs(j1, j2).KUI.Other.BarMate

                                ' NNN is a three-part group, read from the same row and column of
                                ' the snapshot.
                                Stock.MateRebarZs(j1, j2).NNN.Main.BarKei = MateRebarZs(j1, j2).NNN.Main.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Main.BarMate = MateRebarZs(j1, j2).NNN.Main.BarMate
                                Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarKei = MateRebarZs(j1, j2).NNN.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarMate = MateRebarZs(j1, j2).NNN.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).NNN.Other.BarKei = MateRebarZs(j1, j2).NNN.Other.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Other.BarMate = MateRebarZs(j1, j2).NNN.Other.BarMate

                                Stock.MateRebarZs(j1, j2).PPP.Main.BarKei = MateRebarZs(j1, j2).PPP.Main.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Main.BarMate = MateRebarZs(j1, j2).PPP.Main.BarMate
                                Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarKei = MateRebarZs(j1, j2).PPP.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarMate = MateRebarZs(j1, j2).PPP.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).PPP.Other.BarKei = MateRebarZs(j1, j2).PPP.Other.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Other.BarMate = MateRebarZs(j1, j2).PPP.Other.BarMate

                                ' SSF, SSS and VOID carry their pairs directly, so each needs just
                                ' two writes in this branch too.
                                Stock.MateRebarZs(j1, j2).SSF.BarKei = MateRebarZs(j1, j2).SSF.BarKei
                                Stock.MateRebarZs(j1, j2).SSF.BarMate = MateRebarZs(j1, j2).SSF.BarMate
                                Stock.MateRebarZs(j1, j2).SSS.BarKei = MateRebarZs(j1, j2).SSS.BarKei
                                Stock.MateRebarZs(j1, j2).SSS.BarMate = MateRebarZs(j1, j2).SSS.BarMate
                                Stock.MateRebarZs(j1, j2).VOID.BarKei = MateRebarZs(j1, j2).VOID.BarKei
                                Stock.MateRebarZs(j1, j2).VOID.BarMate = MateRebarZs(j1, j2).VOID.BarMate

                                Stock.MateRebarZs(j1, j2).BWW.Main.BarKei = MateRebarZs(j1, j2).BWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarMate = MateRebarZs(j1, j2).BWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei = MateRebarZs(j1, j2).BWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate = MateRebarZs(j1, j2).BWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarKei = MateRebarZs(j1, j2).BWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarMate = MateRebarZs(j1, j2).BWW.Other.BarMate

                                ' WWW is the last group for a row before the insertion point.
                                ' After it, that cell is fully rebuilt.
                                Stock.MateRebarZs(j1, j2).WWW.Main.BarKei = MateRebarZs(j1, j2).WWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Main.BarMate = MateRebarZs(j1, j2).WWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarKei = MateRebarZs(j1, j2).WWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarMate = MateRebarZs(j1, j2).WWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).WWW.Other.BarKei = MateRebarZs(j1, j2).WWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Other.BarMate = MateRebarZs(j1, j2).WWW.Other.BarMate

                            End If

                        ElseIf j1 > j Then

                            ' Rows after j read from one row earlier. With j = 2, new row 3 takes
                            ' old row 2 and new row 4 takes old row 3. Because of that, new row m
                            ' reads old row m - 1, which is the old last row, and no index goes
                            ' past the snapshot.
                            If MateRebarZs(j1 - 1, j2) Is Nothing = False Then

                                ' Shifted rows also get fresh instances. When snapshot row j1 - 1
                                ' is Nothing in a column, the new cell stays Nothing, which is
                                ' also how new row 1 stays empty when j is 0.
                                Stock.MateRebarZs(j1, j2) = New FileFormat.MATETKSTDxStructure

                                ' The source row is j1 - 1. Example: with an old last row of 3 and
                                ' j = 1, new rows 2, 3 and 4 read snapshot rows 1, 2 and 3, and
                                ' new row 1 came from the row-j block. Old row 1 therefore appears
                                ' at both rows 1 and 2.
                                Stock.MateRebarZs(j1, j2).BBB.MainX.BarKei = MateRebarZs(j1 - 1, j2).BBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.MainX.BarMate = MateRebarZs(j1 - 1, j2).BBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.MainY.BarKei = MateRebarZs(j1 - 1, j2).BBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.MainY.BarMate = MateRebarZs(j1 - 1, j2).BBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).BBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).BBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).BBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).BBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.OtherX.BarKei = MateRebarZs(j1 - 1, j2).BBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.OtherX.BarMate = MateRebarZs(j1 - 1, j2).BBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).BBB.OtherY.BarKei = MateRebarZs(j1 - 1, j2).BBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).BBB.OtherY.BarMate = MateRebarZs(j1 - 1, j2).BBB.OtherY.BarMate

                                ' BWW is a three-part group. In this branch it also supplies the
                                ' second copy of row j, since new row j + 1 reads snapshot row j.
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarKei = MateRebarZs(j1 - 1, j2).BWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarMate = MateRebarZs(j1 - 1, j2).BWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).BWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).BWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarKei = MateRebarZs(j1 - 1, j2).BWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarMate = MateRebarZs(j1 - 1, j2).BWW.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CBB.MainX.BarKei = MateRebarZs(j1 - 1, j2).CBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.MainX.BarMate = MateRebarZs(j1 - 1, j2).CBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.MainY.BarKei = MateRebarZs(j1 - 1, j2).CBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.MainY.BarMate = MateRebarZs(j1 - 1, j2).CBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).CBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).CBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).CBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).CBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.OtherX.BarKei = MateRebarZs(j1 - 1, j2).CBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.OtherX.BarMate = MateRebarZs(j1 - 1, j2).CBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CBB.OtherY.BarKei = MateRebarZs(j1 - 1, j2).CBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CBB.OtherY.BarMate = MateRebarZs(j1 - 1, j2).CBB.OtherY.BarMate

                                ' CCC is a three-part group. Each shifted cell takes all of its
                                ' members from the one snapshot cell directly above it in the old
                                ' numbering.
                                Stock.MateRebarZs(j1, j2).CCC.Main.BarKei = MateRebarZs(j1 - 1, j2).CCC.Main.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Main.BarMate = MateRebarZs(j1 - 1, j2).CCC.Main.BarMate
                                Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).CCC.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).CCC.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).CCC.Other.BarKei = MateRebarZs(j1 - 1, j2).CCC.Other.BarKei
                                Stock.MateRebarZs(j1, j2).CCC.Other.BarMate = MateRebarZs(j1 - 1, j2).CCC.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CFB.MainX.BarKei = MateRebarZs(j1 - 1, j2).CFB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.MainX.BarMate = MateRebarZs(j1 - 1, j2).CFB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.MainY.BarKei = MateRebarZs(j1 - 1, j2).CFB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.MainY.BarMate = MateRebarZs(j1 - 1, j2).CFB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).CFB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).CFB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).CFB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).CFB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.OtherX.BarKei = MateRebarZs(j1 - 1, j2).CFB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.OtherX.BarMate = MateRebarZs(j1 - 1, j2).CFB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CFB.OtherY.BarKei = MateRebarZs(j1 - 1, j2).CFB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CFB.OtherY.BarMate = MateRebarZs(j1 - 1, j2).CFB.OtherY.BarMate

                                ' CFG has six parts. Reading j1 - 1 keeps every shifted row's
                                ' columns aligned, so column c of new row r + 1 always holds old
                                ' column c of row r.
                                Stock.MateRebarZs(j1, j2).CFG.MainX.BarKei = MateRebarZs(j1 - 1, j2).CFG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.MainX.BarMate = MateRebarZs(j1 - 1, j2).CFG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.MainY.BarKei = MateRebarZs(j1 - 1, j2).CFG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.MainY.BarMate = MateRebarZs(j1 - 1, j2).CFG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).CFG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).CFG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).CFG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).CFG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.OtherX.BarKei = MateRebarZs(j1 - 1, j2).CFG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.OtherX.BarMate = MateRebarZs(j1 - 1, j2).CFG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CFG.OtherY.BarKei = MateRebarZs(j1 - 1, j2).CFG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CFG.OtherY.BarMate = MateRebarZs(j1 - 1, j2).CFG.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).CFT.Main.BarKei = MateRebarZs(j1 - 1, j2).CFT.Main.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Main.BarMate = MateRebarZs(j1 - 1, j2).CFT.Main.BarMate
                                Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).CFT.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).CFT.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).CFT.Other.BarKei = MateRebarZs(j1 - 1, j2).CFT.Other.BarKei
                                Stock.MateRebarZs(j1, j2).CFT.Other.BarMate = MateRebarZs(j1 - 1, j2).CFT.Other.BarMate

                                Stock.MateRebarZs(j1, j2).CGG.MainX.BarKei = MateRebarZs(j1 - 1, j2).CGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.MainX.BarMate = MateRebarZs(j1 - 1, j2).CGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.MainY.BarKei = MateRebarZs(j1 - 1, j2).CGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.MainY.BarMate = MateRebarZs(j1 - 1, j2).CGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).CGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).CGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).CGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).CGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.OtherX.BarKei = MateRebarZs(j1 - 1, j2).CGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.OtherX.BarMate = MateRebarZs(j1 - 1, j2).CGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).CGG.OtherY.BarKei = MateRebarZs(j1 - 1, j2).CGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).CGG.OtherY.BarMate = MateRebarZs(j1 - 1, j2).CGG.OtherY.BarMate

                                ' FBB has six parts. The number of shifted rows is the old m minus
                                ' j plus one, for example three when the old m is 4 and j is 2.
                                Stock.MateRebarZs(j1, j2).FBB.MainX.BarKei = MateRebarZs(j1 - 1, j2).FBB.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.MainX.BarMate = MateRebarZs(j1 - 1, j2).FBB.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.MainY.BarKei = MateRebarZs(j1 - 1, j2).FBB.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.MainY.BarMate = MateRebarZs(j1 - 1, j2).FBB.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).FBB.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).FBB.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).FBB.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).FBB.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.OtherX.BarKei = MateRebarZs(j1 - 1, j2).FBB.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.OtherX.BarMate = MateRebarZs(j1 - 1, j2).FBB.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).FBB.OtherY.BarKei = MateRebarZs(j1 - 1, j2).FBB.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).FBB.OtherY.BarMate = MateRebarZs(j1 - 1, j2).FBB.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).FCC.Main.BarKei = MateRebarZs(j1 - 1, j2).FCC.Main.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Main.BarMate = MateRebarZs(j1 - 1, j2).FCC.Main.BarMate
                                Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).FCC.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).FCC.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).FCC.Other.BarKei = MateRebarZs(j1 - 1, j2).FCC.Other.BarKei
                                Stock.MateRebarZs(j1, j2).FCC.Other.BarMate = MateRebarZs(j1 - 1, j2).FCC.Other.BarMate

                                Stock.MateRebarZs(j1, j2).FFF.Main.BarKei = MateRebarZs(j1 - 1, j2).FFF.Main.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Main.BarMate = MateRebarZs(j1 - 1, j2).FFF.Main.BarMate
                                Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).FFF.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).FFF.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).FFF.Other.BarKei = MateRebarZs(j1 - 1, j2).FFF.Other.BarKei
                                Stock.MateRebarZs(j1, j2).FFF.Other.BarMate = MateRebarZs(j1 - 1, j2).FFF.Other.BarMate

                                Stock.MateRebarZs(j1, j2).FGG.MainX.BarKei = MateRebarZs(j1 - 1, j2).FGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.MainX.BarMate = MateRebarZs(j1 - 1, j2).FGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.MainY.BarKei = MateRebarZs(j1 - 1, j2).FGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.MainY.BarMate = MateRebarZs(j1 - 1, j2).FGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).FGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).FGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).FGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).FGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.OtherX.BarKei = MateRebarZs(j1 - 1, j2).FGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.OtherX.BarMate = MateRebarZs(j1 - 1, j2).FGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).FGG.OtherY.BarKei = MateRebarZs(j1 - 1, j2).FGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).FGG.OtherY.BarMate = MateRebarZs(j1 - 1, j2).FGG.OtherY.BarMate

                                ' GGG has six parts. These writes run for rows j + 1 through the
                                ' new m, which is the last row index of the regrown table.
                                Stock.MateRebarZs(j1, j2).GGG.MainX.BarKei = MateRebarZs(j1 - 1, j2).GGG.MainX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.MainX.BarMate = MateRebarZs(j1 - 1, j2).GGG.MainX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.MainY.BarKei = MateRebarZs(j1 - 1, j2).GGG.MainY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.MainY.BarMate = MateRebarZs(j1 - 1, j2).GGG.MainY.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarKei = MateRebarZs(j1 - 1, j2).GGG.HokyoX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.HokyoX.BarMate = MateRebarZs(j1 - 1, j2).GGG.HokyoX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarKei = MateRebarZs(j1 - 1, j2).GGG.HokyoY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.HokyoY.BarMate = MateRebarZs(j1 - 1, j2).GGG.HokyoY.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.OtherX.BarKei = MateRebarZs(j1 - 1, j2).GGG.OtherX.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.OtherX.BarMate = MateRebarZs(j1 - 1, j2).GGG.OtherX.BarMate
                                Stock.MateRebarZs(j1, j2).GGG.OtherY.BarKei = MateRebarZs(j1 - 1, j2).GGG.OtherY.BarKei
                                Stock.MateRebarZs(j1, j2).GGG.OtherY.BarMate = MateRebarZs(j1 - 1, j2).GGG.OtherY.BarMate

                                Stock.MateRebarZs(j1, j2).KUI.Main.BarKei = MateRebarZs(j1 - 1, j2).KUI.Main.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Main.BarMate = MateRebarZs(j1 - 1, j2).KUI.Main.BarMate
                                Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).KUI.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).KUI.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).KUI.Other.BarKei = MateRebarZs(j1 - 1, j2).KUI.Other.BarKei
                                Stock.MateRebarZs(j1, j2).KUI.Other.BarMate = MateRebarZs(j1 - 1, j2).KUI.Other.BarMate

                                ' NNN is a three-part group. Like the other groups, it follows its
                                ' cell down one row.
                                Stock.MateRebarZs(j1, j2).NNN.Main.BarKei = MateRebarZs(j1 - 1, j2).NNN.Main.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Main.BarMate = MateRebarZs(j1 - 1, j2).NNN.Main.BarMate
                                Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).NNN.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).NNN.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).NNN.Other.BarKei = MateRebarZs(j1 - 1, j2).NNN.Other.BarKei
                                Stock.MateRebarZs(j1, j2).NNN.Other.BarMate = MateRebarZs(j1 - 1, j2).NNN.Other.BarMate

                                Stock.MateRebarZs(j1, j2).PPP.Main.BarKei = MateRebarZs(j1 - 1, j2).PPP.Main.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Main.BarMate = MateRebarZs(j1 - 1, j2).PPP.Main.BarMate
                                Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).PPP.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).PPP.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).PPP.Other.BarKei = MateRebarZs(j1 - 1, j2).PPP.Other.BarKei
                                Stock.MateRebarZs(j1, j2).PPP.Other.BarMate = MateRebarZs(j1 - 1, j2).PPP.Other.BarMate

                                ' SSF, SSS and VOID, the directly held pairs, move down one row
                                ' with the rest of the cell.
                                Stock.MateRebarZs(j1, j2).SSF.BarKei = MateRebarZs(j1 - 1, j2).SSF.BarKei
                                Stock.MateRebarZs(j1, j2).SSF.BarMate = MateRebarZs(j1 - 1, j2).SSF.BarMate
                                Stock.MateRebarZs(j1, j2).SSS.BarKei = MateRebarZs(j1 - 1, j2).SSS.BarKei
                                Stock.MateRebarZs(j1, j2).SSS.BarMate = MateRebarZs(j1 - 1, j2).SSS.BarMate
                                Stock.MateRebarZs(j1, j2).VOID.BarKei = MateRebarZs(j1 - 1, j2).VOID.BarKei
                                Stock.MateRebarZs(j1, j2).VOID.BarMate = MateRebarZs(j1 - 1, j2).VOID.BarMate


                                Stock.MateRebarZs(j1, j2).BWW.Main.BarKei = MateRebarZs(j1 - 1, j2).BWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Main.BarMate = MateRebarZs(j1 - 1, j2).BWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).BWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).BWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarKei = MateRebarZs(j1 - 1, j2).BWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).BWW.Other.BarMate = MateRebarZs(j1 - 1, j2).BWW.Other.BarMate

                                ' WWW is the last group written by the method. When this loop
                                ' ends, every row from 1 to the new m has been rebuilt from the
                                ' snapshot, with row j appearing twice.
                                Stock.MateRebarZs(j1, j2).WWW.Main.BarKei = MateRebarZs(j1 - 1, j2).WWW.Main.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Main.BarMate = MateRebarZs(j1 - 1, j2).WWW.Main.BarMate
                                Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarKei = MateRebarZs(j1 - 1, j2).WWW.Hokyo.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Hokyo.BarMate = MateRebarZs(j1 - 1, j2).WWW.Hokyo.BarMate
                                Stock.MateRebarZs(j1, j2).WWW.Other.BarKei = MateRebarZs(j1 - 1, j2).WWW.Other.BarKei
                                Stock.MateRebarZs(j1, j2).WWW.Other.BarMate = MateRebarZs(j1 - 1, j2).WWW.Other.BarMate

                            End If

                        End If
                    Next j2
                Next j1

            End If

        End If


    End Sub

End Class
