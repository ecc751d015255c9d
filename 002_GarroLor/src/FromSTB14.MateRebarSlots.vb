' Fills one index across three rebar material tables held on JobData, giving every bar group in
' that slot the same BarKei and BarMate pair. The single routine, xk, writes the standard table,
' then the base table, then one column of the two-dimensional table for each position from 0
' through Nspz + 1. Each write builds a whole new MATETKSTDxStructure, so any earlier data at that
' index is replaced rather than merged. Nspz and the array bounds must already be set before xk is
' called, because the routine reads them but never resizes anything.
Partial Public Module FromSTB14

    ''' <summary>
    ''' Sets slot index of JobData.MateRebarStd, JobData.MateRebarZsBase and every row of
    ''' JobData.MateRebarZs to one uniform value: each of the 79 leaf pairs in a structure gets
    ''' BarKei = kei and BarMate = mate. That is TKSTD, three pairs in each of the nine BUI1 groups,
    ''' six in each of the eight BUI2 groups, and SSS, SSF and VOID. Nothing is checked first, so a
    ''' Nothing kei or mate is stored as is. An index outside any table's bounds throws, and tables
    ''' already written by then stay changed.
    ''' </summary>
    Private Sub xk(index As Integer, kei As String, mate As String)
        ' The standard table is written first. It gets its own fully built tree, with no object
        ' reused from another slot, so a later edit to one nested group here cannot leak into the
        ' base or per-position tables. Groups FFF, CCC, PPP, FCC, KUI, NNN, CFT, WWW and BWW use
        ' BUI1, which has Main, Hokyo and Other. Groups FGG, GGG, CFG, CGG, FBB, BBB, CFB and CBB
        ' use BUI2, which adds an X and a Y pair for each of those three.
        JobData.MateRebarStd(index) = New FileFormat.MATETKSTDxStructure() With {
            .TKSTD = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .FFF = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .PPP = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .KUI = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .NNN = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFT = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .GGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .BBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .WWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .BWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .SSS = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .SSF = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .VOID = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
        }
        ' The base table gets a second, separately built tree with the same shape and the same
        ' values as the standard one. If a group is added to or removed from MATETKSTDxStructure,
        ' this initializer, the one above and the one in the loop below must all be changed the
        ' same way. Otherwise the three tables would disagree on which groups a freshly filled
        ' slot carries. Because this runs after the standard table is written, an out-of-range
        ' index here leaves MateRebarStd(index) already replaced.
        JobData.MateRebarZsBase(index) = New FileFormat.MATETKSTDxStructure() With {
            .TKSTD = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .FFF = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .PPP = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .KUI = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .NNN = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFT = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .GGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .FBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .BBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CFB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .CBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .WWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .BWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            },
            .SSS = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .SSF = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
            .VOID = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
        }
        ' The loop covers Nspz + 2 rows, from 0 through Nspz + 1, and the bound is evaluated once
        ' when the loop starts. For example, Nspz = 3 fills rows 0, 1, 2, 3 and 4 of column index,
        ' which is five structures. Nspz = -1 fills only row 0, and Nspz = -2 or lower fills none.
        ' The first dimension of MateRebarZs must reach at least Nspz + 1, or the write for the
        ' first missing row throws after the earlier rows are set.
        For i As Integer = 0 To JobData.Nspz + 1
            ' Each pass constructs a brand-new structure for MateRebarZs(i, index) instead of
            ' copying one built earlier, so no two rows share nested groups. This means code that
            ' later changes one row's group for a particular position leaves the other rows and
            ' both single-index tables untouched. Only column index is touched, so entries in
            ' other columns keep whatever they held. The nesting and values match the two
            ' initializers above it exactly: 79 pairs, all set to kei and mate.
            JobData.MateRebarZs(i, index) = New FileFormat.MATETKSTDxStructure() With {
                .TKSTD = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .FFF = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .PPP = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .FCC = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .KUI = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .NNN = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CFT = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .FGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .GGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CFG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CGG = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .FBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .BBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CFB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .CBB = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2() With {
                    .MainX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherX = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .MainY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .HokyoY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .OtherY = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .WWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .BWW = New FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1() With {
                    .Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                    .Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
                },
                .SSS = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .SSF = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate},
                .VOID = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE() With {.BarKei = kei, .BarMate = mate}
            }
        Next
    End Sub

End Module
