' Converts each STB foundation column into a column record and appends it to the job's CCCHAI
' table. The existing column and section tables are read from the job database, each new record is
' filled with node, offset, section, cover and material data, and both tables are written back.
' Section ids are mapped to positions in StbSecColumns_RC through a lookup array, and a cache
' makes sure each section is added to the section table at most once. Node positions become
' offsets from grid nodes in JobData.KeiNode, with the bottom end pinned to grid level 1 and the
' top end to level 2. Members that cannot be converted are logged and skipped, and the run
' continues.
Option Strict Off
Option Explicit On
Imports GarroLor.ReadSTB0K
Imports GarroLor.FromSTB_common

Partial Public Module FromSTB14

#Region "基礎柱データコピー"
    ''' <summary>
    ''' Takes no arguments and works only on shared state: StbDocument, NodeIndexById, NodeAxes,
    ''' JobData, placementGid and the job file. It exits before writing anything when there are no
    ''' foundation columns or no RC column sections.
    ''' </summary>
    Private Sub CopyFoundationColumns()
        Dim iNode As Integer
        Dim jNode As Integer
        Dim itdan As Integer = 0  'ｉ端節点の通し番号
        Dim jtdan As Integer = 0  'ｊ端節点の通し番号


        ' These locals are reused. ityou and jtyou first hold the member's X and Y offsets, then
        ' the bottom-end offsets from the grid node. iX and iY keep the raw offsets for the top
        ' end and later hold its relative offsets.
        Dim ityou As Double = 0
        Dim jtyou As Double = 0
        Dim iX As Double = 0
        Dim iY As Double = 0
        Dim iZ As Double = 0
        Dim jZ As Double = 0
        Dim ixg As Integer
        Dim iyg As Integer
        Dim izg As Integer
        Dim jxg As Integer
        Dim jyg As Integer
        Dim jzg As Integer
        Dim p As FileFormat.CCCHAIxStructure
        Dim Fugo As String
        Dim i As Integer
        Dim bc1 As String
        Dim bc2 As String
        Dim fi As Integer
        Dim gugun As Integer
        Dim icol As Integer = 0
        ' dat starts with one element for ReadCCCHAI to fill. Afterwards UBound gives the index of
        ' the last existing record, and new records are appended after it so the write keeps the
        ' old rows.
        Dim dat(0) As FileFormat.CCCHAIxStructure
        dat(0) = New FileFormat.CCCHAIxStructure
        Dim DB As New DB(BasicTool.JobFile, "")
        Dim n1 As Integer = 0
        n1 = DB.ReadCCCHAI(dat, ab.di.ά)
        icol = UBound(dat)
        Dim st As Integer
        Dim sdat(0) As FileFormat.CCCSTAxStructure
        sdat(0) = New FileFormat.CCCSTAxStructure
        ' st starts as the last index of the existing section rows. It is passed to AddCCCSTA_RC
        ' with sdat, and sdat is trimmed to st before writing.
        n1 = DB.ReadCCCSTA(sdat, ab.di.arb)
        st = UBound(sdat)
        Dim n As Integer
        Dim aran1 As Integer
        Dim jyu As Integer
        Dim colid As Integer
        Dim jcolid As Integer
        Dim newid As Integer
        Dim aran As Integer()
        Dim sindex As Integer()
        If StbDocument.StbModel.StbMembers.StbFoundationColumns Is Nothing Then Exit Sub 'データがない場合は処理中止
        If StbDocument.StbModel.StbSections.StbSecColumns_RC Is Nothing Then Exit Sub 'データがない場合は処理中止

        Dim ix_start As Integer = 0
        Dim ix_end As Integer = StbDocument.StbModel.StbMembers.StbFoundationColumns.Count
        BasicTool.GaugeProgress.GaugePercent(ix_start, GaugeTitle(4))
        Dim ixCount As Integer = 0
        Dim secNo As Integer

        ' aran is indexed by section id and holds that section's position in StbSecColumns_RC. It
        ' starts with Count+1 slots set to -1, and -1 means no section has that id.
        ReDim aran(StbDocument.StbModel.StbSections.StbSecColumns_RC.Count)
        aran1 = 0
        For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_RC.Count + 1
            aran(i - 1) = -1
        Next i
        For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_RC.Count
            newid = StbDocument.StbModel.StbSections.StbSecColumns_RC(i - 1).id
            ' The array grows with 100 spare slots, and each new slot is set to -1. Example:
            ' Count=3 with ids 5, 2 and 120. aran starts as 0..3, grows to 0..105 for id 5, id 2
            ' fits, and id 120 grows it to 0..220.
            If UBound(aran) < newid Then
                Dim aranOld As Integer = UBound(aran)
                ReDim Preserve aran(newid + 100)
                For j As Integer = aranOld + 1 To newid + 100
                    aran(j) = -1
                Next j
            End If
            aran(newid) = i - 1
            If aran1 < newid Then
                aran1 = newid
            End If
        Next i
        ' Trims aran to the largest id seen; in the example that is 0..120, with aran(5)=0,
        ' aran(2)=1 and aran(120)=2. The UBound check in the loop then rejects any id above the
        ' largest section id.
        ReDim Preserve aran(aran1)
        ' Makes room for one new record per foundation column. Slots left unused by skipped
        ' members are dropped by the final trim.
        ReDim Preserve dat(icol + StbDocument.StbModel.StbMembers.StbFoundationColumns.Count)
        ' sindex caches, per section index, the row in sdat. This way AddCCCSTA_RC is called
        ' only once per section.
        ReDim sindex(StbDocument.StbModel.StbSections.StbSecColumns_RC.Count)
        For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_RC.Count
            sindex(i - 1) = -1
        Next i
        For n = 1 To StbDocument.StbModel.StbMembers.StbFoundationColumns.Count
            ixCount += 1
            ' Percentage of members handled so far; the 5th of 20 members shows 25.
            BasicTool.GaugeProgress.GaugePercent(CInt(ixCount / ix_end * 100.0), GaugeTitle(4))

            ' A fresh log record is built for each member, so its error text and positions
            ' describe this member only. AddMemberLog is called only on the paths that skip a
            ' member.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {
                .stbBuzai = ab.di.axo,
                .stbId = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).id,
                .stbName = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).name,
                .stbIdsec = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).id_section,
                .stbidnum = 1
                }
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).idNode
            'ID>配列
            If StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).id_section > UBound(aran) Then
                aran1 = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If
            aran1 = aran(StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).id_section)
            ityou = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).offset_X
            jtyou = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).offset_Y
            iZ = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).offset_Z
            iX = ityou
            iY = jtyou
            ' The top-end Z offset is offset_Z minus the member length. For example, offset_Z 0
            ' and length 1500 give jZ = -1500.
            jZ = iZ - StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).length

            'ｉ端節点
            iNode = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).idNode
            ' A foundation column has one STB node, so both ends use the same node. The ends
            ' differ only in grid level and Z offset.
            jNode = iNode
            ' NodeIndexById maps a node id to its index in StbNodes and NodeAxes. A value of -1 means the node is
            ' unknown, so the member is logged and skipped before any position is read.
            colid = NodeIndexById(iNode)
            If colid = -1 Then
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anw & iNode & ab.di.anx
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If
            ixg = NodeAxes.Xpos(colid)
            iyg = NodeAxes.Ypos(colid)
            izg = NodeAxes.Zpos(colid)
            ' The Z grid index is fixed at 1 whatever the node's own level, so the bottom end
            ' always lands on grid level 1. The top end is fixed at level 2 below.
            izg = 1
            itdan = JikuTool.INDNODE(ixg, iyg, izg) '通し番号
            Dim nx As Double = StbDocument.StbModel.StbNodes(colid).x + ityou
            Dim ny As Double = StbDocument.StbModel.StbNodes(colid).y + jtyou
            Dim nz As Double = StbDocument.StbModel.StbNodes(colid).z + iZ

            ' Each offset is the absolute position minus the grid node position, passed through
            ' Format and back to Double. For example, nx = 6050 with PosiX = 6000 gives 50.
            ityou = CDbl(Format(nx - JobData.KeiNode(itdan).PosiX, ab.b.aan))
            jtyou = CDbl(Format(ny - JobData.KeiNode(itdan).PosiY, ab.b.aan))
            ' When Kisokai_Flag is 1 the Z offsets of both ends are zeroed, which also sets
            ' AutoFlagB and AutoFlagT to 1 below.
            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                iZ = 0
            Else
                iZ = CDbl(Format(nz - JobData.KeiNode(itdan).PosiZ, ab.b.aan))
            End If
            'ｊ端節点
            jcolid = NodeIndexById(jNode)
            jxg = NodeAxes.Xpos(jcolid)
            jyg = NodeAxes.Ypos(jcolid)
            jzg = NodeAxes.Zpos(jcolid)
            jzg = 2
            jtdan = JikuTool.INDNODE(jxg, jyg, jzg) '通し番号
            Dim jnx As Double = StbDocument.StbModel.StbNodes(jcolid).x + iX
            Dim jny As Double = StbDocument.StbModel.StbNodes(jcolid).y + iY
            Dim jnz As Double = StbDocument.StbModel.StbNodes(jcolid).z + jZ

            iX = CDbl(Format(jnx - JobData.KeiNode(jtdan).PosiX, ab.b.aan))
            iY = CDbl(Format(jny - JobData.KeiNode(jtdan).PosiY, ab.b.aan))
            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                jZ = 0
            Else
                jZ = CDbl(Format(jnz - JobData.KeiNode(jtdan).PosiZ, ab.b.aan))
            End If

            ' The world and grid positions are logged before the section and length checks, so a
            ' skipped member's log entry still shows where it is.
            ConvCommon.ConvLog.MemberRec.Wx(0) = nx
            ConvCommon.ConvLog.MemberRec.Wy(0) = ny
            ConvCommon.ConvLog.MemberRec.Wz(0) = nz
            ConvCommon.ConvLog.MemberRec.Jx(0) = ixg
            ConvCommon.ConvLog.MemberRec.Jy(0) = iyg
            ConvCommon.ConvLog.MemberRec.Jz(0) = izg
            If aran1 = -1 Then
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If
            ' Any length whose magnitude is 1 or less is rejected, so 0.5 or -1 is skipped.
            If Math.Abs(StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).length) <= 1 Then
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.axp
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If

            Fugo = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).name
            ' Fugo here is the STB section name. It is replaced later by the name stored in the
            ' section table row.
            p = New FileFormat.CCCHAIxStructure With {
                .ST = 1,
                .TNodeID = jtdan,
                .BNodeID = itdan,
                .X = JobData.KeiNode(itdan).VID1,
                .Y = JobData.KeiNode(itdan).VID2,
                .Bkai = JobData.KeiNode(itdan).HID,
                .Tkai = JobData.KeiNode(jtdan).HID,
                .Fugo = Fugo,
                .AngleRC = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).rotate,
                .OffsetRC = New FileFormat.CCCHAIxStructure.OFFSETxStructure With {
                    .TX = iX,
                    .TY = iY,
                    .TZ = jZ,
                    .BX = ityou,
                    .BY = jtyou,
                    .BZ = iZ
                }
            }

            'オフセット有の場合節点に柱脚ばねは設定しないフラグを0にする、AutoFlagT,AutoFlagBは同じ扱い
            If iZ <> 0 Then
                p.AutoFlagB = 0
            Else
                p.AutoFlagB = 1
            End If
            If jZ <> 0 Then
                p.AutoFlagT = 0
            Else
                p.AutoFlagT = 1
            End If

            Dim gf As Boolean = False
            secNo = aran1
            ' Only figure type 2 takes the first branch, with MW set and the four side widths
            ' zero. Any other type copies the four side thicknesses and sets MW to 0.
            If StbDocument.StbModel.StbSections.StbSecColumns_RC(secNo).StbSecFigure.StbSecFigureType = 2 Then
                gf = True

            End If
            If gf Then
                'パイプ柱の場合　　面積のデータに転用(ｍｍ)
                p.Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {
                    .LW = 0,
                    .RW = 0,
                    .DW = 0,
                    .UW = 0,
                    .MW = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).thickness_ex_start_X  '管厚
                }
            Else
                p.Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {
                    .LW = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).thickness_ex_start_X,
                    .RW = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).thickness_ex_end_X,
                    .DW = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).thickness_ex_start_Y,
                    .UW = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).thickness_ex_end_Y,
                    .MW = 0
                }
            End If
            ' All five cover values use the same hoop cover from JobData.BLDSTD.
            p.Kbr = New FileFormat.CCCHAIxStructure.KABURIxStructure With {
                .L = JobData.BLDSTD.Kaburi.Hoop,
                .R = JobData.BLDSTD.Kaburi.Hoop,
                .D = JobData.BLDSTD.Kaburi.Hoop,
                .U = JobData.BLDSTD.Kaburi.Hoop,
                .M = JobData.BLDSTD.Kaburi.Hoop
            }
            ' The first member that uses a section adds its row. Later members with that section
            ' reuse the cached row index.
            If sindex(aran1) = -1 Then
                jyu = AddCCCSTA_RC(aran1, st, sdat, 1)
                sindex(aran1) = jyu
            End If
            p.Fugo = sdat(sindex(aran1)).Fugo
            '種別,強度
            Dim fcStr As String = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_concrete
            Dim bc As String = ""
            Dim fcv As Double = 0
            Dim fcRest As String = ""
            ' The values in bc and fcv after this call are stored below as the concrete type and
            ' strength.
            ConvertFcCode(bc, fcv, fcStr, bc, fcv)
            ' fi is always 1, so every material update below writes to the same grade row.
            fi = 1
            If fi < 0 Then fi = 0
            ' Only a non-empty strength string updates the concrete material. Each member
            ' overwrites what an earlier member set, so the last one wins.
            If fcStr <> "" Then
                JobData.MateFcZs(fi).CCC.FcShu = bc
                JobData.MateFcZs(fi).CCC.Fc = fcv
            End If

            bc1 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).D_reinforcement_main
            bc2 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_reinforcement_main
            If bc1 <> "" Then
                ' The first character is dropped and Val reads the leading number. For example,
                ' "D25" gives 25. A result of 0 or less from g_aryRebar leaves the materials unchanged.
                gugun = g_aryRebar(CInt(Val(bc1.Substring(1))))
                If gugun > 0 Then
                    JobData.MateRebarZs(fi, gugun).CCC.Main.BarMate = bc2
                End If
            End If

            bc1 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).D_reinforcement_2nd_main
            bc2 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_reinforcement_2nd_main
            If bc1 <> "" Then
                gugun = g_aryRebar(CInt(Val(bc1.Substring(1))))
                If gugun > 0 Then
                    JobData.MateRebarZs(fi, gugun).CCC.Main.BarMate = bc2
                End If
            End If

            ' Band bars are used only when their first character equals ab.di.amc. They set both
            ' the Hokyo and Other bar materials.
            bc1 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).D_reinforcement_band
            bc2 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_reinforcement_band
            If bc1 <> "" Then
                If Mid(bc1, 1, 1) = ab.di.amc Then
                    gugun = g_aryRebar(CInt(Val(bc1.Substring(1))))
                    If gugun > 0 Then
                        JobData.MateRebarZs(fi, gugun).CCC.Hokyo.BarMate = bc2
                        JobData.MateRebarZs(fi, gugun).CCC.Other.BarMate = bc2
                    End If
                End If
            End If

            ' Spacing bars also set Hokyo and Other, so for the same gugun they overwrite what the
            ' band bars set.
            bc1 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).D_bar_spacing
            bc2 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_bar_spacing
            If bc1 <> "" Then
                gugun = g_aryRebar(CInt(Val(bc1.Substring(1))))
                If gugun > 0 Then
                    JobData.MateRebarZs(fi, gugun).CCC.Hokyo.BarMate = bc2
                    JobData.MateRebarZs(fi, gugun).CCC.Other.BarMate = bc2
                End If
            End If

            ' Axial bars write Main, the same field as the main bars. If both use the same
            ' diameter, the axial strength is the one kept.
            bc1 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).D_reinforcement_axial
            bc2 = StbDocument.StbModel.StbSections.StbSecColumns_RC(aran1).strength_reinforcement_axial
            If bc1 <> "" Then
                gugun = g_aryRebar(CInt(Val(bc1.Substring(1))))
                If gugun > 0 Then
                    JobData.MateRebarZs(fi, gugun).CCC.Main.BarMate = bc2
                End If
            End If


            icol = icol + 1
            ' The record is copied field by field into a new structure. GID and GUID are not set
            ' here and are filled in below.
            dat(icol) = New FileFormat.CCCHAIxStructure With {
                .TNodeID = p.TNodeID,
                .BNodeID = p.BNodeID,
                .X = p.X,
                .Y = p.Y,
                .Tkai = p.Tkai,
                .Bkai = p.Bkai,
                .Fugo = p.Fugo,
                .ST = p.ST,
                .AngleRC = p.AngleRC,
                .OffsetRC = New FileFormat.CCCHAIxStructure.OFFSETxStructure With {
                    .TX = p.OffsetRC.TX,
                    .TY = p.OffsetRC.TY,
                    .TZ = p.OffsetRC.TZ,
                    .BX = p.OffsetRC.BX,
                    .BY = p.OffsetRC.BY,
                    .BZ = p.OffsetRC.BZ
                },
                .Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {
                    .LW = p.Fks.LW,
                    .DW = p.Fks.DW,
                    .RW = p.Fks.RW,
                    .UW = p.Fks.UW,
                    .MW = p.Fks.MW
                },
                .Kbr = New FileFormat.CCCHAIxStructure.KABURIxStructure With {
                    .L = p.Kbr.L,
                    .D = p.Kbr.D,
                    .R = p.Kbr.R,
                    .U = p.Kbr.U,
                    .M = p.Kbr.M
                },
                .AngleS = p.AngleS,
                .AutoFlagT = p.AutoFlagT,
                .AutoFlagB = p.AutoFlagB
            }

            ' placementGid is module-level, so GIDs keep counting across calls within the module.
            placementGid += 1
            ' A new GUID with every ab.di.ϊ removed is the default. A non-empty guid on the STB
            ' member replaces it.
            Dim s As String = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ, "")
            If StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).guid <> "" Then
                s = StbDocument.StbModel.StbMembers.StbFoundationColumns(n - 1).guid
            End If
            dat(icol).GID = placementGid
            dat(icol).GUID = s

        Next n
        ' Trims dat to the last record written, dropping the slots reserved for skipped members.
        ReDim Preserve dat(icol)
        ReDim Preserve sdat(st)
        ' Both gauge bars are set to 100 before the database writes.
        BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(4))
        BasicTool.GaugeProgress.GaugePercent(100, ab.di.axr)
        ' Write errors are collected in ConvCommon.ConvLog.ErrorList instead of stopping, so sdat is written even if
        ' dat fails.
        n1 = DB.WriteCCCHAI(dat, False)
        If n1 <> 0 Then ConvCommon.ConvLog.ErrorList.Add(DB.GetErrorMsg(n1))
        ' Section rows added by AddCCCSTA_RC during the loop are saved together with the existing
        ' rows.
        n1 = DB.WriteCCCSTA(sdat, False)
        If n1 <> 0 Then ConvCommon.ConvLog.ErrorList.Add(DB.GetErrorMsg(n1))
    End Sub

#End Region

End Module
