Imports GarroLor
Imports Xunit

''' <summary>
''' The axis job FromSTB14 runs after a conversion (JikuTool.CalcJikuAll over the spans held in
''' JobData) and the node lookup the axis edits rest on.
''' </summary>
<Collection("JobData")>
Public Class JikuToolTests

    ''' <summary>Two X spans (6000, 7000), one Y span (5000) and one storey (3500), no planes yet.</summary>
    Private Shared Sub SetUpSpans()
        JobData.JobDataInitialize()
        JobData.KEI001 = New FileFormat.KEI001xStructure With {.Xspan = 2, .Yspan = 1, .Zkai1 = 1, .Zkai2 = 0, .Zkai3 = 0}
        JobData.KEI002 = New FileFormat.KEI002xStructure With {.Xspan = {0, 6000, 7000}, .Yspan = {0, 5000}, .Zspan = {0, 3500}}
    End Sub

    <Fact>
    Public Sub CalcJikuAllGivesTheGridItsAxisAndLevelPlanes()
        SetUpSpans()
        Dim job As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        Try
            JikuTool.CalcJikuAll(False, job, False)
        Finally
            If System.IO.File.Exists(job) Then System.IO.File.Delete(job)
        End Try

        Assert.Equal(2, JobData.Nspx) : Assert.Equal(1, JobData.Nspy) : Assert.Equal(1, JobData.Nspz)
        ' X lines 1 to 3, Y lines 1 and 2, then the outer lines (Tno -1 before, -2 after) of each.
        Dim v() As FileFormat.VerticalPlanexStructure = JobData.VerticalPlane
        Assert.Equal(9, UBound(v))
        Dim expected(,) As Integer = {{1, 1}, {1, 2}, {1, 3}, {2, 1}, {2, 2}, {1, -1}, {1, -2}, {2, -1}, {2, -2}}
        For i As Integer = 1 To 9
            Assert.Equal(i, v(i).VID)
            Assert.Equal(expected(i - 1, 0), v(i).Syu)
            Assert.Equal(expected(i - 1, 1), v(i).Tno)
            Assert.Equal(1, v(i).Kai1) : Assert.Equal(2, v(i).Kai2)
        Next
        ' Levels 1 and 2, then the base (Zno -1) and the top (Zno -2).
        Dim h() As FileFormat.HorizontalPlanexStructure = JobData.HorizontalPlane
        Assert.Equal(4, UBound(h))
        Assert.Equal({1, 2, -1, -2}, {h(1).Zno, h(2).Zno, h(3).Zno, h(4).Zno})
        Assert.Equal(9, JobData.KEI001.MaxVID)
        Assert.Equal(4, JobData.KEI001.MaxHID)
    End Sub

    <Fact>
    Public Sub INDNODEFindsTheNodeOfAGridPositionThroughItsPlanes()
        ' One span each way: X lines 1 and 2, Y lines 1 and 2, the far outer X line (Tno -2) and
        ' the top level (Zno -2).
        Dim k001 As New FileFormat.KEI001xStructure With {.MaxVID = 6, .MaxHID = 3}
        Dim v() As FileFormat.VerticalPlanexStructure = {New FileFormat.VerticalPlanexStructure,
            New FileFormat.VerticalPlanexStructure With {.VID = 1, .Syu = 1, .Tno = 1},
            New FileFormat.VerticalPlanexStructure With {.VID = 2, .Syu = 1, .Tno = 2},
            New FileFormat.VerticalPlanexStructure With {.VID = 3, .Syu = 2, .Tno = 1},
            New FileFormat.VerticalPlanexStructure With {.VID = 4, .Syu = 2, .Tno = 2},
            New FileFormat.VerticalPlanexStructure With {.VID = 5, .Syu = 1, .Tno = -1},
            New FileFormat.VerticalPlanexStructure With {.VID = 6, .Syu = 1, .Tno = -2}}
        Dim h() As FileFormat.HorizontalPlanexStructure = {New FileFormat.HorizontalPlanexStructure,
            New FileFormat.HorizontalPlanexStructure With {.HID = 1, .Syu = 1, .Zno = 1},
            New FileFormat.HorizontalPlanexStructure With {.HID = 2, .Syu = 1, .Zno = 2},
            New FileFormat.HorizontalPlanexStructure With {.HID = 3, .Syu = 1, .Zno = -2}}
        Dim n() As FileFormat.KEINODExStructure = {New FileFormat.KEINODExStructure,
            New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 3, .HID = 1},
            New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 2, .VID2 = 4, .HID = 2},
            New FileFormat.KEINODExStructure With {.ID = 3, .VID1 = 6, .VID2 = 3, .HID = 3}}

        Assert.Equal(1, JikuTool.INDNODE(1, 1, 1, 1, 1, 1, k001, v, h, n))
        Assert.Equal(2, JikuTool.INDNODE(2, 2, 2, 1, 1, 1, k001, v, h, n))
        ' Grid index Nspx + 2 and Nspz + 2 are the outer planes numbered -2.
        Assert.Equal(3, JikuTool.INDNODE(3, 1, 3, 1, 1, 1, k001, v, h, n))
        ' No Y plane numbered -1 (grid index 0): no node, and the lookup takes the next free ID.
        Assert.Equal(0, JikuTool.INDNODE(1, 0, 1, 1, 1, 1, k001, v, h, n))
        Assert.Equal(7, k001.MaxVID)
    End Sub

    <Fact>
    Public Sub AddingAnXAxisSplitsTheSpanAndCopiesTheNodesOfTheAxisInTheCopyOnly()
        ' X1 to X3 (spans 6000, 7000), Y1 and Y2, one storey; a node on X1 and one on X2 at Y1.
        SetUpSpans()
        JobData.Nspx = 2 : JobData.Nspy = 1 : JobData.Nspz = 1
        JobData.KEI001.MaxVID = 9 : JobData.KEI001.MaxHID = 4 : JobData.KEI001.MaxNID = 2
        JobData.SpanTX = {0, 6000, 7000}
        JobData.JikuName.Xname = {"", "X1", "X2", "X3"}
        Dim tno() As Integer = {0, 1, 2, 3, 1, 2, -1, -2, -1, -2}
        ReDim JobData.VerticalPlane(9)
        JobData.VerticalPlane(0) = New FileFormat.VerticalPlanexStructure
        For i As Integer = 1 To 9
            JobData.VerticalPlane(i) = New FileFormat.VerticalPlanexStructure With {.VID = i, .Syu = If(i <= 3 OrElse i = 6 OrElse i = 7, 1, 2), .Tno = tno(i), .Kai1 = 1, .Kai2 = 2}
        Next
        JobData.KeiNode = {New FileFormat.KEINODExStructure,
            New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 4, .HID = 1, .PosiX = 0, .PosiY = 0, .PosiZ = 0},
            New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 2, .VID2 = 4, .HID = 1, .PosiX = 6000, .PosiY = 0, .PosiZ = 0}}

        Dim clone As New JobData.StockData
        clone.CopyFromJobData()
        ' A new axis 2000 after X1, as XJikuAdd runs it (no gauge, no near-point grouping).
        JikuTool.XJikuAddData(clone, 1, 2000, "XN", False, False)

        Assert.Equal({2000.0, 4000.0, 7000.0}, {clone.KEI002.Xspan(1), clone.KEI002.Xspan(2), clone.KEI002.Xspan(3)})
        Assert.Equal({"X1", "XN", "X2", "X3"}, {clone.JikuName.Xname(1), clone.JikuName.Xname(2), clone.JikuName.Xname(3), clone.JikuName.Xname(4)})
        ' The new plane is line 2; the old X2 and X3 move on to 3 and 4.
        Assert.Equal(10, clone.VerticalPlane(10).VID) : Assert.Equal(2, clone.VerticalPlane(10).Tno)
        Assert.Equal(3, clone.VerticalPlane(2).Tno) : Assert.Equal(4, clone.VerticalPlane(3).Tno)
        ' The node on X1 gets a copy on the new line, 2000 along.
        Assert.Equal(3, UBound(clone.KeiNode))
        Assert.Equal(10, clone.KeiNode(3).VID1) : Assert.Equal(2000.0, clone.KeiNode(3).PosiX) : Assert.Equal(0.0, clone.KeiNode(3).PosiY)
        ' The job itself keeps its records until the copy is put back.
        Assert.Equal(2, UBound(JobData.KeiNode)) : Assert.Equal(2, JobData.VerticalPlane(2).Tno)
        clone.CopyToJobData()
        Assert.Equal(3, UBound(JobData.KeiNode)) : Assert.Equal(3, JobData.Nspx)
    End Sub

    ''' <summary>The grid of SetUpSpans with its planes (VID 1-3 X1-X3, 4-5 Y1-Y2, 6-9 outer; HID 1-2 levels, 3-4 outer) and two nodes at Y1.</summary>
    Private Shared Sub SetUpGrid()
        SetUpSpans()
        JobData.Nspx = 2 : JobData.Nspy = 1 : JobData.Nspz = 1
        JobData.KEI001.MaxVID = 9 : JobData.KEI001.MaxHID = 4 : JobData.KEI001.MaxNID = 2
        JobData.SpanTX = {0, 6000, 7000} : JobData.SpanTY = {0, 5000} : JobData.SpanTZ = {0, 3500}
        JobData.JikuName.Xname = {"", "X1", "X2", "X3"} : JobData.JikuName.Yname = {"", "Y1", "Y2"} : JobData.JikuName.Zname = {"", "1F", "2F"}
        Dim tno() As Integer = {0, 1, 2, 3, 1, 2, -1, -2, -1, -2}
        ReDim JobData.VerticalPlane(9)
        JobData.VerticalPlane(0) = New FileFormat.VerticalPlanexStructure
        For i As Integer = 1 To 9
            JobData.VerticalPlane(i) = New FileFormat.VerticalPlanexStructure With {.VID = i, .Syu = If(i <= 3 OrElse i = 6 OrElse i = 7, 1, 2), .Tno = tno(i), .Kai1 = 1, .Kai2 = 2}
        Next
        JobData.HorizontalPlane = {New FileFormat.HorizontalPlanexStructure,
            New FileFormat.HorizontalPlanexStructure With {.HID = 1, .Syu = 1, .Zno = 1}, New FileFormat.HorizontalPlanexStructure With {.HID = 2, .Syu = 1, .Zno = 2},
            New FileFormat.HorizontalPlanexStructure With {.HID = 3, .Syu = 1, .Zno = -1}, New FileFormat.HorizontalPlanexStructure With {.HID = 4, .Syu = 1, .Zno = -2}}
        JobData.KeiNode = {New FileFormat.KEINODExStructure,
            New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 4, .HID = 1, .PosiX = 0, .PosiY = 0, .PosiZ = 0},
            New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 2, .VID2 = 4, .HID = 1, .PosiX = 6000, .PosiY = 0, .PosiZ = 0}}
        JobData.KeiTori = {New FileFormat.KEINODExStructure}
    End Sub

    <Fact>
    Public Sub CalcJikuAllIndexesAJobWhoseNodesDoNotFillThePaddedGrid()
        SetUpGrid()
        Dim job As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        Try
            JikuTool.CalcJikuAll(False, job, False)
        Finally
            If System.IO.File.Exists(job) Then System.IO.File.Delete(job)
        End Try
        Assert.Equal(1, JikuTool.INDNODE(1, 1, 1)) : Assert.Equal(2, JikuTool.INDNODE(2, 1, 1))
    End Sub

    <Fact>
    Public Sub AddingAnAxisShiftsTheRangesBeyondItAndWidensTheRangesItFallsIn()
        ' X: an opening record on X2 only and an X tool line over X1-X3; a new axis after X1.
        SetUpGrid()
        JobData.KEI402 = {New FileFormat.KEI401xStructure, New FileFormat.KEI401xStructure With {.Sx = 2, .Ex = 2, .Sy = 1, .Ey = 1, .Kai1 = 1, .Kai2 = 1}}
        JobData.KeiToolLine = {New FileFormat.KTSPTLxStructure, New FileFormat.KTSPTLxStructure With {.XYZ = 2, .Frm1 = 1, .Frm2 = 3}}
        Dim clone As New JobData.StockData
        clone.CopyFromJobData()
        JikuTool.XJikuAddData(clone, 1, 2000, "XN", False, False)
        Assert.Equal({3, 3}, {clone.KEI402(1).Sx, clone.KEI402(1).Ex})
        Assert.Equal({1, 4}, {clone.KeiToolLine(1).Frm1, clone.KeiToolLine(1).Frm2})

        ' Z: a level tool line over levels 1-2 and a section record on level 2; a new level above level 1.
        SetUpGrid()
        JobData.KeiToolLine = {New FileFormat.KTSPTLxStructure, New FileFormat.KTSPTLxStructure With {.XYZ = 0, .Frm1 = 1, .Frm2 = 2}}
        JobData.SCSIGD = {New FileFormat.SCCSIGDxStructure, New FileFormat.SCCSIGDxStructure With {.Z = 2}}
        clone = New JobData.StockData
        clone.CopyFromJobData()
        JikuTool.ZJikuAddData(clone, 1, 1000, "ZN", False, False)
        Assert.Equal({1, 3}, {clone.KeiToolLine(1).Frm1, clone.KeiToolLine(1).Frm2})
        Assert.Equal(3, clone.SCSIGD(1).Z)
    End Sub

    <Fact>
    Public Sub DeletingAnAxisRemovesTheArcsOnItsLineOnly()
        ' Arcs on X2 (VID 2), X3 (VID 3) and Y1 (VID 4).
        For Each axis As String In {"X", "Y"}
            SetUpGrid()
            JobData.KeiEnko = {New FileFormat.KEIENKOxStructure, New FileFormat.KEIENKOxStructure With {.VID = 2},
                New FileFormat.KEIENKOxStructure With {.VID = 3}, New FileFormat.KEIENKOxStructure With {.VID = 4}}
            Dim clone As New JobData.StockData
            clone.CopyFromJobData()
            If axis = "X" Then
                JikuTool.XJikuDeleteData(clone, 2, False, False)
                Assert.Equal({3, 4}, clone.KeiEnko.Skip(1).Select(Function(e) e.VID).ToArray())
            Else
                JikuTool.YJikuDeleteData(clone, 1, False, False)
                Assert.Equal({2, 3}, clone.KeiEnko.Skip(1).Select(Function(e) e.VID).ToArray())
            End If
        Next
    End Sub

End Class
