Imports System.IO
Imports System.Reflection
Imports GarroLor
Imports Xunit

''' <summary>
''' The shear-wall steps of the ST-Bridge 1.4 import on a file with RC walls (Data/Walls14.stb: the
''' two-story frame with seven walls and five wall sections), in OnStb14Clicked's order: the wall
''' section step (Make_WWWSTA_Wall, FromSTB14.WallSections) and the wall placement step (MakeWall1,
''' FromSTB14.WallPlacements), checked on what they compute before the job-file writes that need the hidden SQL.
''' </summary>
<Collection("JobData")>
Public Class WallConversionTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-walls-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private Shared ReadOnly Walls As String = Path.Combine(AppContext.BaseDirectory, "Data", "Walls14.stb")

    ''' <summary>The import up to the wall steps, as OnStb14Clicked runs it (thin walls of 150 or less left out).</summary>
    Public Sub New()
        Directory.CreateDirectory(work)
        OpenImport(Walls, work, New StbConvert.ConvOption With {.NonConvert_Watu_Flag = 1, .NonConvert_Watu = 150})
        Run("SystemTable2JobData", "")
        RunToMemberSteps()
        Dim rebars() As String = BasicTool.RebarDiameterList(False).ToArray()
        FromSTB14.g_aryRebar = New Integer(100) {}
        For n As Integer = 1 To rebars.Length
            FromSTB14.g_aryRebar(CInt(Val(rebars(n - 1).Substring(1)))) = n
        Next
        Run("ReadConcreteStrength")
        Run("ReadRebarStandard")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GetType(JikuTool).GetField("NodeIndex", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Directory.Delete(work, True)
    End Sub

    ''' <summary>The placements the wall section step gives the walls (SCsimai.Sims.aW_Haichi).</summary>
    Private Shared Function WallPlacements() As StbConvert.ConvData.GirPosInfo()
        Dim sims As Type = GetType(FromSTB14).GetNestedType("SCsimai", BindingFlags.NonPublic).GetNestedType("Sims", BindingFlags.NonPublic Or BindingFlags.Public)
        Return CType(sims.GetField("aW_Haichi", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), StbConvert.ConvData.GirPosInfo())
    End Function

    <Fact>
    Public Sub WallSectionsOfOneMarkShareOneRowAndThinWallsAreLeftOut()
        ConvCommon.ConvLog.ErrorList.Clear()
        Run("Make_WWWSTA_Wall")

        Dim p As StbConvert.ConvData.GirPosInfo() = WallPlacements()
        Assert.Equal(7, UBound(p))
        ' Walls 61, 62, 63, 65 and 66 have W18 sections. The bars' pos values the step compares
        ' with the file are hidden words (blank), so no section's bars are told apart: one table row.
        Assert.Equal({"W18", "W18", "W18", "W18", "W18"}, {p(1).DefFugo, p(2).DefFugo, p(3).DefFugo, p(5).DefFugo, p(6).DefFugo})
        Assert.Equal({1, 1, 1, 1, 1}, {p(1).DefSectionNo, p(2).DefSectionNo, p(3).DefSectionNo, p(5).DefSectionNo, p(6).DefSectionNo})
        Assert.Equal({0, 1, 2, 4, 5}, {p(1).STBHaichiInd, p(2).STBHaichiInd, p(3).STBHaichiInd, p(5).STBHaichiInd, p(6).STBHaichiInd})
        ' A mark whose number ends in a capital takes it in lower case, as the step's own letters.
        Assert.Equal({"W20a", 2}, {p(7).DefFugo, p(7).DefSectionNo})
        ' Wall 64's 120 thick W12 is at or below the 150 the options leave out: no section.
        Assert.Equal(-1, p(4).STBSectionID)
        Assert.Equal("", p(4).DefFugo)
        ' The table is written with SQL the code hides: that write is refused and reported.
        Assert.Single(ConvCommon.ConvLog.ErrorList)
    End Sub

    ''' <summary>
    ''' The wall outlines FromSTB14.WallOutlines's xk hands the placement step: each wall's node ids in the file's
    ''' order, no corner offsets (FromSTB14.WallOutlines builds them so for a file with no offset list).
    ''' </summary>
    Private Shared Function Outlines(model As STBclass14) As FromSTB14.bq()
        Dim walls = model.StbModel.StbMembers.StbWalls
        Dim ng(walls.Count - 1) As FromSTB14.bq
        For i As Integer = 0 To walls.Count - 1
            Dim n As Integer = walls(i).StbNodeid_List.Count
            ng(i) = New FromSTB14.bq With {.id = walls(i).StbNodeid_List.Select(Function(x) x.id).ToArray(),
                .offset_x = New Double(n - 1) {}, .offset_y = New Double(n - 1) {}, .offset_z = New Double(n - 1) {}}
        Next
        Return ng
    End Function

    ''' <summary>
    ''' The job's grid nodes, X then Y then story (node 1 at X1 Y1 1FL ... 12 at X2 Y2 RFL), at the
    ''' axes' and stories' places, and JikuTool's grid-to-node map for them.
    ''' </summary>
    Friend Shared Sub GridNodes()
        Dim index(3, 3, 4) As Integer
        JobData.KeiNode = New FileFormat.KEINODExStructure(12) {}
        JobData.KeiNode(0) = New FileFormat.KEINODExStructure
        For z As Integer = 1 To 3
            For y As Integer = 1 To 2
                For x As Integer = 1 To 2
                    Dim n As Integer = (z - 1) * 4 + (y - 1) * 2 + x
                    index(x, y, z) = n
                    JobData.KeiNode(n) = New FileFormat.KEINODExStructure With {.PosiX = (x - 1) * 6000.0, .PosiY = (y - 1) * 5000.0, .PosiZ = (z - 1) * 3500.0, .VID1 = x, .VID2 = y, .HID = z}
                Next
            Next
        Next
        GetType(JikuTool).GetField("NodeIndex", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, index)
    End Sub

    <Fact>
    Public Sub WallRecordsStandOnTheGridNodesOfTheirCornersAndSkipWallsWithNoSectionOrAMissingNode()
        Run("Make_WWWSTA_Wall")
        GridNodes()
        Dim model As STBclass14 = CType(Field("stb14").GetValue(Nothing), STBclass14)
        ConvCommon.ConvLog.MemberLogList.Clear()
        Field("placementGid").SetValue(Nothing, 100)

        Dim count As Integer = 0
        Dim rec(0) As FileFormat.XWTHAIxStructure
        Dim args As Object() = {Outlines(model), count, rec, model.StbModel.StbMembers.StbWalls.Count}
        Run("MakeWall1", args)
        count = CInt(args(1))
        rec = CType(args(2), FileFormat.XWTHAIxStructure())

        ' Walls 61, 62, 63, 66 and 67; the thin wall 64 has no section, wall 65 names node 15 that the file lacks.
        Assert.Equal(5, count)
        Assert.Equal({"W18", "W18", "W18", "W18", "W20a"}, {rec(1).WFugo, rec(2).WFugo, rec(3).WFugo, rec(4).WFugo, rec(5).WFugo})
        ' Corners on the grid nodes of nodes 1, 2, 6, 5 (X1-X2 on Y1, 1FL to 2FL), nothing off the grid.
        Assert.Equal(4, rec(1).Corner)
        Assert.Equal({1, 2, 6, 5}, Enumerable.Range(1, 4).Select(Function(n) rec(1).Point(n).NodeID).ToArray())
        Assert.All(Enumerable.Range(1, 4), Sub(n) Assert.Equal({0.0, 0.0, 0.0}, {rec(1).Point(n).Offset.X, rec(1).Point(n).Offset.Y, rec(1).Point(n).Offset.Z}))
        Assert.Equal({1, 2, 2, 3}, {rec(1).BHID, rec(1).THID, rec(3).BHID, rec(3).THID})
        ' Every edge is framed, but wall 62 stands free at its top (sb_kind_bui 1): the edge from its third corner.
        Assert.Equal({1, 1, 1, 1}, Enumerable.Range(1, 4).Select(Function(n) rec(1).Point(n).AutoFlag).ToArray())
        Assert.Equal({1, 1, 0, 1}, Enumerable.Range(1, 4).Select(Function(n) rec(2).Point(n).AutoFlag).ToArray())
        Assert.Equal(1, rec(2).Bui)
        ' GIDs run on from the placements before; the file's guid is kept.
        Assert.Equal({101, 102, 103, 104, 105}, {rec(1).GID, rec(2).GID, rec(3).GID, rec(4).GID, rec(5).GID})
        Assert.Equal("0123456789abcdef0123456789abcd61", rec(1).GUID)
        ' The wall with the missing node is logged and its placement dropped.
        Dim p As StbConvert.ConvData.GirPosInfo() = WallPlacements()
        Assert.Equal({-1, -1}, {p(5).STBHaichiInd, p(5).STBSectionID})
        Assert.Contains(ConvCommon.ConvLog.MemberLogList, Function(m) m.stbId = 65 AndAlso m.stbErrorMes.Contains("15"))
    End Sub

    <Fact>
    Public Sub APressWallsDoubleNetSectionTakesItsInnerRowsFromTheOuterOnes()
        Dim model As STBclass14 = CType(Field("stb14").GetValue(Nothing), STBclass14)
        For Each w In model.StbModel.StbMembers.StbWalls.Where(Function(x) x.id_section = 301 OrElse x.id_section = 304)
            w.isPress = True
        Next
        Dim secs = model.StbModel.StbSections.StbSecWalls_RC
        secs.First(Function(s) s.id = 301).StbSecBar_Arrangement.StbSecDouble_Net(0).pos = ""
        Dim bars = secs.First(Function(s) s.id = 304).StbSecBar_Arrangement
        bars.StbSecSingle = bars.StbSecDouble_Net.Select(Function(d, k) New STBclass14.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecSingle_Class With {.pos = If(k = 0, "", d.pos), .D = d.D, .pitch = d.pitch, .strength = d.strength}).ToArray()
        bars.StbSecDouble_Net = Nothing
        Run("Make_WWWSTA_Wall")
        Dim p = WallPlacements()
        ' The single-net 304 differs from the double-net 301 only in its inner rows.
        Assert.Equal({"W18", 1}, {p(1).DefFugo, p(1).DefSectionNo})
        Assert.Equal({"W18a", 2}, {p(6).DefFugo, p(6).DefSectionNo})
    End Sub

    <Fact>
    Public Sub AWallOutlineDropsItsStraightCorners()
        Dim wall As New FromSTB14.bq With {.id = {1, 2, 6, 10, 9, 5}, .offset_x = New Double(5) {}, .offset_y = New Double(5) {}, .offset_z = New Double(5) {}}
        Dim args As Object() = {1, New FromSTB14.bq() {wall}}
        Run("xl", args)
        Assert.Equal({1, 2, 10, 9}, CType(args(1), FromSTB14.bq())(0).id)
    End Sub

    <Fact>
    Public Sub AThreeCornerWallRepeatsItsLastCorner()
        Dim walls = CType(Field("stb14").GetValue(Nothing), STBclass14).StbModel.StbMembers.StbWalls
        Dim w63 = walls.First(Function(w) w.id = 63)
        w63.StbNodeid_List.RemoveAt(3)
        walls.Remove(w63)
        walls.Insert(0, w63)
        Run("Make_WWWSTA_Wall")
        GridNodes()
        ' The record then stops at the hidden GUID text.
        Assert.IsType(Of ArgumentException)(Record.Exception(Sub() Run("xk", New FromSTB14.bq(0) {}, 0)).GetBaseException())
        Dim r = ConvCommon.ConvLog.MemberRec
        Assert.Equal(63, r.stbId)
        Assert.Equal({5, 6, 10, 10}, r.stbIdNo.Skip(1).Take(r.stbidnum).ToArray())
    End Sub

End Class
