/*
 * Exercises STBclass20, the ST-Bridge 2.0.1 reader and writer, on XML held in constants. Sample is
 * a complete small model. Parts is spliced into Sample just before the steel block, and Model
 * wraps other StbModel content in Sample's header and StbCommon. The tests save the text with Save
 * into a per-instance temporary folder, call ReadFile (an empty string means success) and check
 * the filled objects. The round-trip tests then call WriteFile to a second file and read that file
 * with a new STBclass20, so the writer's element and attribute names must match the reader's.
 */
using System;
using System.IO;
using Xunit;

public class STBclass20Tests : IDisposable
{
    // A small ST-Bridge 2.0.1 model: two nodes, one axis, two stories, an RC column with its
    // section, an H steel shape and a CFT section with a conventional base.
    const string Sample = @"<?xml version=""1.0"" encoding=""utf-8""?>
<ST_BRIDGE version=""2.0.1"" xmlns=""https://www.building-smart.or.jp/dl"">
  <StbCommon guid=""g"" project_name=""P"" app_name=""A"" strength_concrete=""Fc24"">
    <StbReinforcementStrengthList><StbReinforcementStrength D=""D10"" strength=""SD295A""/></StbReinforcementStrengthList>
  </StbCommon>
  <StbModel>
    <StbNodes><StbNode id=""1"" X=""0"" Y=""0"" Z=""0"" kind=""ON_COLUMN""/><StbNode id=""2"" X=""0"" Y=""0"" Z=""3000"" kind=""ON_COLUMN""/></StbNodes>
    <StbAxes><StbParallelAxes group_name=""X"" X=""0"" Y=""0"" angle=""0"">
      <StbParallelAxis id=""10"" name=""X1"" distance=""0""><StbNodeIdList><StbNodeId id=""1""/></StbNodeIdList></StbParallelAxis>
    </StbParallelAxes></StbAxes>
    <StbStories>
      <StbStory id=""20"" name=""1F"" height=""0"" kind=""GENERAL""><StbNodeIdList><StbNodeId id=""1""/></StbNodeIdList></StbStory>
      <StbStory id=""21"" name=""2F"" height=""3000"" kind=""GENERAL""><StbNodeIdList><StbNodeId id=""2""/></StbNodeIdList></StbStory>
    </StbStories>
    <StbMembers><StbColumns><StbColumn id=""100"" name=""C1"" id_node_bottom=""1"" id_node_top=""2"" id_section=""200"" kind_structure=""RC""/></StbColumns></StbMembers>
    <StbSections>
      <StbSecColumn_RC id=""200"" name=""C1"" strength_concrete=""Fc24"">
        <StbSecFigureColumn_RC><StbSecColumn_RC_Rect width_X=""600"" width_Y=""650""/></StbSecFigureColumn_RC>
        <StbSecBarArrangementColumn_RC depth_cover_start_X=""40"" depth_cover_end_X=""40"" depth_cover_start_Y=""40"" depth_cover_end_Y=""40"">
          <StbSecBarColumn_RC_RectSame D_main=""D22"" N_main_X_1st=""4"" N_main_Y_1st=""4"" D_band=""D10"" pitch_band=""100"" N_band_direction_X=""2"" N_band_direction_Y=""2""/>
        </StbSecBarArrangementColumn_RC>
      </StbSecColumn_RC>
      <StbSecColumn_CFT id=""300"" name=""P1"" strength_concrete=""Fc36"">
        <StbSecBaseConventional_CFT height_mortar=""25.5""/>
      </StbSecColumn_CFT>
      <StbSecSteel><StbSecRoll-H name=""H-400x200x8x13"" type=""H"" A=""400"" B=""200"" t1=""8"" t2=""13"" r=""16""/></StbSecSteel>
    </StbSections>
  </StbModel>
</ST_BRIDGE>";

    /// <summary>
    /// This GUID-named folder belongs to one test instance; the constructor creates it, and Dispose
    /// deletes it with its contents.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "stb20-" + Guid.NewGuid().ToString("N"));

    public STBclass20Tests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    /// <summary>
    /// Writes the text under the given name in this instance's folder and returns the full path for
    /// ReadFile.
    /// </summary>
    string Save(string name, string text)
    {
        string path = Path.Combine(dir, name);
        File.WriteAllText(path, text);
        return path;
    }

    /// <summary>
    /// Shared by the plain read test and the round-trip test, so the written file must yield the
    /// same checked values as Sample itself.
    /// </summary>
    static void AssertSample(STBclass20 stb)
    {
        var m = stb.StbModel;
        // Version 2.0 keeps nodes under StbNodes.StbNode; the two nodes have Z values of 0 and
        // 3000.
        Assert.Equal(new[] { 0.0, 3000.0 }, new[] { m.StbNodes.StbNode[0].Z, m.StbNodes.StbNode[1].Z });
        // This is the first parallel axes group and its first axis: axis X1 of group X.
        Assert.Equal("X1", m.StbAxes.StbParallelAxes[0].StbParallelAxis[0].name);
        Assert.Equal(2, m.StbStories.StbStory.Count);
        Assert.Equal(3000.0, m.StbStories.StbStory[1].height);
        var col = Assert.Single(m.StbMembers.StbColumns);
        Assert.Equal(200, col.id_section);
        // Sample has one RC column section. Its width_Y of 650 differs from its width_X of 600, so
        // a swapped pair would fail.
        var rc = Assert.Single(m.StbSections.StbSecColumns_RC);
        Assert.Equal(650.0, rc.StbSecFigureColumn_RC.StbSecColumn_RC_Rect.width_Y);
        // The bar values come from the nested StbSecBarColumn_RC_RectSame element.
        Assert.Equal("D22", rc.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.D_main);
        Assert.Equal(4, rc.StbSecBarArrangementColumn_RC.StbSecBarColumn_RC_RectSame.N_main_X_1st);
        var h = Assert.Single(m.StbSections.StbSecSteel.StbSecRoll_H);
        Assert.Equal(new[] { 400.0, 200.0, 13.0 }, new[] { h.A, h.B, h.t2 });
        // height_mortar is a decimal value: it must come through the double getter.
        Assert.Equal(25.5, Assert.Single(m.StbSections.StbSecColumns_CFT).StbSecBaseConventional_CFT.height_mortar);
        // The strength list sits in StbCommon, not in the model.
        Assert.Equal("SD295A", Assert.Single(stb.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength).strength);
    }

    [Fact]
    public void ReadFile_FillsTheModel()
    {
        var stb = new STBclass20();
        Assert.Equal("", stb.ReadFile(Save("in.stb", Sample)));
        AssertSample(stb);
        // No attribute or element of Sample may land in unknownList.
        Assert.Empty(stb.unknownList);
    }

    [Fact]
    public void WriteFile_ThenReadFile_GivesTheSameModel()
    {
        var stb = new STBclass20();
        Assert.Equal("", stb.ReadFile(Save("in.stb", Sample)));
        string outFile = Path.Combine(dir, "out.stb");
        // WriteFile also returns an empty string on success.
        Assert.Equal("", stb.WriteFile(outFile));

        // A new instance is used, so every checked value comes from the written file.
        var back = new STBclass20();
        Assert.Equal("", back.ReadFile(outFile));
        // The same checks as the read test, now run on the reread output.
        AssertSample(back);
    }

    // Conventional bases of S, SRC and CFT columns with corners C1..C4 all different, and the
    // section shapes whose element names the writer must spell as the reader knows them.
    const string Parts = @"
      <StbSecColumn_S id=""500"" name=""SC"">
        <StbSecBaseConventional_S height_mortar=""30"">
          <StbSecBaseConventional_S_Plate B_X=""700"" B_Y=""710"" C1_X=""51"" C1_Y=""52"" C2_X=""61"" C2_Y=""62"" C3_X=""71"" C3_Y=""72"" C4_X=""81"" C4_Y=""82"" t=""40"" strength=""SN490B"" D_bolthole=""30""/>
          <StbSecBaseConventional_S_RibPlate A1=""2"" B1=""100"" t=""12"" strength=""SN400B"" N_X=""2"" N_Y=""2"" length_e_X=""10"" length_e_Y=""10""/>
        </StbSecBaseConventional_S>
      </StbSecColumn_S>
      <StbSecColumn_SRC id=""600"" name=""SRC"" strength_concrete=""Fc24"">
        <StbSecSteelFigureColumn_SRC base_type=""CONVENTIONAL"" joint_id_top=""0"" joint_id_bottom=""0"" length_embedded=""0"">
          <StbSecSteelColumn_SRC_ThreeTypes pos=""BOTTOM""><StbSecColumn_SRC_ThreeTypesShapeBox shape=""B1"" encase_type=""ENCASEMENT"" strength=""SN490B""/></StbSecSteelColumn_SRC_ThreeTypes>
          <StbSecSteelColumn_SRC_ThreeTypes pos=""CENTER""><StbSecColumn_SRC_ThreeTypesShapePipe shape=""P2"" encase_type=""ENCASEMENT"" strength=""STK490""/></StbSecSteelColumn_SRC_ThreeTypes>
          <StbSecSteelColumn_SRC_ThreeTypes pos=""TOP""><StbSecColumn_SRC_ThreeTypesShapeBox shape=""B3"" encase_type=""ENCASEMENT"" strength=""SN490C""/></StbSecSteelColumn_SRC_ThreeTypes>
        </StbSecSteelFigureColumn_SRC>
        <StbSecBaseConventional_SRC height_mortar=""30"">
          <StbSecBaseConventional_SRC_Plate B_X=""700"" B_Y=""710"" C1_X=""51"" C1_Y=""52"" C2_X=""61"" C2_Y=""62"" C3_X=""71"" C3_Y=""72"" C4_X=""81"" C4_Y=""82"" t=""40"" strength=""SN490B"" D_bolthole=""30""/>
          <StbSecBaseConventional_SRC_AnchorBolt kind_bolt=""ABR"" name_bolt=""M24"" length_bolt=""800"" strength_bolt=""ABR490"" arrangement_bolt=""STANDARD"" D1_X=""100"" D2_X=""0"" D1_Y=""100"" D2_Y=""0"" N_X=""3"" N_Y=""4""/>
          <StbSecBaseConventional_SRC_RibPlate A1=""2"" B1=""100"" t=""12"" strength=""SN400B"" N_X=""2"" N_Y=""2"" length_e_X=""10"" length_e_Y=""10""/>
        </StbSecBaseConventional_SRC>
      </StbSecColumn_SRC>
      <StbSecColumn_CFT id=""700"" name=""CFT"" strength_concrete=""Fc36"">
        <StbSecSteelFigureColumn_CFT base_type=""CONVENTIONAL"">
          <StbSecSteelColumn_CFT_ThreeTypes pos=""BOTTOM"" shape=""P1"" strength=""STK490""/>
          <StbSecSteelColumn_CFT_ThreeTypes pos=""CENTER"" shape=""P2"" strength=""STK490""/>
          <StbSecSteelColumn_CFT_ThreeTypes pos=""TOP"" shape=""P3"" strength=""STK490""/>
        </StbSecSteelFigureColumn_CFT>
        <StbSecBaseConventional_CFT height_mortar=""30"">
          <StbSecBaseConventional_CFT_Plate B_X=""700"" B_Y=""710"" C1_X=""51"" C1_Y=""52"" C2_X=""61"" C2_Y=""62"" C3_X=""71"" C3_Y=""72"" C4_X=""81"" C4_Y=""82"" t=""40"" strength=""SN490B"" D_bolthole=""30""/>
          <StbSecBaseConventional_CFT_AnchorBolt kind_bolt=""ABR"" name_bolt=""M24"" length_bolt=""800"" strength_bolt=""ABR490"" arrangement_bolt=""STANDARD"" D1_X=""100"" D2_X=""0"" D1_Y=""100"" D2_Y=""0"" N_X=""3"" N_Y=""4""/>
          <StbSecBaseConventional_CFT_RibPlate A1=""2"" B1=""100"" t=""12"" strength=""SN400B"" N_X=""2"" N_Y=""2"" length_e_X=""10"" length_e_Y=""10""/>
        </StbSecBaseConventional_CFT>
      </StbSecColumn_CFT>
      <StbSecParapet_RC id=""800"" name=""PA"" strength_concrete=""Fc24"">
        <StbSecFigureParapet_RC><StbSecParapet_RC_TypeI t_T=""150"" depth_H=""600""/></StbSecFigureParapet_RC>
      </StbSecParapet_RC>
      <StbSecPile_S id=""900"" name=""SP"">
        <StbSecFigurePile_S><StbSecPile_S_Straight id_order=""1"" length_pile=""9000"" D=""600"" t=""12"" strength=""SKK490"" product_code=""SP-9""/></StbSecFigurePile_S>
      </StbSecPile_S>
      <StbSecPileProduct id=""950"" name=""PP""><StbSecFigurePileProduct><StbSecPileProduct_PHC id_order=""1"" length_pile=""10000"" kind=""B"" D=""600"" t=""90"" product_company=""M1""/></StbSecFigurePileProduct></StbSecPileProduct>
      <StbSecSteel>";

    [Fact]
    public void WriteFile_ThenReadFile_KeepsBasePlatesAndSectionShapes()
    {
        var stb = new STBclass20();
        // Parts ends with its own <StbSecSteel> tag. Replacing Sample's single <StbSecSteel>
        // therefore inserts the S, SRC and CFT columns, the parapet and the piles just before the
        // steel block, and the H shape is kept.
        Assert.Equal("", stb.ReadFile(Save("in.stb", Sample.Replace("<StbSecSteel>", Parts))));
        string outFile = Path.Combine(dir, "out.stb");
        Assert.Equal("", stb.WriteFile(outFile));

        var back = new STBclass20();
        Assert.Equal("", back.ReadFile(outFile));
        var m = back.StbModel.StbSections;
        // Of the S column, only the conventional base is checked; Parts gives it no steel figure.
        var s = Assert.Single(m.StbSecColumns_S).StbSecBaseConventional_S;
        Assert.Equal(30.0, s.height_mortar);
        // Each corner coordinate has a value found nowhere else on the plate: 61 is only C2_X, 72
        // only C3_Y and 82 only C4_Y. A corner written or read under the wrong name therefore
        // fails here.
        Assert.Equal(new[] { 61.0, 72.0, 82.0 }, new[] { s.StbSecBaseConventional_S_Plate.C2_X, s.StbSecBaseConventional_S_Plate.C3_Y, s.StbSecBaseConventional_S_Plate.C4_Y });
        Assert.Equal("SN400B", s.StbSecBaseConventional_S_RibPlate.strength);
        // The three entries keep file order: BOTTOM, CENTER, TOP. CENTER holds a pipe and the
        // other two hold boxes, so each index is read through its own shape type.
        var three = Assert.Single(m.StbSecColumns_SRC).StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes;
        Assert.Equal("SN490C", three[2].StbSecColumn_SRC_ThreeTypesShapeBox.strength);
        Assert.Equal("STK490", three[1].StbSecColumn_SRC_ThreeTypesShapePipe.strength);
        // Index 0 is the one SRC section that the Assert.Single above found.
        var src = m.StbSecColumns_SRC[0].StbSecBaseConventional_SRC;
        // B_Y and t are checked along with the corners; the source gives 710 and 40.
        Assert.Equal(new[] { 710.0, 61.0, 72.0, 82.0, 40.0 }, new[] { src.StbSecBaseConventional_SRC_Plate.B_Y, src.StbSecBaseConventional_SRC_Plate.C2_X, src.StbSecBaseConventional_SRC_Plate.C3_Y, src.StbSecBaseConventional_SRC_Plate.C4_Y, src.StbSecBaseConventional_SRC_Plate.t });
        // N_Y is 4 and N_X is 3, so the two bolt counts cannot be swapped unnoticed.
        Assert.Equal(4, src.StbSecBaseConventional_SRC_AnchorBolt.N_Y);
        Assert.Equal("SN400B", src.StbSecBaseConventional_SRC_RibPlate.strength);
        // Sample already has CFT section 300, so two CFT sections come back, and this one is
        // picked by its id.
        var cft = m.StbSecColumns_CFT.Find(c => c.id == 700);
        // Index 2 is the TOP entry, with shape P3.
        Assert.Equal("P3", cft.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes[2].shape);
        var cb = cft.StbSecBaseConventional_CFT;
        Assert.Equal(new[] { 710.0, 61.0, 72.0, 82.0, 40.0 }, new[] { cb.StbSecBaseConventional_CFT_Plate.B_Y, cb.StbSecBaseConventional_CFT_Plate.C2_X, cb.StbSecBaseConventional_CFT_Plate.C3_Y, cb.StbSecBaseConventional_CFT_Plate.C4_Y, cb.StbSecBaseConventional_CFT_Plate.t });
        Assert.Equal(4, cb.StbSecBaseConventional_CFT_AnchorBolt.N_Y);
        Assert.Equal("SN400B", cb.StbSecBaseConventional_CFT_RibPlate.strength);
        // The parapet's figure is the TypeI element; its depth_H of 600 differs from its t_T of
        // 150.
        Assert.Equal(600.0, Assert.Single(m.StbSecParapets_RC).StbSecFigureParapet_RC.StbSecParapet_RC_TypeI.depth_H);
        // The straight steel pile keeps both its length and its product_code string.
        var sp = Assert.Single(m.StbSecPiles_S).StbSecFigurePile_S.StbSecPile_S_Straight;
        Assert.Equal(9000.0, sp.length_pile);
        Assert.Equal("SP-9", sp.product_code);
        // kind B and product_company M1 are the PHC pile's text attributes.
        var phc = Assert.Single(m.StbSecPilesProduct).StbSecFigurePileProduct.StbSecPileProduct_PHC;
        Assert.Equal(new[] { "B", "M1" }, new[] { phc.kind, phc.product_company });
    }

    [Fact]
    public void ReadFile_ReportsAFileThatIsNotStBridgeOrIsMissing()
    {
        var stb = new STBclass20();
        // The root OTHER makes ReadFile return the not-ST-Bridge message, and a path that does not
        // exist gives the missing-file message. Both messages are matched with Contains, anywhere
        // in the result.
        Assert.Contains("ST-Bridge のファイルではありません", stb.ReadFile(Save("other.xml", "<OTHER/>")));
        Assert.Contains("ファイルが見つかりません", stb.ReadFile(Path.Combine(dir, "none.stb")));
    }

    [Fact]
    public void ReadFile_ListsAnUnknownAttribute()
    {
        var stb = new STBclass20();
        // The extra attribute goes before id on node 1. ReadFile still succeeds with an empty
        // string, and the unknown attribute name is listed in square brackets.
        Assert.Equal("", stb.ReadFile(Save("in.stb", Sample.Replace(@"<StbNode id=""1""", @"<StbNode bogus=""x"" id=""1"""))));
        // Contains with a predicate passes if any listed entry includes the text [bogus].
        Assert.Contains(stb.unknownList, s => s.Contains("[bogus]"));
    }

    // The ST-Bridge 2.0.1 file around the given StbModel children.
    static string Model(string inner) => Sample.Substring(0, Sample.IndexOf("<StbModel>") + "<StbModel>".Length) + inner + "</StbModel></ST_BRIDGE>";

    [Fact]
    public void ReadFile_ReadsThePartsOfAConventionalColumnBase()
    {
        var stb = new STBclass20();
        // Model keeps Sample up to and including <StbModel>, with the StbCommon block, and closes
        // the file after the given text, so this model holds sections and nothing else. Here the
        // plates have no C1..C4 attributes, and the rib plates have no N_X, N_Y or length_e
        // values.
        Assert.Equal("", stb.ReadFile(Save("in.stb", Model(@"<StbSections>
  <StbSecColumn_S id=""1"" name=""C1"">
    <StbSecSteelFigureColumn_S base_type=""CONVENTIONAL"" joint_id_top=""0"" joint_id_bottom=""0""><StbSecSteelColumn_S_Same shape=""H-1"" strength_main=""SN490B""/></StbSecSteelFigureColumn_S>
    <StbSecBaseConventional_S height_mortar=""50"">
      <StbSecBaseConventional_S_Plate B_X=""600"" B_Y=""650"" t=""40"" strength=""SN490C"" D_bolthole=""36""/>
      <StbSecBaseConventional_S_AnchorBolt kind_bolt=""ABR"" name_bolt=""M30"" length_bolt=""900"" strength_bolt=""ABR490"" arrangement_bolt=""STANDARD"" N_X=""3"" N_Y=""2""/>
      <StbSecBaseConventional_S_RibPlate A1=""1"" B1=""150"" t=""16"" strength=""SN400B""/>
    </StbSecBaseConventional_S>
  </StbSecColumn_S>
  <StbSecColumn_SRC id=""2"" name=""SC1"" strength_concrete=""Fc30"">
    <StbSecBaseConventional_SRC height_mortar=""50"">
      <StbSecBaseConventional_SRC_Plate B_X=""700"" B_Y=""750"" t=""45"" strength=""SN490C"" D_bolthole=""36""/>
      <StbSecBaseConventional_SRC_AnchorBolt kind_bolt=""ABR"" name_bolt=""M30"" length_bolt=""900"" strength_bolt=""ABR490"" arrangement_bolt=""STANDARD"" N_X=""4"" N_Y=""3""/>
      <StbSecBaseConventional_SRC_RibPlate A1=""2"" B1=""160"" t=""19"" strength=""SN400B""/>
    </StbSecBaseConventional_SRC>
  </StbSecColumn_SRC>
</StbSections>"))));
        // Each part of the base (plate, anchor bolt and rib plate) is checked through one
        // attribute whose value differs between the S and SRC columns.
        var s = Assert.Single(stb.StbModel.StbSections.StbSecColumns_S).StbSecBaseConventional_S;
        Assert.Equal(650.0, s.StbSecBaseConventional_S_Plate.B_Y);
        Assert.Equal(2, s.StbSecBaseConventional_S_AnchorBolt.N_Y);
        Assert.Equal(150.0, s.StbSecBaseConventional_S_RibPlate.B1);
        var src = Assert.Single(stb.StbModel.StbSections.StbSecColumns_SRC).StbSecBaseConventional_SRC;
        Assert.Equal(750.0, src.StbSecBaseConventional_SRC_Plate.B_Y);
        Assert.Equal(3, src.StbSecBaseConventional_SRC_AnchorBolt.N_Y);
        Assert.Equal(160.0, src.StbSecBaseConventional_SRC_RibPlate.B1);
    }

    [Fact]
    public void ReadFile_KeepsTheArcAxesOfADrawingAxesGroupThatAlsoHasLines()
    {
        var stb = new STBclass20();
        // A line axis and an arc axis share group_name D inside one StbDrawingAxes element.
        Assert.Equal("", stb.ReadFile(Save("in.stb", Model(@"<StbAxes><StbDrawingAxes>
  <StbDrawingLineAxis group_name=""D"" name=""L1"" start_X=""0"" start_Y=""0"" end_X=""5000"" end_Y=""0""/>
  <StbDrawingArcAxis group_name=""D"" name=""A1"" X=""0"" Y=""0"" radius=""8000"" start_angle=""0"" end_angle=""90""/>
</StbDrawingAxes></StbAxes>"))));
        // They come back as a single group that carries both lists: one line axis L1 and one arc
        // of radius 8000.
        var g = Assert.Single(stb.StbModel.StbAxes.StbDrawingAxes);
        Assert.Equal("L1", Assert.Single(g.StbDrawingLineAxes).name);
        Assert.Equal(8000.0, Assert.Single(g.StbDrawingArcAxes).radius);
    }

    [Fact]
    public void ReadFile_ReadsAFileWithComments()
    {
        var stb = new STBclass20();
        // XML comments are placed after the figure child of an RC beam section and of an SRC beam
        // section.
        string text = Model(@"<StbSections>
  <StbSecBeam_RC id=""1"" name=""G1"" strength_concrete=""Fc24""><StbSecFigureBeam_RC><StbSecBeam_RC_Straight width=""400"" depth=""700""/><!-- RC --></StbSecFigureBeam_RC></StbSecBeam_RC>
  <StbSecBeam_SRC id=""2"" name=""SG1"" strength_concrete=""Fc24""><StbSecFigureBeam_SRC><StbSecBeam_SRC_Straight width=""500"" depth=""900""/><!-- SRC --></StbSecFigureBeam_SRC></StbSecBeam_SRC>
</StbSections>").Replace("<StbReinforcementStrengthList>", "<StbReinforcementStrengthList><!-- strengths -->");
        Assert.Equal("", stb.ReadFile(Save("in.stb", text)));
        // The strength entry after the comment must still be read, and so must each beam depth
        // that comes before a comment.
        Assert.Equal("SD295A", Assert.Single(stb.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength).strength);
        Assert.Equal(700.0, Assert.Single(stb.StbModel.StbSections.StbSecBeams_RC).StbSecFigureBeam_RC.StbSecBeam_RC_Straight.depth);
        Assert.Equal(900.0, Assert.Single(stb.StbModel.StbSections.StbSecBeams_SRC).StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight.depth);
    }

    [Fact]
    public void ReadFile_KeepsTheKindOfAPhcPile()
    {
        var stb = new STBclass20();
        // A PHC pile with kind A and no product_company attribute.
        Assert.Equal("", stb.ReadFile(Save("in.stb", Model(@"<StbSections><StbSecPileProduct id=""1"" name=""P1""><StbSecFigurePileProduct>
  <StbSecPileProduct_PHC id_order=""1"" length_pile=""10000"" kind=""A"" D=""600"" t=""90""/>
</StbSecFigurePileProduct></StbSecPileProduct></StbSections>"))));
        // The kind text must come through unchanged.
        Assert.Equal("A", Assert.Single(stb.StbModel.StbSections.StbSecPilesProduct).StbSecFigurePileProduct.StbSecPileProduct_PHC.kind);
    }
}
