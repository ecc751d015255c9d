Option Strict Off
Option Explicit On

' The holders the wall, slab and foundation conversions (FromSTB14.Footings, .WallSections, .WallOutlines,
' .WallPlacements, .SteelBeamSections, .SlabPlacements, .FloorRangeMarks)
' name that no file holds under those names: each member is this version's own thing under the name
' those files give it (ConvData, ConvLog, JikuTool, the steps' globals), or a hidden text (blank).
Partial Public Module FromSTB14

    ''' <summary>The switch FromSTB14.Footings reads under the name it gives it.</summary>
    Private NotInheritable Class GlobalModule
        ''' <summary>The footing-direction switch the routines test; no file sets it (False, as it starts).</summary>
        Friend Shared kaiteki_flg As Boolean
    End Class

    ''' <summary>The words FromSTB14.FloorRangeMarks matches story, axis and application names against (hidden texts, blank).</summary>
    Private NotInheritable Class Now_App
        NotInheritable Class 言語
            Inherits Global.Queries.HiddenTable
            Shared Function 壁開口未処理() As String
                Return B
            End Function
            Shared Function 床_CG() As String
                Return B
            End Function
            Shared Function 床_CG_EN() As String
                Return B
            End Function
            Shared Function 裏() As String
                Return B
            End Function
            Shared Function 裏_EN() As String
                Return B
            End Function
            NotInheritable Class 施工
                Inherits Global.Queries.HiddenTable
                Shared Function X() As String
                    Return B
                End Function
                Shared Function Y() As String
                    Return B
                End Function
                Shared Function 高さ() As String
                    Return B
                End Function
                Shared Function 表示する() As String
                    Return B
                End Function
                Shared Function 表示する_EN() As String
                    Return B
                End Function
            End Class
        End Class
    End Class

    ''' <summary>
    ''' The words of the steel girder sections (FromSTB14.SteelBeamSections): the kind it converts, and the
    ''' program's own kinds, marks and messages (hidden texts, blank).
    ''' </summary>
    Private NotInheritable Class ConvStr
        Inherits Global.Queries.HiddenTable
        Shared Function StrKindBeamTarget() As String
            Return B
        End Function
        Shared Function StrCantiMsgDiff() As String
            Return B
        End Function
        Shared Function StrCantiMsgHead() As String
            Return B
        End Function
        Shared Function StrCantiMsgSame() As String
            Return B
        End Function
        Shared Function StrFugoHeadFrom() As String
            Return B
        End Function
        Shared Function StrFugoHeadPrefix() As String
            Return B
        End Function
        Shared Function StrFugoHeadTo() As String
            Return B
        End Function
        Shared Function StrGirderFloorName() As String
            Return B
        End Function
        Shared Function StrKindCanti() As String
            Return B
        End Function
        Shared Function StrKindCommon() As String
            Return B
        End Function
        Shared Function StrKindFGirder1() As String
            Return B
        End Function
        Shared Function StrKindFGirder2() As String
            Return B
        End Function
        Shared Function StrKindGirder1() As String
            Return B
        End Function
        Shared Function StrKindGirder2() As String
            Return B
        End Function
        Shared Function StrKindKiso() As String
            Return B
        End Function
        Shared Function StrKindKisoCanti() As String
            Return B
        End Function
        Shared Function StrMirrorSuffix() As String
            Return B
        End Function
        Shared Function StrRenameMsg1() As String
            Return B
        End Function
        Shared Function StrRenameMsg2() As String
            Return B
        End Function
        Shared Function StrTypeDiff() As String
            Return B
        End Function
        Shared Function StrTypeSame() As String
            Return B
        End Function
        Shared Function StrUpdownBeam() As String
            Return B
        End Function
        Shared Function StrUpdownFoundation() As String
            Return B
        End Function
    End Class

    ''' <summary>
    ''' The wall and parapet section step's placements (FromSTB14.WallSections): the placements it gives
    ''' each wall (aW_Haichi, read back by the wall steps) and each parapet (ab.b.aap).
    ''' </summary>
    Private NotInheritable Class SCsimai
        NotInheritable Class Sims
            ''' <summary>Each wall of the file (1-based, in StbWalls order): its section, mark and section row.</summary>
            Friend Shared aW_Haichi() As ConvData.GirPosInfo
            ''' <summary>Each parapet of the file (1-based): ab.b.aap, which the parapet step reads.</summary>
            Shared Property aP_Haichi As ConvData.GirPosInfo()
                Get
                    Return ab.b.aap
                End Get
                Set(value As ConvData.GirPosInfo())
                    ab.b.aap = value
                End Set
            End Property
        End Class
    End Class

    ''' <summary>The wall openings the wall step (FromSTB14.WallPlacements) converts, under its names for them.</summary>
    Private NotInheritable Class dbx
        ''' <summary>The wall openings converted so far: ab.b.aaq.</summary>
        Shared Property Door As ab.b.ci()
            Get
                Return ab.b.aaq
            End Get
            Set(value As ab.b.ci())
                ab.b.aaq = value
            End Set
        End Property
        Class DoorData
            Inherits ab.b.ci
        End Class
    End Class

    ''' <summary>The queries the wall step (FromSTB14.WallOutlines) reads the job's placement and section tables with (hidden SQL, blank).</summary>
    Private NotInheritable Class FileType
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property GGGHAI$ = B
        Shared ReadOnly Property CCCHAI$ = B
        Shared ReadOnly Property GGGSTA$ = B
        Shared ReadOnly Property CCCSTA$ = B
    End Class

    ''' <summary>The wall step's words: node kinds and wall layouts it marks, member kind, messages, captions (hidden texts, blank).</summary>
    Private NotInheritable Class sty
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property Stb_NODE_KIND_KBASE$ = B
        Shared ReadOnly Property Stb_NODE_KIND_hole$ = B
        Shared ReadOnly Property Stb_VECTOR_SHEAR$ = B
        Shared ReadOnly Property Stb_GIRDER_KIND_WALL$ = B
        Shared ReadOnly Property HIphunkigo$ = B
        Shared ReadOnly Property Stb_message_wallplane$ = B
        Shared ReadOnly Property Stb_message_kigouerror$ = B
        Shared ReadOnly Property Gauge_WriteWall$ = B
        Shared ReadOnly Property DeveloperUse_SCTOOL$ = B
    End Class

    Private NotInheritable Class comm
        ''' <summary>
        ''' Whether the wall edge from corner k to corner k2 (grid numbers px, py, pz) stands on a
        ''' member of the job: mode 1 a girder placed between the same two grid points on the
        ''' edge's story, mode 2 a column at the edge's grid point spanning its stories. 1 when one
        ''' does (edge(k) then names it), 0 when none.
        ''' </summary>
        Shared Function GetWallEdgeFlag(ByVal mode As Integer, ByVal k As Integer, ByVal k2 As Integer,
                                        ByVal wx() As Double, ByVal wy() As Double, ByVal wz() As Double,
                                        ByVal columns() As FileFormat.CCCHAIxStructure, ByVal girders() As FileFormat.GGGHAIxStructure,
                                        ByVal columnSections() As FileFormat.CCCSTAxStructure,
                                        ByVal girderSections() As FileFormat.GGGSTAxStructure, ByVal beamSections() As FileFormat.GGGSTAxStructure,
                                        ByVal edge() As WallEdgeInfo,
                                        ByVal px() As Integer, ByVal py() As Integer, ByVal pz() As Integer) As Integer
            If mode = 1 Then
                If pz(k) <> pz(k2) OrElse girders Is Nothing Then Return 0
                For i As Integer = 1 To UBound(girders)
                    Dim g As FileFormat.GGGHAIxStructure = girders(i)
                    If g Is Nothing OrElse g.Z <> pz(k) Then Continue For
                    If (g.STX = px(k) AndAlso g.STY = py(k) AndAlso g.ENX = px(k2) AndAlso g.ENY = py(k2)) OrElse
                       (g.STX = px(k2) AndAlso g.STY = py(k2) AndAlso g.ENX = px(k) AndAlso g.ENY = py(k)) Then
                        edge(k).Kind = 1 : edge(k).Fugo = g.Fugo
                        Return 1
                    End If
                Next
            ElseIf mode = 2 Then
                If px(k) <> px(k2) OrElse py(k) <> py(k2) OrElse columns Is Nothing Then Return 0
                Dim bottom As Integer = Math.Min(pz(k), pz(k2))
                Dim top As Integer = Math.Max(pz(k), pz(k2))
                For i As Integer = 1 To UBound(columns)
                    Dim c As FileFormat.CCCHAIxStructure = columns(i)
                    If c Is Nothing OrElse c.X <> px(k) OrElse c.Y <> py(k) Then Continue For
                    If c.Bkai <= bottom AndAlso top <= c.Tkai Then
                        edge(k).Kind = 2 : edge(k).Fugo = c.Fugo
                        Return 1
                    End If
                Next
            End If
            Return 0
        End Function
    End Class

    ''' <summary>The member a wall edge stands on (GetWallEdgeFlag): 1 a girder, 2 a column, 0 none, and its mark.</summary>
    Private Class WallEdgeInfo
        Public Kind As Integer
        Public Fugo As String = ""
    End Class

    ''' <summary>Distance of (x, y, z) from the plane a x + b y + c z + d = 0 (signed, along its normal).</summary>
    Private Function PlanePointDist(ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal d As Double,
                                    ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Dim n As Double = Math.Sqrt(a * a + b * b + c * c)
        If n = 0 Then Return 0
        Return (a * x + b * y + c * z + d) / n
    End Function

    ' The wall and parapet section step (FromSTB14.WallSections): the pos/pos2 values of StbSecWall_RC's
    ' StbSecBar_Arrangement that each branch takes. Their names do not state which ST-Bridge value
    ' each is, so they are hidden texts (blank) like the step's other words.
    Private ReadOnly Property ksUpAV$ = HiddenBlank
    Private ReadOnly Property ksLeftAV$ = HiddenBlank
    Private ReadOnly Property ksTisincenterlineAV$ = HiddenBlank
    Private ReadOnly Property ksInsideUpAV$ = HiddenBlank
    Private ReadOnly Property ksInsideDownAV$ = HiddenBlank
    Private ReadOnly Property ksOutsideDownAV$ = HiddenBlank
    Private ReadOnly Property ksOutsideUpAV$ = HiddenBlank
    Private ReadOnly Property ksTopAV$ = HiddenBlank
    Private ReadOnly Property ksOtherKeyAV$ = HiddenBlank
    Private ReadOnly Property ksNaibuAV$ = HiddenBlank
    Private ReadOnly Property ksDownAV$ = HiddenBlank

    ''' <summary>
    ''' The wall section step's words: the job's arrangement kinds, wall kinds and uses, and the
    ''' messages and captions (hidden texts, blank).
    ''' </summary>
    Private ReadOnly Property ksTandanAV$ = HiddenBlank
    Private ReadOnly Property ksZigZagAV$ = HiddenBlank
    Private ReadOnly Property ksDoubleAxis$ = HiddenBlank
    Private ReadOnly Property ksInOutAV$ = HiddenBlank
    Private ReadOnly Property ksEtcAV$ = HiddenBlank
    Private ReadOnly Property ksTandanName$ = HiddenBlank
    Private ReadOnly Property ksZigZagName$ = HiddenBlank
    Private ReadOnly Property ksUpDownAV$ = HiddenBlank
    Private ReadOnly Property ksInsideOutSideAV$ = HiddenBlank
    Private ReadOnly Property ksGENERAL$ = HiddenBlank
    Private ReadOnly Property ksOther$ = HiddenBlank
    Private ReadOnly Property ksIRREGULAR$ = HiddenBlank
    Private ReadOnly Property ksTaisinBUZAILIST$ = HiddenBlank
    Private ReadOnly Property ksBarberYU$ = HiddenBlank
    Private ReadOnly Property ksKABE$ = HiddenBlank
    Private ReadOnly Property ksHANKANKABE$ = HiddenBlank
    Private ReadOnly Property ksATUZERO$ = HiddenBlank
    Private ReadOnly Property ksCrossArea$ = HiddenBlank
    Private ReadOnly Property ksKAIMENSEKI$ = HiddenBlank
    Private ReadOnly Property ksDOT5$ = HiddenBlank
    Private ReadOnly Property ksMMTO5$ = HiddenBlank
    Private ReadOnly Property ksHUHEIWA$ = HiddenBlank
    Private ReadOnly Property ksJYOUKENNO$ = HiddenBlank
    Private ReadOnly Property ksKISOKU10$ = HiddenBlank
    Private ReadOnly Property ksHEN$ = HiddenBlank
    Private ReadOnly Property ksDOUMEI$ = HiddenBlank
    Private ReadOnly Property ksJOUKEN_WILL$ = HiddenBlank
    Private ReadOnly Property ksDepthNoneConvert$ = HiddenBlank
    Private ReadOnly Property ksNoConvertEnd$ = HiddenBlank
    Private ReadOnly Property ksZUMEN$ = HiddenBlank

    ''' <summary>
    ''' A wall mark whose number ends in one capital letter (W11A) takes that letter in lower case
    ''' (W11a), the form the step gives the marks it tells apart by a letter.
    ''' </summary>
    Private Function NameChangeAddAlphabet(ByVal name As String) As String
        If name Is Nothing OrElse name.Length < 2 Then Return name
        Dim last As Char = name(name.Length - 1)
        If last >= "A"c AndAlso last <= "Z"c AndAlso Char.IsDigit(name(name.Length - 2)) Then
            Return name.Substring(0, name.Length - 1) & Char.ToLowerInvariant(last)
        End If
        Return name
    End Function

    ''' <summary>
    ''' Completes a wall section from the job's wall bar table (row j of WallS, j &lt; 1: none): the
    ''' table's entry for the wall's thickness (the thinnest at least as thick, else the thickest)
    ''' gives the opening bars the section lacks, and, when the section's own layout is incomplete
    ''' (complete False), also its arrangement kind and the main bars it lacks.
    ''' </summary>
    Private Sub BANG_CHK_AX_ADD(ByVal j As Integer, ByVal WallS() As FileFormat.TblWallHaikinCtrlxStructure,
                                ByVal WallC As FileFormat.WWWSTAxStructure, ByVal complete As Boolean)
        If j < 1 OrElse WallS Is Nothing OrElse j > UBound(WallS) OrElse WallS(j) Is Nothing Then Exit Sub
        Dim rows() As FileFormat.TblWallHaikinxStructure = WallS(j).TblWallHaikin
        If rows Is Nothing OrElse UBound(rows) < 1 Then Exit Sub
        Dim row As FileFormat.TblWallHaikinxStructure = Nothing
        Dim thickest As FileFormat.TblWallHaikinxStructure = Nothing
        For i As Integer = 1 To UBound(rows)
            If rows(i) Is Nothing Then Continue For
            If thickest Is Nothing OrElse rows(i).ATU > thickest.ATU Then thickest = rows(i)
            If rows(i).ATU >= WallC.ATU AndAlso (row Is Nothing OrElse rows(i).ATU < row.ATU) Then row = rows(i)
        Next
        If row Is Nothing Then row = thickest
        If row Is Nothing Then Exit Sub
        If Not complete Then
            If WallC.HTyp = "" Then WallC.HTyp = row.HTyp
            FillBars(WallC.TOTEK, row.TOTEK)
            FillBars(WallC.YOTEK, row.YOTEK)
            FillBars(WallC.TITEK, row.TITEK)
            FillBars(WallC.YITEK, row.YITEK)
        End If
        FillOpening(WallC.OpenTTEK, row.OpenTTEK)
        FillOpening(WallC.OpenYTEK, row.OpenYTEK)
        FillOpening(WallC.OpenNTEK, row.OpenNTEK)
    End Sub
    Private Sub FillBars(ByRef bars As FileFormat.WWWSTAxStructure.WWWSTAxTEKIN, ByVal table As FileFormat.TblWallHaikinxStructure.WWWSTAxTEKIN)
        If table Is Nothing Then Exit Sub
        If bars Is Nothing Then bars = New FileFormat.WWWSTAxStructure.WWWSTAxTEKIN
        If bars.KEI1 = "" OrElse bars.PIT <= 0 Then
            bars.KEI1 = table.KEI1 : bars.KEI2 = table.KEI2 : bars.PIT = table.PIT
        End If
    End Sub
    Private Sub FillOpening(ByRef bars As FileFormat.WWWSTAxStructure.WWWSTAxOPENTEK, ByVal table As FileFormat.TblWallHaikinxStructure.WWWSTAxOPENTEK)
        If table Is Nothing Then Exit Sub
        If bars Is Nothing Then bars = New FileFormat.WWWSTAxStructure.WWWSTAxOPENTEK
        If bars.KEI = "" OrElse bars.NUM = 0 Then
            bars.KEI = table.KEI : bars.NUM = table.NUM
        End If
    End Sub

    ''' <summary>
    ''' The wall section table as written (1 to its end): an entry with no mark takes the default
    ''' mark (ab.b.aat), and so do the wall and parapet placements that point at it.
    ''' </summary>
    Private Sub CheckWWWSTA(ByVal table() As FileFormat.WWWSTAxStructure)
        If table Is Nothing Then Exit Sub
        For i As Integer = 1 To UBound(table)
            If table(i) Is Nothing OrElse Trim(table(i).Fugo) <> "" Then Continue For
            table(i).Fugo = ab.b.aat(table(i).Fugo)
            For Each placements As ConvData.GirPosInfo() In {SCsimai.Sims.aW_Haichi, SCsimai.Sims.aP_Haichi}
                If placements Is Nothing Then Continue For
                For Each p As ConvData.GirPosInfo In placements
                    If p IsNot Nothing AndAlso p.DefSectionNo = i AndAlso p.DefFugo = "" Then p.DefFugo = table(i).Fugo
                Next
            Next
        Next
    End Sub

End Module
