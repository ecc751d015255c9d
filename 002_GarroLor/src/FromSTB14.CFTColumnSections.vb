' Builds one CFT column or post section record from a STB CFT column section, then records its
' base plate. First the storey range comes from the members that use the section. Failing that, it
' comes from the section's own floor field. Each steel element is sorted into a bottom shape, a
' top shape or both, and the result is compared against records already in CFTST that carry the
' same name on those storeys. An identical record is reused; otherwise the name gets a letter
' suffix and a new record is appended. The chosen name and record number are then copied onto the
' matching entries of ConvData.gGirPos, and a base plate entry is added to CBP for the bottom
' storey.
Option Strict Off
Option Explicit On

Imports SCL40


Partial Public Module FromSTB14

    '------------------------------------------------------------------------------------
    '   柱特殊配筋形状データを CFTST に設定
    '
    ' 　i/o CFTST()  : 鉄骨形状データ
    ' 　i/o SecCnt   : データ数
    ' 　i/o CBP() ： 柱ベースプレートデータ
    ' 　i/o CBPCnt ： 柱ベースプレートデータ数
    '   in i        : 検索 STB Column_CFT
    '   in pos      : 検索 位置
    '------------------------------------------------------------------------------------
    Private Sub SetSrd(ByRef CFTST As FileFormat.CCCSTAxStructure(), _
                       ByRef SecCnt As Integer, _
                       ByRef CBP As FileFormat.CBPSTAxStructure(), _
                       ByRef CBPCnt As Integer, _
                       ByVal STType As Integer, _
                       ByVal i As Integer, _
                       ByVal pos As Integer)

        ' BSTno and TSTno hold the start and end storey numbers before hantei turns them into BKai
        ' and TKai. Dstcnt is the number of members found that use this section.
        Dim BSTno, TSTno, Dstcnt, BKai, TKai As Integer
        Dim CalcTkai As Boolean = False
        Dim TmpCFTST As FileFormat.CCCSTAxStructure
        Dim update_Flg As Boolean = False
        ' Dst starts with a single slot and is passed ByRef to the collectors. Everything after
        ' that reads it from index 1 to Dstcnt, so slot 0 is never read as a member.
        Dim Dst(0) As ConvData.GirPosInfo
        Dst(0) = New ConvData.GirPosInfo()

        '一時記憶用領域
        Dim TmpSec As New FileFormat.CCCSTAxStructure With {
            .ST = STType
        }

        ' SrdFugo keeps the section name before any letter suffix, so each suffix is built from
        ' the base name and not stacked onto an earlier one.
        Dim SrdFugo As String

        Dim k_start As Integer
        Dim CBPTmpCnt, Cnt_k As Integer

        '-----------------------------------------
        '   部材開始階、終了階を求める
        '-----------------------------------------
        If pos = 0 Then
            ' 柱
            CollectColumnsOfSection(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).id, BSTno, TSTno, Dstcnt, Dst, False, 0, 0)    ' 現在処理している柱の階
        Else
            ' 間柱
            CollectPostsOfSection(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).id, BSTno, TSTno, Dstcnt, Dst)
        End If

        ' With no members using the section, the storey range must come from the section's own
        ' floor field. For columns this only goes on when kind_column equals ab.di.axx or is
        ' empty; for posts it only goes on when kind_column equals ab.di.axy.
        If Dstcnt <= 0 Then
            If pos = 0 Then
                If (StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).kind_column <> ab.di.axx And _
                    StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).kind_column <> "") = True Then
                    Exit Sub
                End If
            Else
                If (StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).kind_column = ab.di.axy) = False Then
                    Exit Sub
                End If
            End If

            ' An empty floor spans storey 1 to JobData.Nspz. With Kisokai_Flag = 1 only the start
            ' moves up by one, so the end stays at Nspz.
            If StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).floor = "" Then
                BSTno = 1
                TSTno = JobData.Nspz
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    BSTno += 1
                End If

            Else
                ' A story matches when Val of the floor text equals its 1-based position or its
                ' name equals the floor text exactly. For example, floor "3" matches k = 2, which
                ' gives BSTno 3 and TSTno 4, or 4 and 5 with Kisokai_Flag = 1. When no story
                ' matches, both numbers stay 0.
                For k As Integer = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If (Val(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).floor) = (k + 1) Or _
                        StbDocument.StbModel.StbStories.StbStory(k).name = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).floor) = True Then
                        BSTno = k + 1
                        TSTno = BSTno + 1
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then ' 基礎工周り検討
                            BSTno += 1
                            TSTno += 1
                        End If
                        Exit For
                    End If
                Next
            End If
        End If

        Dim makeF As String = Trim(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).floor)
        ' hantei returns the range used from here on; BKai and TKai, not BSTno and TSTno, drive
        ' the duplicate search, the log floor text and the base plate storey.
        Call hantei(ab.di.anr, BSTno, TSTno, BKai, TKai)

        ' With Kisokai_Flag = 1 a computed start storey of 2 is pulled down to 1, and no other
        ' value is changed.
        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
            If BKai = 2 Then
                BKai = 1
            End If
        End If

        ' 部材リストに一致するセクションが存在するか確認する
        ' 存在しない場合は、新たに付加する

        '-----------------------------------------
        '   鉄骨形状を設定する
        '-----------------------------------------
        ' 一時配列へ情報を設定
        TmpSec.Bkai = BKai
        TmpSec.Tkai = TKai
        TmpSec.Fugo = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).name   ' 符号
        ' The raw name set on the line above is overwritten at once, so Fugo ends up as the chizu4
        ' result for the section name and BKai.
        TmpSec.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).name, BKai)


        ' 2005/04/01 追加　Start-------------------------------------------------- 
        '「X方向柱せいを部材の方向」とする
        Dim TmpDirect As Boolean = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).direction

        ' 強度指定がない
        Dim TmpStrength As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).strength_concrete

        ' 2005/04/01 追加　End--------------------------------------------------

        '------------------------------------------------
        '   特殊配筋の鋼材判定
        '------------------------------------------------
        For k As Integer = 0 To (StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecSteelColumn_CFT.Count - 1)
            ' Elements that are Nothing are skipped and leave the bottom and top shapes unchanged.
            If StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecSteelColumn_CFT(k) IsNot Nothing Then
                Dim gsthataru As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecSteelColumn_CFT(k).pos
                Dim SCIZE As Integer = 0
                Dim shape_name As String = ""
                ' pos selects where the element goes. ab.di.asy fills the bottom (SCIZE 1),
                ' ab.di.aoc fills the top (SCIZE 2), and any other value except ab.di.aoi fills
                ' both (SCIZE 3). With several elements, later ones overwrite earlier ones, and
                ' TypeS reflects the last element handled.
                If gsthataru = ab.di.asy Then
                    TmpSec.TypeS = ab.di.σ
                    SCIZE = 1

                ElseIf gsthataru = ab.di.aoc Then
                    TmpSec.TypeS = ab.di.σ
                    SCIZE = 2

                ElseIf gsthataru = ab.di.aoi Then
                    ' Elements whose pos equals ab.di.aoi add nothing to the section and log no
                    ' message.
                    Continue For

                Else
                    ' その他
                    TmpSec.TypeS = ab.di.apj
                    ' Any other pos value sets TypeS to ab.di.apj, the same value the
                    ' bottom-equals-top check below assigns.
                    SCIZE = 3
                End If

                '形鋼の名称
                Dim steel_SS As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecSteelColumn_CFT(k).shape
                Dim Kaz As String = ""
                '各鋼材の形状と寸法を取得
                Dim sh1x As New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE
                ' 鋼材形状取得 fills sh1x and returns the shape kind in shape_name and any message text
                ' in Kaz. Both are read just below.
                Call 鋼材形状取得(sh1x, steel_SS, shape_name, Kaz, 1)

                ' 鋼材 強度 設定
                sh1x.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecSteelColumn_CFT(k).strength_main)

                ' For CFTS_CFT shapes the direction flag decides whether the shape goes into the X
                ' or the Y slot. CFTS_SS shapes always go into the X slot, and any other
                ' shape_name assigns no shape even though TypeS and SCIZE were already set.
                If shape_name = CFTS_CFT() Then
                    Select Case SCIZE
                        Case 1
                            TmpSec.BPat = CFTS_CFT()
                            If TmpDirect = True Then
                                TmpSec.BXShape = sh1x
                            Else
                                TmpSec.BYShape = sh1x
                            End If
                            TmpSec.BCFT = CFTS_Concrete()

                        Case 2
                            TmpSec.TPat = CFTS_CFT()
                            If TmpDirect = True Then
                                TmpSec.TXShape = sh1x
                            Else
                                TmpSec.TYShape = sh1x
                            End If
                            TmpSec.TCFT = CFTS_Concrete()

                        Case 3
                            TmpSec.BPat = CFTS_CFT()
                            TmpSec.TPat = CFTS_CFT()
                            If TmpDirect = True Then
                                TmpSec.BXShape = sh1x
                                TmpSec.TXShape = sh1x
                            Else
                                TmpSec.BYShape = sh1x
                                TmpSec.TYShape = sh1x
                            End If
                            TmpSec.BCFT = CFTS_Concrete()
                            TmpSec.TCFT = CFTS_Concrete()
                    End Select


                ElseIf shape_name = CFTS_SS() Then
                    Select Case SCIZE
                        Case 1
                            TmpSec.BPat = CFTS_SS()
                            TmpSec.BXShape = sh1x
                            TmpSec.BCFT = CFTS_Concrete()

                        Case 2
                            TmpSec.TPat = CFTS_SS()
                            TmpSec.TXShape = sh1x
                            TmpSec.TCFT = CFTS_Concrete()

                        Case 3
                            TmpSec.BPat = CFTS_SS()
                            TmpSec.TPat = CFTS_SS()
                            TmpSec.BXShape = sh1x
                            TmpSec.TXShape = sh1x
                            TmpSec.BCFT = CFTS_Concrete()
                            TmpSec.TCFT = CFTS_Concrete()
                    End Select
                End If
                '-----------------------------------------------------------------
                ' エラーメッセージ処理  
                '-----------------------------------------------------------------
                If Kaz <> "" Then

                    ' Each nonblank message from the shape lookup is logged once per element,
                    ' inside the loop, before the section-level messages below.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = Kaz
                    ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If
        Next


        ' When the bottom and top patterns and all X and Y shape fields match, TypeS becomes
        ' ab.di.apj. A section given only matching bottom and top elements is then typed the same
        ' as one given a single element for both.
        If TmpSec.TypeS <> ab.di.apj Then

            update_Flg = False
            If TmpSec.BPat = TmpSec.TPat AndAlso _
               TmpSec.BXShape.KEI = TmpSec.TXShape.KEI AndAlso _
               TmpSec.BXShape.HH = TmpSec.TXShape.HH AndAlso _
               TmpSec.BXShape.BB = TmpSec.TXShape.BB AndAlso _
               TmpSec.BXShape.TF = TmpSec.TXShape.TF AndAlso _
               TmpSec.BXShape.TW = TmpSec.TXShape.TW AndAlso _
               TmpSec.BXShape.RR = TmpSec.TXShape.RR AndAlso _
               TmpSec.BXShape.MM = TmpSec.TXShape.MM AndAlso _
               TmpSec.BCFT = TmpSec.BCFT AndAlso _
               TmpSec.BYShape.KEI = TmpSec.TYShape.KEI AndAlso _
               TmpSec.BYShape.HH = TmpSec.TYShape.HH AndAlso _
               TmpSec.BYShape.BB = TmpSec.TYShape.BB AndAlso _
               TmpSec.BYShape.TF = TmpSec.TYShape.TF AndAlso _
               TmpSec.BYShape.TW = TmpSec.TYShape.TW AndAlso _
               TmpSec.BYShape.RR = TmpSec.TYShape.RR AndAlso _
               TmpSec.BYShape.MM = TmpSec.TYShape.MM AndAlso _
               TmpSec.TCFT = TmpSec.TCFT Then
                update_Flg = True
            End If
            If update_Flg Then
                TmpSec.TypeS = ab.di.apj
            End If
        End If
        ' ab.b.aat is applied once here, and every later comparison, suffix and Dst entry uses its
        ' result.
        TmpSec.Fugo = ab.b.aat(TmpSec.Fugo)
        For CDcnt As Integer = 1 To Dstcnt
            Dst(CDcnt).DefFugo = TmpSec.Fugo

        Next
        ' Rename messages and suffixed names are built from this value, never from the changing
        ' TmpSec.Fugo.
        SrdFugo = TmpSec.Fugo
        '-----------------------------------------------------------------
        ' エラーメッセージ処理 Start---------------------------------------
        '-----------------------------------------------------------------
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""

        ' A single storey is shown as BKai alone. A range shows as, for example, 2 &
        ' ab.di.ϊ() & 5.
        ConvCommon.ConvLog.SecLog.SecFloor = BKai

        If TKai <> BKai Then
            ConvCommon.ConvLog.SecLog.SecFloor = BKai & ab.di.ϊ() & TKai
        End If

        ' End---------------------------------------------------------------

        '-----------------------------------------------------------------
        '   名称が一致し、階に跨っている可能性があるか？
        '-----------------------------------------------------------------
        update_Flg = False


        Dim iSub As Integer = 0
        ' Each storey in BKai..TKai is checked on its own against every record whose name matches
        ' and whose Bkai..Tkai covers that storey.
        For j As Integer = BKai To TKai

            For m As Integer = 1 To SecCnt
                ' TmpSec.Fugo can change inside this loop after a rename. Later records, and later
                ' storeys, are then matched against the suffixed name, for example "C1a" rather
                ' than "C1".
                If CFTST(m).Fugo = TmpSec.Fugo And _
                   (CFTST(m).Bkai <= j And j <= CFTST(m).Tkai) Then

                    update_Flg = False

                    ' 同じ個所があるか調べる
                    If CFTST(m).ST = TmpSec.ST AndAlso _
                           CFTST(m).TypeS = TmpSec.TypeS AndAlso _
                           CFTST(m).TPat = TmpSec.TPat AndAlso _
                           CFTST(m).TXShape.KEI = TmpSec.TXShape.KEI AndAlso _
                           CFTST(m).TXShape.HH = TmpSec.TXShape.HH AndAlso _
                           CFTST(m).TXShape.BB = TmpSec.TXShape.BB AndAlso _
                           CFTST(m).TXShape.TF = TmpSec.TXShape.TF AndAlso _
                           CFTST(m).TXShape.TW = TmpSec.TXShape.TW AndAlso _
                           CFTST(m).TXShape.RR = TmpSec.TXShape.RR AndAlso _
                           CFTST(m).TXShape.MM = TmpSec.TXShape.MM AndAlso _
                           CFTST(m).TYShape.KEI = TmpSec.TYShape.KEI AndAlso _
                           CFTST(m).TYShape.HH = TmpSec.TYShape.HH AndAlso _
                           CFTST(m).TYShape.BB = TmpSec.TYShape.BB AndAlso _
                           CFTST(m).TYShape.TF = TmpSec.TYShape.TF AndAlso _
                           CFTST(m).TYShape.TW = TmpSec.TYShape.TW AndAlso _
                           CFTST(m).TYShape.RR = TmpSec.TYShape.RR AndAlso _
                           CFTST(m).TYShape.MM = TmpSec.TYShape.MM AndAlso _
                           CFTST(m).TCFT = TmpSec.TCFT AndAlso _
                           CFTST(m).BPat = TmpSec.BPat AndAlso _
                           CFTST(m).BXShape.KEI = TmpSec.BXShape.KEI AndAlso _
                           CFTST(m).BXShape.HH = TmpSec.BXShape.HH AndAlso _
                           CFTST(m).BXShape.BB = TmpSec.BXShape.BB AndAlso _
                           CFTST(m).BXShape.TF = TmpSec.BXShape.TF AndAlso _
                           CFTST(m).BXShape.TW = TmpSec.BXShape.TW AndAlso _
                           CFTST(m).BXShape.RR = TmpSec.BXShape.RR AndAlso _
                           CFTST(m).BXShape.MM = TmpSec.BXShape.MM AndAlso _
                           CFTST(m).BYShape.KEI = TmpSec.BYShape.KEI AndAlso _
                           CFTST(m).BYShape.HH = TmpSec.BYShape.HH AndAlso _
                           CFTST(m).BYShape.BB = TmpSec.BYShape.BB AndAlso _
                           CFTST(m).BYShape.TF = TmpSec.BYShape.TF AndAlso _
                           CFTST(m).BYShape.TW = TmpSec.BYShape.TW AndAlso _
                           CFTST(m).BYShape.RR = TmpSec.BYShape.RR AndAlso _
                           CFTST(m).BYShape.MM = TmpSec.BYShape.MM AndAlso _
                           CFTST(m).BCFT = TmpSec.BCFT Then

                        ' Every field that describes the section must match, ST and TypeS
                        ' included; a single difference counts as a different section under the
                        ' same name.
                        update_Flg = True

                    End If

                    ' update_Flg holds the result of the most recent comparison only. After the
                    ' storey loop, a False value, including the case where no record shared the
                    ' name and storey, leads to a new record.
                    If update_Flg Then

                        For CDcnt As Integer = 1 To Dstcnt
                            Dst(CDcnt).DefSectionNo = m
                        Next


                        ' The jump skips the message flush below for this storey, so a rename
                        ' message set earlier stays pending until a later storey that does not
                        ' jump.
                        GoTo NextKai

                    Else
                        ' The rename message is only set on the first storey of the range. Renames
                        ' on later storeys change the name silently.
                        If j = BKai Then

                            ' エラーメッセージ処理 Start-------------------------------------
                            ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn + SrdFugo + ab.di.apl + SrdFugo + Chr(Asc("a") + iSub)
                            ' End-----------------------------------------------------------
                        End If

                        ' 柱符号を書き換える
                        TmpSec.Fugo = SrdFugo & Chr(Asc("a") + iSub)

                        For CDcnt As Integer = 1 To Dstcnt
                            Dst(CDcnt).DefFugo = TmpSec.Fugo
                        Next


                        ' iSub carries over from storey to storey. 0 gives "a" and 1 gives "b".
                        iSub += 1

                    End If

                End If

            Next

            ' エラーメッセージ処理 Start-------------------------------------
            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                ' Clearing the message after logging keeps it from being logged again for the next
                ' storey.
                ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If
            ' End-----------------------------------------------------------

NextKai:
        Next

        ' ここに来たときは、すべて新規部材データである
        If update_Flg = False Then
            ' Records are stored from index 1, so SecCnt is both the count and the index of the
            ' last record.
            SecCnt += 1

            ' 配列をオーバーする場合は、領域を拡張する - 10件ずつ
            If UBound(CFTST) < SecCnt Then
                ' Growth happens in steps: with UBound 5 and SecCnt now 6, the array becomes
                ' 0..16, leaving spare slots for later calls. CFTST is not trimmed back
                ' afterwards.
                ReDim Preserve CFTST(SecCnt + 10)
            End If

            '--------------------------------------
            '   鋼材データを設定する
            '--------------------------------------
            CFTST(SecCnt) = New FileFormat.CCCSTAxStructure With {
                .Bkai = BKai,
                .Tkai = TKai,
                .Fugo = TmpSec.Fugo,
                .ST = TmpSec.ST,
                .TypeS = TmpSec.TypeS,
                .TPat = TmpSec.TPat,
                .TXShape = TmpSec.TXShape,
                .TYShape = TmpSec.TYShape,
                .TCFT = TmpSec.TCFT,
                .BPat = TmpSec.BPat,
                .BXShape = TmpSec.BXShape,
                .BYShape = TmpSec.BYShape,
                .BCFT = TmpSec.BCFT
            }

            ' Every member that uses this section is pointed at the new record number.
            For CDcnt As Integer = 1 To Dstcnt
                Dst(CDcnt).DefSectionNo = SecCnt

            Next

        End If

        ' 柱符号（重複）の場合、再処理された符号を設定してもどす


        k_start = 0

        ' k_start stays 0 when no members were collected, so gGirPos is left unchanged for
        ' sections placed only through their floor field.
        If Dstcnt > 0 Then
            If pos = 0 Then
                k_start = StbDocument.StbModel.StbMembers.StbColumns.Count
            Else
                k_start = StbDocument.StbModel.StbMembers.StbPosts.Count
            End If
        End If


        ' gGirPos entries are 1-based while STBHaichiInd is 0-based, so entry k belongs to member
        ' k-1. Columns and posts both map onto gGirPos here, chosen by pos.
        For k As Integer = 1 To k_start
            For CDcnt As Integer = 1 To Dstcnt
                If k - 1 = Dst(CDcnt).STBHaichiInd Then
                    Dim prevInd As Integer = ConvData.gGirPos(k).STBHaichiInd
                    ConvData.gGirPos(k).STBHaichiInd = Dst(CDcnt).STBHaichiInd
                    ConvData.gGirPos(k).STBSectionID = Dst(CDcnt).STBSectionID
                    ConvData.gGirPos(k).DefFugo = Dst(CDcnt).DefFugo
                    ConvData.gGirPos(k).DefSectionNo = Dst(CDcnt).DefSectionNo
                    ' DefST is always set to 4 for entries updated here, whatever STType was
                    ' passed in.
                    ConvData.gGirPos(k).DefST = 4
                End If
            Next
        Next

        '２－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        '   柱ベースプレート設定
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        Dim TmpCBP As New FileFormat.CBPSTAxStructure
        ' Without StbSecBaseProduct no base plate entry is made, and CBP is only trimmed at the
        ' end.
        If StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecBaseProduct IsNot Nothing Then


            ' The loop runs once, for BKai only; a base plate is recorded on the bottom storey of
            ' the range and not on each storey.
            For k As Integer = BKai To BKai
                TmpCBP.Kai = k

                ' The name used is the final one after any letter suffix, so base plates follow
                ' the renamed section.
                TmpCBP.Fugo = TmpSec.Fugo

                Dim prod_com As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecBaseProduct.product_company
                Dim model As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).StbSecBaseProduct.product_code

                ' メーカー、形名から処理フェーズを決定する
                ab.b.aat(prod_com, model)
                ' The result of the ab.b.aat call just above is not used; only the values it left
                ' in prod_com and model are stored.
                TmpCBP.ProductName = prod_com
                TmpCBP.ModelName = model

                ' 同じ個所があるか調べる
                update_Flg = False
                ' An existing entry with the same storey and name blocks a new one, even if its
                ' maker or model differs.
                For m As Integer = 1 To CBPCnt
                    If CBP(m).Kai = k AndAlso CBP(m).Fugo = TmpCBP.Fugo Then
                        update_Flg = True
                        Exit For
                    End If
                Next

                ' ここに来たときは、すべて新規部材データである
                If update_Flg = False Then
                    ' CBP uses the same 1-based layout and growth in steps of 10 as CFTST.
                    CBPCnt += 1
                    If UBound(CBP) < CBPCnt Then
                        ReDim Preserve CBP(CBPCnt + 10)
                    End If
                    CBP(CBPCnt) = New FileFormat.CBPSTAxStructure With {
                        .Kai = k,
                        .Fugo = TmpCBP.Fugo,
                        .Pat = TmpSec.BPat,
                        .ModelName = TmpCBP.ModelName,
                        .ProductName = TmpCBP.ProductName
                    }

                    ' 鋼材データを設定する

                    If ab.b.aat(CBP(CBPCnt).ProductName, CBP(CBPCnt).ModelName, TmpSec.BPat) <= 0 Then

                        ' エラーメッセージ処理 Start-------------------------------------
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.aya + TmpSec.BPat + ab.di.ayb + CBP(CBPCnt).ProductName + ab.di.ayc + CBP(CBPCnt).ModelName + ab.di.ayd
                        ' The message is logged only when ab.b.aat returns 0 or less for the new
                        ' entry's maker, model and bottom pattern; the entry is kept in CBP either
                        ' way.
                        ConvCommon.ConvLog.AddSecLog(0)
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ""

                        ' End-----------------------------------------------------------
                    End If

                End If
            Next

        End If

        ' Trimming leaves CBP with upper bound CBPCnt, dropping the spare slots. Callers that read
        ' UBound(CBP) therefore see exactly the used range.
        ReDim Preserve CBP(CBPCnt)

    End Sub
End Module
