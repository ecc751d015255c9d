' Converts one RC column or post section from the STB model into a CCCSTAxStructure entry, merges
' it with an identical entry already collected, and links the members placed with it to that
' entry. get_AxStiffenersST first gathers the members that use the section and their story bounds.
' When no member uses the section, it takes those bounds from the section's own floor field
' instead. It then gets a floor range from hantei and builds the record through chizu4, xk and
' ab.b.aat. For each floor in that range, an existing entry with the same symbol either is reused
' or forces a letter suffix on the new symbol. A section left without a match is appended to the
' caller's array, and the chosen symbol and entry number are written into ConvData.gGirPos for
' each matching member.
Option Strict Off
Option Explicit On
Imports SCLib
Imports SbimLibrary
Imports SbimLibrary.CommonConst
Imports SbimLibrary.CommonTool
Imports SBIMtool
Imports dtb = SBIMtool.ModValiables.StbConstDefinition

Partial Public Module FromSTB14

    ''' <summary>
    ''' prmCccstStAxStructure is used from index 1 up to setCccstStAxStructureArrayEndIndex, which
    ''' the caller passes by reference and this method advances. secInd is 1-based into
    ''' StbSecColumns_RC. tp 0 selects columns and any other value selects posts. startPos goes into
    ''' ST, and ST takes part in the identity comparison below.
    ''' </summary>
    Private Sub get_AxStiffenersST(ByRef prmCccstStAxStructure() As FileFormat.CCCSTAxStructure, ByRef setCccstStAxStructureArrayEndIndex As Integer, ByVal startPos As Integer, ByVal secInd As Integer, ByVal tp As Integer)

        ' jW0 and jW1 are the story bounds passed to hantei, and jW2 is the number of collected
        ' members held in TmpDefInd from index 1.
        Dim jW0 As Integer
        Dim jW1 As Integer
        Dim jW2 As Integer
        Dim jS As Integer
        ' hantei sets these to the lower and upper floor of the section's range, which become Bkai
        ' and Tkai.
        Dim DefTopFlange As Integer
        Dim DefTopFlangeHoso As Integer
        Dim ChkDef As Boolean = False

        ' Only element 0 exists here; the later loops read elements 1 to jW2 as left by the
        ' collecting call that receives this array.
        Dim TmpDefInd(0) As ConvData.GirPosInfo
        TmpDefInd(0) = New ConvData.GirPosInfo
        Dim TmpCCCSTAxStruct As New FileFormat.CCCSTAxStructure

        TmpCCCSTAxStruct.ST = startPos
        Dim ColFlgFlag As Boolean = False

        If tp = 0 Then
            CollectColumnsOfSection(StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).id, jW0, jW1, jW2, TmpDefInd, ColFlgFlag, 0, 0)
        Else
            CollectPostsOfSection(StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).id, jW0, jW1, jW2, TmpDefInd)
        End If
        ' When no member uses the section, it is still converted if its kind passes the filter
        ' below, with its bounds taken from its floor field.
        If jW2 <= 0 Then
            If tp = 0 Then
                ' Columns continue only for kind ab.di.axx or an empty kind; anything else returns
                ' with the array and gGirPos unchanged.
                If StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).kind_column = ab.di.axx Or StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).kind_column = "" Then
                Else
                    Exit Sub
                End If
            Else
                ' Posts continue only for kind ab.di.axy.
                If StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).kind_column = ab.di.axy Then
                Else
                    Exit Sub
                End If
            End If
            ' An empty floor field covers stories 1 to JobData.Nspz, and Kisokai_Flag 1 raises
            ' only the lower bound; with Nspz 5 that gives 1..5, or 2..5 with the flag.
            If StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).floor = "" Then
                jW0 = 1
                jW1 = JobData.Nspz
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    jW0 = jW0 + 1
                End If
            Else
                ' The floor field matches either as a story number (Val("3") matches jS = 2) or as
                ' an exact story name, and the first match wins. The bounds become that story and
                ' the next one, so jS = 2 gives 3 and 4, or 4 and 5 with Kisokai_Flag 1. With no
                ' match, jW0 and jW1 keep their earlier values.
                For jS = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If Val(StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).floor) = jS + 1 Or StbDocument.StbModel.StbStories.StbStory(jS).name = StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).floor Then
                        jW0 = jS + 1
                        jW1 = jW0 + 1
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            jW0 = jW0 + 1
                            jW1 = jW1 + 1
                        End If
                        Exit For
                    End If
                Next jS
            End If
            ' This exit is reached only for a section with no members, before any entry or log is
            ' produced.
            If ColFlgFlag = True Then
                Exit Sub
            End If
        End If

        Dim SectionFloor As String = Trim(StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).floor)
        ' The story bounds become the floor numbers DefTopFlange (lower) and DefTopFlangeHoso
        ' (upper), which drive the range checks below.
        hantei(ab.di.anr, jW0, jW1, DefTopFlange, DefTopFlangeHoso)
        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
            ' With Kisokai_Flag 1, only a lower floor of exactly 2 is moved down to 1.
            If DefTopFlange = 2 Then
                DefTopFlange = 1
            End If
        End If
        TmpCCCSTAxStruct.Bkai = DefTopFlange
        TmpCCCSTAxStruct.Tkai = DefTopFlangeHoso
        TmpCCCSTAxStruct.Fugo = StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).name
        ' This replaces the plain name set on the line above. xk then receives the record and the
        ' 0-based section index, and ab.b.aat gives the final base symbol.
        TmpCCCSTAxStruct.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecColumns_RC(secInd - 1).name, DefTopFlange)
        xk(TmpCCCSTAxStruct, secInd - 1)
        TmpCCCSTAxStruct.Fugo = ab.b.aat(TmpCCCSTAxStruct.Fugo)
        ' Every collected member starts with the base symbol; a suffix chosen later overwrites it.
        For i = 1 To jW2
            TmpDefInd(i).DefFugo = TmpCCCSTAxStruct.Fugo
        Next i
        ' The unsuffixed symbol is kept so that each suffix is appended to the base: C1 becomes
        ' C1a, then C1b, never C1ab.
        Dim befFugo As String = TmpCCCSTAxStruct.Fugo
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""

        ' This is "3" for a single floor or "3～5" for a range; it is used only in the log message.
        Dim txtColFloor As String = CStr(DefTopFlange)
        If DefTopFlangeHoso <> DefTopFlange Then txtColFloor = CStr(DefTopFlange) & "～" & CStr(DefTopFlangeHoso)

        ChkDef = False
        ' The suffix count carries over from floor to floor, as the section keeps its last rename.
        Dim RepetNum As Integer = 0
        ' If the lower floor exceeds the upper one, this loop does not run, ChkDef stays False,
        ' and the section is appended as a new entry.
        For Z = DefTopFlange To DefTopFlangeHoso
            ' ChkDef is reset for each floor, so only the result for the last floor decides
            ' whether a new entry is appended after the loop.
            ChkDef = False
            For Kzi = 1 To setCccstStAxStructureArrayEndIndex
                ' A candidate has the same symbol and a floor range containing Z. After a rename
                ' inside this scan, later entries are compared against the suffixed symbol.
                If prmCccstStAxStructure(Kzi).Fugo = TmpCCCSTAxStruct.Fugo And (prmCccstStAxStructure(Kzi).Bkai <= Z And Z <= prmCccstStAxStructure(Kzi).Tkai) Then
                    ' Identity requires equal ST, shape, dimensions and RC type, plus every top
                    ' and bottom bar, hoop, side-bar and width field. Any single difference counts
                    ' as a conflict.
                    If prmCccstStAxStructure(Kzi).ST = TmpCCCSTAxStruct.ST AndAlso
                        prmCccstStAxStructure(Kzi).KEIJYO = TmpCCCSTAxStruct.KEIJYO AndAlso prmCccstStAxStructure(Kzi).DX = TmpCCCSTAxStruct.DX _
                        AndAlso prmCccstStAxStructure(Kzi).DY = TmpCCCSTAxStruct.DY AndAlso prmCccstStAxStructure(Kzi).TypeRC = TmpCCCSTAxStruct.TypeRC _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.FKEI = TmpCCCSTAxStruct.TKIN.FKEI AndAlso prmCccstStAxStructure(Kzi).TKIN.HKEI = TmpCCCSTAxStruct.TKIN.HKEI _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.x1futo = TmpCCCSTAxStruct.TKIN.x1futo _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.x1hoso = TmpCCCSTAxStruct.TKIN.x1hoso _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.x2futo = TmpCCCSTAxStruct.TKIN.x2futo _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.x2hoso = TmpCCCSTAxStruct.TKIN.x2hoso _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.y1futo = TmpCCCSTAxStruct.TKIN.y1futo _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.y1hoso = TmpCCCSTAxStruct.TKIN.y1hoso _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.y2futo = TmpCCCSTAxStruct.TKIN.y2futo _
                        AndAlso prmCccstStAxStructure(Kzi).TKIN.y2hoso = TmpCCCSTAxStruct.TKIN.y2hoso _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.FKEI = TmpCCCSTAxStruct.BKIN.FKEI _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.HKEI = TmpCCCSTAxStruct.BKIN.HKEI _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.x1futo = TmpCCCSTAxStruct.BKIN.x1futo _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.x1hoso = TmpCCCSTAxStruct.BKIN.x1hoso _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.x2futo = TmpCCCSTAxStruct.BKIN.x2futo _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.x2hoso = TmpCCCSTAxStruct.BKIN.x2hoso _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.y1futo = TmpCCCSTAxStruct.BKIN.y1futo _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.y1hoso = TmpCCCSTAxStruct.BKIN.y1hoso _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.y2futo = TmpCCCSTAxStruct.BKIN.y2futo _
                        AndAlso prmCccstStAxStructure(Kzi).BKIN.y2hoso = TmpCCCSTAxStruct.BKIN.y2hoso _
                        AndAlso prmCccstStAxStructure(Kzi).THOOP.KEI = TmpCCCSTAxStruct.THOOP.KEI _
                        AndAlso prmCccstStAxStructure(Kzi).THOOP.XNUM = TmpCCCSTAxStruct.THOOP.XNUM _
                        AndAlso prmCccstStAxStructure(Kzi).THOOP.YNUM = TmpCCCSTAxStruct.THOOP.YNUM _
                        AndAlso prmCccstStAxStructure(Kzi).THOOP.TYPS = TmpCCCSTAxStruct.THOOP.TYPS AndAlso prmCccstStAxStructure(Kzi).THOOP.PIT = TmpCCCSTAxStruct.THOOP.PIT _
                        AndAlso prmCccstStAxStructure(Kzi).BHOOP.KEI = TmpCCCSTAxStruct.BHOOP.KEI _
                        AndAlso prmCccstStAxStructure(Kzi).BHOOP.XNUM = TmpCCCSTAxStruct.BHOOP.XNUM _
                        AndAlso prmCccstStAxStructure(Kzi).BHOOP.YNUM = TmpCCCSTAxStruct.BHOOP.YNUM _
                        AndAlso prmCccstStAxStructure(Kzi).BHOOP.TYPS = TmpCCCSTAxStruct.BHOOP.TYPS _
                        AndAlso prmCccstStAxStructure(Kzi).BHOOP.PIT = TmpCCCSTAxStruct.BHOOP.PIT _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.FKEI = TmpCCCSTAxStruct.TSIN.FKEI _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.HKEI = TmpCCCSTAxStruct.TSIN.HKEI _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.xfuto = TmpCCCSTAxStruct.TSIN.xfuto _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.xhoso = TmpCCCSTAxStruct.TSIN.xhoso _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.yfuto = TmpCCCSTAxStruct.TSIN.yfuto _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.yhoso = TmpCCCSTAxStruct.TSIN.yhoso _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.Dsx = TmpCCCSTAxStruct.TSIN.Dsx _
                        AndAlso prmCccstStAxStructure(Kzi).TSIN.Dsy = TmpCCCSTAxStruct.TSIN.Dsy _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.FKEI = TmpCCCSTAxStruct.BSIN.FKEI _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.HKEI = TmpCCCSTAxStruct.BSIN.HKEI _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.xfuto = TmpCCCSTAxStruct.BSIN.xfuto _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.xhoso = TmpCCCSTAxStruct.BSIN.xhoso _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.yfuto = TmpCCCSTAxStruct.BSIN.yfuto _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.yhoso = TmpCCCSTAxStruct.BSIN.yhoso _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.Dsx = TmpCCCSTAxStruct.BSIN.Dsx _
                        AndAlso prmCccstStAxStructure(Kzi).BSIN.Dsy = TmpCCCSTAxStruct.BSIN.Dsy _
                        AndAlso prmCccstStAxStructure(Kzi).THABA.KEI = TmpCCCSTAxStruct.THABA.KEI _
                        AndAlso prmCccstStAxStructure(Kzi).THABA.PIT = TmpCCCSTAxStruct.THABA.PIT _
                        AndAlso prmCccstStAxStructure(Kzi).BHABA.KEI = TmpCCCSTAxStruct.BHABA.KEI _
                        AndAlso prmCccstStAxStructure(Kzi).BHABA.PIT = TmpCCCSTAxStruct.BHABA.PIT _
                        Then
                        ChkDef = True
                    End If
                    ' On a match, every member points to the existing entry number and the scan
                    ' for this floor stops.
                    If ChkDef = True Then
                        For i = 1 To jW2
                            TmpDefInd(i).DefSectionNo = Kzi
                        Next i
                        Exit For
                    Else
                        ' On a mismatch, the next letter is appended, with Chr(97 + 0) giving "a"
                        ' and Chr(97 + 1) giving "b". Each rename overwrites the message, so only
                        ' the last one for a floor is logged.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = "StbSecColumn(RC)" & txtColFloor & befFugo & "   同一階重複" & txtColFloor & befFugo & Chr(97 + RepetNum)
                        TmpCCCSTAxStruct.Fugo = befFugo & Chr(97 + RepetNum)
                        For i = 1 To jW2
                            TmpDefInd(i).DefFugo = TmpCCCSTAxStruct.Fugo
                        Next i
                        RepetNum = RepetNum + 1
                    End If
                End If
            Next Kzi

            ' When this floor found no identical entry but a duplicate was renamed, ConvCommon.ConvLog.AddSecLog(0)
            ' reports it. The message is then cleared so the next floor starts without it.
            If ChkDef = False And ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                Call ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If
        Next Z

        ' A new entry is created only when the last floor checked found no identical entry.
        If ChkDef = False Then
            setCccstStAxStructureArrayEndIndex = setCccstStAxStructureArrayEndIndex + 1
            ' The array grows with 10 spare slots, keeping existing entries; with UBound 5 and end
            ' index 6 it is resized to 16.
            If UBound(prmCccstStAxStructure) < setCccstStAxStructureArrayEndIndex Then
                ReDim Preserve prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex + 10)
            End If
            ' The new entry takes the possibly suffixed symbol and the floor range, and each
            ' member is then pointed at its index.
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex) = New FileFormat.CCCSTAxStructure
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).Bkai = DefTopFlange
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).Tkai = DefTopFlangeHoso
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).Fugo = TmpCCCSTAxStruct.Fugo
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).ST = TmpCCCSTAxStruct.ST
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).KEIJYO = TmpCCCSTAxStruct.KEIJYO
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).DX = TmpCCCSTAxStruct.DX
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).DY = TmpCCCSTAxStruct.DY
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).TypeRC = TmpCCCSTAxStruct.TypeRC
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).TKIN = TmpCCCSTAxStruct.TKIN
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).BKIN = TmpCCCSTAxStruct.BKIN
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).THOOP = TmpCCCSTAxStruct.THOOP
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).BHOOP = TmpCCCSTAxStruct.BHOOP
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).TSIN = TmpCCCSTAxStruct.TSIN
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).BSIN = TmpCCCSTAxStruct.BSIN
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).THABA = TmpCCCSTAxStruct.THABA
            prmCccstStAxStructure(setCccstStAxStructureArrayEndIndex).BHABA = TmpCCCSTAxStruct.BHABA
            For i = 1 To jW2
                TmpDefInd(i).DefSectionNo = setCccstStAxStructureArrayEndIndex
            Next i
        End If
        ' mcx stays 0 when no member was collected, so the linking loop below is skipped.
        Dim mcx As Integer = 0
        If jW2 > 0 Then
            If tp = 0 Then
                mcx = StbDocument.StbModel.StbMembers.StbColumns.Count
            Else
                mcx = StbDocument.StbModel.StbMembers.StbPosts.Count
            End If
        End If
        ' Each column or post index j is compared with every collected member, giving mcx × jW2
        ' checks. A match copies the placement index, section ID, symbol and entry number into
        ' gGirPos(j) and sets DefST to 1.
        For j = 1 To mcx
            For K = 1 To jW2
                ' STBHaichiInd is a 0-based member index, while ConvData.gGirPos is indexed from 1, hence j -
                ' 1.
                If j - 1 = TmpDefInd(K).STBHaichiInd Then
                    ConvData.gGirPos(j).STBHaichiInd = TmpDefInd(K).STBHaichiInd
                    ConvData.gGirPos(j).STBSectionID = TmpDefInd(K).STBSectionID
                    ConvData.gGirPos(j).DefFugo = TmpDefInd(K).DefFugo
                    ConvData.gGirPos(j).DefSectionNo = TmpDefInd(K).DefSectionNo
                    ConvData.gGirPos(j).DefST = 1
                End If
            Next K
        Next j
    End Sub
End Module
