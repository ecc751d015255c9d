' Converts foundation columns and their RC column sections from the loaded model into FCCHAI and
' FCCSTA records, then writes both to the job file. First it builds a lookup from section id to
' section position. Then each foundation column is resolved to a job grid node, with its offsets
' made relative to that node. The column's section is added once to the FCCSTA array, and the
' concrete and rebar materials are set for the column's floor. Columns that fail a check are
' logged and skipped. The module-level counter p14CNTnode numbers the FCCHAI records, and the menu
' flags are set only after both writes.
Option Strict Off
Option Explicit On

Imports BasicTool
Imports SCLIB4NETLib
Imports Microsoft.VisualBasic.FileIO
Imports System.security.Cryptography

Partial Public Module FromSTB14

    ''' <summary>
    ''' Sファイルパス
    ''' </summary>
    ''' <remarks></remarks>
    Dim p14Fw() As String

    ''' <summary>
    ''' 節点カウンタ（階）
    ''' </summary>
    ''' <remarks></remarks>
    Dim p14CNTnode As Integer

    ''' <summary>
    ''' Imports foundation columns into FCCHAI records and their RC sections into FCCSTA records. It
    ''' returns early when the file has no foundation columns or no RC column sections. Columns with
    ''' errors are reported through ConvCommon.ConvLog.AddMemberLog and skipped.
    ''' </summary>
    Private Sub p14CNVcc1()
        Dim i, j, k As Integer
        Dim JiriX1, JiriY1, JiriZ1 As Integer
        Dim JiriX2, JiriY2, JiriZ2 As Integer

        Dim IndNode As Integer
        Dim IndBuzai As Integer

        Dim Ex, Ey As Double

        Dim Ix1, Iy1, Iz1 As Double
        Dim Ix2, Iy2, Iz2 As Double

        Dim jj As Integer
        Dim NodeId1, NodeId2 As Integer
        Dim NodeNo1 As Integer

        Dim Cc As FileFormat.FCCHAIxStructure
        Dim tGAUGE As String

        Dim tstrengthconcrete As String
        Dim tX As Double
        Dim Ksymbol As String
        Dim Kstrength As String

        Dim iM As Integer

        Dim Fnum As Integer
        Dim zaijiryocode As String

        Dim ReturnCode As Integer
        Dim DP2 As DB

        Dim FccCount As Integer
        Dim FccXX() As FileFormat.FCCHAIxStructure

        Dim CcCount As Integer
        Dim CccXX() As FileFormat.CCCSTAxStructure
        Dim CccI() As Integer

        Dim rstrengthconcrete As String

        Dim tKisoX As Double
        Dim tKisoY As Double
        Dim tKisoZp As Double
        Dim tKisoZb As Double

        Dim tZSCC As Integer
        Dim CCold As Integer

        ' These one-element placeholders are replaced by the ReDim calls below once both
        ' collections are known to exist.
        FccCount = 0
        ReDim FccXX(0 To 0)
        FccXX(0) = New FileFormat.FCCHAIxStructure

        CcCount = 0
        ReDim CccXX(0 To 0)
        CccXX(0) = New FileFormat.CCCSTAxStructure

        ' Either missing collection ends the sub before the DB is opened, so no FCCHAI or FCCSTA
        ' records are written and no menu flags change.
        If stb14.StbModel.StbMembers.StbFoundationColumns Is Nothing = True Then
            Exit Sub
        End If
        If stb14.StbModel.StbSections.StbSecColumns_RC Is Nothing = True Then
            Exit Sub
        End If

        Dim tCount As Integer
        Dim tTotal As Integer

        tCount = 0
        tTotal = stb14.StbModel.StbMembers.StbFoundationColumns.Count
        GaugeProgress.GaugePercent(tCount, p14Fw(4))

        Dim CCsort() As Integer
        ' CCsort maps a section id to its position in StbSecColumns_RC, with -1 for ids that have
        ' no section; it starts with Count+1 slots, all set to -1.
        ReDim CCsort(0 To stb14.StbModel.StbSections.StbSecColumns_RC.Count)

        j = 0
        For i = 1 To stb14.StbModel.StbSections.StbSecColumns_RC.Count + 1
            CCsort(i - 1) = -1
        Next i

        For i = 1 To stb14.StbModel.StbSections.StbSecColumns_RC.Count
            k = stb14.StbModel.StbSections.StbSecColumns_RC.Item(i - 1).id
            ' An id beyond the current upper bound grows the array to id+100, and only the new
            ' slots are set to -1, so earlier mappings survive. Example: three sections with ids
            ' 1, 2 and 250 grow the array to 0..350 and set CCsort(250)=2.
            If UBound(CCsort, 1) < k Then
                CCold = UBound(CCsort, 1)
                ReDim Preserve CCsort(0 To k + 100)
                For jj = CCold + 1 To k + 100
                    CCsort(jj) = -1
                Next jj
            End If
            ' If two sections share an id, the later position overwrites the earlier one.
            CCsort(k) = i - 1
            If j < k Then
                j = k
            End If
        Next i

        ' Trimming to the largest id j means the bound check in the loop rejects any id_section
        ' above every known section id.
        ReDim Preserve CCsort(0 To j)

        Dim sIndsec As Integer

        ' FccCount is incremented before each store, so records fill from index 1 and this loop
        ' never fills slot 0.
        ReDim FccXX(0 To stb14.StbModel.StbMembers.StbFoundationColumns.Count)
        ReDim CccXX(0 To stb14.StbModel.StbSections.StbSecColumns_RC.Count)
        ' CccI caches, per section position, the CccXX index returned by AddCCCSTA_RC, so each RC
        ' section is added once however many columns use it; -1 means not added yet.
        ReDim CccI(0 To stb14.StbModel.StbSections.StbSecColumns_RC.Count)
        For i = 1 To stb14.StbModel.StbSections.StbSecColumns_RC.Count
            CccI(i - 1) = -1
        Next i

        tCount = 0

        For i = 1 To stb14.StbModel.StbMembers.StbFoundationColumns.Count

            tCount += 1
            ' tTotal is at least 1 here because the loop runs only when columns exist; for 3 of 8,
            ' CInt(37.5) rounds to 38.
            GaugeProgress.GaugePercent(CInt(tCount / tTotal * 100), p14Fw(4))

            ' The log record is filled first so every later error message carries this column's
            ' id, name, section and node.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {.stbBuzai = ab.di.axo, .stbId = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).id, .stbName = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).name, .stbIdsec = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).id_section, .stbidnum = 1}
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).idNode

            ' An id_section above the largest section id is rejected here. An in-range id with no
            ' section gives sIndsec = -1, and that case is reported only after the coordinates are
            ' logged.
            If stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).id_section > UBound(CCsort, 1) Then
                sIndsec = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = di.StbAttention17
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            Else
                sIndsec = CCsort(stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).id_section)
            End If

            ' Ex and Ey keep the raw X/Y offsets for the bottom point, because tKisoX and tKisoY
            ' are overwritten with grid-relative values below. The bottom Z offset is minus the
            ' column length.
            tKisoX = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).offset_X
            tKisoY = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).offset_Y
            tKisoZp = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).offset_Z
            Ex = tKisoX
            Ey = tKisoY
            tKisoZb = -stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).length

            NodeId1 = stb14.StbModel.StbMembers.StbFoundationColumns(i - 1).idNode
            NodeNo1 = NodeId1
            ' NodeIndexById maps the file's node id to the axis index, and -1 means the node was not
            ' registered.
            NodeId2 = NodeIndexById(NodeId1)
            If NodeId2 = -1 Then
                'オフセット節点対応
                ConvCommon.ConvLog.MemberRec.stbErrorMes = di.StbAttention13 & NodeId1 & di.StbAttention14
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If

            ' The node's axis positions pick the job grid node IndNode, which is used for the
            ' record's X, Y, Z and floor.
            JiriX1 = NodeAxes.Xpos(NodeId2)
            JiriY1 = NodeAxes.Ypos(NodeId2)
            JiriZ1 = NodeAxes.Zpos(NodeId2)
            IndNode = JikuTool.INDNODE(JiriX1, JiriY1, JiriZ1)

            ' StbNodes is indexed with the same position that NodeIndexById returned, so the top
            ' point is the node coordinate plus the raw offsets.
            Ix1 = stb14.StbModel.StbNodes(NodeId2).x + tKisoX
            Iy1 = stb14.StbModel.StbNodes(NodeId2).y + tKisoY
            Iz1 = stb14.StbModel.StbNodes(NodeId2).z + tKisoZp

            ' The offsets are measured from the job grid node at the axis intersection and rounded
            ' with ab.b.aan. For example, node x 5000 plus offset 100, against a grid node at 5000,
            ' gives 100.
            tKisoX = CDbl(Format(Ix1 - JobData.KeiNode(IndNode).PosiX, ab.b.aan))
            tKisoY = CDbl(Format(Iy1 - JobData.KeiNode(IndNode).PosiY, ab.b.aan))
            tKisoZp = CDbl(Format(Iz1 - JobData.KeiNode(IndNode).PosiZ, ab.b.aan))

            ' NodeNo1 holds the same id as NodeId1, so this finds the same node, and IndBuzai is
            ' the same grid index as IndNode. The bottom point differs only in Z. Example: node z
            ' 0, length 1500 and grid PosiZ 0 give tKisoZb = -1500.
            NodeId2 = NodeIndexById(NodeNo1)
            JiriX2 = NodeAxes.Xpos(NodeId2)
            JiriY2 = NodeAxes.Ypos(NodeId2)
            JiriZ2 = NodeAxes.Zpos(NodeId2)
            IndBuzai = JikuTool.INDNODE(JiriX2, JiriY2, JiriZ2)

            Ix2 = stb14.StbModel.StbNodes(NodeId2).x + Ex
            Iy2 = stb14.StbModel.StbNodes(NodeId2).y + Ey
            Iz2 = stb14.StbModel.StbNodes(NodeId2).z + tKisoZb

            Ex = CDbl(Format(Ix2 - JobData.KeiNode(IndBuzai).PosiX, ab.b.aan))
            Ey = CDbl(Format(Iy2 - JobData.KeiNode(IndBuzai).PosiY, ab.b.aan))
            tKisoZb = CDbl(Format(Iz2 - JobData.KeiNode(IndBuzai).PosiZ, ab.b.aan))

            ' The top world coordinates and axis indices are logged before the remaining checks,
            ' so those error entries also carry a location.
            ConvCommon.ConvLog.MemberRec.Wx(0) = Ix1
            ConvCommon.ConvLog.MemberRec.Wy(0) = Iy1
            ConvCommon.ConvLog.MemberRec.Wz(0) = Iz1
            ConvCommon.ConvLog.MemberRec.Jx(0) = JiriX1
            ConvCommon.ConvLog.MemberRec.Jy(0) = JiriY1
            ConvCommon.ConvLog.MemberRec.Jz(0) = JiriZ1

            If sIndsec = -1 Then
                ConvCommon.ConvLog.MemberRec.stbErrorMes = di.StbAttention17
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If

            ' A length whose magnitude is 1.0 or less, such as -0.5, is rejected before any record
            ' or material is touched.
            If Math.Abs(stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).length) <= 1.0# Then
                'error
                ConvCommon.ConvLog.MemberRec.stbErrorMes = di.StbAttention18
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If

            ' Ksymbol is only a first value for the symbol; it is replaced by the FCCSTA record's
            ' symbol further down.
            Ksymbol = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).name

            Cc = New FileFormat.FCCHAIxStructure
            Cc.ST = 1
            ' NodeID takes IndBuzai while X, Y, Z and the floor come from IndNode; as traced
            ' above, both name the same grid node.
            Cc.NodeID = IndBuzai
            Cc.Fugo = Ksymbol

            Cc.Angle = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).rotate

            Cc.X = JobData.KeiNode(IndNode).VID1
            Cc.Y = JobData.KeiNode(IndNode).VID2
            Cc.Z = JobData.KeiNode(IndNode).HID

            Cc.Offset.X = tKisoX
            Cc.Offset.Y = tKisoY
            Cc.Offset.Z = tKisoZp

            ' Both branches set the same floor and top level. With Kisokai_Flag 0 the second level
            ' is stored as zero; otherwise it is the grid-relative bottom level.
            If ConvData.ConvSettings.Kisokai_Flag = 0 Then
                Cc.Level.KKAI = JobData.KeiNode(IndNode).HID
                Cc.Level.KLVL = tKisoZp
                Cc.Level.KLVL2 = 0.0#
            Else
                Cc.Level.KKAI = JobData.KeiNode(IndNode).HID
                Cc.Level.KLVL = tKisoZp
                Cc.Level.KLVL2 = tKisoZb
            End If

            ' The extra thicknesses come from the column's start and end values in X and Y; MW
            ' repeats the start X value used for LW.
            With Cc.Fks
                .LW = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).thickness_ex_start_X
                .RW = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).thickness_ex_end_X
                .DW = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).thickness_ex_start_Y
                .UW = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).thickness_ex_end_Y
                .MW = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).thickness_ex_start_X       'モデルの取得次第で
            End With

            ' All five cover values take the building standard's hoop cover.
            With Cc.Kbr
                .L = JobData.BLDSTD.Kaburi.Hoop
                .R = JobData.BLDSTD.Kaburi.Hoop
                .D = JobData.BLDSTD.Kaburi.Hoop
                .U = JobData.BLDSTD.Kaburi.Hoop
                .M = JobData.BLDSTD.Kaburi.Hoop
            End With

            'ZSCC標準断面形状
            Cc.AutoFlagB = 1

            ' The first column that uses a section adds its FCCSTA record, and later columns reuse
            ' the cached index.
            If CccI(sIndsec) = -1 Then
                tZSCC = AddCCCSTA_RC(sIndsec, CcCount, CccXX, 0)
                CccI(sIndsec) = tZSCC
            End If
            ' The symbol is taken from the FCCSTA record so the FCCHAI record names the same
            ' section as the written FCCSTA array.
            Cc.Fugo = CccXX(CccI(sIndsec)).Fugo

            'コンクリート強度
            rstrengthconcrete = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_concrete

            tstrengthconcrete = "": tX = 0.0#
            ' ConvertFcCode fills tstrengthconcrete and tX from the raw text. The materials are
            ' updated only when that raw text is non-empty.
            ConvertFcCode(tstrengthconcrete, tX, rstrengthconcrete, "", 0.0#)
            ' iM is the floor row KKAI-1, clamped so that KKAI 0 or less uses row 0; KKAI 3 gives
            ' row 2. A later column on the same floor overwrites the same row.
            iM = Cc.Level.KKAI - 1
            If iM < 0 Then iM = 0
            If rstrengthconcrete <> "" Then
                With JobData.MateFcZs(iM)
                    .FCC.FcShu = tstrengthconcrete
                    .FCC.Fc = tX
                    .CCC.FcShu = tstrengthconcrete
                    .CCC.Fc = tX
                End With
            End If

            'FCCが1層のみなので
            zaijiryocode = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).D_reinforcement_main
            Kstrength = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_reinforcement_main
            If zaijiryocode <> "" Then
                ' The first character of the code is dropped and the rest is read with Val, so a
                ' code such as D25 looks up g_aryRebar(25). Only a result above 0 updates the
                ' material.
                Fnum = g_aryRebar(CInt(Val(zaijiryocode.Substring(1))))
                If Fnum > 0 Then
                    JobData.MateRebarZs(iM, Fnum).FCC.Main.BarMate = Kstrength
                End If
            End If

            ' Main, second main and axial bars all write FCC.Main. When several are given, the
            ' last one processed that has a valid entry wins, in the order main, second main,
            ' axial.
            zaijiryocode = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).D_reinforcement_2nd_main
            Kstrength = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_reinforcement_2nd_main
            If zaijiryocode <> "" Then
                Fnum = g_aryRebar(CInt(Val(zaijiryocode.Substring(1))))
                If Fnum > 0 Then
                    JobData.MateRebarZs(iM, Fnum).FCC.Main.BarMate = Kstrength
                End If
            End If

            zaijiryocode = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).D_reinforcement_band
            Kstrength = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_reinforcement_band
            If zaijiryocode <> "" Then
                ' A band code whose first character is not di.Toku3 is ignored. Band and spacing
                ' both write Hokyo and Other, so a valid spacing entry, processed later, wins.
                If Mid(zaijiryocode, 1, 1) = di.Toku3 Then
                    Fnum = g_aryRebar(CInt(Val(zaijiryocode.Substring(1))))
                    If Fnum > 0 Then
                        JobData.MateRebarZs(iM, Fnum).FCC.Hokyo.BarMate = Kstrength
                        JobData.MateRebarZs(iM, Fnum).FCC.Other.BarMate = Kstrength
                    End If
                End If
            End If

            zaijiryocode = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).D_bar_spacing
            Kstrength = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_bar_spacing
            If zaijiryocode <> "" Then
                Fnum = g_aryRebar(CInt(Val(zaijiryocode.Substring(1))))
                If Fnum > 0 Then
                    JobData.MateRebarZs(iM, Fnum).FCC.Hokyo.BarMate = Kstrength
                    JobData.MateRebarZs(iM, Fnum).FCC.Other.BarMate = Kstrength
                End If
            End If

            zaijiryocode = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).D_reinforcement_axial
            Kstrength = stb14.StbModel.StbSections.StbSecColumns_RC.Item(sIndsec).strength_reinforcement_axial
            If zaijiryocode <> "" Then
                Fnum = g_aryRebar(CInt(Val(zaijiryocode.Substring(1))))
                If Fnum > 0 Then
                    JobData.MateRebarZs(iM, Fnum).FCC.Main.BarMate = Kstrength
                End If
            End If

            ' Every FCC rebar material on this floor, from index 1 upward, is copied to CCC, so
            ' both parts use the same bar grades; index 0 is left as it is.
            For jj = 1 To UBound(JobData.MateRebarZs, 2)
                JobData.MateRebarZs(iM, jj).CCC = JobData.MateRebarZs(iM, jj).FCC
            Next jj

            'FCC
            FccCount += 1

            FccXX(FccCount) = New FileFormat.FCCHAIxStructure
            FccXX(FccCount).NodeID = Cc.NodeID
            FccXX(FccCount).X = Cc.X
            FccXX(FccCount).Y = Cc.Y
            FccXX(FccCount).Z = Cc.Z
            FccXX(FccCount).Fugo = Cc.Fugo
            FccXX(FccCount).ST = Cc.ST
            FccXX(FccCount).Yori.Fx = Cc.Yori.Fx
            FccXX(FccCount).Yori.Fy = Cc.Yori.Fy
            FccXX(FccCount).Yori.X = Cc.Yori.X
            FccXX(FccCount).Yori.Y = Cc.Yori.Y

            FccXX(FccCount).Angle = Cc.Angle

            FccXX(FccCount).Level.KKAI = Cc.Level.KKAI
            FccXX(FccCount).Level.KLVL = Cc.Level.KLVL
            FccXX(FccCount).Level.KLVL2 = Cc.Level.KLVL2

            FccXX(FccCount).Offset.X = Cc.Offset.X
            FccXX(FccCount).Offset.Y = Cc.Offset.Y
            FccXX(FccCount).Offset.Z = Cc.Offset.Z

            FccXX(FccCount).Fks.LW = Cc.Fks.LW
            FccXX(FccCount).Fks.DW = Cc.Fks.DW
            FccXX(FccCount).Fks.RW = Cc.Fks.RW
            FccXX(FccCount).Fks.UW = Cc.Fks.UW
            FccXX(FccCount).Fks.MW = Cc.Fks.MW

            FccXX(FccCount).Kbr.L = Cc.Kbr.L
            FccXX(FccCount).Kbr.D = Cc.Kbr.D
            FccXX(FccCount).Kbr.R = Cc.Kbr.R
            FccXX(FccCount).Kbr.U = Cc.Kbr.U
            FccXX(FccCount).Kbr.M = Cc.Kbr.M

            FccXX(FccCount).AutoFlagB = Cc.AutoFlagB

            ' p14CNTnode is module-level, so GID values continue from whatever count it holds when
            ' this sub starts.
            p14CNTnode += 1
            ' A new GUID with di.Dai characters removed is used only when the column has no GUID
            ' of its own in the file.
            tGAUGE = System.Guid.NewGuid.ToString().Replace(di.Dai, "")
            If stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).guid <> "" Then
                tGAUGE = stb14.StbModel.StbMembers.StbFoundationColumns.Item(i - 1).guid
            End If
            FccXX(FccCount).GID = p14CNTnode
            FccXX(FccCount).GUID = tGAUGE

        Next i

        ' FccXX is trimmed to the records actually stored, from 1 to FccCount plus slot 0. CccXX
        ' is trimmed to 0..CcCount.
        ReDim Preserve FccXX(0 To FccCount)
        ReDim Preserve CccXX(0 To CcCount)

        GaugeProgress.GaugePercent(100, p14Fw(4))
        GaugeProgress.GaugePercent(100, di.StbAttention19)

        DP2 = New DB(JobFile, "")
        ReturnCode = 0

        ' A nonzero return code is turned into a message in ErrorList. A failed FCCHAI write does
        ' not stop the FCCSTA write.
        ReturnCode = DP2.WriteFCCHAI(FccXX)
        If ReturnCode <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(DP2.GetErrorMsg(ReturnCode))
        End If

        ReturnCode = DP2.WriteFCCSTA(CccXX, False)
        If ReturnCode <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(DP2.GetErrorMsg(ReturnCode))
        End If


        ' Both menu flags are set after the writes, whatever their return codes were.
        AddMENUONOFF(1321, 1)
        AddMENUONOFF(1320, 1)
    End Sub

End Module
