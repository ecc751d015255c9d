Imports GarroLor.Queries

''' <summary>
''' Looks up CAD output layers by numeric code. The three tables (name, reverse lookup, text) are
''' kept in step by hand. A code added to one must be added to the others, or it comes back as an
''' empty string or 0.
''' </summary>
Public Module CadOutputLayer
    ''' <summary>
    ''' Returns the internal layer name for a code, or an empty string when the code has no case.
    ''' Most codes map to the LayerName constant with the same number, but the 3001/3701/3101/3201
    ''' cases below do not.
    ''' </summary>
    Public Function GetCadoutLayerItemName(ByVal LineID As Integer) As String
        ' The result starts as an empty string and only a matching case overwrites it, so an
        ' unknown code returns an empty string, not Nothing, whether or not Case Else reaches
        ' Stop.
        Dim sName As String = ""
        ' The cases are grouped by family rather than sorted, and no code value appears twice, so
        ' their order changes no result. A new code can go anywhere in this list, but it also
        ' needs a case in GetCadoutLayerID and in GetCadoutLayerItemText.
        Select Case LineID
            ' For most cases, code N reads the constant LayerNameN. So 1004 returns LayerName1004,
            ' and GetCadoutLayerID turns that name back into 1004, as long as no other constant
            ' holds the same text.
            Case 1004
                sName = SqlQueryText.LayerName1004
            Case 1005
                sName = SqlQueryText.LayerName1005
            ' 1004, 1005, 1301, 1302 and 1401 to 1403 have names and texts of their own.
            ' ListLayerConvert has no case for them, so they keep the same code after conversion.
            Case 1301
                sName = SqlQueryText.LayerName1301
            Case 1302
                sName = SqlQueryText.LayerName1302
            Case 1401
                sName = SqlQueryText.LayerName1401
            Case 1402
                sName = SqlQueryText.LayerName1402
            Case 1403
                sName = SqlQueryText.LayerName1403
            ' 901 and 951 are the only codes below 1000. ListLayerConvert sends them to 6107 and
            ' 6108, and both of those output codes have their own name cases further down.
            Case 901
                sName = SqlQueryText.LayerName901
            Case 951
                sName = SqlQueryText.LayerName951
            ' 2001 and 2002 head a pattern that repeats in the 21xx to 28xx ranges. Each range has
            ' an x01 and an x02 code, and the text lookup gives every x01 code, from 2101 to 2801,
            ' the LayerText2001 text.
            Case 2001
                sName = SqlQueryText.LayerName2001
            Case 2002
                sName = SqlQueryText.LayerName2002
            Case 2011
                sName = SqlQueryText.LayerName2011
            Case 2012
                sName = SqlQueryText.LayerName2012
            Case 2013
                sName = SqlQueryText.LayerName2013
            ' 2052 is one of the five codes whose converted output depends on Kind. The name
            ' returned here is always LayerName2052, so the kind only affects the name if
            ' ListLayerConvert runs before this lookup.
            Case 2052
                sName = SqlQueryText.LayerName2052
            Case 2055
                sName = SqlQueryText.LayerName2055
            Case 2056
                sName = SqlQueryText.LayerName2056
            Case 2061
                sName = SqlQueryText.LayerName2061
            Case 2062
                sName = SqlQueryText.LayerName2062
            ' 2101 to 2113 have names of their own. Their texts reuse the 2001, 2002, 2061 and
            ' 2062 texts, except for 2112 and 2113. ListLayerConvert moves 2102 and 2110 to 2113
            ' into the 63xx range and leaves 2101 unchanged.
            Case 2101
                sName = SqlQueryText.LayerName2101
            Case 2102
                sName = SqlQueryText.LayerName2102
            Case 2110
                sName = SqlQueryText.LayerName2110
            Case 2111
                sName = SqlQueryText.LayerName2111
            Case 2112
                sName = SqlQueryText.LayerName2112
            Case 2113
                sName = SqlQueryText.LayerName2113
            ' 2301 to 3006 here and 2801 to 3706 below are parallel groups. Each member has a
            ' partner with the same text; for example, 2310 and 2810 both show LayerText2061.
            ' Apart from 2301/2801 and 3002/3702, each pair converts to one output, such as 2310
            ' and 2810 both becoming 6302.
            Case 2301
                sName = SqlQueryText.LayerName2301
            Case 2302
                sName = SqlQueryText.LayerName2302
            ' 3002 and 3006 are listed with the 23xx codes and act as group members in
            ' ListLayerConvert. 3006 becomes 6306 like its partner 3706, while 3002 depends on
            ' Kind.
            Case 3002
                sName = SqlQueryText.LayerName3002
            Case 2310
                sName = SqlQueryText.LayerName2310
            Case 2311
                sName = SqlQueryText.LayerName2311
            Case 2312
                sName = SqlQueryText.LayerName2312
            Case 2313
                sName = SqlQueryText.LayerName2313
            Case 2314
                sName = SqlQueryText.LayerName2314
            Case 3006
                sName = SqlQueryText.LayerName3006
            Case 2801
                sName = SqlQueryText.LayerName2801
            Case 2802
                sName = SqlQueryText.LayerName2802
            ' 3702 is the 28xx partner of 3002, but it converts to 6305 for every kind. So under
            ' DrawingKind4, 3002 gives 6801 while 3702 still gives 6305.
            Case 3702
                sName = SqlQueryText.LayerName3702
            Case 2810
                sName = SqlQueryText.LayerName2810
            Case 2811
                sName = SqlQueryText.LayerName2811
            Case 2812
                sName = SqlQueryText.LayerName2812
            Case 2813
                sName = SqlQueryText.LayerName2813
            Case 2814
                sName = SqlQueryText.LayerName2814
            Case 3706
                sName = SqlQueryText.LayerName3706
            ' 2401 to 2415 and 2501 to 2515 form a second pair of parallel groups, with 3102 and
            ' 3202 as their odd members. Partners share texts. Each pair except 2401/2501 and
            ' 3102/3202 converts to one 64xx code; for example, 2413 and 2513 both become 6405.
            Case 2401
                sName = SqlQueryText.LayerName2401
            Case 2402
                sName = SqlQueryText.LayerName2402
            ' 3102 and 3202 both show LayerText3002. However, ListLayerConvert turns 3102 into
            ' 6408 only under DrawingKind5, while 3202 becomes 6408 for any kind.
            Case 3102
                sName = SqlQueryText.LayerName3102
            Case 2410
                sName = SqlQueryText.LayerName2410
            Case 2411
                sName = SqlQueryText.LayerName2411
            Case 2412
                sName = SqlQueryText.LayerName2412
            Case 2413
                sName = SqlQueryText.LayerName2413
            Case 2414
                sName = SqlQueryText.LayerName2414
            Case 2415
                sName = SqlQueryText.LayerName2415
            Case 2501
                sName = SqlQueryText.LayerName2501
            Case 2502
                sName = SqlQueryText.LayerName2502
            Case 3202
                sName = SqlQueryText.LayerName3202
            Case 2510
                sName = SqlQueryText.LayerName2510
            Case 2511
                sName = SqlQueryText.LayerName2511
            Case 2512
                sName = SqlQueryText.LayerName2512
            Case 2513
                sName = SqlQueryText.LayerName2513
            Case 2514
                sName = SqlQueryText.LayerName2514
            Case 2515
                sName = SqlQueryText.LayerName2515
            ' 3301 and 3302 show the LayerText2001 and LayerText2002 texts. Only 3302 converts, to
            ' 6701, which keeps the 2002 text. 3301 passes through an empty case.
            Case 3301
                sName = SqlQueryText.LayerName3301
            Case 3302
                sName = SqlQueryText.LayerName3302
            ' The 26xx codes break the pattern of the other families. 2610 and 2611 have texts of
            ' their own, and 2612 shows LayerText2113. In ListLayerConvert, 2611 and 2612 share
            ' output 6502, while 2610 goes to 6503.
            Case 2601
                sName = SqlQueryText.LayerName2601
            Case 2602
                sName = SqlQueryText.LayerName2602
            Case 2610
                sName = SqlQueryText.LayerName2610
            Case 2611
                sName = SqlQueryText.LayerName2611
            Case 2612
                sName = SqlQueryText.LayerName2612
            ' 2701 and 2702 follow the x01/x02 pattern. Only 2702 converts, to 6409, and that code
            ' shows its own LayerText6409 instead of the LayerText2002 text that 2702 has.
            Case 2701
                sName = SqlQueryText.LayerName2701
            Case 2702
                sName = SqlQueryText.LayerName2702
            ' None of the three tables has a case for 3402, so 3402 gives an empty name and text.
            ' 3401 and 3403 convert to 6307 and 6308.
            Case 3401
                sName = SqlQueryText.LayerName3401
            Case 3403
                sName = SqlQueryText.LayerName3403
            ' 3510 is listed beside 3501 and 3551, but it shows LayerText2001 and never converts,
            ' whatever the kind.
            Case 3510
                sName = SqlQueryText.LayerName3510
            Case 3501
                sName = SqlQueryText.LayerName3501
            Case 3551
                sName = SqlQueryText.LayerName3551
            ' 2201 and 2202 are listed after the 35xx codes, but they follow the x01/x02 pattern:
            ' their texts are 2001 and 2002. 2202 converts to 6309, and 2201 stays unchanged.
            Case 2201
                sName = SqlQueryText.LayerName2201
            Case 2202
                sName = SqlQueryText.LayerName2202
            ' These four codes reuse the name of another code, so their names do not map back to
            ' them. For example, 3001 gives LayerName2301, and GetCadoutLayerID turns that name
            ' into 2301, never 3001. The same holds for 3701 to 2801, 3101 to 2401 and 3201 to
            ' 2501.
            Case 3001
                sName = SqlQueryText.LayerName2301
            Case 3701
                sName = SqlQueryText.LayerName2801
            Case 3101
                sName = SqlQueryText.LayerName2401
            Case 3201
                sName = SqlQueryText.LayerName2501

            Case 1001
                ' The name depends on DevelopmentFlag.FuseJikuDrawing, which is read on every
                ' call. GetCadoutLayerID accepts both names, so either one maps back to 1001.
                If DevelopmentFlag.FuseJikuDrawing Then
                    ' The text lookup picks the fused text under the same condition. A caller that
                    ' fetches the name and the text in two separate calls can therefore get a
                    ' mismatched pair if the flag's value differs between the calls.
                    sName = SqlQueryText.LayerName1001Fused
                Else
                    sName = SqlQueryText.LayerName1001
                End If

            ' 1002 has a fixed name and text and no conversion case. 1001, by contrast, moves to
            ' 6206.
            Case 1002
                sName = SqlQueryText.LayerName1002
            Case 2652
                sName = SqlQueryText.LayerName2652
            Case 2651
                sName = SqlQueryText.LayerName2651
            ' The xx05 codes, 2005 to 2705, each have a name of their own. All of them show
            ' LayerText2005, and none has a case in ListLayerConvert, so conversion returns them
            ' unchanged.
            Case 2005
                sName = SqlQueryText.LayerName2005
            Case 2105
                sName = SqlQueryText.LayerName2105
            Case 2205
                sName = SqlQueryText.LayerName2205
            Case 2305
                sName = SqlQueryText.LayerName2305
            Case 2405
                sName = SqlQueryText.LayerName2405
            Case 2505
                sName = SqlQueryText.LayerName2505
            Case 2605
                sName = SqlQueryText.LayerName2605
            Case 2705
                sName = SqlQueryText.LayerName2705
            ' 3601 and 3603 have names and texts but no conversion case. No table has a 3602 case.
            Case 3601
                sName = SqlQueryText.LayerName3601
            Case 3603
                sName = SqlQueryText.LayerName3603
            ' ListLayerConvert returns 5001 to 5008 unchanged. 5007 and 5008 still get a non-empty
            ' name here even though their text lookup comes back empty.
            Case 5001
                sName = SqlQueryText.LayerName5001
            Case 5002
                sName = SqlQueryText.LayerName5002
            Case 5003
                sName = SqlQueryText.LayerName5003
            Case 5004
                sName = SqlQueryText.LayerName5004
            Case 5005
                sName = SqlQueryText.LayerName5005
            Case 5006
                sName = SqlQueryText.LayerName5006
            Case 5007
                sName = SqlQueryText.LayerName5007
            Case 5008
                sName = SqlQueryText.LayerName5008
            ' From 6107 on, the codes are conversion outputs. ListLayerConvert produces every
            ' 62xx, 63xx, 64xx and 66xx code listed here, but never 6504, 6505, 6803, 6805 to
            ' 6813, 6853 or 6855 to 6863.
            Case 6107
                sName = SqlQueryText.LayerName6107
            Case 6108
                sName = SqlQueryText.LayerName6108
            Case 6201
                sName = SqlQueryText.LayerName6201
            Case 6202
                sName = SqlQueryText.LayerName6202
            Case 6203
                sName = SqlQueryText.LayerName6203
            Case 6204
                sName = SqlQueryText.LayerName6204
            Case 6205
                sName = SqlQueryText.LayerName6205
            Case 6206
                sName = SqlQueryText.LayerName6206
            ' Several list codes share one output name here. 6301 collects 2102, 2302 and 2802,
            ' and 6302 collects 2110, 2310 and 2810.
            Case 6301
                sName = SqlQueryText.LayerName6301
            Case 6302
                sName = SqlQueryText.LayerName6302
            Case 6310
                sName = SqlQueryText.LayerName6310
            Case 6303
                sName = SqlQueryText.LayerName6303
            Case 6304
                sName = SqlQueryText.LayerName6304
            Case 6311
                sName = SqlQueryText.LayerName6311
            Case 6305
                sName = SqlQueryText.LayerName6305
            Case 6306
                sName = SqlQueryText.LayerName6306
            Case 6307
                sName = SqlQueryText.LayerName6307
            Case 6308
                sName = SqlQueryText.LayerName6308
            Case 6309
                sName = SqlQueryText.LayerName6309
            ' 6401 to 6407 each collect a 24xx code and its 25xx partner. 6408 collects 3102
            ' (under DrawingKind5) and 3202, and 6409 comes only from 2702.
            Case 6401
                sName = SqlQueryText.LayerName6401
            Case 6402
                sName = SqlQueryText.LayerName6402
            Case 6403
                sName = SqlQueryText.LayerName6403
            Case 6404
                sName = SqlQueryText.LayerName6404
            Case 6405
                sName = SqlQueryText.LayerName6405
            Case 6406
                sName = SqlQueryText.LayerName6406
            Case 6407
                sName = SqlQueryText.LayerName6407
            Case 6408
                sName = SqlQueryText.LayerName6408
            Case 6409
                sName = SqlQueryText.LayerName6409
            ' 6501 comes from 2602, 6502 from 2611 and 2612, and 6503 from 2610.
            Case 6501
                sName = SqlQueryText.LayerName6501
            Case 6502
                sName = SqlQueryText.LayerName6502
            Case 6503
                sName = SqlQueryText.LayerName6503
            Case 6504
                sName = SqlQueryText.LayerName6504
            Case 6505
                sName = SqlQueryText.LayerName6505
            ' 6601 comes from 2052 only under DrawingKind2. 6602 to 6605 come from 2061, 2062,
            ' 2055 and 2056 for every kind.
            Case 6601
                sName = SqlQueryText.LayerName6601
            Case 6604
                sName = SqlQueryText.LayerName6604
            Case 6605
                sName = SqlQueryText.LayerName6605
            Case 6602
                sName = SqlQueryText.LayerName6602
            Case 6603
                sName = SqlQueryText.LayerName6603
            Case 6701
                sName = SqlQueryText.LayerName6701
            ' 6801, 6802 and 6804 come from 3002, 3501 and 3551 under DrawingKind4. Their
            ' counterparts 6851, 6852 and 6854 come from 3102, 3501 and 3551 under DrawingKind6.
            Case 6801
                sName = SqlQueryText.LayerName6801
            Case 6813
                sName = SqlQueryText.LayerName6813
            Case 6802
                sName = SqlQueryText.LayerName6802
            Case 6803
                sName = SqlQueryText.LayerName6803
            Case 6804
                sName = SqlQueryText.LayerName6804
            Case 6805
                sName = SqlQueryText.LayerName6805
            Case 6806
                sName = SqlQueryText.LayerName6806
            Case 6807
                sName = SqlQueryText.LayerName6807
            Case 6808
                sName = SqlQueryText.LayerName6808
            Case 6809
                sName = SqlQueryText.LayerName6809
            Case 6810
                sName = SqlQueryText.LayerName6810
            Case 6811
                sName = SqlQueryText.LayerName6811
            Case 6812
                sName = SqlQueryText.LayerName6812
            Case 6851
                sName = SqlQueryText.LayerName6851
            Case 6863
                sName = SqlQueryText.LayerName6863
            Case 6852
                sName = SqlQueryText.LayerName6852
            Case 6853
                sName = SqlQueryText.LayerName6853
            Case 6854
                sName = SqlQueryText.LayerName6854
            Case 6855
                sName = SqlQueryText.LayerName6855
            Case 6856
                sName = SqlQueryText.LayerName6856
            Case 6857
                sName = SqlQueryText.LayerName6857
            Case 6858
                sName = SqlQueryText.LayerName6858
            Case 6859
                sName = SqlQueryText.LayerName6859
            Case 6860
                sName = SqlQueryText.LayerName6860
            Case 6861
                sName = SqlQueryText.LayerName6861
            Case 6862
                sName = SqlQueryText.LayerName6862
            ' An unknown code hits Stop only while SourceFlag is true. Otherwise it falls through
            ' silently, and the caller gets an empty string.
            Case Else
                ' Stop breaks into an attached debugger with LineID in scope. SourceFlag is read
                ' again on each unknown code, and clearing it only removes the pause; the result
                ' is still an empty string.
                If SourceFlag Then
                    Stop
                End If
        End Select
        Return sName
    End Function

    ''' <summary>
    ''' Reverse of GetCadoutLayerItemName: it turns a layer name back into its code, or 0 when no
    ''' constant matches. Codes 3001, 3701, 3101 and 3201 are never returned, because their names
    ''' belong to 2301, 2801, 2401 and 2501.
    ''' </summary>
    Public Function GetCadoutLayerID(ByVal ItemName As String) As Integer
        ' 0 is the not-found result. If 0 is passed to ListLayerConvert, it matches no case and
        ' comes back as 0, so a failed name lookup never turns into a real layer code.
        Dim nID As Integer = 0

        ' The cases compare the name against each LayerName constant in order, and the first match
        ' wins. If two constants ever held the same text, the later case could not be reached and
        ' its code would never come back.
        Select Case ItemName
            ' Every code that has a name case in GetCadoutLayerItemName has a case here, except
            ' 3001, 3701, 3101 and 3201, whose names are matched by the cases of the codes they
            ' borrow from.
            Case SqlQueryText.LayerName1004
                nID = 1004
            Case SqlQueryText.LayerName1005
                nID = 1005
            Case SqlQueryText.LayerName1301
                nID = 1301
            Case SqlQueryText.LayerName1302
                nID = 1302
            Case SqlQueryText.LayerName1401
                nID = 1401
            Case SqlQueryText.LayerName1402
                nID = 1402
            Case SqlQueryText.LayerName1403
                nID = 1403
            Case SqlQueryText.LayerName901
                nID = 901
            Case SqlQueryText.LayerName951
                nID = 951
            Case SqlQueryText.LayerName2001
                nID = 2001
            Case SqlQueryText.LayerName2002
                nID = 2002
            Case SqlQueryText.LayerName2011
                nID = 2011
            Case SqlQueryText.LayerName2012
                nID = 2012
            Case SqlQueryText.LayerName2013
                nID = 2013
            Case SqlQueryText.LayerName2052
                nID = 2052
            Case SqlQueryText.LayerName2055
                nID = 2055
            Case SqlQueryText.LayerName2056
                nID = 2056
            Case SqlQueryText.LayerName2061
                nID = 2061
            Case SqlQueryText.LayerName2062
                nID = 2062
            Case SqlQueryText.LayerName2101
                nID = 2101
            Case SqlQueryText.LayerName2102
                nID = 2102
            Case SqlQueryText.LayerName2110
                nID = 2110
            Case SqlQueryText.LayerName2111
                nID = 2111
            Case SqlQueryText.LayerName2112
                nID = 2112
            Case SqlQueryText.LayerName2113
                nID = 2113
            ' The name returned for 3001 also lands here. ListLayerConvert then leaves 2301
            ' unchanged, so a round trip through the name ends on a code whose text is
            ' LayerText2001.
            Case SqlQueryText.LayerName2301
                nID = 2301
            Case SqlQueryText.LayerName2302
                nID = 2302
            Case SqlQueryText.LayerName3002
                nID = 3002
            Case SqlQueryText.LayerName2310
                nID = 2310
            Case SqlQueryText.LayerName2311
                nID = 2311
            Case SqlQueryText.LayerName2312
                nID = 2312
            Case SqlQueryText.LayerName2313
                nID = 2313
            Case SqlQueryText.LayerName2314
                nID = 2314
            Case SqlQueryText.LayerName3006
                nID = 3006
            ' The name returned for 3701 resolves to 2801 here. Neither 2801 nor 3701 has a
            ' conversion case, so the round trip loses the 3701 code but not its converted result.
            Case SqlQueryText.LayerName2801
                nID = 2801
            Case SqlQueryText.LayerName2802
                nID = 2802
            Case SqlQueryText.LayerName3702
                nID = 3702
            Case SqlQueryText.LayerName2810
                nID = 2810
            Case SqlQueryText.LayerName2811
                nID = 2811
            Case SqlQueryText.LayerName2812
                nID = 2812
            Case SqlQueryText.LayerName2813
                nID = 2813
            Case SqlQueryText.LayerName2814
                nID = 2814
            Case SqlQueryText.LayerName3706
                nID = 3706
            ' The 3101 name resolves to 2401 here, and the 3201 name resolves to 2501 further
            ' down. ListLayerConvert has no case for any of these four codes, so they all pass
            ' through unchanged.
            Case SqlQueryText.LayerName2401
                nID = 2401
            Case SqlQueryText.LayerName2402
                nID = 2402
            Case SqlQueryText.LayerName3102
                nID = 3102
            Case SqlQueryText.LayerName2410
                nID = 2410
            Case SqlQueryText.LayerName2411
                nID = 2411
            Case SqlQueryText.LayerName2412
                nID = 2412
            Case SqlQueryText.LayerName2413
                nID = 2413
            Case SqlQueryText.LayerName2414
                nID = 2414
            Case SqlQueryText.LayerName2415
                nID = 2415
            Case SqlQueryText.LayerName2501
                nID = 2501
            Case SqlQueryText.LayerName2502
                nID = 2502
            Case SqlQueryText.LayerName3202
                nID = 3202
            Case SqlQueryText.LayerName2510
                nID = 2510
            Case SqlQueryText.LayerName2511
                nID = 2511
            Case SqlQueryText.LayerName2512
                nID = 2512
            Case SqlQueryText.LayerName2513
                nID = 2513
            Case SqlQueryText.LayerName2514
                nID = 2514
            Case SqlQueryText.LayerName2515
                nID = 2515
            Case SqlQueryText.LayerName3301
                nID = 3301
            Case SqlQueryText.LayerName3302
                nID = 3302
            Case SqlQueryText.LayerName2601
                nID = 2601
            Case SqlQueryText.LayerName2602
                nID = 2602
            Case SqlQueryText.LayerName2610
                nID = 2610
            Case SqlQueryText.LayerName2611
                nID = 2611
            Case SqlQueryText.LayerName2612
                nID = 2612
            Case SqlQueryText.LayerName2701
                nID = 2701
            Case SqlQueryText.LayerName2702
                nID = 2702
            Case SqlQueryText.LayerName3401
                nID = 3401
            Case SqlQueryText.LayerName3403
                nID = 3403
            Case SqlQueryText.LayerName3510
                nID = 3510
            Case SqlQueryText.LayerName3501
                nID = 3501
            Case SqlQueryText.LayerName3551
                nID = 3551
            Case SqlQueryText.LayerName2201
                nID = 2201
            Case SqlQueryText.LayerName2202
                nID = 2202
            ' Both variants map to 1001, so a name written under either FuseJikuDrawing setting
            ' still resolves after the flag changes.
            Case SqlQueryText.LayerName1001Fused
                nID = 1001
            ' If LayerName1001Fused and LayerName1001 ever had the same text, this case could not
            ' be reached. The result would still be 1001, so this is the one place where a shared
            ' text does no harm.
            Case SqlQueryText.LayerName1001
                nID = 1001
            Case SqlQueryText.LayerName1002
                nID = 1002
            Case SqlQueryText.LayerName2652
                nID = 2652
            Case SqlQueryText.LayerName2651
                nID = 2651
            Case SqlQueryText.LayerName2005
                nID = 2005
            Case SqlQueryText.LayerName2105
                nID = 2105
            Case SqlQueryText.LayerName2205
                nID = 2205
            Case SqlQueryText.LayerName2305
                nID = 2305
            Case SqlQueryText.LayerName2405
                nID = 2405
            Case SqlQueryText.LayerName2505
                nID = 2505
            Case SqlQueryText.LayerName2605
                nID = 2605
            Case SqlQueryText.LayerName2705
                nID = 2705
            Case SqlQueryText.LayerName3601
                nID = 3601
            Case SqlQueryText.LayerName3603
                nID = 3603
            ' 5007 and 5008 resolve to codes here, but GetCadoutLayerItemText has no text case for
            ' them, so the string overload returns an empty text for their names.
            Case SqlQueryText.LayerName5001
                nID = 5001
            Case SqlQueryText.LayerName5002
                nID = 5002
            Case SqlQueryText.LayerName5003
                nID = 5003
            Case SqlQueryText.LayerName5004
                nID = 5004
            Case SqlQueryText.LayerName5005
                nID = 5005
            Case SqlQueryText.LayerName5006
                nID = 5006
            Case SqlQueryText.LayerName5007
                nID = 5007
            Case SqlQueryText.LayerName5008
                nID = 5008
            ' Output codes resolve to themselves. A name taken after ListLayerConvert therefore
            ' maps back to the output code, not to its source: the 6107 name gives 6107, never
            ' 901.
            Case SqlQueryText.LayerName6107
                nID = 6107
            Case SqlQueryText.LayerName6108
                nID = 6108
            Case SqlQueryText.LayerName6201
                nID = 6201
            Case SqlQueryText.LayerName6202
                nID = 6202
            Case SqlQueryText.LayerName6203
                nID = 6203
            Case SqlQueryText.LayerName6204
                nID = 6204
            Case SqlQueryText.LayerName6205
                nID = 6205
            Case SqlQueryText.LayerName6206
                nID = 6206
            Case SqlQueryText.LayerName6301
                nID = 6301
            Case SqlQueryText.LayerName6302
                nID = 6302
            Case SqlQueryText.LayerName6310
                nID = 6310
            Case SqlQueryText.LayerName6303
                nID = 6303
            Case SqlQueryText.LayerName6304
                nID = 6304
            Case SqlQueryText.LayerName6311
                nID = 6311
            Case SqlQueryText.LayerName6305
                nID = 6305
            Case SqlQueryText.LayerName6306
                nID = 6306
            Case SqlQueryText.LayerName6307
                nID = 6307
            Case SqlQueryText.LayerName6308
                nID = 6308
            Case SqlQueryText.LayerName6309
                nID = 6309
            Case SqlQueryText.LayerName6401
                nID = 6401
            Case SqlQueryText.LayerName6402
                nID = 6402
            Case SqlQueryText.LayerName6403
                nID = 6403
            Case SqlQueryText.LayerName6404
                nID = 6404
            Case SqlQueryText.LayerName6405
                nID = 6405
            Case SqlQueryText.LayerName6406
                nID = 6406
            Case SqlQueryText.LayerName6407
                nID = 6407
            Case SqlQueryText.LayerName6408
                nID = 6408
            Case SqlQueryText.LayerName6409
                nID = 6409
            Case SqlQueryText.LayerName6501
                nID = 6501
            Case SqlQueryText.LayerName6502
                nID = 6502
            Case SqlQueryText.LayerName6503
                nID = 6503
            Case SqlQueryText.LayerName6504
                nID = 6504
            Case SqlQueryText.LayerName6505
                nID = 6505
            Case SqlQueryText.LayerName6601
                nID = 6601
            Case SqlQueryText.LayerName6604
                nID = 6604
            Case SqlQueryText.LayerName6605
                nID = 6605
            Case SqlQueryText.LayerName6602
                nID = 6602
            Case SqlQueryText.LayerName6603
                nID = 6603
            Case SqlQueryText.LayerName6701
                nID = 6701
            Case SqlQueryText.LayerName6801
                nID = 6801
            Case SqlQueryText.LayerName6813
                nID = 6813
            Case SqlQueryText.LayerName6802
                nID = 6802
            Case SqlQueryText.LayerName6803
                nID = 6803
            Case SqlQueryText.LayerName6804
                nID = 6804
            Case SqlQueryText.LayerName6805
                nID = 6805
            Case SqlQueryText.LayerName6806
                nID = 6806
            Case SqlQueryText.LayerName6807
                nID = 6807
            Case SqlQueryText.LayerName6808
                nID = 6808
            Case SqlQueryText.LayerName6809
                nID = 6809
            Case SqlQueryText.LayerName6810
                nID = 6810
            Case SqlQueryText.LayerName6811
                nID = 6811
            Case SqlQueryText.LayerName6812
                nID = 6812
            Case SqlQueryText.LayerName6851
                nID = 6851
            Case SqlQueryText.LayerName6863
                nID = 6863
            Case SqlQueryText.LayerName6852
                nID = 6852
            Case SqlQueryText.LayerName6853
                nID = 6853
            Case SqlQueryText.LayerName6854
                nID = 6854
            Case SqlQueryText.LayerName6855
                nID = 6855
            Case SqlQueryText.LayerName6856
                nID = 6856
            Case SqlQueryText.LayerName6857
                nID = 6857
            Case SqlQueryText.LayerName6858
                nID = 6858
            Case SqlQueryText.LayerName6859
                nID = 6859
            Case SqlQueryText.LayerName6860
                nID = 6860
            Case SqlQueryText.LayerName6861
                nID = 6861
            Case SqlQueryText.LayerName6862
                nID = 6862
            ' An unmatched name stops only while SourceFlag is true. 0 has no case in any of the
            ' tables here, so passing it on yields an empty name or empty text.
            Case Else
                ' This is the same SourceFlag that gates Stop in GetCadoutLayerItemName, so one
                ' setting controls the pause in both lookups.
                If SourceFlag Then
                    Stop
                End If
        End Select

        Return nID
    End Function

    ''' <summary>
    ''' Returns the display text for a code. Many codes share one text, so text cannot be turned
    ''' back into a code. With no Case Else, unknown codes get an empty string and never hit Stop.
    ''' This includes 3001, 3701, 3101, 3201, 5007 and 5008, which have names but no text case.
    ''' </summary>
    Public Function GetCadoutLayerItemText(ByVal LineID As Integer) As String
        ' With no Case Else, any code outside the list returns this empty value, and that includes
        ' the 0 from a failed name lookup.
        Dim sText As String = ""
        Select Case LineID
            Case 1001
                ' Follows the same flag as the name lookup, so name and text for 1001 change
                ' together.
                If DevelopmentFlag.FuseJikuDrawing Then
                    sText = SqlQueryText.LayerText1001Fused
                Else
                    sText = SqlQueryText.LayerText1001
                End If

            Case 1002
                sText = SqlQueryText.LayerText1002
            Case 1004
                sText = SqlQueryText.LayerText1004
            Case 1005
                sText = SqlQueryText.LayerText1005
            Case 1301
                sText = SqlQueryText.LayerText1301
            Case 1302
                sText = SqlQueryText.LayerText1302
            Case 1401
                sText = SqlQueryText.LayerText1401
            Case 1402
                sText = SqlQueryText.LayerText1402
            Case 1403
                sText = SqlQueryText.LayerText1403
            ' 901 and 951 keep their own texts, and their outputs 6107 and 6108 reuse them, so
            ' conversion does not change these two texts.
            Case 901
                sText = SqlQueryText.LayerText901
            Case 951
                sText = SqlQueryText.LayerText951
            ' Eleven codes share LayerText2001: 2001, 2101, 2201, 2301, 2401, 2501, 2601, 2701,
            ' 2801, 3301 and 3510. None of them changes in ListLayerConvert, so this text survives
            ' conversion.
            Case 2001
                sText = SqlQueryText.LayerText2001
            ' LayerText2002 is shown by 2002, 2052, 2102, 2202, 2602, 2702 and 3302, and by the
            ' outputs 6201, 6501, 6601 and 6701. 2002, 2602 and 3302 keep it after conversion.
            ' 2102, 2202 and 2702 lose it, because they become 6301, 6309 and 6409.
            Case 2002
                sText = SqlQueryText.LayerText2002
            ' All eight xx05 codes, 2005 through 2705, show LayerText2005. No output code uses it.
            Case 2005
                sText = SqlQueryText.LayerText2005
            Case 2011
                sText = SqlQueryText.LayerText2011
            Case 2012
                sText = SqlQueryText.LayerText2012
            Case 2013
                sText = SqlQueryText.LayerText2013
            ' 2052 shows the same text as 2002. The variants 2101/2102, 2201/2202, 2301 and the
            ' others below also reuse the 2001, 2002, 2005, 2061 and 2062 texts.
            Case 2052
                sText = SqlQueryText.LayerText2002
            ' 2055 and 2056 convert to 6604 and 6605, which reuse these texts, so the shown text
            ' stays the same before and after conversion.
            Case 2055
                sText = SqlQueryText.LayerText2055
            Case 2056
                sText = SqlQueryText.LayerText2056
            ' 2110, 2310, 2810, 2410 and 2510 also show LayerText2061. Each of them converts to
            ' 6302 or 6402, and both of those show LayerText6302. Codes that show LayerText2062
            ' keep it, because 6303 and 6603 reuse it.
            Case 2061
                sText = SqlQueryText.LayerText2061
            Case 2062
                sText = SqlQueryText.LayerText2062
            Case 2101
                sText = SqlQueryText.LayerText2001
            Case 2102
                sText = SqlQueryText.LayerText2002
            Case 2105
                sText = SqlQueryText.LayerText2005
            Case 2110
                sText = SqlQueryText.LayerText2061
            Case 2111
                sText = SqlQueryText.LayerText2062
            ' LayerText2112 is shared by 2112, 2313, 2813 and output 6304. LayerText2113 is shared
            ' by 2113, 2314, 2814, 2415, 2515, 2612 and outputs 6311 and 6407.
            Case 2112
                sText = SqlQueryText.LayerText2112
            Case 2113
                sText = SqlQueryText.LayerText2113
            Case 2201
                sText = SqlQueryText.LayerText2001
            Case 2202
                sText = SqlQueryText.LayerText2002
            Case 2205
                sText = SqlQueryText.LayerText2005
            Case 2301
                sText = SqlQueryText.LayerText2001
            ' 2302, 2802, 2402 and 2502 show LayerText2302, but their outputs do not reuse it. The
            ' first two become 6301 and the last two become 6401, and each of those has its own
            ' text.
            Case 2302
                sText = SqlQueryText.LayerText2302
            ' 3002, 3702, 3102 and 3202 show LayerText3002. Their outputs 6305, 6801, 6408 and
            ' 6851 all have texts of their own, so the text changes unless 3002 or 3102 is given a
            ' Kind that matches neither check.
            Case 3002
                sText = SqlQueryText.LayerText3002
            Case 2305
                sText = SqlQueryText.LayerText2005
            Case 2310
                sText = SqlQueryText.LayerText2061
            ' 2311, 2811 and their shared output 6310 all show LayerText2311, so that pair keeps
            ' its text through conversion.
            Case 2311
                sText = SqlQueryText.LayerText2311
            Case 2312
                sText = SqlQueryText.LayerText2062
            Case 2313
                sText = SqlQueryText.LayerText2112
            Case 2314
                sText = SqlQueryText.LayerText2113
            Case 3006
                sText = SqlQueryText.LayerText3006
            ' 2801 to 3706 mirror 2301 to 3006 exactly, constant for constant. For example, 2812
            ' and 2312 both show LayerText2062.
            Case 2801
                sText = SqlQueryText.LayerText2001
            Case 2802
                sText = SqlQueryText.LayerText2302
            Case 3702
                sText = SqlQueryText.LayerText3002
            Case 2810
                sText = SqlQueryText.LayerText2061
            Case 2811
                sText = SqlQueryText.LayerText2311
            Case 2812
                sText = SqlQueryText.LayerText2062
            Case 2813
                sText = SqlQueryText.LayerText2112
            Case 2814
                sText = SqlQueryText.LayerText2113
            Case 3706
                sText = SqlQueryText.LayerText3006
            Case 2401
                sText = SqlQueryText.LayerText2001
            Case 2402
                sText = SqlQueryText.LayerText2302
            Case 3102
                sText = SqlQueryText.LayerText3002
            Case 2405
                sText = SqlQueryText.LayerText2005
            Case 2410
                sText = SqlQueryText.LayerText2061
            ' 2511 to 2514 and outputs 6403 to 6406 share the texts of 2411 to 2414, so all eight
            ' list codes keep their text through conversion.
            Case 2411
                sText = SqlQueryText.LayerText2411
            Case 2412
                sText = SqlQueryText.LayerText2412
            Case 2413
                sText = SqlQueryText.LayerText2413
            Case 2414
                sText = SqlQueryText.LayerText2414
            Case 2415
                sText = SqlQueryText.LayerText2113
            Case 2501
                sText = SqlQueryText.LayerText2001
            Case 2502
                sText = SqlQueryText.LayerText2302
            Case 3202
                sText = SqlQueryText.LayerText3002
            Case 2505
                sText = SqlQueryText.LayerText2005
            Case 2510
                sText = SqlQueryText.LayerText2061
            Case 2511
                sText = SqlQueryText.LayerText2411
            Case 2512
                sText = SqlQueryText.LayerText2412
            Case 2513
                sText = SqlQueryText.LayerText2413
            Case 2514
                sText = SqlQueryText.LayerText2414
            Case 2515
                sText = SqlQueryText.LayerText2113
            ' 3301 and 3302 reuse the 2001 and 2002 texts, following the x01/x02 pattern of the
            ' 2xxx families.
            Case 3301
                sText = SqlQueryText.LayerText2001
            Case 3302
                sText = SqlQueryText.LayerText2002
            Case 2601
                sText = SqlQueryText.LayerText2001
            Case 2602
                sText = SqlQueryText.LayerText2002
            Case 2605
                sText = SqlQueryText.LayerText2005
            ' 2610 and 2611 have texts of their own, while 2612 reuses LayerText2113.
            Case 2610
                sText = SqlQueryText.LayerText2610
            Case 2611
                sText = SqlQueryText.LayerText2611
            Case 2612
                sText = SqlQueryText.LayerText2113
            ' 2651 and 2652 have texts of their own and no conversion case.
            Case 2651
                sText = SqlQueryText.LayerText2651
            Case 2652
                sText = SqlQueryText.LayerText2652
            Case 2701
                sText = SqlQueryText.LayerText2001
            Case 2702
                sText = SqlQueryText.LayerText2002
            Case 2705
                sText = SqlQueryText.LayerText2005
            ' 3401 and 3403 have texts of their own. Their outputs 6307 and 6308 use different
            ' constants, so conversion changes the shown text.
            Case 3401
                sText = SqlQueryText.LayerText3401
            Case 3403
                sText = SqlQueryText.LayerText3403
            Case 3510
                sText = SqlQueryText.LayerText2001
            Case 3501
                sText = SqlQueryText.LayerText3501
            Case 3551
                sText = SqlQueryText.LayerText3551
            Case 3603
                sText = SqlQueryText.LayerText3603
            Case 3601
                sText = SqlQueryText.LayerText3601
            ' 5001 to 5006 each have their own text and pass through conversion unchanged.
            Case 5001
                sText = SqlQueryText.LayerText5001
            Case 5002
                sText = SqlQueryText.LayerText5002
            Case 5003
                sText = SqlQueryText.LayerText5003
            Case 5004
                sText = SqlQueryText.LayerText5004
            Case 5005
                sText = SqlQueryText.LayerText5005
            Case 5006
                sText = SqlQueryText.LayerText5006
            ' Most output codes reuse the text of the list code that ListLayerConvert maps onto
            ' them. This keeps the shown text unchanged by the conversion. For example, 901
            ' converts to 6107, and both show LayerText901. 2002 converts to 6201, and both show
            ' LayerText2002.
            Case 6107
                sText = SqlQueryText.LayerText901
            Case 6108
                sText = SqlQueryText.LayerText951
            Case 6201
                sText = SqlQueryText.LayerText2002
            Case 6202
                sText = SqlQueryText.LayerText2011
            Case 6203
                sText = SqlQueryText.LayerText2012
            Case 6204
                sText = SqlQueryText.LayerText2013
            Case 6205
                sText = SqlQueryText.LayerText6205
            ' 6206 always shows LayerText1001 and ignores FuseJikuDrawing. So 1001 converted to
            ' 6206 loses the fused text that 1001 itself would show while the flag is set.
            Case 6206
                sText = SqlQueryText.LayerText1001
            ' 6301 has its own text. So 2102, 2302 and 2802, which showed two different texts
            ' before conversion, all show the same one after it.
            Case 6301
                sText = SqlQueryText.LayerText6301
            Case 6302
                sText = SqlQueryText.LayerText6302
            Case 6310
                sText = SqlQueryText.LayerText2311
            Case 6303
                sText = SqlQueryText.LayerText2062
            Case 6304
                sText = SqlQueryText.LayerText2112
            Case 6311
                sText = SqlQueryText.LayerText2113
            ' 6305 collects 3702 for every kind and 3002 under DrawingKind3. 6306 collects 3006
            ' and 3706. Both show their own texts instead of LayerText3002 or LayerText3006.
            Case 6305
                sText = SqlQueryText.LayerText6305
            Case 6306
                sText = SqlQueryText.LayerText6306
            Case 6307
                sText = SqlQueryText.LayerText6307
            Case 6308
                sText = SqlQueryText.LayerText6308
            Case 6309
                sText = SqlQueryText.LayerText6309
            ' 6401 has its own text, so 2402 and 2502 change from LayerText2302 when they convert.
            Case 6401
                sText = SqlQueryText.LayerText6401
            ' 6402 shows the same text as 6302, so 2110, 2310, 2810, 2410 and 2510 all end up
            ' showing LayerText6302 after conversion.
            Case 6402
                sText = SqlQueryText.LayerText6302
            Case 6403
                sText = SqlQueryText.LayerText2411
            Case 6404
                sText = SqlQueryText.LayerText2412
            Case 6405
                sText = SqlQueryText.LayerText2413
            Case 6406
                sText = SqlQueryText.LayerText2414
            Case 6407
                sText = SqlQueryText.LayerText2113
            ' 6408 and 6409 have texts of their own. 6408 collects 3102 and 3202, and 6409
            ' collects 2702.
            Case 6408
                sText = SqlQueryText.LayerText6408
            Case 6409
                sText = SqlQueryText.LayerText6409
            Case 6501
                sText = SqlQueryText.LayerText2002
            ' The numbers run crosswise: 6502 shows LayerText2611 and 6503 shows LayerText2610,
            ' because 2611 converts to 6502 and 2610 converts to 6503. Each source keeps its text,
            ' except 2612.
            Case 6502
                sText = SqlQueryText.LayerText2611
            Case 6503
                sText = SqlQueryText.LayerText2610
            ' 6504 and 6505 have texts of their own, and no case in ListLayerConvert produces
            ' them.
            Case 6504
                sText = SqlQueryText.LayerText6504
            Case 6505
                sText = SqlQueryText.LayerText6505
            ' Each 66xx output reuses its source's text: 6601 from 2052, 6602 from 2061, 6603 from
            ' 2062, 6604 from 2055 and 6605 from 2056.
            Case 6601
                sText = SqlQueryText.LayerText2002
            Case 6604
                sText = SqlQueryText.LayerText2055
            Case 6605
                sText = SqlQueryText.LayerText2056
            Case 6602
                sText = SqlQueryText.LayerText2061
            Case 6603
                sText = SqlQueryText.LayerText2062
            Case 6701
                sText = SqlQueryText.LayerText2002
            ' 6801 to 6813, 6851 and 6863 have texts of their own. 6852 to 6862 below borrow from
            ' the 68xx codes.
            Case 6801
                sText = SqlQueryText.LayerText6801
            Case 6813
                sText = SqlQueryText.LayerText6813
            Case 6802
                sText = SqlQueryText.LayerText6802
            Case 6804
                sText = SqlQueryText.LayerText6804
            Case 6803
                sText = SqlQueryText.LayerText6803
            Case 6805
                sText = SqlQueryText.LayerText6805
            Case 6806
                sText = SqlQueryText.LayerText6806
            Case 6807
                sText = SqlQueryText.LayerText6807
            Case 6808
                sText = SqlQueryText.LayerText6808
            Case 6809
                sText = SqlQueryText.LayerText6809
            Case 6810
                sText = SqlQueryText.LayerText6810
            Case 6811
                sText = SqlQueryText.LayerText6811
            Case 6812
                sText = SqlQueryText.LayerText6812
            Case 6851
                sText = SqlQueryText.LayerText6851
            Case 6863
                sText = SqlQueryText.LayerText6863
            ' 6852 to 6862 each show the text of the code 50 below them; for example, 6857 shows
            ' LayerText6807. 6851 and 6863 do not follow this rule.
            Case 6852
                sText = SqlQueryText.LayerText6802
            Case 6854
                sText = SqlQueryText.LayerText6804
            Case 6853
                sText = SqlQueryText.LayerText6803
            Case 6855
                sText = SqlQueryText.LayerText6805
            Case 6856
                sText = SqlQueryText.LayerText6806
            Case 6857
                sText = SqlQueryText.LayerText6807
            Case 6858
                sText = SqlQueryText.LayerText6808
            Case 6859
                sText = SqlQueryText.LayerText6809
            Case 6860
                sText = SqlQueryText.LayerText6810
            Case 6861
                sText = SqlQueryText.LayerText6811
            Case 6862
                sText = SqlQueryText.LayerText6812
        End Select

        Return sText

    End Function

    ''' <summary>
    ''' Goes through the code, so a name unknown to GetCadoutLayerID gives 0 and then an empty text.
    ''' A shared name resolves to the owner's text. For example, the name returned for 3001
    ''' (LayerName2301) gives 2301 and then LayerText2001, not the empty text that 3001 itself has.
    ''' </summary>
    Public Function GetCadoutLayerItemText(ByVal ItemName As String) As String
        ' The String argument selects this overload, which passes the result of GetCadoutLayerID
        ' to the Integer overload. So while SourceFlag is true, an unknown name can still hit Stop
        ' inside GetCadoutLayerID, even though the Integer overload never stops.
        Return GetCadoutLayerItemText(GetCadoutLayerID(ItemName))
    End Function

    ''' <summary>
    ''' Maps a list-layer code to the output layer used for the drawing kind Kind. Codes without a
    ''' case are returned unchanged. Only 2052, 3002, 3102, 3501 and 3551 depend on Kind. Every
    ''' output code produced here has a case in GetCadoutLayerItemName, and new outputs need one
    ''' too, or their name comes back empty.
    ''' </summary>
    Public Function ListLayerConvert(ByVal Kind As String, ByVal LayerID As Integer) As Integer

        ' Holds the result, which the function returns by assigning it to the function name at the
        ' end.
        Dim LayerOut As Integer
        ' The default keeps the input code. Both unlisted codes and a Kind-dependent code with a
        ' non-matching Kind come back as they went in.
        LayerOut = LayerID

        ' Only a case that assigns LayerOut changes the result. An unlisted code, or a Kind that
        ' matches no check, leaves the input; for example, 2301 returns 2301 and 0 returns 0.
        Select Case LayerID
            ' The only two codes below 1000 both convert, and their outputs keep the same texts.
            Case 901
                LayerOut = 6107
            Case 951
                LayerOut = 6108
            ' 2002 goes to 6201, and 2011 to 2013 go to 6202 to 6204 one for one. All four outputs
            ' reuse their source's text, and 2001, which has no case here, stays 2001.
            Case 2002
                LayerOut = 6201
            Case 2011
                LayerOut = 6202
            Case 2012
                LayerOut = 6203
            Case 2013
                LayerOut = 6204
            ' 1001 becomes 6206 under any Kind. Its name is then LayerName6206 whatever
            ' FuseJikuDrawing holds, and its text is the non-fused 1001 text.
            Case 1001
                LayerOut = 6206
            ' The two checks are independent Ifs. If Kind matches neither constant, 2052 is
            ' returned unchanged. If the two constants were equal, the second assignment would
            ' win. The resulting texts differ: 6601 keeps the 2002 text that 2052 shows, while
            ' 6205 has its own text.
            Case 2052
                ' Kind is compared with VB string equality under the project's Option Compare
                ' setting. A Kind that differs only in letter case matches only when that setting
                ' is Text.
                If Kind = SqlQueryText.DrawingKind1 Then
                    LayerOut = 6205
                End If
                If Kind = SqlQueryText.DrawingKind2 Then
                    LayerOut = 6601
                End If
            ' 2055, 2056, 2061 and 2062 move into the 66xx range for every kind. Together with
            ' 2052 under DrawingKind2, they produce every 66xx code.
            Case 2055
                LayerOut = 6604
            Case 2056
                LayerOut = 6605
            Case 2061
                LayerOut = 6602
            Case 2062
                LayerOut = 6603
            ' 2102 converts, but 2101 and 2105 do not. 2110 to 2113 go to 6302, 6303, 6304 and
            ' 6311, the same outputs that 2310, 2312, 2313 and 2314 reach.
            Case 2102
                LayerOut = 6301
            Case 2110
                LayerOut = 6302
            Case 2111
                LayerOut = 6303
            Case 2112
                LayerOut = 6304
            Case 2113
                LayerOut = 6311
            ' No other case produces 6309. 2201 and 2205 stay as they are.
            Case 2202
                LayerOut = 6309
            ' 2102, 2302 and 2802 all become 6301, so an output code cannot be mapped back to a
            ' single list code. The same happens with 2110/2310/2810 to 6302 and the other
            ' 231x/281x groups.
            Case 2302
                LayerOut = 6301
            ' Kind3 gives 6305 and Kind4 gives 6801. Any other kind leaves 3002 as it is. 3702
            ' below becomes 6305 for every kind.
            Case 3002
                ' Under DrawingKind3, 3002 becomes 6305, the output that 3702 always reaches.
                ' Under DrawingKind4, it joins 3501 and 3551 in the 68xx range as 6801.
                If Kind = SqlQueryText.DrawingKind3 Then
                    LayerOut = 6305
                End If

                If Kind = SqlQueryText.DrawingKind4 Then
                    LayerOut = 6801
                End If
            ' 2311 and 2811 are the only sources of 6310.
            Case 2310
                LayerOut = 6302
            Case 2311
                LayerOut = 6310
            Case 2312
                LayerOut = 6303
            Case 2313
                LayerOut = 6304
            Case 2314
                LayerOut = 6311
            Case 3006
                LayerOut = 6306
            Case 2802
                LayerOut = 6301
            ' 3702 ignores Kind, unlike its partner 3002, so under DrawingKind4 the pair splits
            ' between 6305 and 6801.
            Case 3702
                LayerOut = 6305
            Case 2810
                LayerOut = 6302
            Case 2811
                LayerOut = 6310
            Case 2812
                LayerOut = 6303
            Case 2813
                LayerOut = 6304
            Case 2814
                LayerOut = 6311
            Case 3706
                LayerOut = 6306
            ' 2402 and 2502 both become 6401. 2401 and 2501 have no case here and stay unchanged.
            Case 2402
                LayerOut = 6401
            ' 3102 becomes 6408 only for Kind5 and 6851 for Kind6. 3202 becomes 6408 for every
            ' kind.
            Case 3102
                ' Under DrawingKind5, 3102 joins 3202 at 6408. Under DrawingKind6, it becomes
                ' 6851, beside 3501 and 3551 at 6852 and 6854.
                If Kind = SqlQueryText.DrawingKind5 Then
                    LayerOut = 6408
                End If
                If Kind = SqlQueryText.DrawingKind6 Then
                    LayerOut = 6851
                End If
            Case 2410
                LayerOut = 6402
            Case 2411
                LayerOut = 6403
            Case 2412
                LayerOut = 6404
            Case 2413
                LayerOut = 6405
            Case 2414
                LayerOut = 6406
            Case 2415
                LayerOut = 6407
            ' The 25xx cases below mirror 2402 to 2415, so a 24xx code and its 25xx partner always
            ' convert to the same output.
            Case 2502
                LayerOut = 6401
            Case 2510
                LayerOut = 6402
            Case 2511
                LayerOut = 6403
            Case 2512
                LayerOut = 6404
            Case 2513
                LayerOut = 6405
            Case 2514
                LayerOut = 6406
            Case 2515
                LayerOut = 6407
            Case 3202
                LayerOut = 6408
            ' 2602 becomes 6501 and keeps LayerText2002. 2601 and 2605 have no case here and stay
            ' unchanged.
            Case 2602
                LayerOut = 6501
            Case 2610
                LayerOut = 6503
            ' 2611 and 2612 both become 6502. Both then show the LayerText2611 text, although 2612
            ' on its own shows LayerText2113.
            Case 2611
                LayerOut = 6502
            Case 2612
                LayerOut = 6502
            ' 2702 is the only source of 6409. 2701 and 2705 stay as they are.
            Case 2702
                LayerOut = 6409
            ' 3302 becomes 6701 and keeps the 2002 text. 3301 is handled by the empty case further
            ' down.
            Case 3302
                LayerOut = 6701
            ' 3401 and 3403 are the only sources of 6307 and 6308.
            Case 3401
                LayerOut = 6307
            Case 3403
                LayerOut = 6308
            ' Kind4 sends 3501 and 3551 to 6802 and 6804, and Kind6 sends them to 6852 and 6854.
            ' 6852 and 6854 show the same text as 6802 and 6804, so the two kinds differ only in
            ' layer name. Other kinds keep 3501 and 3551.
            Case 3501
                ' If DrawingKind4 and DrawingKind6 held the same text, the second If would win,
                ' and 3501 and 3551 would both end in the 685x range.
                If Kind = SqlQueryText.DrawingKind4 Then
                    LayerOut = 6802
                End If
                If Kind = SqlQueryText.DrawingKind6 Then
                    LayerOut = 6852
                End If
            Case 3551
                If Kind = SqlQueryText.DrawingKind4 Then
                    LayerOut = 6804
                End If
                If Kind = SqlQueryText.DrawingKind6 Then
                    LayerOut = 6854
                End If
            ' Empty cases: 3301 and 3510 pass through unchanged, exactly as the default would
            ' give.
            Case 3301
            Case 3510
        End Select

        ' Assigning to the function name sets the return value, which is the converted code or the
        ' unchanged LayerID.
        ListLayerConvert = LayerOut

    End Function

End Module
