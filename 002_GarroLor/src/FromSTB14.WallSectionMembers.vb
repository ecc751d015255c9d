' Collects the parapet or wall members whose section id equals x, storing each match's zero-based
' member index and section id in ei_hc and the match count in id_hc. Both routines reset their
' outputs first, and the wall version also reports whether any matching wall has isPress set.
Imports SBIMtool
Imports ab.b

Partial Public Module FromSTB14

    Private Sub xl(x As Integer, ByRef id_hc As Integer, ByRef ei_hc() As ConvData.GirPosInfo)
        ' Slot 0 is always a blank placeholder, so matches fill 1 to id_hc; with no match the
        ' array has one element and id_hc is 0.
        ReDim ei_hc(0)
        ei_hc(0) = New ConvData.GirPosInfo
        id_hc = 0
        If StbDocument.StbModel.StbMembers.StbParapets Is Nothing = False Then
            Dim endInd, wsid As Integer
            endInd = StbDocument.StbModel.StbMembers.StbParapets.Count
            ' The counter is one-based, so i - 1 is the list index.
            For i = 1 To endInd
                wsid = StbDocument.StbModel.StbMembers.StbParapets(i - 1).id_section
                If wsid = x Then
                    id_hc += 1
                    ' The array grows by one per match; for example, after the third match it has
                    ' four elements.
                    ReDim Preserve ei_hc(id_hc)
                    ei_hc(id_hc) = New ConvData.GirPosInfo With {.STBHaichiInd = i - 1, .STBSectionID = wsid}
                End If
            Next
        End If
    End Sub

    Private Sub xk(x As Integer, ByRef id_hc As Integer, ByRef ei_hc() As ConvData.GirPosInfo, ByRef isPress As Boolean)
        ReDim ei_hc(0)
        ei_hc(0) = New ConvData.GirPosInfo
        isPress = False
        id_hc = 0
        If StbDocument.StbModel.StbMembers.StbWalls Is Nothing = False Then
            Dim endInd, wsid As Integer
            endInd = StbDocument.StbModel.StbMembers.StbWalls.Count
            For i = 1 To endInd
                wsid = StbDocument.StbModel.StbMembers.StbWalls(i - 1).id_section
                If wsid = x Then
                    id_hc += 1
                    ' isPress is never reset inside the loop, so one pressed wall among the
                    ' matches makes the result True.
                    If StbDocument.StbModel.StbMembers.StbWalls(i - 1).isPress Then
                        isPress = True
                    End If
                    ReDim Preserve ei_hc(id_hc)
                    ei_hc(id_hc) = New ConvData.GirPosInfo With {.STBHaichiInd = i - 1, .STBSectionID = wsid}
                End If
            Next
        End If
    End Sub

End Module
