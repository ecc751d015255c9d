Option Strict Off
Option Explicit On

' Names of the girder and foundation conversions (FromSTB14.GirderSections, .SRCGirderSections,
' .SteelGirderSections, .GirderPlacements, .RCFoundationSections, .SS7FoundationSections) that no file
' holds: the program's own hidden texts, each the blank placeholder (as FromSTB14.HiddenNames.vb).
Partial Public Module FromSTB14
    ''' <summary>The head of the S girder messages (FromSTB14.SteelGirderSections): hidden text.</summary>
    Private ReadOnly Property msgERR$ = HiddenBlank
    ''' <summary>
    ''' The girder section conversion's switch and words under the names FromSTB14.SRCGirderSections (the SRC
    ''' girders) gives them, the names of another version of what .RCGirderSections (the RC girders) reads: the
    ''' full-data switch ab.b.zq, and the kinds, types, bar positions and messages .RCGirderSections takes from ab.di at
    ''' the same places (hidden texts). Only the kind_beam value of a beam is the file's own.
    ''' </summary>
    Private NotInheritable Class AppCommon
        NotInheritable Class StbData
            Shared ReadOnly Property ReadFullData As Boolean
                Get
                    Return ab.b.zq
                End Get
            End Property
            ''' <summary>The mark of a bar of this strength before its diameter (ab.b.aau).</summary>
            Shared Function EditStrenth(ByVal strength As String, ByVal diameter As String) As String
                Return ab.b.aau(strength, diameter)
            End Function
            ''' <summary>A section's mark as the job keeps it (ab.b.aat).</summary>
            Shared Function ConvertFugo(ByVal mark As String) As String
                Return ab.b.aat(mark)
            End Function
        End Class
        NotInheritable Class FixedStr
            ''' <summary>StbSecBeam kind_beam of a beam that is no girder (ST-Bridge 1.4: GIRDER or BEAM).</summary>
            Shared ReadOnly Property StbParamKindBeamWeak As String = "BEAM"
            Shared ReadOnly Property BaseKaisou As String = ab.di.ans
            Shared ReadOnly Property FndBeamMark As String = ab.di.aij
            Shared ReadOnly Property FndBeamStr As String = ab.di.ail
            Shared ReadOnly Property FndBeamOnlyStr As String = ab.di.avh
            Shared ReadOnly Property CantiBeamStr As String = ab.di.avg
            Shared ReadOnly Property GirderKindStr As String = ab.di.ο
            Shared ReadOnly Property LeftSideStr As String = ab.di.aqj
            Shared ReadOnly Property CenterBarStr As String = ab.di.aoi
            Shared ReadOnly Property RightSideStr As String = ab.di.aqk
            Shared ReadOnly Property SpiralTypeStr As String = ab.di.Β
            Shared ReadOnly Property ForcedTypeStr As String = ab.di.τ
            Shared ReadOnly Property BlockForcedTypeStr As String = ab.di.ahz
            Shared ReadOnly Property SubstituteTypeStr As String = ab.di.ρ
            Shared ReadOnly Property Substitute2TypeStr As String = ab.di.apj
            Shared ReadOnly Property CantiBeamMes As String = ab.di.aip
            Shared ReadOnly Property FndCantiBeamMes As String = ab.di.aim
            Shared ReadOnly Property UniformSectionMes As String = ab.di.aqh
            Shared ReadOnly Property VariableSectionMes As String = ab.di.aqi
            Shared ReadOnly Property DefKaisouMes As String = ab.di.apn
            Shared ReadOnly Property SeparatorOfBeamAndColumnFugo As String = ab.di.apl
            Shared ReadOnly Property KaisouSeparator As String = ab.di.ϊ
            Shared ReadOnly Property PrefixOfWestern As String = ab.di.bck
        End Class
    End Class
    ' The girder placement step (FromSTB14.GirderPlacements, TransferGGGHAI14).
    ''' <summary>The gauge captions and member messages of the girder placement, by number: hidden texts.</summary>
    Private Function TextMsg(ByVal n As Integer) As String
        Return HiddenBlank
    End Function
    ''' <summary>Set when the file's application writes the girders' horizontal shifts (cl/cc/cr, sl/sc/sr); then they are read.</summary>
    Private TRIDATEStb As Boolean
    ''' <summary>Switches for new GUIDs of the placed girders instead of the file's; no file sets them (False, as they start).</summary>
    Private NewGuidFlag1 As Boolean
    Private NewGuidFlag2 As Boolean
    ''' <summary>
    ''' The words the girder placement compares: the girder kinds are the kinds the section steps
    ''' give (.RCGirderSections's ab.di: foundation girder, foundation cantilever, cantilever), the steel shape
    ''' positions those .SteelSectionShapes reads, a cantilever tip node the kind .BeamData reads (Msg.NodeKindKey); the
    ''' rest are the program's own (hidden texts, blank).
    ''' </summary>
    Private NotInheritable Class SBCmatch14
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property ConstGirderH As String = ab.di.ail
        Shared ReadOnly Property ConstGirderS As String = ab.di.avg
        Shared ReadOnly Property ConstUpperSide As String = ab.di.arp
        Shared ReadOnly Property ConstStartSide As String = ab.di.aqj
        Shared ReadOnly Property ConstCenterUpper As String = ab.di.aoi
        Shared ReadOnly Property ConstLowerSide As String = ab.di.aqk
        Shared ReadOnly Property ConstSteelLeft As String = ab.di.avr
        Shared ReadOnly Property ConstSteelRight As String = ab.di.avs
        Shared ReadOnly Property StbCNode As String = Msg.NodeKindKey
        Shared ReadOnly Property ConstBeam$ = B
        Shared ReadOnly Property ConstItiIn$ = B
        Shared ReadOnly Property ConstItiOut$ = B
        Shared ReadOnly Property ConstMatawa$ = B
        Shared ReadOnly Property ConstNull$ = B
        Shared ReadOnly Property ConstHighLeft$ = B
        Shared ReadOnly Property ConstHighRight$ = B
    End Class
    Private NotInheritable Class SBCmatch
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property ConstGirderF As String = ab.di.avh
        Shared ReadOnly Property ConstGirderH As String = ab.di.ail
        Shared ReadOnly Property ConstMsg2$ = B
        Shared ReadOnly Property ConstBarName1$ = B
        Shared ReadOnly Property Constin$ = B
        Shared ReadOnly Property ConstOut$ = B
    End Class
    ''' <summary>
    ''' The marks of the members that stand on girders without dividing them, for .GirderMerge's merge and
    ''' split (RenzokuGirder): the sections of the file's posts (StbPosts), which sit on a girder
    ''' where a column passes through it. count is the last index; marks(0) stays blank.
    ''' </summary>
    Private Sub XV_Bunseki(ByRef count As Integer, ByRef marks() As String)
        count = 0
        ReDim marks(0)
        marks(0) = ""
        If StbModel.StbMembers.StbPosts Is Nothing Then Return
        For Each post In StbModel.StbMembers.StbPosts
            Dim name As String = ColumnSectionName(post.id_section)
            If name = "" OrElse Array.IndexOf(marks, name, 1) > 0 Then Continue For
            count += 1
            ReDim Preserve marks(count)
            marks(count) = name
        Next
    End Sub
    ''' <summary>The name of the column section (RC, S, SRC or CFT) with this id; "" when none has it.</summary>
    Private Function ColumnSectionName(ByVal id As Integer) As String
        Dim s = StbModel.StbSections
        If s.StbSecColumns_RC IsNot Nothing Then
            For Each c In s.StbSecColumns_RC
                If c.id = id Then Return c.name
            Next
        End If
        If s.StbSecColumns_S IsNot Nothing Then
            For Each c In s.StbSecColumns_S
                If c.id = id Then Return c.name
            Next
        End If
        If s.StbSecColumns_SRC IsNot Nothing Then
            For Each c In s.StbSecColumns_SRC
                If c.id = id Then Return c.name
            Next
        End If
        If s.StbSecColumns_CFT IsNot Nothing Then
            For Each c In s.StbSecColumns_CFT
                If c.id = id Then Return c.name
            Next
        End If
        Return ""
    End Function
    ' The RC foundation sections (FromSTB14.RCFoundationSections, .SS7FoundationSections): the titles, messages, bar positions,
    ' default-section suffix and member kind of the log of the program (hidden texts, blank).
    Private ReadOnly Property DefFsTitle$ = HiddenBlank
    Private ReadOnly Property DefFsTitleY$ = HiddenBlank
    Private ReadOnly Property DefAddProgressBarCaption$ = HiddenBlank
    Private ReadOnly Property p_Val2MOJI$ = HiddenBlank
    Private ReadOnly Property p_ValsbArrengeNothing$ = HiddenBlank
    Private ReadOnly Property p_ValsbArrengeSameBar$ = HiddenBlank
    Private ReadOnly Property p_ValsbArrengeOctagon$ = HiddenBlank
    Private ReadOnly Property p_ValsbArrengeFoundation$ = HiddenBlank
    Private ReadOnly Property p_Val_ValsbArrange_Angle$ = HiddenBlank
    Private ReadOnly Property p_SIR2$ = HiddenBlank
    Private ReadOnly Property p_SIR4$ = HiddenBlank
    Private ReadOnly Property p_DiffSection1$ = HiddenBlank
    Private ReadOnly Property p_DiffSection2$ = HiddenBlank
    Private ReadOnly Property p_DiffSection3$ = HiddenBlank
    Private ReadOnly Property p_Cp20$ = HiddenBlank
    Private ReadOnly Property p_Cp22$ = HiddenBlank
    Private ReadOnly Property p_DefaultDanmen$ = HiddenBlank
    Private ReadOnly Property GetSectionKind$ = HiddenBlank
    ' The bar positions (pos) .RCFoundationSections compares with a footing's bars (.SS7FoundationSections names them GetDimXY_item1/2,
    ' GetDimXAxis, _1, _2 and "_under"): no name states which ST-Bridge pos value it is, blank.
    Private ReadOnly Property p_DangaZY$ = HiddenBlank
    Private ReadOnly Property p_DangaDY$ = HiddenBlank
    Private ReadOnly Property p_DangaZX$ = HiddenBlank
    Private ReadOnly Property p_DangaDX$ = HiddenBlank
    Private ReadOnly Property p_DangaNone$ = HiddenBlank
    Private ReadOnly Property p_DangaZY_2$ = HiddenBlank
    Private ReadOnly Property p_DangaDY_2$ = HiddenBlank
    Private ReadOnly Property p_DangaZX_2$ = HiddenBlank
    Private ReadOnly Property p_DangaDX_2$ = HiddenBlank
    Private ReadOnly Property p_DangaZX_3$ = HiddenBlank
    Private ReadOnly Property p_DangaDX_3$ = HiddenBlank
End Module
