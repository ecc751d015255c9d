''' <summary>
''' Holds only named Short constants, with no methods, fields or state, so other code reads them as
''' CadLineID.Name without an instance. Every value lies between 1 and 6863, well inside the Short
''' range, and no two constants share a value, so code that compares or switches on them can tell
''' each one apart. The commented headings group the values into numeric bands, mostly one hundred
''' wide, and within a band a suffix such as Fg, ID, FC or HL usually sits at a fixed offset. Only
''' the numbers matter, not the order of declaration.
''' </summary>
Public Class CadLineID

    ''' <summary>
    ''' BGcolor is the only value below 901 and belongs to no band.
    ''' </summary>
    Public Const BGcolor As Short = 1
    ''' <summary>
    ''' The run from 1001 to 1502 skips 1003 and 1007, so those values are free and collide with
    ''' nothing.
    ''' </summary>
    Public Const TjikID As Short = 1001
    Public Const TjikNM As Short = 1002
    Public Const SlinID As Short = 1004
    Public Const SmojID As Short = 1005
    Public Const HlinID As Short = 1006
    Public Const NlinID As Short = 1008
    Public Const YlinID As Short = 1201
    Public Const YmojID As Short = 1202
    Public Const ZttlID As Short = 1301
    Public Const ZsclID As Short = 1302
    Public Const LwakID As Short = 1401
    Public Const LitmID As Short = 1402
    Public Const LcntID As Short = 1403
    Public Const RefLID As Short = 1501
    Public Const RefMID As Short = 1502

    'パース
    Public Const SuteID As Short = 901
    ''' <summary>
    ''' The Guri values below sit exactly 50 above these, so SuteID 901 pairs with GuriID 951 and
    ''' SuteHL 903 with GuriHL 953.
    ''' </summary>
    Public Const SuteFC As Short = 902
    Public Const SuteHL As Short = 903
    Public Const GuriID As Short = 951
    Public Const GuriFC As Short = 952
    Public Const GuriHL As Short = 953

    '基礎伏図
    Public Const KisoFg As Short = 2001
    ''' <summary>
    ''' Fg, ID, FC, HL, Fs and Ff take offsets 01 to 06 here, 2001 to 2006, the same layout the
    ''' Fhas, Nema, Rhas, Rhar, Rkob, Rkab, Slab, Shas and Spst bands use; later suffixes start at
    ''' 10, leaving 2007 to 2009 unused.
    ''' </summary>
    Public Const KisoID As Short = 2002
    Public Const KisoFC As Short = 2003
    Public Const KisoHL As Short = 2004
    Public Const KisoFs As Short = 2005
    Public Const KisoFf As Short = 2006
    Public Const KisoTk As Short = 2010
    Public Const KisoTU As Short = 2011
    Public Const KisoTD As Short = 2012
    Public Const KisoTY As Short = 2013
    Public Const KisoEt As Short = 2014

    ''' <summary>
    ''' KuiID, KuiFC, KuiHL and KuiTk sit exactly 50 above KisoID, KisoFC, KisoHL and KisoTk, but
    ''' the pairing stops there: KuiEt is 2062, not 2064.
    ''' </summary>
    Public Const KuiID As Short = 2052
    Public Const KuiFC As Short = 2053
    Public Const KuiHL As Short = 2054
    Public Const KuiJK As Short = 2055
    Public Const KuiBT As Short = 2056
    Public Const KuiTk As Short = 2060
    Public Const KuiTs As Short = 2061
    Public Const KuiEt As Short = 2062

    '２階床梁伏図
    Public Const FhasFg As Short = 2101
    Public Const FhasID As Short = 2102
    Public Const FhasFC As Short = 2103
    Public Const FhasHL As Short = 2104
    Public Const FhasFs As Short = 2105
    Public Const FhasFf As Short = 2106
    ''' <summary>
    ''' After Tk the suffixes keep no fixed offset across bands; Hp is 11 here but 12 in Rhas and
    ''' Rpst, so look an ID up by name rather than computing it from a band base plus a suffix.
    ''' </summary>
    Public Const FhasTk As Short = 2110
    Public Const FhasHp As Short = 2111
    Public Const FhasSh As Short = 2112
    Public Const FhasHb As Short = 2113
    Public Const FhasEt As Short = 2114
    Public Const FhasPn As Short = 2115

    Public Const NemaFg As Short = 2201
    Public Const NemaID As Short = 2202
    Public Const NamaFC As Short = 2203
    Public Const NemaHL As Short = 2204
    Public Const NemaFs As Short = 2205
    Public Const NemaFf As Short = 2206

    '３階梁伏図
    Public Const RhasFg As Short = 2301
    Public Const RhasID As Short = 2302
    Public Const RhasFC As Short = 2303
    Public Const RhasHL As Short = 2304
    Public Const RhasFs As Short = 2305
    Public Const RhasFf As Short = 2306
    Public Const RhasTk As Short = 2310
    ''' <summary>
    ''' Ts takes offset 11, so Hp, Sh, Hb, Et and Pn each sit one higher than their Fhas
    ''' counterparts, for example RhasEt 2315 against FhasEt 2114.
    ''' </summary>
    Public Const RhasTs As Short = 2311
    Public Const RhasHp As Short = 2312
    Public Const RhasSh As Short = 2313
    Public Const RhasHb As Short = 2314
    Public Const RhasEt As Short = 2315
    Public Const RhasPn As Short = 2316

    '３階小梁
    Public Const RpstFg As Short = 2801
    ''' <summary>
    ''' Rpst, at 2801 onward, is declared before Rhar at 2401; it has no Fs, Ff or Pn entries, so
    ''' 2805 to 2809 stay unused.
    ''' </summary>
    Public Const RpstID As Short = 2802
    Public Const RpstFC As Short = 2803
    Public Const RpstHL As Short = 2804
    Public Const RpstTk As Short = 2810
    Public Const RpstTs As Short = 2811
    Public Const RpstHp As Short = 2812
    Public Const RpstSh As Short = 2813
    Public Const RpstHb As Short = 2814
    Public Const RpstEt As Short = 2815
    '３階間柱
    Public Const RharFg As Short = 2401
    Public Const RharID As Short = 2402
    Public Const RharFC As Short = 2403
    Public Const RharHL As Short = 2404
    Public Const RharFs As Short = 2405
    Public Const RharFf As Short = 2406
    Public Const RharTk As Short = 2410
    Public Const RharSt As Short = 2411
    Public Const RharSs As Short = 2412
    Public Const RharHr As Short = 2413
    Public Const RharNk As Short = 2414
    Public Const RharHb As Short = 2415
    Public Const RharEt As Short = 2416
    Public Const RharPn As Short = 2417
    '３階胴差
    Public Const RkobFg As Short = 2501
    ''' <summary>
    ''' Rkob repeats the Rhar layout offset for offset, St at 11 through Et at 16, so RkobHb 2515
    ''' matches RharHb 2415; only Rhar adds Pn at 17.
    ''' </summary>
    Public Const RkobID As Short = 2502
    Public Const RkobFC As Short = 2503
    Public Const RkobHL As Short = 2504
    Public Const RkobFs As Short = 2505
    Public Const RkobFf As Short = 2506
    Public Const RkobTk As Short = 2510
    Public Const RkobSt As Short = 2511
    Public Const RkobSs As Short = 2512
    Public Const RkobHr As Short = 2513
    Public Const RkobNk As Short = 2514
    Public Const RkobHb As Short = 2515
    Public Const RkobEt As Short = 2516
    '笠木
    Public Const RkabFg As Short = 2601
    ''' <summary>
    ''' The Rkai values are interleaved with the Rkab declarations, yet RkaiFg, RkaiID, RkaiFC and
    ''' RkaiTk sit 50 above RkabFg, RkabID, RkabFC and RkabTt, for example 2660 against 2610.
    ''' </summary>
    Public Const RkaiFg As Short = 2651
    Public Const RkabID As Short = 2602
    Public Const RkabFC As Short = 2603
    Public Const RkabHL As Short = 2604
    Public Const RkabFs As Short = 2605
    Public Const RkabFf As Short = 2606
    Public Const RkaiID As Short = 2652
    Public Const RkaiFC As Short = 2653
    Public Const RkabTt As Short = 2610
    Public Const RkabTy As Short = 2611
    Public Const RkabHb As Short = 2612
    Public Const RkaiTk As Short = 2660
    ''' <summary>
    ''' RkabEt takes 2613, the value after RkabHb, and RkabSL at 2699 is the highest value in the
    ''' band, clear of the Rkai values from 2651.
    ''' </summary>
    Public Const RkabEt As Short = 2613
    Public Const RkabSL As Short = 2699
    '金物スラブ
    Public Const SlabFg As Short = 2701
    Public Const SlabID As Short = 2702
    Public Const SlabFC As Short = 2703
    Public Const SlabHL As Short = 2704
    Public Const SlabFs As Short = 2705
    Public Const SlabFf As Short = 2706

    'ＣＧ
    '外壁
    Public Const ShasFg As Short = 3001  ''ロックオフカーテン
    ''' <summary>
    ''' Spst, at 3701 to 3706, uses the same 01 to 06 offsets as this band, so each Spst value is
    ''' 700 above its Shas counterpart.
    ''' </summary>
    Public Const ShasID As Short = 3002
    Public Const ShasFC As Short = 3003
    Public Const ShasHL As Short = 3004
    Public Const ShasFs As Short = 3005
    Public Const ShasFf As Short = 3006
    '外壁(PLUS)パラペット
    Public Const SpstFg As Short = 3701  ''ロックオフカーテン
    Public Const SpstID As Short = 3702
    Public Const SpstFC As Short = 3703
    Public Const SpstHL As Short = 3704
    Public Const SpstFs As Short = 3705
    Public Const SpstFf As Short = 3706
    '間仕切
    Public Const SharFg As Short = 3101
    ''' <summary>
    ''' Shar, Skob and Brac each have only the offsets 01 to 04, ending at HL.
    ''' </summary>
    Public Const SharID As Short = 3102
    Public Const SharFC As Short = 3103
    Public Const SharHL As Short = 3104
    '鉄骨
    Public Const SkobFg As Short = 3201
    Public Const SkobID As Short = 3202
    Public Const SkobFC As Short = 3203
    Public Const SkobHL As Short = 3204
    '筋かい
    Public Const BracFg As Short = 3301
    Public Const BracID As Short = 3302
    Public Const BracFC As Short = 3303
    Public Const BracHL As Short = 3304
    '根巻とボルト類
    Public Const BplPID As Short = 3401
    ''' <summary>
    ''' The four values from 3401 to 3404 have no Fg entry and alternate ID and FC for two groups.
    ''' </summary>
    Public Const BplPFC As Short = 3402
    Public Const BplBID As Short = 3403
    Public Const BplBFC As Short = 3404

    ''' <summary>
    ''' TugiFg is 3510 although it is declared before TugPID 3501; TugBID 3551 sits 50 above TugPID.
    ''' </summary>
    Public Const TugiFg As Short = 3510
    Public Const TugPID As Short = 3501
    Public Const TugPHL As Short = 3502
    Public Const TugBID As Short = 3551

    ''' <summary>
    ''' Sigu gives ID the first value, 3601, and Fg the last, 3603.
    ''' </summary>
    Public Const SiguID As Short = 3601
    Public Const SiguHL As Short = 3602
    Public Const SiguFg As Short = 3603

    'ＣＧ１設定用
    Public Const KFgoFF As Short = 5001
    ''' <summary>
    ''' With KFgoFF above, the KFgo values run without a gap from 5001 to 5008.
    ''' </summary>
    Public Const KFgoGG As Short = 5002
    Public Const KFgoSG As Short = 5003
    Public Const KFgoSS As Short = 5004
    Public Const KFgoFS As Short = 5005
    Public Const KFgoOP As Short = 5006  ''RateColorCng２
    Public Const KFgoWW As Short = 5007  ''壁
    Public Const KFgoVV As Short = 5008  ''手摺壁

    'ＣＧＳＥＣ
    Public Const LtStID As Short = 6107
    ''' <summary>
    ''' LtStID and LtGrID, at 6107 and 6108, are the only values in the 6100s.
    ''' </summary>
    Public Const LtGrID As Short = 6108

    Public Const LFDnID As Short = 6201
    Public Const LFTek1 As Short = 6202
    Public Const LFTek2 As Short = 6203
    Public Const LFTek3 As Short = 6204
    Public Const LFPile As Short = 6205
    Public Const LFJiku As Short = 6206

    ''' <summary>
    ''' LCSkID 6310 and LCTek3 6311 are declared among entries numbered 6302 to 6309, so declaration
    ''' order and numeric order differ in this band.
    ''' </summary>
    Public Const LCDnID As Short = 6301
    Public Const LCTkID As Short = 6302
    Public Const LCSkID As Short = 6310
    Public Const LCTek1 As Short = 6303
    Public Const LCTek2 As Short = 6304
    Public Const LCTek3 As Short = 6311
    Public Const LCSDan As Short = 6305
    Public Const LCSBan As Short = 6306
    Public Const LCBpID As Short = 6307
    Public Const LCBpBt As Short = 6308
    Public Const LCNema As Short = 6309

    ''' <summary>
    ''' This band is contiguous from 6401 to 6409, with five Tek entries where the 6200 and 6300
    ''' bands have three.
    ''' </summary>
    Public Const LGDnID As Short = 6401
    Public Const LGTkID As Short = 6402
    Public Const LGTek1 As Short = 6403
    Public Const LGTek2 As Short = 6404
    Public Const LGTek3 As Short = 6405
    Public Const LGTek4 As Short = 6406
    Public Const LGTek5 As Short = 6407
    Public Const LGSDan As Short = 6408
    Public Const LGSlab As Short = 6409

    '土台
    Public Const LWDnID As Short = 6501
    Public Const LWTyID As Short = 6502
    Public Const LWTtID As Short = 6503
    Public Const LWTlID As Short = 6504
    Public Const LWTrID As Short = 6505
    '杭基礎
    Public Const LPDnID As Short = 6601
    ''' <summary>
    ''' LPDnJK and LPDnBT take 6604 and 6605 and come after LPTkID 6602 and LPT1ID 6603 in value,
    ''' though not in the list.
    ''' </summary>
    Public Const LPDnJK As Short = 6604
    Public Const LPDnBT As Short = 6605
    Public Const LPTkID As Short = 6602
    Public Const LPT1ID As Short = 6603

    '独立基礎
    Public Const LBDnID As Short = 6701
    'スラブ施工筋切板断面
    Public Const LCTDnID As Short = 6801
    ''' <summary>
    ''' LCTDhID is declared second but takes 6813, the value after LCTWfID; Fa to Fe and Wa to Wf
    ''' run without a gap from 6802.
    ''' </summary>
    Public Const LCTDhID As Short = 6813
    Public Const LCTFaID As Short = 6802
    Public Const LCTFbID As Short = 6803
    Public Const LCTFcID As Short = 6804
    Public Const LCTFdID As Short = 6805
    Public Const LCTFeID As Short = 6806
    Public Const LCTWaID As Short = 6807
    Public Const LCTWbID As Short = 6808
    Public Const LCTWcID As Short = 6809
    Public Const LCTWdID As Short = 6810
    Public Const LCTWeID As Short = 6811
    Public Const LCTWfID As Short = 6812
    '床施工筋切板断面
    Public Const LGTDnID As Short = 6851
    Public Const LGTDhID As Short = 6863



    ''' <summary>
    ''' Each LGT constant sits exactly 50 above its LCT counterpart, from LGTDnID 6851 against
    ''' LCTDnID 6801 through LGTDhID 6863 against LCTDhID 6813.
    ''' </summary>
    Public Const LGTFaID As Short = 6852
    Public Const LGTFbID As Short = 6853
    Public Const LGTFcID As Short = 6854
    Public Const LGTFdID As Short = 6855
    Public Const LGTFeID As Short = 6856
    Public Const LGTWaID As Short = 6857
    Public Const LGTWbID As Short = 6858
    Public Const LGTWcID As Short = 6859
    Public Const LGTWdID As Short = 6860
    Public Const LGTWeID As Short = 6861
    Public Const LGTWfID As Short = 6862

End Class
