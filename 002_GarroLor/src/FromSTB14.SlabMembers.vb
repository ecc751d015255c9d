' Collects the slabs of the STB model whose section ID equals a given section into a list of
' position records. Both routines walk StbDocument.StbModel.StbMembers.StbSlabs in order, keep
' element 0 of the list as an empty placeholder and append one record per matching slab from index
' 1, storing the slab's zero-based index and section ID. LXYCNTSET also classifies each match by
' haunch type, sets the caller's up/down flags, and derives a height range from the first two
' nodes of each slab, looked up through NodeIndexById and NodeAxes.Zpos.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SBIMLibrary
Imports SCLib4.SCConstants
Imports SBIMtool.CoordTool
Imports SCLib4

Partial Public Module FromSTB14
    'STBCLASS14の変数宣言

    Private Sub LXYSET(ByVal ktyp As Integer,
                            ByVal LREGID As Integer,
                            ByRef cnt As Integer,
                            ByRef LXYD As ConvData.GirPosInfo())
        '
        '************************************************************
        '* 説明   : ゾーンごとのX,Y座標を求める
        '* 戻り値 : LXYD  X,Y,Zの座標および、棒材、組立て柱の位置をID順に格納
        '************************************************************

        Dim ii As Integer
        ' Element 0 is a placeholder and records start at index 1, so cnt is both the match count
        ' and the last index. With no slabs or no match, cnt stays 0 and LXYD holds only the
        ' placeholder.
        ReDim LXYD(0)
        LXYD(0) = New ConvData.GirPosInfo

        cnt = 0

        '/*----必要なし   Zone = -1  段伏図の指定なし  必要なし---- */
        '/*----------------------------------------------------------*/

        With StbDocument.StbModel.StbMembers
            If Not .StbSlabs Is Nothing Then
                For ii = 1 To .StbSlabs.Count
                    If .StbSlabs(ii - 1).id_section = LREGID Then
                        cnt = cnt + 1
                        ReDim Preserve LXYD(cnt)
                        LXYD(cnt) = New ConvData.GirPosInfo
                        ' Zero-based position in StbSlabs, while LXYD itself is filled from index
                        ' 1.
                        LXYD(cnt).STBHaichiInd = ii - 1

                        LXYD(cnt).STBSectionID = .StbSlabs(ii - 1).id_section
                        ' Every record here takes the caller's ktyp, whereas LXYCNTSET always
                        ' stores 1.
                        LXYD(cnt).DefST = ktyp

                    End If
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Besides the same list, returns through its ByRef arguments GCNT as the match count, LXCNT
    ''' and LYCNT as the low and high node heights, the two VHKind flags and a haunch state. The
    ''' VHKind flags are only ever set to True here and never cleared, so the values the caller
    ''' passes in carry through.
    ''' </summary>
    Private Sub LXYCNTSET(ByVal LREGID As Integer, _
                               ByRef LXCNT As Integer, _
                               ByRef LYCNT As Integer, _
                            ByRef GCNT As Integer, _
                            ByRef LXYD As ConvData.GirPosInfo(), _
                               ByRef VHKindFalse As Boolean, _
                               ByRef VHKindTrue As Boolean, _
                               ByRef HaunchFRG As Integer)
        '
        '************************************************************
        '* 説明   : ゾーンごとのX,Y座標を求める
        '* 戻り値 : LXCNT,LYCNT   スラブ節点のZ座標の範囲
        '          LXYD  X,Y,Zの座標および、棒材、組立て柱の位置をID順に格納
        '************************************************************

        Dim ii As Integer
        Dim aText As String = ""
        Dim IKJ As Integer
        Dim IKJ2 As Integer
        Dim ID1 As Integer
        Dim ID2 As Integer
        Dim Zpos1 As Integer
        Dim Zpos2 As Integer
        ' HaunchFRG is 0 while no slab of type haunch_not_none has been met, 1 after the first
        ' one, and 2 once a slab of another type follows it. Example: types none, not_none, none
        ' give 0, 1, 2; not_none, not_none stays 1.
        HaunchFRG = 0

        ReDim LXYD(0)
        LXYD(0) = New ConvData.GirPosInfo

        GCNT = 0
        LXCNT = 0
        LYCNT = 0

        '/*------------------------------------------------------------------------*/
        '/*----必要なし   Zone = -1  段伏図の指定なし  必要なし---------------------- */
        '/*------------------------------------------------------------------------*/


        With StbDocument.StbModel.StbMembers
            If Not .StbSlabs Is Nothing Then
                For ii = 1 To .StbSlabs.Count
                    If .StbSlabs(ii - 1).id_section = LREGID Then
                        GCNT = GCNT + 1
                        ReDim Preserve LXYD(GCNT)
                        LXYD(GCNT) = New ConvData.GirPosInfo
                        LXYD(GCNT).STBHaichiInd = ii - 1

                        LXYD(GCNT).STBSectionID = .StbSlabs(ii - 1).id_section
                        LXYD(GCNT).DefST = 1

                        Select Case .StbSlabs(ii - 1).type_haunch ''''//変更　2012.07.10
                            Case DEFINE_str_KS_haunch_not_none
                                ' Only the record of the first haunched slab is given
                                ' HIKY_HANTYPE; later haunched slabs are not assigned a GirKIND in
                                ' this routine.
                                If HaunchFRG = 0 Then
                                    LXYD(GCNT).GirKIND = HIKY_HANTYPE
                                    HaunchFRG = 1
                                End If

                            Case Else
                                ' aText doubles as a once-only guard, so the log entry is written
                                ' for the first slab of type haunch_none only. Any other type
                                ' string gets HIKY_NONTYPE with no log entry.
                                If .StbSlabs(ii - 1).type_haunch = DEFINE_str_KS_haunch_none AndAlso aText = "" Then
                                    aText = "ハンチタイプの指定が無い部材が存在します。　床スラブとしてINPUTします。"
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = aText
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                                LXYD(GCNT).GirKIND = HIKY_NONTYPE
                                If HaunchFRG = 1 Then HaunchFRG = 2

                        End Select

                        ' Foundation slabs set the True flag when placed under; other slabs set
                        ' the False flag only when placed down.
                        If .StbSlabs(ii - 1).isFoundation Then
                            '//2018.12.17
                            If .StbSlabs(ii - 1).updown = DEFINE_STR_under Then
                                VHKindTrue = True
                            Else
                                VHKindFalse = True
                            End If
                        Else
                            If .StbSlabs(ii - 1).updown = DEFINE_STR_down Then
                                VHKindFalse = True
                            Else
                                VHKindTrue = True
                            End If
                        End If

                        '//2017.01.28
                        If (Not .StbSlabs(ii - 1).StbNodeid_List Is Nothing) Then
                            ' Reads the first two node entries, so the list must hold at least
                            ' two.
                            ID1 = .StbSlabs(ii - 1).StbNodeid_List(0).id
                            ID2 = .StbSlabs(ii - 1).StbNodeid_List(1).id

                            ' NodeIndexById maps a node ID to an index into NodeAxes.Zpos; -1 means the node has no
                            ' entry, and its height is then not read.
                            IKJ = NodeIndexById(ID1)
                            IKJ2 = NodeIndexById(ID2)
                            ' Zpos1 and Zpos2 are declared outside the loop, so when a node has no
                            ' entry the height from the previous matching slab, or 0, is used.
                            If IKJ <> -1 Then Zpos1 = NodeAxes.Zpos(IKJ)
                            If IKJ2 <> -1 Then Zpos2 = NodeAxes.Zpos(IKJ2)

                            ' 0 serves as not yet set: LXCNT keeps the smallest first-node height
                            ' and LYCNT the largest second-node height. Example: slabs with
                            ' heights (3,4) and (2,5) give LXCNT 2 and LYCNT 5.
                            If LXCNT = 0 Then
                                LXCNT = Zpos1
                            ElseIf Zpos1 < LXCNT Then
                                LXCNT = Zpos1
                            End If
                            If LYCNT = 0 Then
                                LYCNT = Zpos2
                            ElseIf Zpos2 > LYCNT Then
                                LYCNT = Zpos2
                            End If
                        End If

                    End If
                Next
            End If
        End With

        ' Unset bounds default to 1, and the swap keeps LXCNT no greater than LYCNT; a single slab
        ' with heights (5,3) yields 3 and 5.
        If LXCNT = 0 Then LXCNT = 1
        If LYCNT = 0 Then LYCNT = 1
        If LXCNT > LYCNT Then
            Call CoordTool.SwapValue(LXCNT, LYCNT)
        End If
    End Sub


End Module
