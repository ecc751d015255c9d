' Fills a beam section record's widths, depths, haunch lengths and type value from the loaded
' model document, and derives a joint code for the members that share one section. xm looks up the
' section by its 1-based number in StbSecBeams_RC and branches on whether its figure is a haunch,
' straight or taper shape. For the haunch and taper shapes it scans members(1..memberCount) for
' haunch lengths and writes them into the caller's record. GetJointType reads the girder entries
' of the same members. Both expect members to be filled from index 1 and each STBHaichiInd to
' index the member lists.
Imports SCLib4
Imports SBIMtool
Imports stbl = SBIMtool.FileFormat.ModelType.StbModelLibrary
Imports ccl = GarroLor.FileFormat
Imports SBIMtool.ab.b
Partial Public Module FromSTB14

    ''' <summary>
    ''' sectionNo is 1-based, since every lookup uses sectionNo - 1, and the loops read members(1)
    ''' through members(memberCount), so index 0 is never used. isBeam selects StbBeams instead of
    ''' StbGirders as the source of haunch data. beamSection is ByRef, so its fields are updated in
    ''' place; any field not assigned here keeps the value the caller passed in.
    ''' </summary>
    Private Sub xm(ByRef beamSection As ccl.GGGSTAxStructure, ByRef hasHaunch As Boolean, ByRef isHaunchKind As Boolean, ByVal sectionNo As Integer, ByVal members() As ConvData.GirPosInfo, ByVal memberCount As Integer, Optional ByVal isBeam As Boolean = False)
        ' Both flags are reset on every call, so the straight branch, which never touches them,
        ' always returns them as False.
        hasHaunch = False
        isHaunchKind = False
        Dim xStart, yStart, zStart, xEnd, yEnd, zEnd As Double
        Dim nodeLabel As String = ""

        ' The haunch figure takes priority, then the straight figure, and the final Else reads
        ' StbSecTaper without checking it for Nothing.
        If StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch IsNot Nothing Then
            '意匠図
            '梁断面
            'ハンチ寸法を取得　None対応　20131122
            Dim dBB As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.width_start
            Dim dCBB As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.width_center
            Dim dRBB As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.width_end
            Dim dDD As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.depth_start
            Dim dCDD As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.depth_center
            Dim dRDD As Double = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecHaunch.depth_end
            Dim dLLLRC As Double = 0
            Dim dRLLRC As Double = 0
            Dim valueHaunchS As Double = 0
            Dim valueHaunchE As Double = 0

            ' Start-end haunch lengths are collected only when the start width or depth differs
            ' from the center. For example, 400x700 at the start against 400x700 at the center
            ' skips the loop and leaves dLLLRC at 0.
            If dBB <> dCBB Or dDD <> dCDD Then
                Dim isHaunch As Boolean = False
                ' The first member with a positive haunch_start fixes the length and the kind
                ' flag. Later members are only compared against it.
                For n As Integer = 1 To memberCount Step 1
                    If isBeam Then
                        valueHaunchS = StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).haunch_start
                        If valueHaunchS > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                ' isHaunchKind is decided by the first member with a haunch only.
                                ' A later member's kind is not checked.
                                If StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dLLLRC = valueHaunchS
                                isHaunch = True
                            Else
                                ' A differing length raises dLLLRC to the larger value and writes
                                ' a section log entry. For example, lengths 300 then 450 leave
                                ' 450, while 300 then 200 keep 300 but still log.
                                If dLLLRC <> valueHaunchS Then
                                    If dLLLRC < valueHaunchS Then dLLLRC = valueHaunchS
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt() & Format(dLLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    ' In the StbBeams branch, scanning stops at the first
                                    ' mismatch, so members after it are not compared. The
                                    ' StbGirders branch below has no Exit For and logs every
                                    ' mismatch.
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        valueHaunchS = StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).haunch_start
                        If valueHaunchS > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dLLLRC = valueHaunchS
                                isHaunch = True
                            Else
                                If dLLLRC <> valueHaunchS Then
                                    If dLLLRC < valueHaunchS Then dLLLRC = valueHaunchS
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt() & Format(dLLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' This is the same scan for the end haunch, driven by the end width and depth against
            ' the center. It uses haunch_end, kind_haunch_end and a separate dRLLRC, and it logs
            ' with ab.di.awf() as the message head instead of ab.di.kyt().
            If dRBB <> dCBB Or dRDD <> dCDD Then
                Dim isHaunch As Boolean = False
                For n As Integer = 1 To memberCount Step 1
                    If isBeam Then
                        valueHaunchE = StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).haunch_end
                        If valueHaunchE > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).kind_haunch_end = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dRLLRC = valueHaunchE
                                isHaunch = True
                            Else
                                If dRLLRC <> valueHaunchE Then
                                    If dRLLRC < valueHaunchE Then dRLLRC = valueHaunchE
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf() & Format(dRLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        valueHaunchE = StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).haunch_end
                        If valueHaunchE > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).kind_haunch_end = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dRLLRC = valueHaunchE
                                isHaunch = True
                            Else
                                If dRLLRC <> valueHaunchE Then
                                    If dRLLRC < valueHaunchE Then dRLLRC = valueHaunchE
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf() & Format(dRLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' The L fields hold the start dimensions and the R fields hold the end dimensions,
            ' copied as read even when no member had a haunch.
            beamSection.CBB = dCBB
            beamSection.CDD = dCDD
            beamSection.LBB = dBB
            beamSection.LDD = dDD
            beamSection.RBB = dRBB
            beamSection.RDD = dRDD

            ' Zero means no member supplied a positive length, so LLLRC and RLLRC are left as they
            ' were on entry rather than overwritten with 0.
            If dLLLRC > 0 Then
                beamSection.LLLRC = dLLLRC
            End If
            If dRLLRC > 0 Then
                beamSection.RLLRC = dRLLRC
            End If
            ' Because isHaunchKind can be set by either the start scan or the end scan, one
            ' matching kind at either end selects ab.di.amc().
            If isHaunchKind Then
                beamSection.TypeRC = ab.di.amc()
            Else
                beamSection.TypeRC = ab.di.τ()
            End If
        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
            ' A straight figure has one width and depth, so the start and end fields copy the
            ' center. No haunch lengths are written.
            beamSection.CBB = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecStraight.width
            beamSection.CDD = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecStraight.depth
            beamSection.LBB = beamSection.CBB
            beamSection.LDD = beamSection.CDD
            beamSection.RBB = beamSection.CBB
            beamSection.RDD = beamSection.CDD
            beamSection.TypeRC = ab.di.apj()
        Else
            ' In the taper case, the start values go to the L fields and the end values go to the
            ' C fields. The R fields then mirror L, so the record describes a section that is the
            ' same at both ends and different at the center.
            beamSection.LBB = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecTaper.width_start
            beamSection.LDD = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecTaper.depth_start
            beamSection.CBB = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecTaper.width_end
            beamSection.CDD = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).StbSecFigure.StbSecTaper.depth_end
            beamSection.RBB = beamSection.LBB
            beamSection.RDD = beamSection.LDD
            beamSection.TypeRC = ab.di.ρ()
            'ハンチを加算して設定する
            Dim dLLLRC As Double = 0
            Dim valueHaunchS As Double = 0
            If beamSection.LBB <> beamSection.CBB Or beamSection.LDD <> beamSection.CDD Then
                Dim isHaunch As Boolean = False
                For n As Integer = 1 To memberCount Step 1
                    If isBeam Then
                        valueHaunchS = StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).haunch_start
                        ' For a section flagged isCanti whose member has no haunch_start, the
                        ' haunch length falls back to the member's plan length. GetNode must
                        ' succeed for both end nodes; otherwise the value stays 0 and the member
                        ' is skipped.
                        If valueHaunchS = 0.0 And StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).isCanti = True Then
                            nodeLabel = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).idNode_start, xStart, yStart, zStart, nodeLabel) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).idNode_end, xEnd, yEnd, zEnd, nodeLabel) Then
                                    ' This is a horizontal distance only, because z is ignored.
                                    ' For example, nodes at (0,0,0) and (3000,4000,500) give 5000.
                                    valueHaunchS = Math.Sqrt(((xStart - xEnd) ^ 2) + ((yStart - yEnd) ^ 2))
                                End If
                            End If
                        End If
                        If valueHaunchS > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(members(n).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dLLLRC = valueHaunchS
                                isHaunch = True
                            Else
                                If dLLLRC <> valueHaunchS Then
                                    If dLLLRC < valueHaunchS Then dLLLRC = valueHaunchS
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ' Taper mismatches are logged with ab.di.awg() as the message
                                    ' head. The rule is the same as in the haunch branch: keep the
                                    ' larger length and stop at the first mismatch for StbBeams.
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg() & Format(dLLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        valueHaunchS = StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).haunch_start
                        ' This is the same cantilever fallback for girders, using the girder's
                        ' idNode_start and idNode_end.
                        If valueHaunchS = 0.0 And StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).isCanti = True Then
                            nodeLabel = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).idNode_start, xStart, yStart, zStart, nodeLabel) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).idNode_end, xEnd, yEnd, zEnd, nodeLabel) Then
                                    valueHaunchS = Math.Sqrt(((xStart - xEnd) ^ 2) + ((yStart - yEnd) ^ 2))
                                End If
                            End If
                        End If
                        If valueHaunchS > 0.0 Then
                            If Not isHaunch Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    isHaunchKind = True
                                End If
                                dLLLRC = valueHaunchS
                                isHaunch = True
                            Else
                                If dLLLRC <> valueHaunchS Then
                                    If dLLLRC < valueHaunchS Then dLLLRC = valueHaunchS
                                    Dim secid As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).id
                                    Dim secname As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(sectionNo - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg() & Format(dLLLRC, "") & ab.di.awe()
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' The taper record has matching ends, so the one length goes to both LLLRC and RLLRC.
            ' When it is 0, both keep their entry values.
            If dLLLRC > 0 Then
                beamSection.LLLRC = dLLLRC
                beamSection.RLLRC = dLLLRC
            End If
        End If
    End Sub

    ''' <summary>
    ''' jointType ends as the code from the last member whose start or end condition matched, or 0
    ''' when none matched. Only StbGirders is read, with no isBeam choice as in xm.
    ''' </summary>
    Private Sub GetJointType(ByRef jointType As Integer, ByVal members() As ConvData.GirPosInfo, ByVal memberCount As Integer)
        jointType = 0
        ' Each member is checked independently, so a later match overwrites an earlier one. For
        ' example, member 1 matching ab.di.avq() at its start and member 2 matching ab.di.avo() at
        ' its end leaves 1.
        For n As Integer = 1 To memberCount Step 1
            ''始端の接合条件をチェックする
            Select Case StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).section_io_start
                Case ab.di.avq()
                    jointType = 1
                    ' A start match skips the end check for that member, so the start condition
                    ' takes precedence over the end condition.
                    Continue For
                Case ab.di.avo()
                    jointType = 2
                    Continue For
            End Select
            ''終端の接合条件をチェックする
            Select Case StbDocument.StbModel.StbMembers.StbGirders(members(n).STBHaichiInd).section_io_end
                Case ab.di.avq()
                    jointType = 2
                Case ab.di.avo()
                    jointType = 1
            End Select
        Next
    End Sub

End Module
