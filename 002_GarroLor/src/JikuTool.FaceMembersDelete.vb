' Removes from one StockData every member that lies on a chosen face, then passes the trimmed data
' to RepointNodes. Node-based members are judged through the JobData.KeiNode record of each of
' their nodes. Slabs are judged by their own HID. SUNhai, SPThai and CCCHP entries are judged
' through the optional frameFace lookup, and without it those three lists are left alone. Every
' list is compacted in place by the same shift-down scan and then cut to size with ReDim Preserve,
' so the remaining entries keep their relative order. Because stock is ByRef, the caller's
' variable sees every compaction and resize, whether StockData is a structure or a class.
Option Strict Off
Option Explicit On

Imports SCLib4
Imports GarroLor.FileFormat
Imports System.Data.SQLite

Partial Public Class JikuTool
    '断面削除用
    Private Shared Sub DeleteFaceMembers(ByRef stock As JobData.StockData, faceNo As Integer, faceKind As Integer, Optional frameFace() As Integer = Nothing)
        '   stock:StockData, faceNo:面番号, faceKind:0=X面,1=Y面,2=Z面, frameFace:配列は、sunhaiが接続している断面が何面なのか調べるため使用
        Dim lastIdx, i As Integer    '要素数
        ' delCount counts the entries removed from the array being scanned and is set back to 0
        ' before every array. lastIdx - delCount is both the last live index during the scan and
        ' the new upper bound handed to ReDim Preserve.
        Dim delCount As Integer        'カウント数
        ' faceKind picks the node field each member's node is compared with: 0 uses
        ' KeiNode(...).HID, 1 uses VID1 and 2 uses VID2. Any other value matches no Case, so
        ' nothing is removed here, though RepointNodes(stock) at the end still runs. Every array is treated
        ' as 1-based. Slot 0 is never tested and survives every ReDim Preserve, so an array that
        ' loses all its entries ends with upper bound 0 rather than becoming Nothing.
        Select Case faceKind
            ' X-face branch. The lists are handled one after another, and no scan reads another
            ' list. Each block starts by resetting lastIdx and delCount, so nothing from the
            ' previous list carries over.
            Case 0 'x面
                ' A Nothing array is skipped. An FFhai entry has a single node and is removed when
                ' that node's KeiNode record lies on the face. Matches are closed up by shifting
                ' the later entries down, not by moving the last entry into the gap, so the
                ' survivors keep their original order.
                If stock.FFhai IsNot Nothing Then      '梁1
                    ' Under the 1-based layout UBound equals the entry count: UBound 5 means
                    ' entries 1 to 5. An array whose only slot is 0 gives lastIdx 0, and the For
                    ' below then runs no pass.
                    lastIdx = UBound(stock.FFhai)
                    delCount = 0
                    ' The bound lastIdx is read once when the For begins and does not shrink as
                    ' entries go. The exit test at the bottom of the body supplies the shrinking
                    ' limit instead.
                    For i = 1 To lastIdx
                        ' NodeID is used as an index into JobData.KeiNode, so every FFhai entry
                        ' must name an existing node record for this comparison to run.
                        If JobData.KeiNode(stock.FFhai(i).NodeID).HID = faceNo Then
                            ' The shift runs out to the original lastIdx, not to the current live
                            ' end, so tail slots that are already stale get overwritten with
                            ' copies of their neighbours; the ReDim afterwards cuts them off. When
                            ' i equals lastIdx this inner loop runs no pass, and the matched slot
                            ' is simply left for trimming.
                            For j = i To lastIdx - 1
                                stock.FFhai(j) = SetDataClass.SetFFFhai(stock.FFhai(j + 1))
                            Next
                            ' After this increment the live entries are 1 to lastIdx - delCount,
                            ' and everything above that is a stale copy.
                            delCount = delCount + 1
                            ' Stepping i back means Next returns it to the same index, so the
                            ' entry just shifted into slot i is tested too. Without this, only the
                            ' first of two adjacent matches would go: with entries 1 and 2 on the
                            ' face, old entry 2 moves into slot 1 and must be checked there.
                            i = i - 1
                        End If
                        ' This test ends the scan at the last live slot. Trace with UBound 3 and
                        ' only entry 3 on the face: i=3 matches, nothing shifts, delCount=1, i
                        ' becomes 2, and 2 >= 2 exits. Without the test, Next would bring i back
                        ' to 3, whose slot still holds the matching entry, and delCount would keep
                        ' growing without end.
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    ' With N entries of which D were removed, the new upper bound is N - D, which
                    ' keeps slot 0 and the compacted entries; UBound 5 with 2 removed becomes
                    ' UBound 3. When nothing matched, the array is not touched at all.
                    If delCount > 0 Then ReDim Preserve stock.FFhai(lastIdx - delCount)
                End If

                ' NNhai is handled the same way as FFhai, with one node per entry and
                ' SetDataClass.SetNNNhai producing each shifted slot.
                If stock.NNhai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.NNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.NNhai(i).NodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.NNhai(j) = SetDataClass.SetNNNhai(stock.NNhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.NNhai(lastIdx - delCount)
                End If

                ' FChai also has one NodeID per entry; its shifted slots come from
                ' SetDataClass.SetFCChai.
                If stock.FChai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.FChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.FChai(i).NodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.FChai(j) = SetDataClass.SetFCChai(stock.FChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.FChai(lastIdx - delCount)
                End If

                '柱#
                If stock.CChai IsNot Nothing Then      '柱
                    ' A column has a bottom node and a top node. It is removed when either of them
                    ' lies on the face, so a column that meets the face at only one end goes too.
                    lastIdx = UBound(stock.CChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' VB's Or does not short-circuit, so both KeiNode lookups run for every
                        ' column even when the bottom node already matched. BNodeID and TNodeID
                        ' must therefore both be valid indices.
                        If JobData.KeiNode(stock.CChai(i).BNodeID).HID = faceNo Or JobData.KeiNode(stock.CChai(i).TNodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.CChai(j) = SetDataClass.SetCCChai(stock.CChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.CChai(lastIdx - delCount)
                End If

                ' PPhai entries use the same two-node test as columns, BNodeID or TNodeID, and
                ' SetDataClass.SetPPPhai for the shift.
                If stock.PPhai IsNot Nothing Then      '柱・壁
                    lastIdx = UBound(stock.PPhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.PPhai(i).BNodeID).HID = faceNo Or JobData.KeiNode(stock.PPhai(i).TNodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.PPhai(j) = SetDataClass.SetPPPhai(stock.PPhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.PPhai(lastIdx - delCount)
                End If

                '雑部材#
                If stock.GGhai IsNot Nothing Then      '雑部材#(小梁等)
                    ' GGhai entries are judged by their start and end nodes, SNodeID and ENodeID;
                    ' one end on the face is enough for removal.
                    lastIdx = UBound(stock.GGhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.GGhai(i).SNodeID).HID = faceNo Or JobData.KeiNode(stock.GGhai(i).ENodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.GGhai(j) = SetDataClass.SetGGGhai(stock.GGhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.GGhai(lastIdx - delCount)
                End If

                '壁#
                If stock.WWhai IsNot Nothing Then      '耐力壁
                    ' A wall has a variable number of corner points, Point(1) to Point(Corner). It
                    ' is removed as soon as any one corner's node lies on the face.
                    lastIdx = UBound(stock.WWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' found is declared with an initializer inside the loop, so it is reset to
                        ' False for each wall. A bare Dim inside a VB loop keeps its value from
                        ' the previous pass, and the wall shifted in after a removal would then be
                        ' removed as well.
                        Dim found As Boolean = False
                        ' The first corner found on the face ends the search. A wall whose Corner
                        ' is 0 or negative runs no test and is kept.
                        For k = 1 To stock.WWhai(i).Corner
                            If JobData.KeiNode(stock.WWhai(i).Point(k).NodeID).HID = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        ' After the shift, the next wall sits in slot i. Through the i step-back
                        ' below, it gets its own corner search with found reset.
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.WWhai(j) = SetDataClass.SetWWWhai(stock.WWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.WWhai(lastIdx - delCount)
                End If
                ' XWhai walls use the same corner search as WWhai, with SetDataClass.SetXWWhai
                ' producing the shifted slots.
                If stock.XWhai IsNot Nothing Then      'X壁
                    lastIdx = UBound(stock.XWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        Dim found As Boolean = False
                        For k = 1 To stock.XWhai(i).Corner
                            If JobData.KeiNode(stock.XWhai(i).Point(k).NodeID).HID = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.XWhai(j) = SetDataClass.SetXWWhai(stock.XWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.XWhai(lastIdx - delCount)
                End If
                'ブレース#
                If stock.BRAThai IsNot Nothing Then      'ブレース
                    ' A brace is removed when either its start node or its end node lies on the
                    ' face.
                    lastIdx = UBound(stock.BRAThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.BRAThai(i).SNodeID).HID = faceNo Or JobData.KeiNode(stock.BRAThai(i).ENodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.BRAThai(j) = SetDataClass.SetBRAThai(stock.BRAThai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.BRAThai(lastIdx - delCount)
                End If
                ' KOBAhai follows the brace rule: SNodeID or ENodeID on the face removes the
                ' entry, and SetDataClass.SetKOBAhai fills each shifted slot.
                If stock.KOBAhai IsNot Nothing Then      '小梁
                    lastIdx = UBound(stock.KOBAhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.KOBAhai(i).SNodeID).HID = faceNo Or JobData.KeiNode(stock.KOBAhai(i).ENodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.KOBAhai(j) = SetDataClass.SetKOBAhai(stock.KOBAhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.KOBAhai(lastIdx - delCount)
                End If
                'スラブ#
                If stock.SLABhai IsNot Nothing Then      'スラブ
                    ' Slabs are not matched through nodes; each slab's own HID is compared with
                    ' faceNo directly.
                    lastIdx = UBound(stock.SLABhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SLABhai(i).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.SLABhai(j) = SetDataClass.SetSLABhai(stock.SLABhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SLABhai(lastIdx - delCount)
                End If
                'sun mark
                If stock.SUNhai IsNot Nothing And frameFace IsNot Nothing Then
                    ' This list, SPThai and CCCHP are scanned only when frameFace was passed. With
                    ' the Optional default of Nothing, all three stay as they are.
                    lastIdx = UBound(stock.SUNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' Only entries with FrameKind 1 are considered for removal. Any other kind
                        ' is kept, and its FrameID is never used to index frameFace.
                        If stock.SUNhai(i).FrameKind = 1 Then
                            ' frameFace is a plain Integer array indexed by FrameID, so it must
                            ' reach every FrameID of a FrameKind 1 entry; an index past its bounds
                            ' raises IndexOutOfRangeException.
                            If frameFace(stock.SUNhai(i).FrameID) = faceNo Then
                                ' Instead of assigning the whole element, the shift carries eleven
                                ' named fields, from HOU to BLOCK, from slot j + 1 down to slot j.
                                For j = i To lastIdx - 1
                                    stock.SUNhai(j).HOU = stock.SUNhai(j + 1).HOU
                                    stock.SUNhai(j).FrameID = stock.SUNhai(j + 1).FrameID
                                    stock.SUNhai(j).FrameKind = stock.SUNhai(j + 1).FrameKind
                                    stock.SUNhai(j).STX = stock.SUNhai(j + 1).STX
                                    stock.SUNhai(j).STY = stock.SUNhai(j + 1).STY
                                    stock.SUNhai(j).ENX = stock.SUNhai(j + 1).ENX
                                    stock.SUNhai(j).ENY = stock.SUNhai(j + 1).ENY
                                    stock.SUNhai(j).SUN = stock.SUNhai(j + 1).SUN
                                    stock.SUNhai(j).AttachE = stock.SUNhai(j + 1).AttachE
                                    stock.SUNhai(j).AttachS = stock.SUNhai(j + 1).AttachS
                                    stock.SUNhai(j).BLOCK = stock.SUNhai(j + 1).BLOCK
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        ' The exit test sits outside both Ifs, so it runs after kept entries of
                        ' any FrameKind as well as after removals.
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SUNhai(lastIdx - delCount)
                End If
                ' SPThai uses the SUNhai rule, FrameKind 1 and frameFace(FrameID) equal to faceNo.
                ' Each shift carries six fields: FrameID, FrameKind and the start and end
                ' coordinates.
                If stock.SPThai IsNot Nothing And frameFace IsNot Nothing Then
                    lastIdx = UBound(stock.SPThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SPThai(i).FrameKind = 1 Then
                            If frameFace(stock.SPThai(i).FrameID) = faceNo Then
                                For j = i To lastIdx - 1
                                    stock.SPThai(j).FrameID = stock.SPThai(j + 1).FrameID
                                    stock.SPThai(j).FrameKind = stock.SPThai(j + 1).FrameKind
                                    stock.SPThai(j).STX = stock.SPThai(j + 1).STX
                                    stock.SPThai(j).STY = stock.SPThai(j + 1).STY
                                    stock.SPThai(j).ENX = stock.SPThai(j + 1).ENX
                                    stock.SPThai(j).ENY = stock.SPThai(j + 1).ENY
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SPThai(lastIdx - delCount)
                End If

                'SC登録部材
                If stock.SCSIGD IsNot Nothing Then      'SC登録部材
                    ' SCSIGD entries are matched by one NodeID each through the KeiNode record, as
                    ' FFhai entries are.
                    lastIdx = UBound(stock.SCSIGD)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.SCSIGD(i).NodeID).HID = faceNo Then
                            For j = i To lastIdx - 1
                                ' The shift copies the fields one by one, GUID through Z. NodeID
                                ' moves with the rest, so the next pass tests the moved entry
                                ' against its own node.
                                stock.SCSIGD(j).GUID = stock.SCSIGD(j + 1).GUID
                                stock.SCSIGD(j).Ghou = stock.SCSIGD(j + 1).Ghou
                                stock.SCSIGD(j).HL = stock.SCSIGD(j + 1).HL
                                stock.SCSIGD(j).HU = stock.SCSIGD(j + 1).HU
                                stock.SCSIGD(j).NodeID = stock.SCSIGD(j + 1).NodeID
                                stock.SCSIGD(j).P1F = stock.SCSIGD(j + 1).P1F
                                stock.SCSIGD(j).P1MM = stock.SCSIGD(j + 1).P1MM
                                stock.SCSIGD(j).P1PL = stock.SCSIGD(j + 1).P1PL
                                stock.SCSIGD(j).P1PU = stock.SCSIGD(j + 1).P1PU
                                stock.SCSIGD(j).P1TT = stock.SCSIGD(j + 1).P1TT
                                stock.SCSIGD(j).P2XMM = stock.SCSIGD(j + 1).P2XMM
                                stock.SCSIGD(j).P2XTT = stock.SCSIGD(j + 1).P2XTT
                                stock.SCSIGD(j).P2YMM = stock.SCSIGD(j + 1).P2YMM
                                stock.SCSIGD(j).P2YTT = stock.SCSIGD(j + 1).P2YTT
                                stock.SCSIGD(j).Pat = stock.SCSIGD(j + 1).Pat
                                stock.SCSIGD(j).DimensionA = stock.SCSIGD(j + 1).DimensionA
                                stock.SCSIGD(j).DimensionB = stock.SCSIGD(j + 1).DimensionB
                                stock.SCSIGD(j).DimensionC = stock.SCSIGD(j + 1).DimensionC
                                stock.SCSIGD(j).DimensionE = stock.SCSIGD(j + 1).DimensionE
                                stock.SCSIGD(j).DimensionF = stock.SCSIGD(j + 1).DimensionF
                                stock.SCSIGD(j).DimensionG = stock.SCSIGD(j + 1).DimensionG
                                stock.SCSIGD(j).DimensionH = stock.SCSIGD(j + 1).DimensionH
                                stock.SCSIGD(j).SDMM = stock.SCSIGD(j + 1).SDMM
                                stock.SCSIGD(j).SFE = stock.SCSIGD(j + 1).SFE
                                stock.SCSIGD(j).SFMM = stock.SCSIGD(j + 1).SFMM
                                stock.SCSIGD(j).SFR = stock.SCSIGD(j + 1).SFR
                                stock.SCSIGD(j).SFTp = stock.SCSIGD(j + 1).SFTp
                                stock.SCSIGD(j).SFXMM = stock.SCSIGD(j + 1).SFXMM
                                stock.SCSIGD(j).SFXTT = stock.SCSIGD(j + 1).SFXTT
                                stock.SCSIGD(j).SFXW = stock.SCSIGD(j + 1).SFXW
                                stock.SCSIGD(j).SFYMM = stock.SCSIGD(j + 1).SFYMM
                                stock.SCSIGD(j).SFYTT = stock.SCSIGD(j + 1).SFYTT
                                stock.SCSIGD(j).SFYW = stock.SCSIGD(j + 1).SFYW
                                stock.SCSIGD(j).SJIN = stock.SCSIGD(j + 1).SJIN
                                stock.SCSIGD(j).TOSI = stock.SCSIGD(j + 1).TOSI
                                stock.SCSIGD(j).TPMM = stock.SCSIGD(j + 1).TPMM
                                stock.SCSIGD(j).TPTp = stock.SCSIGD(j + 1).TPTp
                                stock.SCSIGD(j).TpTT = stock.SCSIGD(j + 1).TpTT
                                stock.SCSIGD(j).X = stock.SCSIGD(j + 1).X
                                stock.SCSIGD(j).Y = stock.SCSIGD(j + 1).Y
                                stock.SCSIGD(j).Z = stock.SCSIGD(j + 1).Z
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SCSIGD(lastIdx - delCount)
                End If
                'CHIDORI
                If stock.CCCHP IsNot Nothing And frameFace IsNot Nothing Then
                    ' CCCHP has no FrameKind filter: frameFace is indexed by each entry's ZKAI, so
                    ' every ZKAI in the list must be a valid frameFace index.
                    lastIdx = UBound(stock.CCCHP)
                    delCount = 0
                    For i = 1 To lastIdx
                        If frameFace(stock.CCCHP(i).ZKAI) = faceNo Then
                            For j = i To lastIdx - 1
                                ' Twenty-one fields, from Fugo through AnsTJY, are carried down
                                ' from slot j + 1 to slot j on each shift.
                                stock.CCCHP(j).Fugo = stock.CCCHP(j + 1).Fugo
                                stock.CCCHP(j).ActiveFlag = stock.CCCHP(j + 1).ActiveFlag
                                stock.CCCHP(j).ZKAI = stock.CCCHP(j + 1).ZKAI
                                stock.CCCHP(j).Hflag = stock.CCCHP(j + 1).Hflag
                                stock.CCCHP(j).Htype = stock.CCCHP(j + 1).Htype
                                stock.CCCHP(j).Jflag = stock.CCCHP(j + 1).Jflag
                                stock.CCCHP(j).JType = stock.CCCHP(j + 1).JType
                                stock.CCCHP(j).BH = stock.CCCHP(j + 1).BH
                                stock.CCCHP(j).BJ = stock.CCCHP(j + 1).BJ
                                stock.CCCHP(j).TH = stock.CCCHP(j + 1).TH
                                stock.CCCHP(j).TJ = stock.CCCHP(j + 1).TJ
                                stock.CCCHP(j).DX = stock.CCCHP(j + 1).DX
                                stock.CCCHP(j).DY = stock.CCCHP(j + 1).DY
                                stock.CCCHP(j).AnsBHX = stock.CCCHP(j + 1).AnsBHX
                                stock.CCCHP(j).AnsBHY = stock.CCCHP(j + 1).AnsBHY
                                stock.CCCHP(j).AnsBJX = stock.CCCHP(j + 1).AnsBJX
                                stock.CCCHP(j).AnsBJY = stock.CCCHP(j + 1).AnsBJY
                                stock.CCCHP(j).AnsTHX = stock.CCCHP(j + 1).AnsTHX
                                stock.CCCHP(j).AnsTHY = stock.CCCHP(j + 1).AnsTHY
                                stock.CCCHP(j).AnsTJX = stock.CCCHP(j + 1).AnsTJX
                                stock.CCCHP(j).AnsTJY = stock.CCCHP(j + 1).AnsTJY
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    ' This closes the X-face branch. The other two branches differ from it only in
                    ' the node field they compare.
                    If delCount > 0 Then ReDim Preserve stock.CCCHP(lastIdx - delCount)
                End If

            ' Y-face branch. The list order, the shift-down scan and the slab, SUNhai, SPThai and
            ' CCCHP tests are identical to the X-face branch; only the KeiNode field read for
            ' node-based members changes.
            Case 1 'y面
                ' FFhai removal here works on the same single NodeID, now compared through the
                ' Y-face field of its KeiNode record.
                If stock.FFhai IsNot Nothing Then      '梁1
                    lastIdx = UBound(stock.FFhai)
                    delCount = 0
                    ' Worked run with UBound 4 where entries 2 and 3 are on the face. At i=2 the
                    ' entry matches, slots 2 and 3 take old 3 and old 4, delCount=1, i=1. At i=2
                    ' again the slot holds old 3, which matches; slots 2 and 3 both take old 4,
                    ' delCount=2, i=1. At i=2 old 4 does not match, 2 >= 2 exits, and the ReDim to
                    ' 2 keeps old 1 and old 4.
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.FFhai(i).NodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.FFhai(j) = SetDataClass.SetFFFhai(stock.FFhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        ' The limit lastIdx - delCount falls by one with each removal, so the exit
                        ' comes sooner the more entries go. With no removals, the last pass is i =
                        ' lastIdx.
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    ' ReDim Preserve allocates a new array and copies the kept slots 0 to lastIdx
                    ' - delCount into it, so the stale tail copies left by the shifts are dropped
                    ' here.
                    If delCount > 0 Then ReDim Preserve stock.FFhai(lastIdx - delCount)
                End If
                ' Example with UBound 2 and both entries on the face. The first pass moves old 2
                ' into slot 1 and steps back to 0. The second pass removes it too with delCount 2,
                ' and 0 >= 0 exits.
                If stock.NNhai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.NNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.NNhai(i).NodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.NNhai(j) = SetDataClass.SetNNNhai(stock.NNhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.NNhai(lastIdx - delCount)
                End If
                ' FChai is compared on its single NodeID as in the X branch, through the Y-face
                ' node field.
                If stock.FChai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.FChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.FChai(i).NodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.FChai(j) = SetDataClass.SetFCChai(stock.FChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.FChai(lastIdx - delCount)
                End If
                '柱#
                If stock.CChai IsNot Nothing Then      '柱
                    ' The bottom-or-top rule holds here too: a column whose bottom node is on this
                    ' face and whose top node is not is still removed.
                    lastIdx = UBound(stock.CChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' Both lookups run on every pass because Or evaluates both sides, so a bad
                        ' TNodeID fails even when BNodeID alone would have decided.
                        If JobData.KeiNode(stock.CChai(i).BNodeID).VID1 = faceNo Or JobData.KeiNode(stock.CChai(i).TNodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.CChai(j) = SetDataClass.SetCCChai(stock.CChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.CChai(lastIdx - delCount)
                End If


                ' PPhai keeps the two-end rule, so an entry with either end on the Y face goes,
                ' and SetDataClass.SetPPPhai fills each shifted slot.
                If stock.PPhai IsNot Nothing Then      '柱・壁
                    lastIdx = UBound(stock.PPhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.PPhai(i).BNodeID).VID1 = faceNo Or JobData.KeiNode(stock.PPhai(i).TNodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.PPhai(j) = SetDataClass.SetPPPhai(stock.PPhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.PPhai(lastIdx - delCount)
                End If

                '雑部材#
                If stock.GGhai IsNot Nothing Then      '雑部材#(小梁等)
                    ' GGhai entries are removed when their start node or their end node has this
                    ' face number in the Y-face field.
                    lastIdx = UBound(stock.GGhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.GGhai(i).SNodeID).VID1 = faceNo Or JobData.KeiNode(stock.GGhai(i).ENodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.GGhai(j) = SetDataClass.SetGGGhai(stock.GGhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.GGhai(lastIdx - delCount)
                End If

                '壁#
                If stock.WWhai IsNot Nothing Then      '耐力壁
                    ' The corner search repeats for each wall with the Y-face field. A wall with
                    ' three corners on other faces and one corner on this face is removed.
                    lastIdx = UBound(stock.WWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' found is reset here because of its initializer, so the result of one
                        ' wall's search never leaks into the next.
                        Dim found As Boolean = False
                        For k = 1 To stock.WWhai(i).Corner
                            If JobData.KeiNode(stock.WWhai(i).Point(k).NodeID).VID1 = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.WWhai(j) = SetDataClass.SetWWWhai(stock.WWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.WWhai(lastIdx - delCount)
                End If
                ' XWhai uses the same corner test as WWhai in this branch, and a wall with no
                ' corners is kept.
                If stock.XWhai IsNot Nothing Then      'X壁
                    lastIdx = UBound(stock.XWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        Dim found As Boolean = False
                        For k = 1 To stock.XWhai(i).Corner
                            If JobData.KeiNode(stock.XWhai(i).Point(k).NodeID).VID1 = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.XWhai(j) = SetDataClass.SetXWWhai(stock.XWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.XWhai(lastIdx - delCount)
                End If
                'ブレース#
                If stock.BRAThai IsNot Nothing Then      'ブレース
                    ' A brace goes when either end node is on the Y face. As with columns, both
                    ' lookups are always evaluated.
                    lastIdx = UBound(stock.BRAThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.BRAThai(i).SNodeID).VID1 = faceNo Or JobData.KeiNode(stock.BRAThai(i).ENodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.BRAThai(j) = SetDataClass.SetBRAThai(stock.BRAThai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.BRAThai(lastIdx - delCount)
                End If
                ' KOBAhai entries follow the brace rule with SNodeID and ENodeID, shifted through
                ' SetDataClass.SetKOBAhai.
                If stock.KOBAhai IsNot Nothing Then      '小梁
                    lastIdx = UBound(stock.KOBAhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.KOBAhai(i).SNodeID).VID1 = faceNo Or JobData.KeiNode(stock.KOBAhai(i).ENodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.KOBAhai(j) = SetDataClass.SetKOBAhai(stock.KOBAhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.KOBAhai(lastIdx - delCount)
                End If
                'スラブ#
                If stock.SLABhai IsNot Nothing Then      'スラブ
                    ' Slab matching stays on the slab's own HID in this branch too; no KeiNode
                    ' record is read.
                    lastIdx = UBound(stock.SLABhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SLABhai(i).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.SLABhai(j) = SetDataClass.SetSLABhai(stock.SLABhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SLABhai(lastIdx - delCount)
                End If
                'sun mark
                If stock.SUNhai IsNot Nothing And frameFace IsNot Nothing Then
                    ' The frameFace-based scans do not depend on faceKind. An entry is matched
                    ' only through the value frameFace holds for it, compared with faceNo the same
                    ' way in every branch.
                    lastIdx = UBound(stock.SUNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SUNhai(i).FrameKind = 1 Then
                            ' The test is nested under the FrameKind check, so frameFace is
                            ' indexed only for FrameKind 1 entries.
                            If frameFace(stock.SUNhai(i).FrameID) = faceNo Then
                                For j = i To lastIdx - 1
                                    stock.SUNhai(j).HOU = stock.SUNhai(j + 1).HOU
                                    stock.SUNhai(j).FrameID = stock.SUNhai(j + 1).FrameID
                                    stock.SUNhai(j).FrameKind = stock.SUNhai(j + 1).FrameKind
                                    stock.SUNhai(j).STX = stock.SUNhai(j + 1).STX
                                    stock.SUNhai(j).STY = stock.SUNhai(j + 1).STY
                                    stock.SUNhai(j).ENX = stock.SUNhai(j + 1).ENX
                                    stock.SUNhai(j).ENY = stock.SUNhai(j + 1).ENY
                                    stock.SUNhai(j).SUN = stock.SUNhai(j + 1).SUN
                                    stock.SUNhai(j).AttachE = stock.SUNhai(j + 1).AttachE
                                    stock.SUNhai(j).AttachS = stock.SUNhai(j + 1).AttachS
                                    stock.SUNhai(j).BLOCK = stock.SUNhai(j + 1).BLOCK
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SUNhai(lastIdx - delCount)
                End If
                If stock.SPThai IsNot Nothing And frameFace IsNot Nothing Then
                    ' SPThai follows SUNhai: FrameKind 1 entries whose frameFace value equals
                    ' faceNo are removed, and the other entries stay.
                    lastIdx = UBound(stock.SPThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SPThai(i).FrameKind = 1 Then
                            If frameFace(stock.SPThai(i).FrameID) = faceNo Then
                                For j = i To lastIdx - 1
                                    stock.SPThai(j).FrameID = stock.SPThai(j + 1).FrameID
                                    stock.SPThai(j).FrameKind = stock.SPThai(j + 1).FrameKind
                                    stock.SPThai(j).STX = stock.SPThai(j + 1).STX
                                    stock.SPThai(j).STY = stock.SPThai(j + 1).STY
                                    stock.SPThai(j).ENX = stock.SPThai(j + 1).ENX
                                    stock.SPThai(j).ENY = stock.SPThai(j + 1).ENY
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SPThai(lastIdx - delCount)
                End If
                'SC登録部材
                If stock.SCSIGD IsNot Nothing Then      'SC登録部材
                    ' SCSIGD entries are tested through the Y-face field of their node's KeiNode
                    ' record and shifted field by field as in the X branch.
                    lastIdx = UBound(stock.SCSIGD)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.SCSIGD(i).NodeID).VID1 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.SCSIGD(j).GUID = stock.SCSIGD(j + 1).GUID
                                stock.SCSIGD(j).Ghou = stock.SCSIGD(j + 1).Ghou
                                stock.SCSIGD(j).HL = stock.SCSIGD(j + 1).HL
                                stock.SCSIGD(j).HU = stock.SCSIGD(j + 1).HU
                                stock.SCSIGD(j).NodeID = stock.SCSIGD(j + 1).NodeID
                                stock.SCSIGD(j).P1F = stock.SCSIGD(j + 1).P1F
                                stock.SCSIGD(j).P1MM = stock.SCSIGD(j + 1).P1MM
                                stock.SCSIGD(j).P1PL = stock.SCSIGD(j + 1).P1PL
                                stock.SCSIGD(j).P1PU = stock.SCSIGD(j + 1).P1PU
                                stock.SCSIGD(j).P1TT = stock.SCSIGD(j + 1).P1TT
                                stock.SCSIGD(j).P2XMM = stock.SCSIGD(j + 1).P2XMM
                                stock.SCSIGD(j).P2XTT = stock.SCSIGD(j + 1).P2XTT
                                stock.SCSIGD(j).P2YMM = stock.SCSIGD(j + 1).P2YMM
                                stock.SCSIGD(j).P2YTT = stock.SCSIGD(j + 1).P2YTT
                                stock.SCSIGD(j).Pat = stock.SCSIGD(j + 1).Pat
                                stock.SCSIGD(j).DimensionA = stock.SCSIGD(j + 1).DimensionA
                                stock.SCSIGD(j).DimensionB = stock.SCSIGD(j + 1).DimensionB
                                stock.SCSIGD(j).DimensionC = stock.SCSIGD(j + 1).DimensionC
                                stock.SCSIGD(j).DimensionE = stock.SCSIGD(j + 1).DimensionE
                                stock.SCSIGD(j).DimensionF = stock.SCSIGD(j + 1).DimensionF
                                stock.SCSIGD(j).DimensionG = stock.SCSIGD(j + 1).DimensionG
                                stock.SCSIGD(j).DimensionH = stock.SCSIGD(j + 1).DimensionH
                                stock.SCSIGD(j).SDMM = stock.SCSIGD(j + 1).SDMM
                                stock.SCSIGD(j).SFE = stock.SCSIGD(j + 1).SFE
                                stock.SCSIGD(j).SFMM = stock.SCSIGD(j + 1).SFMM
                                stock.SCSIGD(j).SFR = stock.SCSIGD(j + 1).SFR
                                stock.SCSIGD(j).SFTp = stock.SCSIGD(j + 1).SFTp
                                stock.SCSIGD(j).SFXMM = stock.SCSIGD(j + 1).SFXMM
                                stock.SCSIGD(j).SFXTT = stock.SCSIGD(j + 1).SFXTT
                                stock.SCSIGD(j).SFXW = stock.SCSIGD(j + 1).SFXW
                                stock.SCSIGD(j).SFYMM = stock.SCSIGD(j + 1).SFYMM
                                stock.SCSIGD(j).SFYTT = stock.SCSIGD(j + 1).SFYTT
                                stock.SCSIGD(j).SFYW = stock.SCSIGD(j + 1).SFYW
                                stock.SCSIGD(j).SJIN = stock.SCSIGD(j + 1).SJIN
                                stock.SCSIGD(j).TOSI = stock.SCSIGD(j + 1).TOSI
                                stock.SCSIGD(j).TPMM = stock.SCSIGD(j + 1).TPMM
                                stock.SCSIGD(j).TPTp = stock.SCSIGD(j + 1).TPTp
                                stock.SCSIGD(j).TpTT = stock.SCSIGD(j + 1).TpTT
                                stock.SCSIGD(j).X = stock.SCSIGD(j + 1).X
                                stock.SCSIGD(j).Y = stock.SCSIGD(j + 1).Y
                                stock.SCSIGD(j).Z = stock.SCSIGD(j + 1).Z
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SCSIGD(lastIdx - delCount)
                End If

                'CHIDORI
                If stock.CCCHP IsNot Nothing And frameFace IsNot Nothing Then
                    ' CCCHP again uses frameFace(ZKAI) with no FrameKind filter, so the same ZKAI
                    ' range rule applies.
                    lastIdx = UBound(stock.CCCHP)
                    delCount = 0
                    For i = 1 To lastIdx
                        If frameFace(stock.CCCHP(i).ZKAI) = faceNo Then
                            For j = i To lastIdx - 1
                                stock.CCCHP(j).Fugo = stock.CCCHP(j + 1).Fugo
                                stock.CCCHP(j).ActiveFlag = stock.CCCHP(j + 1).ActiveFlag
                                stock.CCCHP(j).ZKAI = stock.CCCHP(j + 1).ZKAI
                                stock.CCCHP(j).Hflag = stock.CCCHP(j + 1).Hflag
                                stock.CCCHP(j).Htype = stock.CCCHP(j + 1).Htype
                                stock.CCCHP(j).Jflag = stock.CCCHP(j + 1).Jflag
                                stock.CCCHP(j).JType = stock.CCCHP(j + 1).JType
                                stock.CCCHP(j).BH = stock.CCCHP(j + 1).BH
                                stock.CCCHP(j).BJ = stock.CCCHP(j + 1).BJ
                                stock.CCCHP(j).TH = stock.CCCHP(j + 1).TH
                                stock.CCCHP(j).TJ = stock.CCCHP(j + 1).TJ
                                stock.CCCHP(j).DX = stock.CCCHP(j + 1).DX
                                stock.CCCHP(j).DY = stock.CCCHP(j + 1).DY
                                stock.CCCHP(j).AnsBHX = stock.CCCHP(j + 1).AnsBHX
                                stock.CCCHP(j).AnsBHY = stock.CCCHP(j + 1).AnsBHY
                                stock.CCCHP(j).AnsBJX = stock.CCCHP(j + 1).AnsBJX
                                stock.CCCHP(j).AnsBJY = stock.CCCHP(j + 1).AnsBJY
                                stock.CCCHP(j).AnsTHX = stock.CCCHP(j + 1).AnsTHX
                                stock.CCCHP(j).AnsTHY = stock.CCCHP(j + 1).AnsTHY
                                stock.CCCHP(j).AnsTJX = stock.CCCHP(j + 1).AnsTJX
                                stock.CCCHP(j).AnsTJY = stock.CCCHP(j + 1).AnsTJY
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    ' Last compaction of the Y-face branch; control then leaves the Select and
                    ' reaches RepointNodes.
                    If delCount > 0 Then ReDim Preserve stock.CCCHP(lastIdx - delCount)
                End If

            ' Z-face branch. It uses the same lists in the same order and the same scan, with the
            ' Z-face node field for node-based members.
            Case 2 'z面
                ' FFhai is scanned on its single NodeID against the Z-face field of the KeiNode
                ' record.
                If stock.FFhai IsNot Nothing Then      '梁1
                    lastIdx = UBound(stock.FFhai)
                    delCount = 0
                    ' As in the other branches, the loop starts at 1, so slot 0 never takes part
                    ' in the comparison or the shift.
                    For i = 1 To lastIdx
                        ' Every FFhai NodeID must index an existing KeiNode record for this test
                        ' to run.
                        If JobData.KeiNode(stock.FFhai(i).NodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.FFhai(j) = SetDataClass.SetFFFhai(stock.FFhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.FFhai(lastIdx - delCount)
                End If
                ' NNhai: one node per entry, compared on the Z-face field and shifted through
                ' SetDataClass.SetNNNhai.
                If stock.NNhai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.NNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.NNhai(i).NodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.NNhai(j) = SetDataClass.SetNNNhai(stock.NNhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.NNhai(lastIdx - delCount)
                End If
                ' FChai entries go when their one node's Z-face field equals faceNo.
                If stock.FChai IsNot Nothing Then      '梁2
                    lastIdx = UBound(stock.FChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.FChai(i).NodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.FChai(j) = SetDataClass.SetFCChai(stock.FChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.FChai(lastIdx - delCount)
                End If

                '柱#
                If stock.CChai IsNot Nothing Then      '柱
                    ' Columns go when either the bottom or the top node sits on the Z face.
                    lastIdx = UBound(stock.CChai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' Example: BNodeID on face 2 and TNodeID on face 3 with faceNo 3. The
                        ' first comparison is False and the second True, so Or gives True and the
                        ' column is removed.
                        If JobData.KeiNode(stock.CChai(i).BNodeID).VID2 = faceNo Or JobData.KeiNode(stock.CChai(i).TNodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.CChai(j) = SetDataClass.SetCCChai(stock.CChai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.CChai(lastIdx - delCount)
                End If

                ' PPhai uses the same bottom-or-top test against the Z-face field.
                If stock.PPhai IsNot Nothing Then      '柱・壁
                    lastIdx = UBound(stock.PPhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.PPhai(i).BNodeID).VID2 = faceNo Or JobData.KeiNode(stock.PPhai(i).TNodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.PPhai(j) = SetDataClass.SetPPPhai(stock.PPhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.PPhai(lastIdx - delCount)
                End If
                '雑部材#
                If stock.GGhai IsNot Nothing Then      '雑部材#(小梁等)
                    ' GGhai entries are removed when either end node lies on this Z face.
                    lastIdx = UBound(stock.GGhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.GGhai(i).SNodeID).VID2 = faceNo Or JobData.KeiNode(stock.GGhai(i).ENodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.GGhai(j) = SetDataClass.SetGGGhai(stock.GGhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.GGhai(lastIdx - delCount)
                End If

                '壁#
                If stock.WWhai IsNot Nothing Then      '耐力壁
                    ' Walls go when any corner from 1 to Corner lies on the Z face.
                    lastIdx = UBound(stock.WWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        Dim found As Boolean = False
                        ' The search stops at the first matching corner, so later corners of that
                        ' wall are not looked up.
                        For k = 1 To stock.WWhai(i).Corner
                            If JobData.KeiNode(stock.WWhai(i).Point(k).NodeID).VID2 = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.WWhai(j) = SetDataClass.SetWWWhai(stock.WWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.WWhai(lastIdx - delCount)
                End If
                ' XWhai repeats the WWhai corner search in this branch.
                If stock.XWhai IsNot Nothing Then      'X壁
                    lastIdx = UBound(stock.XWhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        Dim found As Boolean = False
                        For k = 1 To stock.XWhai(i).Corner
                            If JobData.KeiNode(stock.XWhai(i).Point(k).NodeID).VID2 = faceNo Then
                                found = True
                                Exit For
                            End If
                        Next
                        If found = True Then
                            For j = i To lastIdx - 1
                                stock.XWhai(j) = SetDataClass.SetXWWhai(stock.XWhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.XWhai(lastIdx - delCount)
                End If
                'ブレース#
                If stock.BRAThai IsNot Nothing Then      'ブレース
                    ' Braces go when either end node lies on this Z face, with
                    ' SetDataClass.SetBRAThai filling the shifted slots.
                    lastIdx = UBound(stock.BRAThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.BRAThai(i).SNodeID).VID2 = faceNo Or JobData.KeiNode(stock.BRAThai(i).ENodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.BRAThai(j) = SetDataClass.SetBRAThai(stock.BRAThai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.BRAThai(lastIdx - delCount)
                End If
                ' KOBAhai entries use the start-or-end rule against the Z-face field.
                If stock.KOBAhai IsNot Nothing Then      '小梁
                    lastIdx = UBound(stock.KOBAhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If JobData.KeiNode(stock.KOBAhai(i).SNodeID).VID2 = faceNo Or JobData.KeiNode(stock.KOBAhai(i).ENodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.KOBAhai(j) = SetDataClass.SetKOBAhai(stock.KOBAhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.KOBAhai(lastIdx - delCount)
                End If

                'スラブ
                If stock.SLABhai IsNot Nothing Then      'スラブ
                    ' Slabs are again compared on their own HID, as in the other two branches.
                    lastIdx = UBound(stock.SLABhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' A slab whose HID equals faceNo is removed whatever faceKind was passed.
                        If stock.SLABhai(i).HID = faceNo Then
                            For j = i To lastIdx - 1
                                stock.SLABhai(j) = SetDataClass.SetSLABhai(stock.SLABhai(j + 1))
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SLABhai(lastIdx - delCount)
                End If

                'sun mark
                If stock.SUNhai IsNot Nothing And frameFace IsNot Nothing Then
                    ' Runs only when frameFace was passed; FrameKind 1 entries whose
                    ' frameFace(FrameID) equals faceNo are removed.
                    lastIdx = UBound(stock.SUNhai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SUNhai(i).FrameKind = 1 Then
                            ' FrameID must lie within frameFace's bounds for every FrameKind 1
                            ' entry, or IndexOutOfRangeException is raised here.
                            If frameFace(stock.SUNhai(i).FrameID) = faceNo Then
                                For j = i To lastIdx - 1
                                    stock.SUNhai(j).HOU = stock.SUNhai(j + 1).HOU
                                    stock.SUNhai(j).FrameID = stock.SUNhai(j + 1).FrameID
                                    stock.SUNhai(j).FrameKind = stock.SUNhai(j + 1).FrameKind
                                    stock.SUNhai(j).STX = stock.SUNhai(j + 1).STX
                                    stock.SUNhai(j).STY = stock.SUNhai(j + 1).STY
                                    stock.SUNhai(j).ENX = stock.SUNhai(j + 1).ENX
                                    stock.SUNhai(j).ENY = stock.SUNhai(j + 1).ENY
                                    stock.SUNhai(j).SUN = stock.SUNhai(j + 1).SUN
                                    stock.SUNhai(j).AttachE = stock.SUNhai(j + 1).AttachE
                                    stock.SUNhai(j).AttachS = stock.SUNhai(j + 1).AttachS
                                    stock.SUNhai(j).BLOCK = stock.SUNhai(j + 1).BLOCK
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SUNhai(lastIdx - delCount)
                End If
                If stock.SPThai IsNot Nothing And frameFace IsNot Nothing Then
                    ' SPThai repeats the SUNhai rule and carries its six fields down on each
                    ' shift.
                    lastIdx = UBound(stock.SPThai)
                    delCount = 0
                    For i = 1 To lastIdx
                        If stock.SPThai(i).FrameKind = 1 Then
                            If frameFace(stock.SPThai(i).FrameID) = faceNo Then
                                For j = i To lastIdx - 1
                                    stock.SPThai(j).FrameID = stock.SPThai(j + 1).FrameID
                                    stock.SPThai(j).FrameKind = stock.SPThai(j + 1).FrameKind
                                    stock.SPThai(j).STX = stock.SPThai(j + 1).STX
                                    stock.SPThai(j).STY = stock.SPThai(j + 1).STY
                                    stock.SPThai(j).ENX = stock.SPThai(j + 1).ENX
                                    stock.SPThai(j).ENY = stock.SPThai(j + 1).ENY
                                Next
                                delCount = delCount + 1
                                i = i - 1
                            End If
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SPThai(lastIdx - delCount)
                End If

                'SC登録部材
                If stock.SCSIGD IsNot Nothing Then      'SC登録部材
                    ' SCSIGD entries are tested through their node's Z-face field and shifted
                    ' field by field, GUID through Z.
                    lastIdx = UBound(stock.SCSIGD)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' NodeID indexes KeiNode here as well, so each SCSIGD NodeID must refer to
                        ' an existing node record.
                        If JobData.KeiNode(stock.SCSIGD(i).NodeID).VID2 = faceNo Then
                            For j = i To lastIdx - 1
                                stock.SCSIGD(j).GUID = stock.SCSIGD(j + 1).GUID
                                stock.SCSIGD(j).Ghou = stock.SCSIGD(j + 1).Ghou
                                stock.SCSIGD(j).HL = stock.SCSIGD(j + 1).HL
                                stock.SCSIGD(j).HU = stock.SCSIGD(j + 1).HU
                                stock.SCSIGD(j).NodeID = stock.SCSIGD(j + 1).NodeID
                                stock.SCSIGD(j).P1F = stock.SCSIGD(j + 1).P1F
                                stock.SCSIGD(j).P1MM = stock.SCSIGD(j + 1).P1MM
                                stock.SCSIGD(j).P1PL = stock.SCSIGD(j + 1).P1PL
                                stock.SCSIGD(j).P1PU = stock.SCSIGD(j + 1).P1PU
                                stock.SCSIGD(j).P1TT = stock.SCSIGD(j + 1).P1TT
                                stock.SCSIGD(j).P2XMM = stock.SCSIGD(j + 1).P2XMM
                                stock.SCSIGD(j).P2XTT = stock.SCSIGD(j + 1).P2XTT
                                stock.SCSIGD(j).P2YMM = stock.SCSIGD(j + 1).P2YMM
                                stock.SCSIGD(j).P2YTT = stock.SCSIGD(j + 1).P2YTT
                                stock.SCSIGD(j).Pat = stock.SCSIGD(j + 1).Pat
                                stock.SCSIGD(j).DimensionA = stock.SCSIGD(j + 1).DimensionA
                                stock.SCSIGD(j).DimensionB = stock.SCSIGD(j + 1).DimensionB
                                stock.SCSIGD(j).DimensionC = stock.SCSIGD(j + 1).DimensionC
                                stock.SCSIGD(j).DimensionE = stock.SCSIGD(j + 1).DimensionE
                                stock.SCSIGD(j).DimensionF = stock.SCSIGD(j + 1).DimensionF
                                stock.SCSIGD(j).DimensionG = stock.SCSIGD(j + 1).DimensionG
                                stock.SCSIGD(j).DimensionH = stock.SCSIGD(j + 1).DimensionH
                                stock.SCSIGD(j).SDMM = stock.SCSIGD(j + 1).SDMM
                                stock.SCSIGD(j).SFE = stock.SCSIGD(j + 1).SFE
                                stock.SCSIGD(j).SFMM = stock.SCSIGD(j + 1).SFMM
                                stock.SCSIGD(j).SFR = stock.SCSIGD(j + 1).SFR
                                stock.SCSIGD(j).SFTp = stock.SCSIGD(j + 1).SFTp
                                stock.SCSIGD(j).SFXMM = stock.SCSIGD(j + 1).SFXMM
                                stock.SCSIGD(j).SFXTT = stock.SCSIGD(j + 1).SFXTT
                                stock.SCSIGD(j).SFXW = stock.SCSIGD(j + 1).SFXW
                                stock.SCSIGD(j).SFYMM = stock.SCSIGD(j + 1).SFYMM
                                stock.SCSIGD(j).SFYTT = stock.SCSIGD(j + 1).SFYTT
                                stock.SCSIGD(j).SFYW = stock.SCSIGD(j + 1).SFYW
                                stock.SCSIGD(j).SJIN = stock.SCSIGD(j + 1).SJIN
                                stock.SCSIGD(j).TOSI = stock.SCSIGD(j + 1).TOSI
                                stock.SCSIGD(j).TPMM = stock.SCSIGD(j + 1).TPMM
                                stock.SCSIGD(j).TPTp = stock.SCSIGD(j + 1).TPTp
                                stock.SCSIGD(j).TpTT = stock.SCSIGD(j + 1).TpTT
                                stock.SCSIGD(j).X = stock.SCSIGD(j + 1).X
                                stock.SCSIGD(j).Y = stock.SCSIGD(j + 1).Y
                                stock.SCSIGD(j).Z = stock.SCSIGD(j + 1).Z
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    If delCount > 0 Then ReDim Preserve stock.SCSIGD(lastIdx - delCount)
                End If

                'CHIDORI
                If stock.CCCHP IsNot Nothing And frameFace IsNot Nothing Then
                    ' CCCHP is matched through frameFace indexed by ZKAI, with every entry
                    ' considered.
                    lastIdx = UBound(stock.CCCHP)
                    delCount = 0
                    For i = 1 To lastIdx
                        ' Every CCCHP ZKAI must be a valid frameFace index, because no filter runs
                        ' before this lookup.
                        If frameFace(stock.CCCHP(i).ZKAI) = faceNo Then
                            For j = i To lastIdx - 1
                                stock.CCCHP(j).Fugo = stock.CCCHP(j + 1).Fugo
                                stock.CCCHP(j).ActiveFlag = stock.CCCHP(j + 1).ActiveFlag
                                stock.CCCHP(j).ZKAI = stock.CCCHP(j + 1).ZKAI
                                stock.CCCHP(j).Hflag = stock.CCCHP(j + 1).Hflag
                                stock.CCCHP(j).Htype = stock.CCCHP(j + 1).Htype
                                stock.CCCHP(j).Jflag = stock.CCCHP(j + 1).Jflag
                                stock.CCCHP(j).JType = stock.CCCHP(j + 1).JType
                                stock.CCCHP(j).BH = stock.CCCHP(j + 1).BH
                                stock.CCCHP(j).BJ = stock.CCCHP(j + 1).BJ
                                stock.CCCHP(j).TH = stock.CCCHP(j + 1).TH
                                stock.CCCHP(j).TJ = stock.CCCHP(j + 1).TJ
                                stock.CCCHP(j).DX = stock.CCCHP(j + 1).DX
                                stock.CCCHP(j).DY = stock.CCCHP(j + 1).DY
                                stock.CCCHP(j).AnsBHX = stock.CCCHP(j + 1).AnsBHX
                                stock.CCCHP(j).AnsBHY = stock.CCCHP(j + 1).AnsBHY
                                stock.CCCHP(j).AnsBJX = stock.CCCHP(j + 1).AnsBJX
                                stock.CCCHP(j).AnsBJY = stock.CCCHP(j + 1).AnsBJY
                                stock.CCCHP(j).AnsTHX = stock.CCCHP(j + 1).AnsTHX
                                stock.CCCHP(j).AnsTHY = stock.CCCHP(j + 1).AnsTHY
                                stock.CCCHP(j).AnsTJX = stock.CCCHP(j + 1).AnsTJX
                                stock.CCCHP(j).AnsTJY = stock.CCCHP(j + 1).AnsTJY
                            Next
                            delCount = delCount + 1
                            i = i - 1
                        End If
                        ' As in every block, this exit keeps the scan inside the live range 1 to
                        ' lastIdx - delCount.
                        If i >= lastIdx - delCount Then Exit For
                    Next
                    ' This is the final compaction. Every list has been shrunk by the time
                    ' RepointNodes runs.
                    If delCount > 0 Then ReDim Preserve stock.CCCHP(lastIdx - delCount)
                End If

        End Select

        ' faceNo and faceKind are required in this signature, so this one-argument call binds to
        ' RepointNodes. It runs after every array above has been compacted, and it runs
        ' even when faceKind matched no Case.
        RepointNodes(stock)   'JikuToolによる削除

    End Sub
End Class
