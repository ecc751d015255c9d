/*
 * Checks that STBclass14 writes an ST-Bridge model to a file and reads it back with the same
 * values. It also checks that ReadFile reports a missing file or a file whose root is not
 * ST-Bridge. BuildModel fills one small model whose ids cross-refer: nodes, axes, a story, a
 * column, a girder and a wall with an opening, RC sections 200 and 201 for the column and girder,
 * and two steel shapes. Each test instance works in its own temporary folder, created in the
 * constructor and removed in Dispose, and xUnit makes a new instance for every test.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Xunit;
using Sections = STBclass14.StbModelClass.StbSectionsClass;

public class STBclass14Tests : IDisposable
{
    /// <summary>
    /// The folder is GUID-named, so tests running at the same time never share files.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "stb14-" + Guid.NewGuid().ToString("N"));

    public STBclass14Tests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    // The model is built the way the add-in's exporter builds it: the constructor's StbModel,
    // StbAxes, StbMembers and StbSections are filled in place.
    static STBclass14 BuildModel()
    {
        var stb = new STBclass14()
        {
            version = "v",
            StbCommon = new STBclass14.StbCommonClass() { app_name = "A", project_name = "P" },
        };
        stb.StbCommon.StbReinforcement_Strength_List = new List<STBclass14.StbCommonClass.StbReinforcement_Strength>
        {
            new STBclass14.StbCommonClass.StbReinforcement_Strength() { D = "D10", SD = "SD295A" },
        };
        var m = stb.StbModel;
        // Node 3 has x = 6000.5, a fractional value the round trip must keep. Nodes 1 and 2 form
        // the column, and nodes 2 and 3 form the girder.
        m.StbNodes = new List<STBclass14.StbModelClass.StbNode>
        {
            new STBclass14.StbModelClass.StbNode { id = 1, x = 0, y = 0, z = 0 },
            new STBclass14.StbModelClass.StbNode { id = 2, x = 0, y = 0, z = 3000 },
            new STBclass14.StbModelClass.StbNode { id = 3, x = 6000.5, y = 0, z = 3000 },
        };
        m.StbAxes.StbX_Axis = new List<STBclass14.StbModelClass.StbAxesClass.Stb_Axis>
        {
            new STBclass14.StbModelClass.StbAxesClass.Stb_Axis { id = 10, name = "X1", distance = 0, StbNodeid_List = new List<STBclass14.StbNodeid> { new STBclass14.StbNodeid { id = 1 }, new STBclass14.StbNodeid { id = 2 } } },
        };
        m.StbAxes.StbY_Axis = new List<STBclass14.StbModelClass.StbAxesClass.Stb_Axis>
        {
            new STBclass14.StbModelClass.StbAxesClass.Stb_Axis { id = 11, name = "Y1", distance = 0, StbNodeid_List = new List<STBclass14.StbNodeid> { new STBclass14.StbNodeid { id = 1 } } },
        };
        // The story lists nodes 2 and 3, the two nodes at z = 3000, and the test expects both ids
        // back in this order.
        m.StbStories = new STBclass14.StbModelClass.StbStoriesClass()
        {
            StbStory = new List<STBclass14.StbModelClass.StbStoriesClass.StbStoryClass>
            {
                new STBclass14.StbModelClass.StbStoriesClass.StbStoryClass { id = 20, name = "2F", height = 3000, kind = "GENERAL", StbNodeid_List = new List<STBclass14.StbNodeid> { new STBclass14.StbNodeid { id = 2 }, new STBclass14.StbNodeid { id = 3 } } },
            },
        };
        // A rotate of 90 gives the round trip a value to check besides the node and section ids.
        m.StbMembers.StbColumns = new List<STBclass14.StbModelClass.StbMembersClass.StbColumn>
        {
            new STBclass14.StbModelClass.StbMembersClass.StbColumn { id = 100, name = "C1", idNode_bottom = 1, idNode_top = 2, id_section = 200, kind_structure = "RC", rotate = 90 },
        };
        m.StbMembers.StbGirders = new List<STBclass14.StbModelClass.StbMembersClass.StbGirder>
        {
            new STBclass14.StbModelClass.StbMembersClass.StbGirder { id = 101, name = "G1", idNode_start = 2, idNode_end = 3, id_section = 201, kind_structure = "RC" },
        };
        // Id 200 matches the column's id_section. The rectangle is 600 by 650, so DX and DY cannot
        // be swapped unnoticed.
        var column = new Sections.StbSecColumn_RC { id = 200, name = "C1", strength_concrete = "Fc24", D_reinforcement_main = "D22" };
        column.StbSecFigure = new Sections.StbSecColumn_RC.StbSecFigureClass { StbSecRect = new Sections.StbSecColumn_RC.StbSecFigureClass.StbSecRectClass { DX = 600, DY = 650 } };
        m.StbSections.StbSecColumns_RC = new List<Sections.StbSecColumn_RC> { column };
        // isCanti true, together with two bar arrangement entries that have different top bar
        // counts (5 at START, 3 at END), lets the test check both a flag and the order of the
        // array after reading.
        var girder = new Sections.StbSecBeam_RC { id = 201, name = "G1", D_reinforcement_main = "D25", D_stirrup = "D10", isCanti = true };
        girder.StbSecFigure = new Sections.StbSecBeam_RC.StbSecFigureClass { StbSecStraight = new Sections.StbSecBeam_RC.StbSecFigureClass.StbSecStraightClass { width = 400, depth = 800 } };
        girder.StbSecBar_Arrangement = new Sections.StbSecBeam_RC.StbSecBar_ArrangementClass
        {
            StbSecBeam_Start_End_Section = new[]
            {
                new Sections.StbSecBeam_RC.StbSecBar_ArrangementClass.StbSecBeam_Start_End_SectionClass { pos = "START", count_main_top_1st = 5 },
                new Sections.StbSecBeam_RC.StbSecBar_ArrangementClass.StbSecBeam_Start_End_SectionClass { pos = "END", count_main_top_1st = 3 },
            },
        };
        m.StbSections.StbSecBeams_RC = new List<Sections.StbSecBeam_RC> { girder };
        m.StbSections.StbSecSteel = new Sections.StbSecSteel_Class
        {
            StbSecRoll_H = new List<Sections.StbSecSteel_Class.StbSecRoll_H_Class>
            {
                new Sections.StbSecSteel_Class.StbSecRoll_H_Class { name = "H-400x200x8x13", type = "H", A = 400, B = 200, t1 = 8, t2 = 13, r = 16 },
            },
            // Back to back (side), as the exporter registers a double lipped channel.
            StbSecRoll_LipC = new List<Sections.StbSecSteel_Class.StbSecRoll_LipC_Class>
            {
                new Sections.StbSecSteel_Class.StbSecRoll_LipC_Class { name = "2C-100x50x20x2.3", type = "2C", H = 100, A = 50, C = 20, t = 2.3, side = true },
            },
        };
        // The wall has three node ids and one opening whose position, size and rotate values all
        // differ, so a value read back into the wrong field would be caught.
        var wall = new STBclass14.StbModelClass.StbMembersClass.StbWall { id = 102, name = "W1", id_section = 202, kind_structure = "RC", StbNodeid_List = new List<STBclass14.StbNodeid> { new STBclass14.StbNodeid { id = 1 }, new STBclass14.StbNodeid { id = 2 }, new STBclass14.StbNodeid { id = 3 } } };
        wall.StbOpens = new List<STBclass14.StbModelClass.StbMembersClass.StbWall.StbOpen>
        {
            new STBclass14.StbModelClass.StbMembersClass.StbWall.StbOpen { id = 103, id_section = 203, position_X = 500, position_Y = 300, length_X = 900, length_Y = 1200, rotate = 90 },
        };
        m.StbMembers.StbWalls = new List<STBclass14.StbModelClass.StbMembersClass.StbWall> { wall };
        return stb;
    }

    [Fact]
    public void WriteFile_ThenReadFile_GivesTheModelBack()
    {
        string path = Path.Combine(dir, "out.stb");
        // WriteFile returns an empty string when it succeeds. The test passes null for the second
        // argument and names the encoding as "utf-8".
        Assert.Equal("", BuildModel().WriteFile(path, null, "utf-8"));

        // A fresh object reads the file, so nothing checked afterwards can come from the model
        // built in memory.
        var stb = new STBclass14() { version = "v" };
        Assert.Equal("", stb.ReadFile(path, null));
        Assert.Equal("v", stb.version);
        Assert.Equal("P", stb.StbCommon.project_name);
        // Assert.Single also fails if the reader added or dropped a strength entry.
        Assert.Equal("SD295A", Assert.Single(stb.StbCommon.StbReinforcement_Strength_List).SD);
        var m = stb.StbModel;
        // ConvertAll keeps list order, so this also checks that the nodes come back in file order:
        // x values 0, 0 and 6000.5.
        Assert.Equal(new[] { 0.0, 0.0, 6000.5 }, m.StbNodes.ConvertAll(n => n.x));
        Assert.Equal(3000.0, m.StbNodes[1].z);
        var x1 = Assert.Single(m.StbAxes.StbX_Axis);
        Assert.Equal("X1", x1.name);
        Assert.Equal(new[] { 1, 2 }, x1.StbNodeid_List.ConvertAll(n => n.id));
        Assert.Equal("Y1", Assert.Single(m.StbAxes.StbY_Axis).name);
        var story = Assert.Single(m.StbStories.StbStory);
        Assert.Equal(3000.0, story.height);
        Assert.Equal(new[] { 2, 3 }, story.StbNodeid_List.ConvertAll(n => n.id));
        var col = Assert.Single(m.StbMembers.StbColumns);
        // Bottom node, top node and section id are compared as one array: 1, 2, 200, as set in
        // BuildModel.
        Assert.Equal(new[] { 1, 2, 200 }, new[] { col.idNode_bottom, col.idNode_top, col.id_section });
        Assert.Equal(90.0, col.rotate);
        var gir = Assert.Single(m.StbMembers.StbGirders);
        Assert.Equal(new[] { 2, 3, 201 }, new[] { gir.idNode_start, gir.idNode_end, gir.id_section });
        var sc = Assert.Single(m.StbSections.StbSecColumns_RC);
        Assert.Equal(new[] { 600.0, 650.0 }, new[] { sc.StbSecFigure.StbSecRect.DX, sc.StbSecFigure.StbSecRect.DY });
        // The reader codes the figure it read: 1 a rectangle (2 a circle), as the conversion tests it.
        Assert.Equal(1, sc.StbSecFigure.StbSecFigureType);
        Assert.Equal("D22", sc.D_reinforcement_main);
        // The girder section goes out through the RC beam writer and back through the reader.
        var sb = Assert.Single(m.StbSections.StbSecBeams_RC);
        Assert.True(sb.isCanti);
        Assert.Equal(800.0, sb.StbSecFigure.StbSecStraight.depth);
        // Array.ConvertAll keeps order, so START must still come before END. Index 1 is the END
        // entry, whose top bar count was 3.
        Assert.Equal(new[] { "START", "END" }, Array.ConvertAll(sb.StbSecBar_Arrangement.StbSecBeam_Start_End_Section, e => e.pos));
        Assert.Equal(3, sb.StbSecBar_Arrangement.StbSecBeam_Start_End_Section[1].count_main_top_1st);
        // Steel shapes are written as StbSecRoll-H and read back by the steel reader.
        var h = Assert.Single(m.StbSections.StbSecSteel.StbSecRoll_H);
        Assert.Equal(new[] { 400.0, 200.0, 13.0 }, new[] { h.A, h.B, h.t2 });
        Assert.True(Assert.Single(m.StbSections.StbSecSteel.StbSecRoll_LipC).side);
        var open = Assert.Single(Assert.Single(m.StbMembers.StbWalls).StbOpens);
        // position_X, length_Y and rotate must be 500, 1200 and 90, as written.
        Assert.Equal(new[] { 500.0, 1200.0, 90.0 }, new[] { open.position_X, open.length_Y, open.rotate });
        // The section readers find every attribute and child the writers put out.
        Assert.Empty(stb.unknownList);
    }

    [Fact]
    public void ReadFile_ReportsAMissingFileAndAWrongRoot()
    {
        var stb = new STBclass14();
        // The same instance serves both calls. The first call uses a path that does not exist,
        // which must put the missing-file message at the start of the result.
        Assert.StartsWith("ファイルが見つかりません。", stb.ReadFile(Path.Combine(dir, "none.stb"), null));
        string path = Path.Combine(dir, "other.xml");
        // This is well-formed XML with a StbNodes child, but its root is OTHER.
        File.WriteAllText(path, "<OTHER version=\"v\"><StbNodes><StbNode id=\"1\"/></StbNodes></OTHER>");
        Assert.StartsWith("指定されたファイルは ST-Bridge のファイルではありません。", stb.ReadFile(path, null));
        // The StbNode inside the rejected file must not reach the model.
        Assert.Empty(stb.StbModel.StbNodes);
    }
}
