Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' The brace grouping OnStb14Clicked runs on the finished job (GroupingBraceV/H) and no file holds.
Partial Public Module FromSTB14

    ''' <summary>
    ''' Groups the job's vertical braces (JobData.BRAThai, read back from the job) that form a V or an
    ''' inverted V: two braces of one grid plane whose upper ends, or whose lower ends, meet at one
    ''' point. Each pair takes a group number (GroupID) of its own; the braces are then written back
    ''' to the job (file, or the current job when blank). A failed write is added to messages.
    ''' </summary>
    Private Sub RyodangBraceVee(ByVal f As Form, ByVal file As String, ByVal messages As List(Of String))
        GroupBraces(file, messages, False)
    End Sub

    ''' <summary>
    ''' Groups the job's horizontal braces (both ends on one level) that cross each other in plan,
    ''' away from their ends, as RyodangBraceVee groups the V braces.
    ''' </summary>
    Private Sub RyodanBraceH2(ByVal f As Form, ByVal file As String, ByVal messages As List(Of String))
        GroupBraces(file, messages, True)
    End Sub

    Private Sub GroupBraces(ByVal file As String, ByVal messages As List(Of String), ByVal horizontal As Boolean)
        Dim braces() As BRATHAIxStructure = JobData.BRAThai
        If braces Is Nothing OrElse UBound(braces) < 2 Then Exit Sub
        Dim group As Integer = 0
        For i As Integer = 1 To UBound(braces)
            group = Math.Max(group, braces(i).GroupID)
        Next
        Dim grouped As Boolean = False
        For i As Integer = 1 To UBound(braces) - 1
            For j As Integer = i + 1 To UBound(braces)
                Dim a As BRATHAIxStructure = braces(i), b As BRATHAIxStructure = braces(j)
                If a.GroupID <> 0 OrElse b.GroupID <> 0 Then Continue For
                If (a.Skai = a.Ekai) <> horizontal OrElse (b.Skai = b.Ekai) <> horizontal Then Continue For
                If If(horizontal, BracesCross(a, b), BracesMeetInV(a, b)) Then
                    group += 1
                    a.GroupID = group
                    b.GroupID = group
                    grouped = True
                End If
            Next
        Next
        If Not grouped Then Exit Sub
        Dim jdb As New DB(If(file = "", JobFile, file), "")
        Dim ret As Integer = jdb.WriteBRATHAI(braces)
        If ret <> DB_ERR_OK Then messages.Add(jdb.GetErrorMsg(ret))
    End Sub

    ''' <summary>A brace end's point: its node of the job and the end's offset.</summary>
    Private Function BraceEnd(ByVal brace As BRATHAIxStructure, ByVal atStart As Boolean) As Double()
        Dim n As KEINODExStructure = JobData.KeiNode(If(atStart, brace.SNodeID, brace.ENodeID))
        If atStart Then Return {n.PosiX + brace.Offset.SX, n.PosiY + brace.Offset.SY, n.PosiZ + brace.Offset.SZ}
        Return {n.PosiX + brace.Offset.EX, n.PosiY + brace.Offset.EY, n.PosiZ + brace.Offset.EZ}
    End Function

    ''' <summary>
    ''' True when both braces stand in one X or Y grid plane and the upper end of one meets the upper
    ''' end of the other (within 1.0), or their lower ends meet.
    ''' </summary>
    Private Function BracesMeetInV(ByVal a As BRATHAIxStructure, ByVal b As BRATHAIxStructure) As Boolean
        Dim samePlane As Boolean = (a.STX = a.ENX AndAlso b.STX = b.ENX AndAlso a.STX = b.STX) OrElse
                                   (a.STY = a.ENY AndAlso b.STY = b.ENY AndAlso a.STY = b.STY)
        If Not samePlane Then Return False
        Dim sA() As Double = BraceEnd(a, True), eA() As Double = BraceEnd(a, False)
        Dim sB() As Double = BraceEnd(b, True), eB() As Double = BraceEnd(b, False)
        Dim aTop() As Double = If(sA(2) > eA(2), sA, eA), aLow() As Double = If(sA(2) > eA(2), eA, sA)
        Dim bTop() As Double = If(sB(2) > eB(2), sB, eB), bLow() As Double = If(sB(2) > eB(2), eB, sB)
        Return CoordTool.PointPointDist3D(aTop(0), aTop(1), aTop(2), bTop(0), bTop(1), bTop(2)) <= 1.0 OrElse
               CoordTool.PointPointDist3D(aLow(0), aLow(1), aLow(2), bLow(0), bLow(1), bLow(2)) <= 1.0
    End Function

    ''' <summary>True when two braces of one level cross in plan at a point on both that is no end of either.</summary>
    Private Function BracesCross(ByVal a As BRATHAIxStructure, ByVal b As BRATHAIxStructure) As Boolean
        If a.Skai <> b.Skai Then Return False
        Dim sA() As Double = BraceEnd(a, True), eA() As Double = BraceEnd(a, False)
        Dim sB() As Double = BraceEnd(b, True), eB() As Double = BraceEnd(b, False)
        Dim cx As Double, cy As Double
        If CoordTool.CalcCross(sA(0), sA(1), eA(0), eA(1), sB(0), sB(1), eB(0), eB(1), cx, cy) <> 0 Then Return False
        For Each p() As Double In {sA, eA, sB, eB}
            If CoordTool.PointPointDist(p(0), p(1), cx, cy) <= 1.0 Then Return False
        Next
        Return True
    End Function

End Module
