using System.Linq;
using App.Conversion;
using Autodesk.Revit.DB;
using DalraVik;
using GarroLor;
using Xunit;

namespace App.Tests
{
    // The first import behind the licence check. The mapping table, the job file and the data
    // folder are named by hidden strings (blank here), so the job is put into JobData as GarroLor's
    // reader leaves it and Poly3D makes its member polygons, as JobLoader.InitializeJob does; then
    // FoundationBuilder.RunConversion's steps run in its order, less the mapping table, up to
    // ConvertMembers, which stops at once on the hidden shared-parameter file name
    // (AddSharedParameters, StringTable.LookupText179).
    public class FirstImportTests
    {
        private static double Ft(double mm) => mm / 304.8;

        private class Near : System.Collections.Generic.IEqualityComparer<double>
        {
            public bool Equals(double a, double b) => System.Math.Abs(a - b) < 1e-9;
            public int GetHashCode(double d) => 0;
        }

        // Grid X1 (x 0), X2 (x 6000), Y1 (y 0), Y2 (y 5000) on 1FL (z 0) and 2FL (z 3000), the
        // building level 1FL at GL: column C1 at X1/Y1 from 1FL to 2FL, girder G1 on 2FL from
        // X1 to X2 along Y1.
        private static void SetUpJob()
        {
            JobData.JobDataInitialize();
            JobData.Nspx = 1; JobData.Nspy = 1; JobData.Nspz = 1;
            JobData.KEI001 = new FileFormat.KEI001xStructure { Xspan = 1, Yspan = 1, Zkai2 = 1, KKAI = 1, GL = 0 };
            JobData.KEI002 = new FileFormat.KEI002xStructure { Xspan = new double[] { 0, 6000 }, Yspan = new double[] { 0, 5000 }, Zspan = new double[] { 0, 3000 } };
            JobData.JikuName = new FileFormat.DWTNAMExStructure { Xname = new[] { "", "X1", "X2" }, Yname = new[] { "", "Y1", "Y2" }, Zname = new[] { "", "1FL", "2FL" } };
            JobData.VerticalPlane = new[] { new FileFormat.VerticalPlanexStructure(),
                new FileFormat.VerticalPlanexStructure { VID = 1, Syu = 1, Tno = 1, Tname = "X1" },
                new FileFormat.VerticalPlanexStructure { VID = 2, Syu = 1, Tno = 2, Tname = "X2" },
                new FileFormat.VerticalPlanexStructure { VID = 3, Syu = 2, Tno = 1, Tname = "Y1" },
                new FileFormat.VerticalPlanexStructure { VID = 4, Syu = 2, Tno = 2, Tname = "Y2" } };
            JobData.HorizontalPlane = new[] { new FileFormat.HorizontalPlanexStructure(),
                new FileFormat.HorizontalPlanexStructure { HID = 1, Syu = 1, Zno = 1, Zname = "1FL" },
                new FileFormat.HorizontalPlanexStructure { HID = 2, Syu = 1, Zno = 2, Zname = "2FL" } };
            // Node n at X (n-1)%2+1, Y ((n-1)/2)%2+1, level (n-1)/4+1.
            JobData.KeiNode = new[] { new FileFormat.KEINODExStructure() }.Concat(Enumerable.Range(0, 8).Select(i =>
                new FileFormat.KEINODExStructure { ID = i + 1, VID1 = 1 + i % 2, VID2 = 3 + i / 2 % 2, HID = 1 + i / 4, PosiX = 6000 * (i % 2), PosiY = 5000 * (i / 2 % 2), PosiZ = 3000 * (i / 4) })).ToArray();
            JobData.CChai = new[] { new FileFormat.CCCHAIxStructure(), new FileFormat.CCCHAIxStructure { GID = 11, BNodeID = 1, TNodeID = 5, Fugo = "C1", GUID = "col" } };
            JobData.CCCSTA = new[] { new FileFormat.CCCSTAxStructure(), new FileFormat.CCCSTAxStructure { Fugo = "C1", Bkai = 1, Tkai = 2, ST = 1, KEIJYO = "R", DX = 600, DY = 600 } };
            JobData.GGhai = new[] { new FileFormat.GGGHAIxStructure(), new FileFormat.GGGHAIxStructure { GID = 21, SNodeID = 5, ENodeID = 6, Fugo = "G1", GUID = "gir" } };
            JobData.GGGSTA = new[] { new FileFormat.GGGSTAxStructure(), new FileFormat.GGGSTAxStructure { Fugo = "G1", Bkai = 1, Tkai = 2, CBB = 400, CDD = 700 } };
            Poly3D.PolyNodeClass[] nodes = null;
            Assert.True(Poly3D.MakePolygon(null, "", false, null, ref nodes, false));
        }

        [Fact]
        public void FirstImportMakesTheLevelsAndGridsOfTheJob()
        {
            SetUpJob();
            // A new project as Revit's template gives it: one level and a floor plan view type.
            var document = new Document(new Autodesk.Revit.ApplicationServices.Application());
            using (var template = new Transaction(document, "template"))
            {
                template.Start();
                Level.Create(document, 0);
                new ViewFamilyType(document, "Floor Plan", ViewFamily.FloorPlan);
                template.Commit();
            }
            RevitModelHelper.Document = document;
            AppState.CurrentTransType = EnumTransType.初期変換;
            AppState.Settings = new AppState.MemberSettings();

            bool ran = false;
            // Any window here is an error message: none may open.
            Assert.Empty(TestHost.CloseDialogsWhile(() =>
            {
                ran = FrameBuilder.TryImportModel();
                DetailCollector.ResetBoxes();
                ran = ran && FoundationBuilder.ConfirmConversion(EnumTransType.初期変換) && FoundationBuilder.ReplaceLevels() && FoundationBuilder.CreateGrids();
            }));
            Assert.True(ran);

            // The column, on the axes and level its nodes stand on. The girder is collected and
            // then left out: the table its section was found in is named by hidden strings on
            // both sides (SetDataClass.SetGGGstaData's LanguageTool.bgn.., FrameBuilder.CollectBeams'
            // StringTable.ReadTextAt16322Length12..), which do not match blank.
            FrameBuilder.FrameMember column = Assert.Single(FrameBuilder.Members);
            Assert.Equal(EnumBuzai.柱, column.MemberType);
            Assert.Equal(("X1", "Y1", "1FL"), (Assert.Single(column.XAxisNames), Assert.Single(column.YAxisNames), column.LevelName));
            // The template's level becomes 1FL at the building level; 2FL is new, with its plan.
            var levels = RevitModelHelper.GetLevels();
            Assert.Equal(new[] { "1FL", "2FL" }, levels.Select(l => l.Name));
            Assert.Equal(0, levels[0].Elevation, 9);
            Assert.Equal(Ft(3000), levels[1].Elevation, 9);
            Assert.Single(new FilteredElementCollector(document).OfClass(typeof(ViewPlan)));
            // Each grid line runs 2000 past the outer lines of the other direction.
            var grids = RevitModelHelper.GetGrids();
            Assert.Equal(new[] { "X1", "X2", "Y1", "Y2" }, grids.Select(g => g.Name));
            double[][] ends = { new double[] { 0, -2000, 0, 7000 }, new double[] { 6000, -2000, 6000, 7000 },
                new double[] { -2000, 0, 8000, 0 }, new double[] { -2000, 5000, 8000, 5000 } };
            for (int i = 0; i < 4; i++)
            {
                XYZ p0 = grids[i].Curve.GetEndPoint(0), p1 = grids[i].Curve.GetEndPoint(1);
                Assert.Equal(ends[i].Select(Ft), new[] { p0.X, p0.Y, p1.X, p1.Y }, new Near());
            }
        }
    }
}
