''' <summary>
''' Builds and queries a fixed in-memory table that maps numeric CAD line kind IDs to a group label
''' and a display name, both taken from shared members of SqlQueryText. Initialize must run first.
''' It allocates the shared Items array and fills slots 1 to 238 in a fixed order, one block per
''' group. GetGroupName and GetName then scan that array linearly from slot 1 to ItemsNumber and
''' return an empty string when no row carries the requested ID. Everything is Shared, so there is
''' one table per application domain, and a later call to Initialize rebuilds it from scratch.
''' </summary>
Public Class CadLineName

    ''' <summary>
    ''' One table row. Because this is a Structure, an element of the Items array is a variable that
    ''' can be changed in place, which is why Initialize can assign Items(i).ID and the other fields
    ''' directly. The same assignment through a List(Of CadLineItem) indexer would act on a returned
    ''' copy and is rejected by the compiler.
    ''' </summary>
    Public Structure CadLineItem
        ''' <summary>
        ''' Short holds every ID used here, the largest being 6863. The lookups take an Integer and
        ''' compare it with this field after widening, so an argument outside the Short range simply
        ''' never matches.
        ''' </summary>
        Dim ID As Short                 '種類ID
        Dim GroupName As String 'グループ名
        Dim Name As String      '名称
    End Structure

    ''' <summary>
    ''' Stays Nothing until Initialize runs, so calling GetGroupName or GetName before that raises a
    ''' NullReferenceException. Slot 0 is allocated but never filled or searched; rows live at
    ''' indexes 1 to ItemsNumber.
    ''' </summary>
    Public Shared Items() As CadLineItem
    ''' <summary>
    ''' Must equal the number of rows Initialize writes, which is exactly 238 now. The array is
    ''' sized from this value before filling, so adding a row without raising it pushes i past the
    ''' upper bound 238 and throws IndexOutOfRangeException. Writing fewer rows makes the final
    ''' ReDim Preserve shrink the array while both lookup loops still run to 238 and index past its
    ''' end.
    ''' </summary>
    Public Const ItemsNumber = 238

    '範囲:市町界,町丁界,大字界,小字界,筆界

    Public Shared Sub Initialize()
        ' i is the slot of the row being written. Every row does i += 1 before its assignments, so
        ' the first row lands in slot 1, and after the last row i equals the count of rows
        ' written. sGroup holds the current group label: it is set once at the head of each block
        ' and copied into every row until the next block replaces it.
        Dim i As Integer = 0
        Dim sGroup As String = ""
        'レイヤグループ名と名称の初期化
        ReDim Items(ItemsNumber)
        ' The ReDim just above creates slots 0 to 238 and discards any table from an earlier call.
        ' This loop then sets slots 1 to ItemsNumber to a default row, with ID 0 and Nothing
        ' strings; slot 0 keeps the default value that ReDim gave it.
        For j As Integer = 1 To ItemsNumber
            Items(j) = New CadLineItem()
        Next
        ' The first row forms a group of its own. Its GroupName and Name come from the same
        ' member, ϋπ, and it carries ID 1, the only ID in the table below 901.
        sGroup = SqlQueryText.ϋπ
        i += 1
        Items(i).ID = 1
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋπ

        '範囲:行政界
        sGroup = SqlQueryText.ϋρ
        ' Block of 13 rows in slots 2 to 14. The IDs skip values such as 1003 and 1007, so an ID
        ' is not a slot number; for example, ID 1201 sits in slot 8. The lookups match on the
        ' stored value, never on position.
        i += 1
        Items(i).ID = 1001
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋª
        i += 1
        Items(i).ID = 1002
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwl
        i += 1
        Items(i).ID = 1004
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwm
        i += 1
        Items(i).ID = 1005
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwn
        i += 1
        Items(i).ID = 1006
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋς
        i += 1
        Items(i).ID = 1008
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋσ
        i += 1
        Items(i).ID = 1201
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋτ
        i += 1
        Items(i).ID = 1202
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋυ
        i += 1
        Items(i).ID = 1301
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwo
        i += 1
        Items(i).ID = 1302
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwp
        i += 1
        Items(i).ID = 1401
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwq
        i += 1
        Items(i).ID = 1402
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋµ
        i += 1
        Items(i).ID = 1403
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwr
        '範囲:軌道中心線
        sGroup = SqlQueryText.ϋφ
        ' Two rows, slots 15 and 16.
        i += 1
        Items(i).ID = 1501
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋχ
        i += 1
        Items(i).ID = 1502
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋψ

        '範囲:河川
        sGroup = SqlQueryText.ϋω
        ' Slots 17 to 22. Its IDs, 901 to 953, are lower than those of the block before it, so the
        ' table is not sorted by ID. This is why the lookups check every row in turn and cannot
        ' stop early or use a binary search.
        i += 1
        Items(i).ID = 901
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jws
        i += 1
        Items(i).ID = 902
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋϊ
        i += 1
        Items(i).ID = 903
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋϋ
        i += 1
        Items(i).ID = 951
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwt
        i += 1
        Items(i).ID = 952
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋό
        i += 1
        Items(i).ID = 953
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋύ

        '範囲:海岸線・湖沼池等沿岸
        sGroup = SqlQueryText.ale
        ' This block and the next three each open with their own sGroup assignment under the one
        ' range comment above; this one fills slots 23 to 33. Name members such as Ω, jwu, ϋώ and
        ' ϋЁ recur across many later groups, so a Name alone does not identify a row; only the ID
        ' does.
        i += 1
        Items(i).ID = 2001
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2002
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2003
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2004
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2005
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2006
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ
        i += 1
        Items(i).ID = 2010
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЃ
        i += 1
        Items(i).ID = 2011
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwv
        i += 1
        Items(i).ID = 2012
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jww
        i += 1
        Items(i).ID = 2013
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЄ
        i += 1
        Items(i).ID = 2014
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        ' Slots 34 to 41. Rows are written out of ID order (2055 and 2056 come before 2053), which
        ' does no harm because each lookup compares against every row. The label member ϋΤ also
        ' appears later as the Name of ID 6205, so the same text can serve as both a group and a
        ' name.
        sGroup = SqlQueryText.ϋΤ
        i += 1
        Items(i).ID = 2052
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2055
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwy
        i += 1
        Items(i).ID = 2056
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwz
        i += 1
        Items(i).ID = 2053
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2054
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2060
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЃ
        i += 1
        Items(i).ID = 2061
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2062
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        ' Slots 42 to 53, with IDs 2101 to 2106 and 2110 to 2115. No row exists for 2107 to 2109,
        ' so GetName(2108) scans all rows and returns "".
        sGroup = SqlQueryText.alg
        i += 1
        Items(i).ID = 2101
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2102
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2103
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2104
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2105
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2106
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ
        i += 1
        Items(i).ID = 2110
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2111
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.І
        i += 1
        Items(i).ID = 2112
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΈ
        i += 1
        Items(i).ID = 2113
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2114
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        i += 1
        Items(i).ID = 2115
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋІ
        ' Slots 54 to 59, with only the six base rows 2201 to 2206.
        sGroup = SqlQueryText.ali
        i += 1
        Items(i).ID = 2201
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2202
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2203
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2204
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2205
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2206
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ

        '範囲:軌道附属物線
        sGroup = SqlQueryText.ϋЇ
        ' Slots 60 to 72. These are the six base rows followed by a 2310 to 2316 run that includes
        ' a Г row at 2311.
        i += 1
        Items(i).ID = 2301
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2302
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2303
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2304
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2305
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2306
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ
        i += 1
        Items(i).ID = 2310
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2311
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Г
        i += 1
        Items(i).ID = 2312
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.І
        i += 1
        Items(i).ID = 2313
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΈ
        i += 1
        Items(i).ID = 2314
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2315
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        i += 1
        Items(i).ID = 2316
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋІ

        '範囲:空港
        sGroup = SqlQueryText.ϋЈ
        ' Slots 73 to 82. Unlike the neighbouring blocks, this one has no rows for 2805 or 2806.
        i += 1
        Items(i).ID = 2801
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2802
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2803
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2804
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2810
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2811
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Г
        i += 1
        Items(i).ID = 2812
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.І
        i += 1
        Items(i).ID = 2813
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΈ
        i += 1
        Items(i).ID = 2814
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2815
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ

        ' No range comment precedes this group. It fills slots 83 to 96 with IDs 2401 to 2417,
        ' minus 2407 to 2409, and it is written after the 28xx block, so slot order does not
        ' follow ID order here either.
        sGroup = SqlQueryText.ϋЉ
        i += 1
        Items(i).ID = 2401
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2402
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2403
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2404
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2405
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2406
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ
        i += 1
        Items(i).ID = 2410
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2411
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΏ
        i += 1
        Items(i).ID = 2412
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΐ
        i += 1
        Items(i).ID = 2413
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΑ
        i += 1
        Items(i).ID = 2414
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΒ
        i += 1
        Items(i).ID = 2415
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2416
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        i += 1
        Items(i).ID = 2417
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋІ

        '範囲:その他（雑誌記号）線
        sGroup = SqlQueryText.ϋЊ
        ' Slots 97 to 109, with IDs 2501 to 2516 minus 2507 to 2509.
        i += 1
        Items(i).ID = 2501
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2502
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2503
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2504
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2505
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2506
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ
        i += 1
        Items(i).ID = 2510
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 2511
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΏ
        i += 1
        Items(i).ID = 2512
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΐ
        i += 1
        Items(i).ID = 2513
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΑ
        i += 1
        Items(i).ID = 2514
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΒ
        i += 1
        Items(i).ID = 2515
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2516
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ
        '範囲:架空線
        sGroup = SqlQueryText.ϋЋ
        i += 1
        Items(i).ID = 2601
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЌ
        i += 1
        Items(i).ID = 2651
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΕ


        ' Rows 2602 to 2606 reuse the Name members that other groups use for their x02 to x06
        ' rows.
        i += 1
        Items(i).ID = 2602
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2603
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2604
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2605
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2606
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ

        ' Second part of the 265x series, placed after the 260x rows.
        i += 1
        Items(i).ID = 2652
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΖ
        i += 1
        Items(i).ID = 2653
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЎ

        ' 2660 sits between 2612 and 2613 in slot order; only uniqueness of the ID matters to the
        ' lookups.
        i += 1
        Items(i).ID = 2610
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΓ
        i += 1
        Items(i).ID = 2611
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΔ
        i += 1
        Items(i).ID = 2612
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 2660
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.akc
        i += 1
        Items(i).ID = 2613
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЅ

        ' Last row of this group, slot 124.
        i += 1
        Items(i).ID = 2699
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЏ

        '範囲:軌道
        sGroup = SqlQueryText.ϋА
        ' Slots 125 to 130, the six base rows 2701 to 2706.
        i += 1
        Items(i).ID = 2701
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 2702
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 2703
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 2704
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 2705
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋº
        i += 1
        Items(i).ID = 2706
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЂ


        '範囲:徒歩道(道路)
        sGroup = SqlQueryText.ϋБ
        ' Slots 131 to 136. Rows 3005 and 3006 take the names ϋВ and ϋГ instead of the ϋº and ϋЂ
        ' pair that the x05 and x06 rows of earlier blocks use.
        i += 1
        Items(i).ID = 3001
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3002
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 3003
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 3004
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 3005
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋВ
        i += 1
        Items(i).ID = 3006
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋГ
        '範囲:徒歩道(道路外)
        sGroup = SqlQueryText.ϋД
        i += 1
        Items(i).ID = 3701
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3702
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 3703
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 3704
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        i += 1
        Items(i).ID = 3705
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋВ
        i += 1
        Items(i).ID = 3706
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋГ

        '範囲:高速道路
        sGroup = SqlQueryText.ϋЕ
        ' Slots 143 to 146, four rows.
        i += 1
        Items(i).ID = 3101
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3102
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 3103
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 3104
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        '範囲:庭園路
        sGroup = SqlQueryText.ϋЖ
        i += 1
        Items(i).ID = 3201
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3202
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 3203
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 3204
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ
        '範囲:林道,私道等(道路)
        sGroup = SqlQueryText.amh
        i += 1
        Items(i).ID = 3301
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3302
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 3303
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋώ
        i += 1
        Items(i).ID = 3304
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЁ

        '範囲:建物
        sGroup = SqlQueryText.ϋΩ
        ' Slots 155 to 158. The label member ϋΩ reappears later as the Name of ID 6307.
        i += 1
        Items(i).ID = 3401
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΛ
        i += 1
        Items(i).ID = 3402
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЗ
        i += 1
        Items(i).ID = 3403
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋИ
        i += 1
        Items(i).ID = 3404
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЙ

        '範囲:構造物
        sGroup = SqlQueryText.ϋК
        ' Slots 159 to 162. 3510 is written before 3501, and 3551 follows 3502.
        i += 1
        Items(i).ID = 3510
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ω
        i += 1
        Items(i).ID = 3501
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΛ
        i += 1
        Items(i).ID = 3502
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЛ
        i += 1
        Items(i).ID = 3551
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋИ

        '範囲:鉄道
        sGroup = SqlQueryText.ϋМ
        ' Slots 163 to 165, with 3603 written first.
        i += 1
        Items(i).ID = 3603
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΚ
        i += 1
        Items(i).ID = 3601
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΛ
        i += 1
        Items(i).ID = 3602
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЛ

        '範囲:境界点
        sGroup = SqlQueryText.ϋН
        ' Slots 166 to 173, the eight consecutive IDs 5001 to 5008.
        i += 1
        Items(i).ID = 5001
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΜ
        i += 1
        Items(i).ID = 5002
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΞ
        i += 1
        Items(i).ID = 5003
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΟ
        i += 1
        Items(i).ID = 5004
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΠ
        i += 1
        Items(i).ID = 5005
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΡ
        i += 1
        Items(i).ID = 5006
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΣ
        i += 1
        Items(i).ID = 5007
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋО
        i += 1
        Items(i).ID = 5008
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋП

        '範囲:位置点
        sGroup = SqlQueryText.ϋР
        ' Slots 174 and 175.
        i += 1
        Items(i).ID = 6107
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋС
        i += 1
        Items(i).ID = 6108
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋТ
        '範囲:道路（道路）
        sGroup = SqlQueryText.Ҹ
        i += 1
        Items(i).ID = 6201
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 6202
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwv
        i += 1
        Items(i).ID = 6203
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jww
        i += 1
        Items(i).ID = 6204
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwx
        i += 1
        Items(i).ID = 6205
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΤ
        i += 1
        Items(i).ID = 6206
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwk
        '範囲:細道（道路）
        sGroup = SqlQueryText.xb
        i += 1
        Items(i).ID = 6301
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΥ
        i += 1
        Items(i).ID = 6302
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΦ
        i += 1
        Items(i).ID = 6310
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Г
        i += 1
        Items(i).ID = 6303
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.І
        i += 1
        Items(i).ID = 6304
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΈ
        i += 1
        Items(i).ID = 6311
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 6305
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΧ
        i += 1
        Items(i).ID = 6306
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΨ
        i += 1
        Items(i).ID = 6307
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΩ
        i += 1
        Items(i).ID = 6308
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΪ
        i += 1
        Items(i).ID = 6309
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΫ
        '範囲:海岸線・塔槽
        sGroup = SqlQueryText.ϋУ
        i += 1
        Items(i).ID = 6401
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋά
        i += 1
        Items(i).ID = 6402
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΦ
        i += 1
        Items(i).ID = 6403
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΏ
        i += 1
        Items(i).ID = 6404
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΐ
        i += 1
        Items(i).ID = 6405
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΑ
        i += 1
        Items(i).ID = 6406
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΒ
        i += 1
        Items(i).ID = 6407
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΉ
        i += 1
        Items(i).ID = 6408
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋέ
        i += 1
        Items(i).ID = 6409
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋή
        '範囲:鉄道
        sGroup = SqlQueryText.xg
        i += 1
        Items(i).ID = 6501
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 6502
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΔ
        i += 1
        Items(i).ID = 6503
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΓ
        i += 1
        Items(i).ID = 6504
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋί
        i += 1
        Items(i).ID = 6505
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋΰ
        '範囲:道路(道路)
        sGroup = SqlQueryText.xk
        i += 1
        Items(i).ID = 6601
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu
        i += 1
        Items(i).ID = 6604
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwy
        i += 1
        Items(i).ID = 6605
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwz
        i += 1
        Items(i).ID = 6602
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.Ѕ
        i += 1
        Items(i).ID = 6603
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.І
        '範囲:軌道(道路)
        sGroup = SqlQueryText.xm
        i += 1
        Items(i).ID = 6701
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.jwu

        '範囲:建物
        sGroup = SqlQueryText.xo
        ' Slots 213 to 225. 6813 is written second, right after 6801.
        i += 1
        Items(i).ID = 6801
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋα
        i += 1
        Items(i).ID = 6813
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋβ
        i += 1
        Items(i).ID = 6802
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋФ
        i += 1
        Items(i).ID = 6803
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋε
        i += 1
        Items(i).ID = 6804
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЧ
        i += 1
        Items(i).ID = 6805
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋζ
        i += 1
        Items(i).ID = 6806
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋη
        i += 1
        Items(i).ID = 6807
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋθ
        i += 1
        Items(i).ID = 6808
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋι
        i += 1
        Items(i).ID = 6809
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋκ
        i += 1
        Items(i).ID = 6810
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋλ
        i += 1
        Items(i).ID = 6811
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋμ
        i += 1
        Items(i).ID = 6812
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋν
        '範囲:構造物
        sGroup = SqlQueryText.xp
        i += 1
        Items(i).ID = 6851
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋξ
        i += 1
        Items(i).ID = 6863
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋο
        i += 1
        Items(i).ID = 6852
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋФ
        i += 1
        Items(i).ID = 6853
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋε
        i += 1
        Items(i).ID = 6854
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋЧ
        i += 1
        Items(i).ID = 6855
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋζ
        i += 1
        Items(i).ID = 6856
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋη
        i += 1
        Items(i).ID = 6857
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋθ
        i += 1
        Items(i).ID = 6858
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋι
        i += 1
        Items(i).ID = 6859
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋκ
        i += 1
        Items(i).ID = 6860
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋλ
        i += 1
        Items(i).ID = 6861
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋμ
        i += 1
        Items(i).ID = 6862
        Items(i).GroupName = sGroup
        Items(i).Name = SqlQueryText.ϋν

        ' After the last row i is 238, equal to ItemsNumber, so this keeps the bounds at 0 to 238
        ' and leaves the data unchanged. ReDim Preserve only keeps rows up to the new upper bound,
        ' so the table contents depend on i matching ItemsNumber.
        ReDim Preserve Items(i)

    End Sub

    ''' <summary>
    ''' Linear search by ID that returns the group label of the first row, in slot order, whose ID
    ''' equals the argument. It returns "" when nothing matches, for example for 1003 or any
    ''' negative value. For GetGroupName(1002), slot 1 (ID 1) and slot 2 (ID 1001) fail and slot 3
    ''' matches, giving the ϋρ label.
    ''' </summary>
    Public Shared Function GetGroupName(ID As Integer) As String
        ' Assigning to the function name sets the return value; it stays "" if the loop finds no
        ' match.
        GetGroupName = ""
        ' Starting at 1 skips slot 0, whose default ID is 0. Without this, GetGroupName(0) would
        ' return that slot's Nothing instead of "".
        For i As Integer = 1 To ItemsNumber
            If Items(i).ID = ID Then
                GetGroupName = Items(i).GroupName
                ' Stops at the first match. Every ID in the table occurs once, so the result does
                ' not depend on row order, but any duplicate ID would be hidden behind the earlier
                ' slot.
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same scan as GetGroupName, returning the row's Name instead. GetName(1) returns slot 1's
    ''' Name, the same ϋπ text as its group. GetName(2108) compares all 238 rows and returns "".
    ''' </summary>
    Public Shared Function GetName(ID As Integer) As String
        GetName = ""
        ' Relies on Items having at least ItemsNumber + 1 slots, which holds while Initialize
        ' writes exactly 238 rows.
        For i As Integer = 1 To ItemsNumber
            If Items(i).ID = ID Then
                GetName = Items(i).Name
                ' First match wins, as in GetGroupName.
                Exit For
            End If
        Next
    End Function

End Class
